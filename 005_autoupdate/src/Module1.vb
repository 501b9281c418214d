' Updates an application in place from the command line. It downloads each listed file into an
' Update folder beside this program and stops the running target processes. It then moves the
' existing copies into an Org_before_update backup folder and moves the downloaded files into the
' base folder. If any move fails, the backups are moved back. Both the download-failure path and
' the rollback path relaunch the application, and so does success.
Imports System.Net
Module Module1

    Sub Main()

        Dim MyPath As String
        Dim MyFiles() As String
        Dim Updater As New Net.WebClient
        Dim WebPath As String
        Dim Version As String = ""

        '1st step : Read
        Try
            Dim cmd2() As String
            ' Expected argument layout is path|webroot|version|names, with names separated by '?';
            ' for example "C:\app.exe|root/|2.1|a.dll?b.exe" gives MyPath "C:\app.exe", Version
            ' "2.1" and two file names.
            cmd2 = Split(Command(), "|")
            MyPath = cmd2(0)
            WebPath = cmd2(1)
            Version = cmd2(2)
            MyFiles = Split(cmd2(3), "?")
        Catch ex As Exception
            ' Fewer than four fields raises an index error here, so the program ends silently
            ' without relaunching anything.
            Exit Sub
        End Try
        Try
            'Delete dir if has alreaddy exist
            If System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "\Update\") Then System.IO.Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "\Update\", True)
            If System.IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\") Then System.IO.Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\", True)

            'Create dir 
            System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "\Update\")
            System.IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\")

            '2nd step : Download
            Try
                Console.Write(Environment.NewLine & "Loader files....")
                For i = 0 To MyFiles.Length - 1
                    Console.Write(Environment.NewLine & MyFiles(i))
                    ' WebPath and Version are joined with no separator, so WebPath must end with
                    ' one; "root/" with "2.1" and "a.dll" requests "root/2.1/a.dll".
                    Updater.DownloadFile(WebPath & Version & "/" & MyFiles(i), AppDomain.CurrentDomain.BaseDirectory & "\Update\" & MyFiles(i))
                Next
            Catch ex As Exception
                Console.Write(Environment.NewLine & ex.ToString & Environment.NewLine & "Kunne loade filer")
                Threading.Thread.Sleep(5000)
                ' A download failure happens before any original file is touched, so the
                ' application is simply restarted with the version argument.
                Process.Start(MyPath, "Opdatering," & Version)
                Exit Sub
            End Try

            '3rd step : Move
            Console.Write(Environment.NewLine & Environment.NewLine & "Kill Nornetix.exe")
            Dim p As System.Diagnostics.Process()
            ' Processes are killed and waited on before the moves, since files held by a running
            ' process can fail to move.
            p = Process.GetProcessesByName("NorneTix")
            For Each pp As Process In p
                pp.Kill()
                pp.WaitForExit()
            Next pp
            Try
                Dim i As Integer
                Console.WriteLine(Environment.NewLine & Environment.NewLine & "Kopiere orginaler filer...")
                For i = 0 To MyFiles.Length - 1
                    ' Only files that already exist are backed up; new files have no backup.
                    If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\" & MyFiles(i)) = True Then
                        Console.WriteLine(Environment.NewLine & MyFiles(i))
                        System.IO.File.Move(AppDomain.CurrentDomain.BaseDirectory & "\" & MyFiles(i), AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\" & MyFiles(i))

                    End If
                Next
                Console.Write(Environment.NewLine & Environment.NewLine & "Flytter updatefiler til basedir")
                For i = 0 To MyFiles.Length - 1
                    Console.Write(Environment.NewLine & MyFiles(i))
                    ' This cannot collide with an existing file, because the loop above moved
                    ' every existing one to the backup folder.
                    System.IO.File.Move(AppDomain.CurrentDomain.BaseDirectory & "\Update\" & MyFiles(i), AppDomain.CurrentDomain.BaseDirectory & "\" & MyFiles(i))
                Next
            Catch ex As Exception
                Console.WriteLine(Environment.NewLine & ex.ToString & Environment.NewLine & Environment.NewLine & "Kopiere orginaler filer...")
                Dim i As Integer
                For i = 0 To MyFiles.Length - 1
                    ' Rollback covers only files with a backup, deleting any new copy first
                    ' because File.Move cannot overwrite.
                    If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\" & MyFiles(i)) = True Then
                        Console.WriteLine(Environment.NewLine & MyFiles(i))
                        System.IO.File.Delete(AppDomain.CurrentDomain.BaseDirectory & "\" & MyFiles(i))
                        System.IO.File.Move(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\" & MyFiles(i), AppDomain.CurrentDomain.BaseDirectory & "\" & MyFiles(i))
                    End If
                Next
                Console.WriteLine(Environment.NewLine & Environment.NewLine & "Role back OK...")
                Threading.Thread.Sleep(5000)
                Process.Start(MyPath, "Opdatering," & Version)
                Exit Sub
            End Try
            Console.Write(Environment.NewLine & Environment.NewLine & "Update OK")
            Try
                ' Cleanup errors are ignored since the new files are already in place.
                System.IO.Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "\Update\", True)
                System.IO.Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "\Org_before_update\", True)
            Catch ex As Exception
                'Do nothing
            End Try

            Console.Write(Environment.NewLine & Environment.NewLine & "Starter NorneTix")
            Process.Start(MyPath, "Opdatering," & Version)
            Threading.Thread.Sleep(5000)
        Catch ex As Exception
            ' Catches failures outside the inner handlers, such as folder creation or killing a
            ' process; in that case nothing is relaunched.
            MsgBox("There was a problem runing the Auto Update." & vbCr & vbCr & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Module
