''' <summary>
''' "Optælling" of Plan_new's pay menu: the hours each employee of the plan has in the chosen
''' period, on the chosen week days, of the codes given (all codes when empty), within the clock
''' times given (the whole day when empty), counted by Plan_AntalGangeIFunktion.SogPersonFuktion.
''' </summary>
Public Class OptaelTimerStat
    Inherits Form
    Private ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 110, .Format = DateTimePickerFormat.Short}
    Private ReadOnly Til As New DateTimePicker With {.Left = 130, .Top = 10, .Width = 110, .Format = DateTimePickerFormat.Short}
    ''' <summary>
    ''' Items come from Get_Ugedage_as_ArrayList; FullName is shown, and ShortName becomes
    ''' SelectedValue, which the count receives as its week-day filter.
    ''' </summary>
    Private ReadOnly Ugedage As New ComboBox With {.Left = 250, .Top = 10, .Width = 110, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName", .ValueMember = "ShortName"}
    ''' <summary>
    ''' Passed on as one trimmed string, with the codes separated by spaces.
    ''' </summary>
    Private ReadOnly Koder As New TextBox With {.Left = 10, .Top = 40, .Width = 230}
    ''' <summary>
    ''' KlFra and KlTil are handed over as trimmed text with no check here.
    ''' </summary>
    Private ReadOnly KlFra As New TextBox With {.Left = 250, .Top = 40, .Width = 50}
    Private ReadOnly KlTil As New TextBox With {.Left = 310, .Top = 40, .Width = 50}
    Private WithEvents Optael As New Button With {.Left = 370, .Top = 9, .Text = "Optæl"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 70, .Width = 440, .Height = 370, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Private ReadOnly Tip As New ToolTip

    Public Sub New()
        Text = "Optælling"
        ClientSize = New Size(460, 450)
        Controls.AddRange({Fra, Til, Ugedage, Koder, KlFra, KlTil, Optael, Grid})
        Tip.SetToolTip(Koder, "Koder, adskilt af mellemrum (tom: alle)")
        Tip.SetToolTip(KlFra, "Fra kl. (tom: hele dagen)")
        Tip.SetToolTip(KlTil, "Til kl.")
        Ugedage.DataSource = Plan_funk.Get_Ugedage_as_ArrayList()
        Grid.Columns.Add("Navn", "Navn")
        Grid.Columns.Add("Timer", "Timer")
    End Sub

    Private Sub Optael_Click(sender As Object, e As EventArgs) Handles Optael.Click
        Cursor = Cursors.WaitCursor
        ' Rows are cleared first, so each count replaces the previous one.
        Grid.Rows.Clear()
        ' The count uses Plan_new's current NormParameter, start date and grid, so its result
        ' follows the plan Plan_new shows; both dates are cut to whole days.
        Dim Res As DataGridView = Plan_AntalGangeIFunktion.SogPersonFuktion(Plan_new.NormParameter, "Fuktion", Nothing, "", Fra.Value.Date, Til.Value.Date, True, False, Plan_new.Datestart.Value, Plan_new.DataGridView1, CStr(Ugedage.SelectedValue), 0, Koder.Text.Trim, True, KlFra.Text.Trim, KlTil.Text.Trim, False, "-1", "")
        For Each r As DataGridViewRow In Res.Rows
            ' The returned grid's Antal column is shown under Timer.
            Grid.Rows.Add(r.Cells("Navn").Value, r.Cells("Antal").Value)
        Next
        Cursor = Cursors.Default
    End Sub
End Class
