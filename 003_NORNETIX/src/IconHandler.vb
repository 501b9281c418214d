Imports System.Runtime.InteropServices

''' <summary>
''' The icon the shell shows for a file type, for the attachment lists of the mail and message forms.
''' </summary>
Public Class IconHandler

    <DllImport("shell32.dll")>
    Private Shared Function SHGetFileInfo(pszPath As String, dwFileAttributes As UInteger, ByRef psfi As SHFILEINFO, cbFileInfo As UInteger, uFlags As UInteger) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function

    Private Const SHGFI_ICON As UInteger = &H100
    Private Const SHGFI_USEFILEATTRIBUTES As UInteger = &H10
    Private Const FILE_ATTRIBUTE_NORMAL As UInteger = &H80

    ''' <summary>
    ''' The shell's icon for files ending in extension (given without the dot). The IconSize values are
    ''' the shell's flags for the large (0) and small (1) icon. Where the shell can't be asked, as
    ''' under Mono, the icon is a blank one of that size.
    ''' </summary>
    Public Shared Function IconFromExtension(extension As String, size As IconSize) As Icon
        Try
            Dim info As New SHFILEINFO
            SHGetFileInfo("." & extension, FILE_ATTRIBUTE_NORMAL, info, CUInt(Marshal.SizeOf(info)), SHGFI_ICON Or SHGFI_USEFILEATTRIBUTES Or size)
            If info.hIcon <> IntPtr.Zero Then
                Dim shellIcon As Icon = CType(System.Drawing.Icon.FromHandle(info.hIcon).Clone(), Icon)
                DestroyIcon(info.hIcon)
                Return shellIcon
            End If
        Catch ex As TypeLoadException
        End Try
        Dim px As Integer = If(size = IconSize.Small, 16, 32)
        Return System.Drawing.Icon.FromHandle(New Bitmap(px, px).GetHicon())
    End Function

End Class
