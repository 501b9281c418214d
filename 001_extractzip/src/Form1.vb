' Updates an installed NorneTix by downloading an archive, unpacking it into an upgrade folder and
' swapping its files in while keeping a backup. The load handler drives everything from the
' comma-separated command line. Its first two parts form the download base and the third names the
' install directory. replace_files copies the current files into old, then moves the upgrade files
' over them; if either step throws, role_back moves the backup back. NorneTix is then restarted
' and the old and ZIP folders are deleted.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography

Imports System.Net.Mail
Imports ICSharpCode.SharpZipLib.Zip

Public Class Form1



    ''' <summary>
    ''' A single command-line part closes the form at once. The download is attempted every time,
    ''' but the existence check, process shutdown and extraction run only when the first two parts
    ''' are non-empty. Otherwise replace_files works on whatever the upgrade folder already holds.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim comm As String() = Command.Split(",")

        If comm.Length = 1 Then
            Me.Close()
            Exit Sub
        End If


        IO.Directory.CreateDirectory(comm(2) + "\ZIP")
        DownloadFile(comm(0) + comm(1) + "/Nornetix_install.zip", comm(2) + "\ZIP\Nornetix_install.zip")
        If comm(0) <> "" AndAlso comm(1) <> "" AndAlso Not File.Exists(comm(2) + "\ZIP\Nornetix_install.zip") Then
            Me.Close()
            Exit Sub
        End If


        Dim p As Process = New Process()


        Dim replace_files_at_index As Integer = 0 ' Virker som falsk, så jeg bruger 0 og 1 som boolean

        If comm(0) <> "" AndAlso comm(1) <> "" Then

            Me.Visible = False
            Me.ShowInTaskbar = False

            ' Each instance is killed and awaited so its files are no longer locked when they are
            ' replaced.
            For Each pro In Process.GetProcessesByName("NorneTix")
                pro.Kill()
                pro.WaitForExit()
            Next

            OpdateIcon.Visible = True

            OpdateIcon.ShowBalloonTip(3000)

            Dim path As String = comm(2) & "\upgrade"
            If Not Directory.Exists(path) Then
                Directory.CreateDirectory(path)
            End If

            ' Entry names without the UTF-8 flag are decoded with code page 437, the ZIP format's
            ' traditional name encoding.
            ZipConstants.DefaultCodePage = 437
            Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip
            fz.ExtractZip(comm(2) + "\ZIP\" + "Nornetix_Install.zip", comm(2) + "\upgrade", "")

            OpdateIcon.ShowBalloonTip(0)

            OpdateIcon.Visible = False
        Else

        End If

        replace_files(comm(2))

        p = New Process()
        ' The program is restarted from the updater's own directory, not from the install
        ' directory, with "Opdatering," plus the second part as its arguments.
        p.StartInfo.FileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "NorneTix.exe")
        Dim st As String = ""
        If comm.Count > 1 Then st = comm(1)
        p.StartInfo.Arguments = "Opdatering," + st
        p.Start()


        ' Errors here, such as a missing folder, are ignored.
        Try
            Directory.Delete(comm(2) + "\old", True)

        Catch ex As Exception

        End Try

        Try
            Directory.Delete(comm(2) + "\ZIP", True)

        Catch ex As Exception

        End Try


        Me.Close()

    End Sub

    Private Sub replace_files(ByVal sti As String)
        sti = sti.Replace("/", "\")
        Try

            ' Clearing an earlier backup matters because File.Copy without overwrite fails when
            ' the target already exists.
            If Directory.Exists(sti + "\old\") Then
                Directory.Delete(sti + "\old\", True)
            End If

            Directory.CreateDirectory(sti + "\old")
            Dim filer As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(sti, FileIO.SearchOption.SearchAllSubDirectories)
            Dim folders As Integer = 0
            Dim count = 0
            Dim folder = 0
            For Each datei As String In filer
                datei = datei.Replace("/", "\")
                Dim str As String = datei
                ' Leaves a relative path with a leading backslash, e.g. C:\App\bin\a.dll with sti
                ' C:\App gives \bin\a.dll.
                str = str.Replace(sti, "")
                If str <> "NorneTix_UpdateV3.exe" Then
                    If InStr(str, "\old\") = 0 Then
                        If InStr(str, "\upgrade\") = 0 Then
                            If InStr(str, ".cr") = 0 Then
                                ' Recreates the relative folder, e.g. \bin, under old. Files
                                ' directly in sti give an empty string and need no folder.
                                Dim relative_path As String = datei.Substring(0, datei.LastIndexOf("\")).Replace(sti, "")
                                If relative_path.Length > 0 Then
                                    Directory.CreateDirectory(sti + "\old" + relative_path)
                                End If

                                File.Copy(sti + str, sti + "\old" + str)

                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' A failed backup skips the replace phase, so no new file is moved in.
            role_back(sti)
            Exit Sub
        End Try
        'Replace with new files
        Try
            Dim filer As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(sti + "\upgrade", FileIO.SearchOption.SearchAllSubDirectories)
            Dim folders As Integer = 0
            Dim count = 0
            Dim folder = 0
            For Each datei As String In filer
                count = count + 1
                Dim stri As String = datei.Replace("/", "\")
                stri = stri.Replace(sti + "\upgrade", "")

                If System.IO.File.Exists(sti + stri) Then
                    ' Moves the new file over the existing one without making another copy, since
                    ' old already holds the previous version.
                    System.IO.File.Replace(sti + "\upgrade" + stri, sti + stri, Nothing)

                Else
                    ' File.Move does not create missing folders, so the target folder is made
                    ' first.
                    Directory.CreateDirectory(sti + stri.Substring(0, stri.LastIndexOf("\")))
                    System.IO.File.Move(sti + "\upgrade" + stri, sti + stri)

                End If

            Next

        Catch ex As Exception
            ' Backed-up files are restored, while files that are new in this update stay in place.
            role_back(sti)
        End Try
    End Sub
    ''' <summary>
    ''' Drops \old from each backup file's relative path to find where it belongs, e.g.
    ''' \old\bin\a.dll goes back to \bin\a.dll. A failure on one file is ignored so the rest are
    ''' still restored.
    ''' </summary>
    Private Sub role_back(ByVal sti As String)
        Try
            Dim filer As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(sti + "\old", FileIO.SearchOption.SearchAllSubDirectories)
            Dim folders As Integer = 0
            Dim count = 0
            Dim folder = 0
            For Each datei As String In filer
                Dim stri As String = datei.Replace("/", "\")
                stri = stri.Replace(sti, "")
                Try
                    If System.IO.File.Exists(sti + stri.Replace("\old", "")) Then
                        System.IO.File.Replace(sti + stri, sti + stri.Replace("\old", ""), Nothing)
                    Else
                        System.IO.File.Move(sti + stri, sti + stri.Replace("\old", ""))
                    End If
                Catch ex As Exception

                End Try


            Next

        Catch Q As Exception

        End Try
    End Sub




    ''' <summary>
    ''' If the request or response fails, the user sees an error box and no file is created.
    ''' Otherwise the body is copied in 4096-byte chunks until Read returns 0, and Finally closes
    ''' both streams and the response.
    ''' </summary>
    Private Sub DownloadFile(ByVal file As String, ByVal whereToSave As String)
        Dim theResponse As HttpWebResponse
        Dim theRequest As HttpWebRequest
        Try
            theRequest = WebRequest.Create(file)
            theResponse = theRequest.GetResponse
        Catch E As Exception
            MessageBox.Show("An error occurred while downloading file. Possible causes:" _
& ControlChars.CrLf & "1) File doesn't exist: " & E.Message & ControlChars.CrLf & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Dim length As Long = theResponse.ContentLength
        Dim writeStream As New IO.FileStream(whereToSave, IO.FileMode.Create)
        Dim readStream As IO.Stream = theResponse.GetResponseStream
        Dim readBytes As Integer
        Dim timeTaken As Stopwatch = New Stopwatch
        Dim totalDownloaded As Integer
        Dim dblSpeed As Double = -1
        Dim iSpeedCounter As Integer = 0

        Try
            Do
                Dim bytes(4095) As Byte
                readBytes = readStream.Read(bytes, 0, 4096)
                totalDownloaded += readBytes
                If readBytes = 0 Then Exit Do
                writeStream.Write(bytes, 0, readBytes)
            Loop
        Finally
            readStream.Close()
            writeStream.Close()
            theResponse.Close()
        End Try
    End Sub
End Class
