Imports System.Drawing.Drawing2D

''' <summary>
''' Delte farvekonstanter, hjælpemetoder og kontrol-stilsætning i Moderne Luksus (Ultra Clean) stil.
''' </summary>
Public Module VagtplanColors
    Public ReadOnly PillBlue As Color = ColorTranslator.FromHtml("#185FA5")
    Public ReadOnly PillGreen As Color = ColorTranslator.FromHtml("#0F6E56")
    Public ReadOnly PillAmber As Color = ColorTranslator.FromHtml("#8A5C00")
    Public ReadOnly PillOrange As Color = ColorTranslator.FromHtml("#BA6B00")
    Public ReadOnly PillRed As Color = ColorTranslator.FromHtml("#A32D2D")
    Public ReadOnly PillPurple As Color = ColorTranslator.FromHtml("#5B21B6")
    Public ReadOnly PillGray As Color = ColorTranslator.FromHtml("#708090")

    Public ReadOnly BorderColor As Color = ColorTranslator.FromHtml("#DFE1E6")
    Public ReadOnly TextPrimary As Color = ColorTranslator.FromHtml("#18191B")
    Public ReadOnly TextSecondary As Color = ColorTranslator.FromHtml("#5A6066")
    Public ReadOnly PageBg As Color = ColorTranslator.FromHtml("#FFFFFF")

    ''' <summary>
    ''' Builds a closed rounded rectangle; the caller owns the path and must dispose it. Each
    ''' corner arc spans 2 × radius, so radius should be at most half the shorter side. With a
    ''' height of 22 and a radius of 11, the ends become full semicircles.
    ''' </summary>
    Public Function RoundedRectPath(rect As RectangleF, radius As Single) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d = radius * 2
        path.AddArc(rect.X, rect.Y, d, d, 180, 90)
        path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
        path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
        path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Each call creates new Font instances for the picker, so styled pickers never share a
    ''' font object.
    ''' </summary>
    Public Sub StyleDateTimePicker(dtp As DateTimePicker)
        dtp.CalendarFont = New Font("Segoe UI", 8.5F)
        dtp.CalendarMonthBackground = Color.White
        dtp.CalendarTitleBackColor = ColorTranslator.FromHtml("#0A1E3C")
        dtp.CalendarTitleForeColor = Color.White
        dtp.CalendarTrailingForeColor = TextSecondary
        dtp.CalendarForeColor = TextPrimary
        dtp.BackColor = Color.White
        dtp.ForeColor = TextPrimary
        dtp.Font = New Font("Segoe UI", 9.0F, FontStyle.Bold)
    End Sub
End Module
