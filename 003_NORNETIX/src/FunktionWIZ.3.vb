Imports System.DirectoryServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports Independentsoft.Exchange
Imports Independentsoft.Webdav.Exchange
Imports System.Net.Mail
Imports System.Net.Mime
Imports System.Net.Http.Headers
Imports Microsoft.IdentityModel.JsonWebTokens
Imports System.Data.SqlClient
Imports Newtonsoft
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports System.IO.Compression

Partial Public Class FunktionWIZ
    Inherits System.Windows.Forms.Form

End Class
