Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' Helpers for the updater tests: folders made from "path=content" lines, an install folder with the
' built updater and a NorneTix.exe stand-in, a small HTTP server on 127.0.0.1, and runs under Mono.
Public Module Updater
    Public ReadOnly Bin As String = Path.GetDirectoryName(GetType(Updater).Assembly.Location) & "/"
    Public ReadOnly Root As String = Path.GetFullPath(Path.Combine(Bin, "..", "..", "..", ".."))

    ' A new folder with the given files, each "path=content"; a path ending in "/" is made a folder.
    Function Folder(ParamArray files As String()) As String
        Dim dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        For Each f In files
            Dim parts = f.Split(New Char() {"="c}, 2), p = Path.Combine(dir, parts(0))
            Directory.CreateDirectory(If(f.EndsWith("/"), p, Path.GetDirectoryName(p)))
            If parts.Length = 2 Then File.WriteAllText(p, parts(1))
        Next
        Return dir
    End Function

    ' An install folder: the files, the part's build output and a NorneTix.exe that writes its arguments to args.txt.
    Function Install(part As String, ParamArray files As String()) As String
        Dim dir = Folder(files)
        For Each f In Directory.GetFiles(Bin.Replace("/tests/bin/", "/" & part & "/src/bin/"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        File.WriteAllText(Path.Combine(dir, "NorneTix.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > ""$(dirname ""$0"")/args.txt""" & vbLf)
        Exec(dir, "chmod", "+x NorneTix.exe")
        Return dir
    End Function

    ' Runs a program in dir and waits for it to close by itself; PATH also finds the msiexec stand-in.
    Sub Exec(dir As String, program As String, args As String)
        Dim psi As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("PATH") = Path.Combine(Root, "stubs", "msiexec") & ":" & psi.EnvironmentVariables("PATH")
        Using p = Process.Start(psi)
            Dim closed = p.WaitForExit(60000)
            If Not closed Then p.Kill()
            Assert.True(closed, program & " " & args & " did not close by itself")
        End Using
    End Sub

    ' Serves the files under dir on http://127.0.0.1:<free port>/ until disposed; a missing file gets 404.
    Function Serve(dir As String) As HttpListener
        Dim t As New TcpListener(IPAddress.Loopback, 0)
        t.Start()
        Dim web As New HttpListener
        web.Prefixes.Add("http://127.0.0.1:" & CType(t.LocalEndpoint, IPEndPoint).Port & "/")
        t.Stop()
        web.Start()
        Dim worker As New Thread(
            Sub()
                While web.IsListening
                    Try
                        Dim c = web.GetContext(), f = Path.Combine(dir, c.Request.Url.AbsolutePath.TrimStart("/"c))
                        If File.Exists(f) Then
                            Dim b = File.ReadAllBytes(f)
                            c.Response.ContentLength64 = b.Length
                            c.Response.OutputStream.Write(b, 0, b.Length)
                        Else
                            c.Response.StatusCode = 404
                        End If
                        c.Response.Close()
                    Catch
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        worker.Start()
        Return web
    End Function

    Function Read(dir As String, name As String) As String
        Return File.ReadAllText(Path.Combine(dir, name))
    End Function

    ' The arguments the NorneTix.exe stand-in was started with, given a few seconds to write them.
    Function Restarted(dir As String) As String
        Dim f = Path.Combine(dir, "args.txt")
        For i = 1 To 50
            If File.Exists(f) AndAlso Read(dir, "args.txt") <> "" Then Return Read(dir, "args.txt").Trim()
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function
End Module

Public Class UpdaterTests
    <Theory>
    <InlineData("001_extractzip", "extractzip.exe")>
    <InlineData("004_extractmsi", "extractmsi.exe")>
    <InlineData("005_autoupdate", "autoupdate.exe")>
    Sub ClosesByItselfWithoutArguments(part As String, exe As String)
        Dim dir = Install(part, "a.txt=old")
        Exec(dir, "mono", exe)
        Assert.Equal("old", Read(dir, "a.txt"))
        Assert.False(File.Exists(Path.Combine(dir, "args.txt")))
    End Sub
End Class
