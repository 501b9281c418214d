' Declares callback delegates, one of them receiving a reader name and card bytes. Also declares
' the shell SHFILEINFO layout, whose fixed-length strings match native 260- and 80-character
' buffers.
Imports System.Runtime.InteropServices

Public Delegate Sub VoidDelegate()
Public Delegate Sub CardPresented(ByVal reader As String, ByVal cardData() As Byte)
Friend Structure SHFILEINFO

    Public hIcon As IntPtr

    Public iIcon As Integer

    Public dwAttributes As UInteger

    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String

    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String

End Structure

Public Enum IconSize As UInteger

    Large

    Small

End Enum
