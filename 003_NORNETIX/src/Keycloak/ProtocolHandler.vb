' Manages a per-user custom URL scheme under HKCU\Software\Classes, so a browser redirect to it
' launches this executable with the callback URI as its argument. IsRegistered lets the login flow
' choose this channel. Register and Unregister write or remove the keys. IsCallbackUri and
' ParseCallback let the launched process recognise the argument and extract code, state and error
' from it. Registry and parsing errors are swallowed, so callers see False, Nothing or no effect
' instead of exceptions.
Imports Microsoft.Win32

Namespace Keycloak
Public NotInheritable Class ProtocolHandler
#Region "========== C_ =========="
    Public Const Scheme As String = "sydabex"
    ''' <summary>
    ''' Starts with Scheme followed by "://", so IsCallbackUri accepts it.
    ''' </summary>
    Public Const RedirectUri As String = "sydabex://callback"
#End Region

#Region "========== C_ =========="
    Private Sub New()
    End Sub
#End Region

#Region "========== F_ =========="
    ''' <summary>
    ''' Requires both the key and its "URL Protocol" value, which marks the key as a URL scheme for
    ''' Windows; any exception counts as not registered.
    ''' </summary>
    Public Shared Function IsRegistered() As Boolean
        Try
            Using key = Registry.CurrentUser.OpenSubKey("Software\Classes\" & Scheme)
                If key Is Nothing Then Return False
                Return key.GetValue("URL Protocol") IsNot Nothing
            End Using
        Catch
            Return False
        End Try
    End Function
#End Region

#Region "========== F_ =========="
    Public Shared Sub Register()
        Try
            Dim exePath = Reflection.Assembly.GetEntryAssembly().Location
            If String.IsNullOrEmpty(exePath) Then exePath = Reflection.Assembly.GetExecutingAssembly().Location

            Using key = Registry.CurrentUser.CreateSubKey("Software\Classes\" & Scheme)
                key.SetValue("", "URL:Sydabex Keycloak Login")
                key.SetValue("URL Protocol", "")
                Using cmdKey = key.CreateSubKey("shell\open\command")
                    ' Stores the quoted exe path followed by a quoted "%1", so Windows passes the
                    ' whole callback URI as a single argument even when it contains spaces.
                    cmdKey.SetValue("", """" & exePath & """ ""%1""")
                End Using
            End Using
        Catch
        End Try
    End Sub
#End Region

#Region "========== F_ =========="
    Public Shared Sub Unregister()
        Try
            ' The False argument suppresses the error when the key does not exist.
            Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\" & Scheme, False)
        Catch
        End Try
    End Sub
#End Region

#Region "========== F_ =========="
    Public Shared Function IsCallbackUri(arg As String) As Boolean
        Return Not String.IsNullOrEmpty(arg) AndAlso
               arg.StartsWith(Scheme & "://", StringComparison.OrdinalIgnoreCase)
    End Function
#End Region

#Region "========== F_ =========="
    Public Shared Function ParseCallback(uri As String) As CallbackData
        Try
            Dim queryIndex = uri.IndexOf("?"c)
            ' Nothing here, and from the catch for input such as a null string, signals that there
            ' is no usable callback.
            If queryIndex < 0 Then Return Nothing

            Dim queryString = uri.Substring(queryIndex + 1)
            Dim data As New CallbackData()
            For Each param In queryString.Split("&"c)
                Dim eqIndex = param.IndexOf("="c)
                If eqIndex <= 0 Then Continue For
                Dim key = System.Uri.UnescapeDataString(param.Substring(0, eqIndex))
                Dim value = System.Uri.UnescapeDataString(param.Substring(eqIndex + 1))

                Select Case key.ToLowerInvariant()
                    Case "code" : data.Code = value
                    Case "state" : data.State = value
                    Case "error" : data.ErrorParam = value
                End Select
            Next
            Return data
        Catch
            Return Nothing
        End Try
    End Function
#End Region
End Class
End Namespace
