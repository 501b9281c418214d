Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Admin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim I As Integer
    Dim myradioantal As Integer
    Dim valgtkat As Integer
End Class
