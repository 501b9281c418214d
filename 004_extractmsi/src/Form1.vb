' Updates the application from a comma-separated command line: the first two parts locate an MSI
' and the third is the install folder. The MSI is first extracted into that folder's "upgrade"
' subfolder. replace_files then backs up the current files into "old" and moves the extracted ones
' into place. If backup or replacement throws, role_back restores files from "old". Finally
' NorneTix.exe is relaunched with "Opdatering," and the version part.
Imports System.Timers

Public Class Form1
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim parts As String() = Command().Split(",")

        ' Both an empty command line and one without a comma split into a single part, so the
        ' updater closes without doing anything.
        If parts.Length = 1 Then
            Me.Close()
            Exit Sub
        End If

        Dim install As New System.Diagnostics.Process

        Dim i As Integer = 0

        ' If either of the first two parts is empty, the extraction step is skipped, but files are
        ' still replaced and the app is still relaunched.
        If parts(0) <> "" AndAlso parts(1) <> "" Then


            Me.Visible = False
            Me.ShowInTaskbar = False

            Dim proc_list() As Process
            Dim proc As Process

            ' Running instances are killed, and the code waits for each to exit, so their files
            ' are not locked when they are replaced.
            proc_list = Process.GetProcessesByName("NorneTix")

            For Each proc In proc_list
                proc.Kill()
                proc.WaitForExit()
            Next

            OpdateIcon.Visible = True
            OpdateIcon.ShowBalloonTip(3000)

            install.StartInfo.FileName = "msiexec.exe"
            ' The first two parts are joined directly before the separator, so parts(0)="D:\pkg\"
            ' and parts(1)="1.4" give "D:\pkg\1.4\Nornetix_Install.msi"; "/a" does an
            ' administrative extraction, and "/q" runs it silently.
            install.StartInfo.Arguments = "/a " & parts(0) & parts(1) & IO.Path.DirectorySeparatorChar & "Nornetix_Install.msi TARGETDIR=" & parts(2) & IO.Path.DirectorySeparatorChar & "upgrade /q"

            install.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            install.StartInfo.CreateNoWindow = True
            install.Start()
            install.WaitForExit()

            Do Until install.HasExited = True
                My.Application.DoEvents()
            Loop

            OpdateIcon.ShowBalloonTip(0)
            OpdateIcon.Visible = False

            install.Close()
        End If

        replace_files(parts(2))


        install = New System.Diagnostics.Process

        install.StartInfo.FileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "NorneTix.exe")
        Dim ver_no As String = ""

        If parts.Count > 1 Then
            ver_no = parts(1)
        End If

        install.StartInfo.Arguments = "Opdatering," & ver_no

        install.Start()

        Me.Close()


    End Sub


    Private Sub replace_files(ByVal sti As String)
        ' GetFiles returns backslash paths, so sti must use backslashes too for the Replace(sti,
        ' "") calls below to strip the prefix.
        sti = sti.Replace("/", "\")
        Try

            ' Any earlier backup is wiped first, so "old" holds only this run's copies.
            If IO.Directory.Exists(sti & "\old\") Then
                IO.Directory.Delete(sti & "\old\", True)
            End If
            IO.Directory.CreateDirectory(sti & "\old")


            Dim temp_i As Integer = 0
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(sti, FileIO.SearchOption.SearchAllSubDirectories)
                foundFile = foundFile.Replace("/", "\")
                Dim file_name As String = foundFile
                ' This leaves a relative path with a leading backslash: sti="C:\App" and
                ' "C:\App\bin\a.dll" give "\bin\a.dll".
                file_name = file_name.Replace(sti, "")

                If file_name <> "UpdateV2.exe" AndAlso InStr(file_name, "\old\") = 0 AndAlso InStr(file_name, "\upgrade\") = 0 AndAlso InStr(file_name, ".cr") = 0 Then


                    ' This is the file's relative folder, e.g. "\bin"; it is empty for files
                    ' directly in sti.
                    Dim sti2 As String = foundFile.Substring(0, foundFile.LastIndexOf("\")).Replace(sti, "")

                    If sti2.Length > 0 Then
                        IO.Directory.CreateDirectory(sti & "\old" & sti2)
                    End If

                    IO.File.Copy(sti & file_name, sti & "\old" & file_name)

                End If

            Next
        Catch ex As Exception
            ' A failed backup rolls back and returns before any upgrade file is moved.
            role_back(sti)
            Exit Sub
        End Try

        Try
            Dim filer As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

            filer = My.Computer.FileSystem.GetFiles(sti & "\upgrade", FileIO.SearchOption.SearchAllSubDirectories)


            Dim temp_i As Integer = 0
            For Each foundFile As String In filer
                temp_i += 1
                Dim file_name As String = foundFile.Replace("/", "\")
                file_name = file_name.Replace(sti & "\upgrade", "")


                ' New files get their folder created and are then moved; existing ones are
                ' overwritten through File.Replace without a backup file.
                If IO.File.Exists(sti & file_name) = False Then
                    IO.Directory.CreateDirectory(sti & file_name.Substring(0, file_name.LastIndexOf("\")))
                    IO.File.Move(sti & "\upgrade" & file_name, sti & file_name)
                Else
                    IO.File.Replace(sti & "\upgrade" & file_name, sti & file_name, Nothing)


                End If

            Next
        Catch ex As Exception
            role_back(sti)
        End Try


    End Sub

    Private Sub role_back(ByVal sti As String)
        Try
            Dim filer As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

            filer = My.Computer.FileSystem.GetFiles(sti & "\old", FileIO.SearchOption.SearchAllSubDirectories)


            Dim temp_i As Integer = 0
            For Each foundFile As String In filer
                Dim file_name As String = foundFile.Replace("/", "\")
                ' For example, "\old\bin\a.dll" maps back to "\bin\a.dll".
                file_name = file_name.Replace(sti, "")

                ' The per-file catch lets a failure on one file still allow the rest to be
                ' restored.
                Try
                    If IO.File.Exists(sti & file_name.Replace("\old", "")) = False Then
                        IO.File.Move(sti & file_name, sti & file_name.Replace("\old", ""))
                    Else
                        IO.File.Replace(sti & file_name, sti & file_name.Replace("\old", ""), Nothing)
                    End If
                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception


        End Try
    End Sub

End Class
