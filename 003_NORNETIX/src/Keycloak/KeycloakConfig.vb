' Supplies the Keycloak/OIDC settings for the login flow. Server URL, realm, client, secret, hint
' and institution values are read from ParameterGrouddata on each property access, while the
' scopes and the callback port range are fixed fields. The endpoint URLs are rebuilt from BaseUrl
' and Realm on every read. IsConfigured should be checked before the endpoints are used, because
' they concatenate whatever values are present, including empty ones.
Namespace Keycloak
''' <summary>
''' Læser Keycloak/OIDC konfiguration fra database (GrundData).
''' Alt konfigureres via Administration > Indstillinger > Oplysninger.
''' </summary>
Public NotInheritable Class KeycloakConfig

    ' Kompileres (ikke fra database)
    Private Shared _Scopes As String = "openid profile email"
    ''' <summary>
    ''' The callback listener tries ports upward from this base. With base 23549 and count 5 it
    ''' tries 23549 through 23553.
    ''' </summary>
    Private Shared _CallbackBasePort As Integer = 23549
    Private Shared _CallbackPortCount As Integer = 5

    ''' <summary>
    ''' The private constructor means this class only holds shared members and is never
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Determines whether the program runs against a test environment.
    ''' </summary>
    Public Shared ReadOnly Property IsTestEnvironment As Boolean
        Get
            ' Test environment defined by Lokalnogle starting with "test"
            Dim key = ParameterGrouddata.Lokalnogle
            If String.IsNullOrEmpty(key) Then Return False
            ' This is a case-insensitive prefix check: keys "TEST-01" and "Test" count as test,
            ' while "prodtest" does not.
            Return key.ToLower().StartsWith("test")
        End Get
    End Property

    ' === Værdier fra GrundData (konfigureres via Administration > Indstillinger > Oplysninger) ===

    Public Shared ReadOnly Property IsConfigured As Boolean
        Get
            ' ClientSecret is not part of this check, so a client without a secret still counts as
            ' configured.
            Return Not String.IsNullOrEmpty(BaseUrl) AndAlso
                   Not String.IsNullOrEmpty(Realm) AndAlso
                   Not String.IsNullOrEmpty(ClientId)
        End Get
    End Property

    Public Shared ReadOnly Property BaseUrl As String
        Get
            Return ParameterGrouddata.KeycloakBaseUrl
        End Get
    End Property

    Public Shared ReadOnly Property Realm As String
        Get
            Return ParameterGrouddata.KeycloakRealm
        End Get
    End Property

    Public Shared ReadOnly Property ClientId As String
        Get
            Return ParameterGrouddata.KeycloakClientId
        End Get
    End Property

    Public Shared ReadOnly Property ClientSecret As String
        Get
            Dim encryptedSecret = ParameterGrouddata.KeycloakClientSecret
            If String.IsNullOrEmpty(encryptedSecret) Then Return Nothing
            ' The stored value is encrypted. It is converted to bytes and decrypted on every read,
            ' so a caller that reads the property twice decrypts twice.
            Return TripleDES.Decrypt(ConnectPersonWithImport.StringToByteArray(encryptedSecret))
        End Get
    End Property

    Public Shared ReadOnly Property IdpHint As String
        Get
            Return ParameterGrouddata.KeycloakIdpHint
        End Get
    End Property

    Public Shared ReadOnly Property InstitutionCode As String
        Get
            Dim value = ParameterGrouddata.Inst
            If String.IsNullOrEmpty(value) Then Return Nothing
            ' Whitespace-only input passes the empty check above and trims to an empty string, not
            ' Nothing.
            Return value.Trim()
        End Get
    End Property

    ' === Kompileres (ikke fra database) ===

    Public Shared ReadOnly Property Scopes As String
        Get
            Return _Scopes
        End Get
    End Property

    Public Shared ReadOnly Property AuthorizeEndpoint As String
        Get
            ' Plain concatenation, so BaseUrl must not end in a slash or the path gets a double
            ' slash. For example, Realm "demo" gives
            ' {BaseUrl}/realms/demo/protocol/openid-connect/auth.
            Return BaseUrl & "/realms/" & Realm & "/protocol/openid-connect/auth"
        End Get
    End Property

    Public Shared ReadOnly Property TokenEndpoint As String
        Get
            Return BaseUrl & "/realms/" & Realm & "/protocol/openid-connect/token"
        End Get
    End Property

    Public Shared ReadOnly Property LogoutEndpoint As String
        Get
            Return BaseUrl & "/realms/" & Realm & "/protocol/openid-connect/logout"
        End Get
    End Property

    Public Shared ReadOnly Property CallbackBasePort As Integer
        Get
            Return _CallbackBasePort
        End Get
    End Property

    Public Shared ReadOnly Property CallbackPortCount As Integer
        Get
            Return _CallbackPortCount
        End Get
    End Property

End Class
End Namespace
