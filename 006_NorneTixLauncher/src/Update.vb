' Downloads a versioned ZIP package over HTTP into a ZIP folder under DrevC("AppInstallFolder")
' and extracts it into a folder named after the version. The version folder is kept only if it
' contains a marker image, and the ZIP folder is removed afterwards. UpdateCitrix drives these
' steps and shows Form1's tray icon while they run. DownloadFile streams the response to disk in 4
' KB chunks.
Imports System.Net
Imports System.IO
Imports System.Windows.Forms
Imports System.Diagnostics
Imports ICSharpCode.SharpZipLib.Zip


Module Update


    ''' <summary>
    ''' Version is appended to FolderToGetZIP with no separator, so FolderToGetZIP must end with
    ''' "/". For example, "base/" and "2.1" give "base/2.1/Nornetix_install.zip".
    ''' </summary>
    Sub UpdateCitrix(Version As String, FolderToGetZIP As String)

        Form1.OpdateIcon.Visible = True
        Form1.OpdateIcon.ShowBalloonTip(3000)
        ' Repaints the form so the icon appears before the synchronous download below starts.
        Form1.Refresh()

        'Opret ZIP mappe
        If Not Directory.Exists(DrevC("AppInstallFolder") & "\ZIP") Then
            Directory.CreateDirectory(DrevC("AppInstallFolder") & "\ZIP")
        End If

        'Download ZIP filen 
        downloadFile(FolderToGetZIP & Version & "/Nornetix_install.zip", DrevC("AppInstallFolder") & "\ZIP\Nornetix_install.zip")

        'Unzip filen
        Try
            Dim fz As New FastZip()
            ' Any extraction error is caught and ignored. The marker check below decides whether
            ' the version folder survives.
            fz.ExtractZip(DrevC("AppInstallFolder") & "\ZIP\Nornetix_Install.zip", DrevC("AppInstallFolder") & "\" & Version & "\", "")
        Catch ex As Exception

        End Try

        'Just a test
        '##########################################################################################################################
        If File.Exists(DrevC("AppInstallFolder") & "\" & Version & "\Resources\Red_Ball.png") Then
            File.Copy(DrevC("AppInstallFolder") & "\" & Version & "\Resources\Red_Ball.png", DrevC("AppInstallFolder") & "\" & Version & "\Red_Ball.png")
        Else
            If Directory.Exists(DrevC("AppInstallFolder") & "\" & Version) Then
                Directory.Delete(DrevC("AppInstallFolder") & "\" & Version, True)
            End If
        End If
        '##########################################################################################################################

        'Slet ZIP filen 
        If Directory.Exists(DrevC("AppInstallFolder") & "\ZIP") Then
            Directory.Delete(DrevC("AppInstallFolder") & "\ZIP", True)
        End If

        ' A zero timeout closes the balloon before the icon is hidden.
        Form1.OpdateIcon.ShowBalloonTip(0)
        Form1.OpdateIcon.Visible = False

    End Sub

    '########################################################################################
    'En private sub til at finde fejl så jeg fik ordnern de problemer som mit program havde
    '########################################################################################
    Private Sub DownloadFile(file As String, whereToSave As String)
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim totalRead As Integer
        Try
            ' Create and GetResponse share one Try, so a bad address and a server error lead to
            ' the same message.
            request = DirectCast(WebRequest.Create(file), HttpWebRequest)
            'get the response
            response = DirectCast(request.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            MessageBox.Show("An error occurred while downloading file. Possible causes:" & ControlChars.CrLf & "1) File doesn't exist: " + file & ControlChars.CrLf & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' This delete relies on UpdateCitrix having created the ZIP folder. Return is needed
            ' because response is unset on this path.
            System.IO.Directory.Delete(DrevC("AppInstallFolder") & "\ZIP", True)

            Return
        End Try

        Dim fileSize As Long = response.ContentLength

        ' FileMode.Create overwrites a file left by an earlier run.
        Dim output As New FileStream(whereToSave, FileMode.Create)
        Dim stopwatch As Stopwatch = New Stopwatch()
        Dim previousMs As Double = -1
        Dim count As Integer = 0

        Try
        Do
            Dim buffer = New Byte(4096 - 1) {}
            ' Read returns up to 4096 bytes and returns 0 only at end of stream, which ends the
            ' loop.
            Dim read As Integer = response.GetResponseStream().Read(buffer, 0, 4096)
            totalRead += read

            If read = 0 Then
                Exit Do
            End If

            output.Write(buffer, 0, read)
        Loop While True

        Finally
        ' The file and response are closed even if a read or write throws. That exception then
        ' reaches UpdateCitrix, which does not catch it.
        output.Close()
        response.GetResponseStream().Close()
        response.Close()
        End Try
    End Sub

End Module
