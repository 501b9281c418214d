' Handles application-wide events of the Windows Forms application model. At startup, a launch
' that carries a sign-in callback URI is passed on and cancelled. On an unhandled exception in
' online mode, the handler gathers context: plan number, file version, machine, user, one
' process's working set, and the innermost stack frame parsed by GetErrorLineInfo. It then asks
' the user whether to close or continue, and posts a report to the Fejl_log SOAP service before
' deciding whether the application exits. In offline mode the exception is swallowed and the
' program keeps running with no dialog or report.
Namespace My
    Partial Friend Class MyApplication


        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Started by the browser with a Keycloak sign-in reply: it goes to the running program.
            If e.CommandLine.Count > 0 AndAlso Keycloak.ProtocolHandler.IsCallbackUri(e.CommandLine(0)) Then
                ' The result of TrySendCallback is not checked, so this launch is cancelled
                ' whether or not delivery succeeded.
                Keycloak.OAuthPipeClient.TrySendCallback(e.CommandLine(0))
                ' Cancelling startup ends this process before any form is created, so the callback
                ' launch never shows a second window.
                e.Cancel = True
            End If
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        End Sub

        Private Sub MyApplication_NetworkAvailabilityChanged(sender As Object, e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged

        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown

        End Sub

        ' Hjælpefunktion til at udtrække linjenummer og metode/funktionsnavn fra StackTrace
        Private Function GetErrorLineInfo(ex As Exception) As String
            ' Everything is wrapped so that a failure while parsing falls through to the fallback
            ' text at the end, and the crash handler gets a string instead of a second exception.
            Try
                If String.IsNullOrEmpty(ex.StackTrace) Then
                    Return "Line info not available"
                End If

                ' Split in lines - StackTrace kan have CRLF eller kun LF
                Dim lines = ex.StackTrace.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If lines.Length = 0 Then Return "Line info not available"

                ' Only the first frame is used, which is the innermost one, where the exception
                ' was thrown.
                Dim firstLine = lines(0).Trim()

                ' Forbered til "at MethodName(...) in path\file.vb:line 123" eller dansk kulturoversættelse
                Dim pattern = "^\s*\S+\s+(?<method>.+?)\s+\S+\s+(?<file>.+?):(line|linje)\s+(?<line>\d+)"
                Dim m = System.Text.RegularExpressions.Regex.Match(firstLine, pattern)

                If m.Success Then
                    Dim fileName = System.IO.Path.GetFileName(m.Groups("file").Value)
                    Dim lineNumber = m.Groups("line").Value
                    Dim methodPart = m.Groups("method").Value
                    Dim methodName = methodPart

                    ' Hvis metoden har parametre i parentes, klippes navnet
                    If methodPart.Contains("(") Then
                        ' Parameters are cut at the first parenthesis, so
                        ' "NORNETIX.Form1.Button_Click(Object sender, EventArgs e)" becomes
                        ' "NORNETIX.Form1.Button_Click".
                        methodName = methodPart.Substring(0, methodPart.IndexOf("("))
                    End If
                    ' For the example above this returns "File: Form1.vb, Line: 42, Method:
                    ' NORNETIX.Form1.Load".
                    Return $"File: {fileName}, Line: {lineNumber}, Method: {methodName}"
                End If

                ' Fallback - hvis formatet ikke matcher
                Return "First stack: " & firstLine
            Catch
                ' Hvis noget går galt i hjælpefunktionen
            End Try
            Return "Line info not available"
        End Function

        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' In offline mode the whole reporting branch is skipped and the handler only keeps the
            ' application alive.
            If Login_Offline.OffLine = False Then
                Dim Navn As String = ""
                Dim tekst, Licens, Computer, Memory, navn1 As String
                Licens = Loginform.Licens.Text
                tekst = ""

                ' When no user is logged on, navn1 stays Nothing, and concatenating it later adds
                ' empty text to the report.
                If Not Plan_funk.Logon_user Is Nothing Then
                    navn1 = Plan_funk.Logon_user.Navn
                End If

                Computer = Environment.MachineName
                Dim oldversion As String = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion.ToString
                Dim Plan As String = Plan_new.plannr
                Memory = ""
                Dim p As System.Diagnostics.Process
                For Each p In System.Diagnostics.Process.GetProcesses()
                    ' Process.ToString gives "System.Diagnostics.Process (name)". Removing the
                    ' 27-character prefix leaves "(name)". If several processes match "info", only
                    ' the last one in the loop is kept.
                    If InStr(p.ToString.Remove(0, 27).ToLower, "info") > 0 Then
                        ' Working set in bytes is divided by 1024 and grouped with the current
                        ' culture's separator. For example, 52,428,800 bytes becomes 51200, shown
                        ' as "51,200 K" or "51.200 K" depending on culture.
                        Memory = p.ToString.Remove(0, 27).ToLower & " " & (p.WorkingSet64 / 1024).ToString("0,000") & " K"
                    End If
                Next
                ' OK closes the program after reporting and Cancel continues after reporting.
                ' Closing the dialog with Esc or the title-bar button also returns Cancel.
                Select Case MessageBox.Show(("En uforventet fejl er sket. Fejlen er:" + System.Environment.NewLine + System.Environment.NewLine + vbTab + e.Exception.Message + System.Environment.NewLine + System.Environment.NewLine + "Klik 'OK' for at afslutte programmet." + System.Environment.NewLine + "Klik 'Annuller' for at fortsætte." + System.Environment.NewLine + System.Environment.NewLine + "Bemærk at handlingen du er i gang med, IKKE kan garanteres for, hvis du vælger 'Annuller'."), ("Fejl"), System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Hand)
                    Case DialogResult.OK
                        Dim message = ""
                        Try
                            ' The inner Try builds the full report. If building it throws, the
                            ' inner Catch rebuilds it with Exception.Source in place of the first
                            ' stack trace. If that also throws, the outer Catch stores a short
                            ' placeholder, so message always holds some text before sending.
                            Try
                                message = "Trykket p�: OK (Lukker program) " & vbCrLf _
                                    & "Plan: " & Plan & vbCrLf _
                                    & "Memory:" & Memory & vbCrLf _
                                    & "Version: " & oldversion & vbCrLf _
                                    & ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle & vbCrLf & vbCrLf _
                                    & "Computer: " & Computer & vbCrLf & vbCrLf _
                                    & "Navn: " & navn1 & vbCrLf & vbCrLf _
                                    & "ERROR LINE: " & GetErrorLineInfo(e.Exception) & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace & vbCrLf & vbCrLf _
                                    & sender.ToString & vbCrLf & vbCrLf _
                                    & e.Exception.Message & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace
                            Catch ex As Exception
                                message = "Trykket p�: OK (Lukker program - Try) " & vbCrLf _
                                    & "Plan: " & Plan & vbCrLf _
                                    & "Memory:" & Memory & vbCrLf _
                                    & "Version: " & oldversion & vbCrLf _
                                    & ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle & vbCrLf & vbCrLf _
                                    & "Computer: " & Computer & vbCrLf & vbCrLf _
                                    & "Navn: " & navn1 & vbCrLf & vbCrLf _
                                    & "ERROR LINE: " & GetErrorLineInfo(e.Exception) & vbCrLf & vbCrLf _
                                    & e.Exception.Source & vbCrLf & vbCrLf _
                                    & sender.ToString & vbCrLf & vbCrLf _
                                    & e.Exception.Message & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace
                            End Try
                        Catch ex3 As Exception
                            message = "Fejl i body"
                        End Try

                        Try
                            ' TLS 1.2 is set process-wide before the SOAP client connects, so the
                            ' service call negotiates that protocol.
                            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                            Dim WebService As New Fejl_log_services.Fejl_logSoapClient
                            Dim Tjeksum As String = "YOUR_ERROR_LOG_CHECKSUM"
                            Dim fejl As String = e.Exception.Message

                            ' Sends the full report, the Ln_Lokalnogle key and the bare exception
                            ' message. The service's return value is not used.
                            Dim tmp As String = WebService.Fejl_log(Tjeksum, message, ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle, fejl)
                        Catch ex2 As Exception
                            ' A send failure is only shown to the user and does not change the
                            ' exit decision below.
                            MsgBox("Fejl i forsendelse af fejlbeskrivelse til Sydabex")
                        End Try

                        ' Setting ExitApplication ends the program once the handler returns.
                        e.ExitApplication = True

                    Case DialogResult.Cancel
                        Dim message = ""
                        Try
                            Try
                                ' The report is built the same way as in the OK branch. Only the
                                ' first line differs, recording that the user chose to continue.
                                message = "Trykket p�: Annuller (fortsætter med fejl)" & vbCrLf _
                                    & "Plan: " & Plan & vbCrLf _
                                    & "Memory:" & Memory & vbCrLf _
                                    & "Version: " & oldversion & vbCrLf _
                                    & ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle & vbCrLf & vbCrLf _
                                    & "Computer: " & Computer & vbCrLf & vbCrLf _
                                    & "Navn: " & navn1 & vbCrLf & vbCrLf _
                                    & "ERROR LINE: " & GetErrorLineInfo(e.Exception) & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace & vbCrLf & vbCrLf _
                                    & sender.ToString & vbCrLf & vbCrLf _
                                    & e.Exception.Message & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace
                            Catch ex As Exception
                                message = "Trykket p�: Annuller (fortsætter med fejl - Try)" & vbCrLf _
                                    & "Plan: " & Plan & vbCrLf _
                                    & "Memory:" & Memory & vbCrLf _
                                    & "Version: " & oldversion & vbCrLf _
                                    & ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle & vbCrLf & vbCrLf _
                                    & "Computer: " & Computer & vbCrLf & vbCrLf _
                                    & "Navn: " & navn1 & vbCrLf & vbCrLf _
                                    & "ERROR LINE: " & GetErrorLineInfo(e.Exception) & vbCrLf & vbCrLf _
                                    & e.Exception.Source & vbCrLf & vbCrLf _
                                    & sender.ToString & vbCrLf & vbCrLf _
                                    & e.Exception.Message & vbCrLf & vbCrLf _
                                    & e.Exception.StackTrace
                            End Try
                        Catch ex3 As Exception
                            message = "Fejl i body"
                        End Try

                        Try
                            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                            Dim WebService As New Fejl_log_services.Fejl_logSoapClient
                            Dim Tjeksum As String = "YOUR_ERROR_LOG_CHECKSUM"
                            Dim fejl As String = e.Exception.Message

                            ' The report goes to the same service call as in the OK branch.
                            Dim tmp As String = WebService.Fejl_log(Tjeksum, message, ParameterGrouddata.Ln + "_" + ParameterGrouddata.Lokalnogle, fejl)
                        Catch ex2 As Exception
                            MsgBox("Fejl i forsendelse af fejlbeskrivelse til Sydabex")
                        End Try


                        ' Leaving ExitApplication false lets the message loop keep running after
                        ' the exception, even though the interrupted operation may be left half
                        ' done.
                        e.ExitApplication = False
                End Select
            Else
                ' The exception is swallowed silently here, with no message shown and nothing
                ' logged.
                e.ExitApplication = False

            End If

        End Sub
    End Class
End Namespace
