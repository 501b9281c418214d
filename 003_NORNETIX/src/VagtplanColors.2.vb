' Adds three more pill colors to the shared VagtplanColors module, plus a helper that applies
' calendar and field colors and fonts to a DateTimePicker. The helper reads TextPrimary and
' TextSecondary from the same module and creates two new fonts on every call.
Imports System.Drawing.Drawing2D

''' <summary>
''' Delte farvekonstanter, hjælpemetoder og kontrol-stilsætning i Moderne Luksus (Ultra Clean) stil.
''' </summary>
Partial Public Module VagtplanColors
    Public ReadOnly PillAmber As Color = ColorTranslator.FromHtml("#8A5C00")
    Public ReadOnly PillRed As Color = ColorTranslator.FromHtml("#A32D2D")
    Public ReadOnly PillGray As Color = ColorTranslator.FromHtml("#708090")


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
