Namespace Keycloak
''' <summary>
''' Callback data received from the OAuth2 authorization server.
''' </summary>
Public Class CallbackData
#Region "========== P_ =========="
    ''' <summary>
    ''' Each property stays Nothing when its query parameter is absent.
    ''' </summary>
    Public Property Code As String
#End Region

#Region "========== P_ =========="
    Public Property State As String
#End Region

#Region "========== P_ =========="
    ''' <summary>
    ''' Holds the "error" query value.
    ''' </summary>
    Public Property ErrorParam As String
#End Region
End Class
End Namespace
