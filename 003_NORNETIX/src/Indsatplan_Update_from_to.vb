''' <summary>
''' Before a plan file is imported (Insertplan_New): the weeks to update (Udfyld_start to
''' Udfyld_slut, found in the file's text, koder), all employees or only the chosen ones
''' (TilIndsaettelse: their Id1 joined by ","), and whether only the salary list (MTT) is updated.
''' Afbryd is "Ja" when the import is cancelled.
''' </summary>
Public Class Indsatplan_Update_from_to
    Inherits Form
    ''' <summary>
    ''' Shared fields carry the choices between the caller and this form. koder is shown read-only
    ''' and is not reset here, so the caller sets it before creating the form.
    ''' </summary>
    Public Shared koder As String = ""
    Public Shared TilIndsaettelse As String = ""
    Public Shared OnlyMttListeUpdate As Boolean = False
    ''' <summary>
    ''' "Ja" until OK is pressed, so closing the window any other way counts as cancelling.
    ''' </summary>
    Public Shared Afbryd As String = ""
    Private ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private ReadOnly Til As New DateTimePicker With {.Left = 140, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private ReadOnly KunMTT As New CheckBox With {.Left = 270, .Top = 10, .Width = 250, .Text = "Opdater kun MTT-listen"}
    Private WithEvents Alle As New CheckBox With {.Left = 10, .Top = 40, .Width = 250, .Text = "Alle ansatte", .Checked = True}
    Private ReadOnly Ansatte As New CheckedListBox With {.Left = 10, .Top = 65, .Width = 510, .Height = 250, .CheckOnClick = True, .Enabled = False}
    Private ReadOnly Tekst As New TextBox With {.Left = 530, .Top = 10, .Width = 300, .Height = 305, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both}
    Private WithEvents OK As New Button With {.Left = 10, .Top = 325, .Text = "Indsæt"}
    Private WithEvents Annuller As New Button With {.Left = 100, .Top = 325, .Text = "Afbryd"}

    Public Sub New()
        Text = "Indsæt plan"
        ClientSize = New Size(840, 360)
        Controls.AddRange({Fra, Til, KunMTT, Alle, Ansatte, Tekst, OK, Annuller})
        ' Reset on every opening, so values from an earlier import never leak into this one.
        Afbryd = "Ja"
        TilIndsaettelse = ""
        OnlyMttListeUpdate = False
        Tekst.Text = koder
        ' A Date never set has year 1, so the pickers keep today's date unless Insertplan_New has
        ' already found a range.
        If Insertplan_New.Udfyld_start.Year > 1900 Then
            Fra.Value = Insertplan_New.Udfyld_start
            Til.Value = Insertplan_New.Udfyld_slut
        End If
        ' The list of employees is built once, from the dates shown when the form opens. Later
        ' changes to Fra or Til do not refill it.
        For Each u As SingleUser In All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(Plan_new.plannr, CInt(datotodate(Fra.Value)), CInt(datotodate(Til.Value)))
            ' Shown as "name (ID)"; ShortName keeps the Id1 that TilIndsaettelse collects.
            Ansatte.Items.Add(New GroupItem(Id1toNavn(u.Id1) & " (" & Id1toID(u.Id1) & ")", CStr(u.Id1)))
        Next
        Ansatte.DisplayMember = "FullName"
    End Sub

    Private Sub Alle_CheckedChanged(sender As Object, e As EventArgs) Handles Alle.CheckedChanged
        Ansatte.Enabled = Not Alle.Checked
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If Not Alle.Checked Then
            If Ansatte.CheckedItems.Count = 0 Then
                MsgBox("Vælg de ansatte der skal indsættes")
                Return
            End If
            ' For example, checked employees with Id1 12 and 40 give "12,40". When Alle is ticked,
            ' the field stays "" as reset in the constructor.
            TilIndsaettelse = String.Join(",", Ansatte.CheckedItems.Cast(Of GroupItem).Select(Function(c) c.ShortName))
        End If
        ' The dates and the MTT choice are written back only here, so the Afbryd button leaves
        ' Insertplan_New's range as it was.
        Insertplan_New.Udfyld_start = Fra.Value.Date
        Insertplan_New.Udfyld_slut = Til.Value.Date
        OnlyMttListeUpdate = KunMTT.Checked
        Afbryd = ""
        Close()
    End Sub

    ''' <summary>
    ''' Afbryd still holds "Ja", which tells the caller that the import was cancelled.
    ''' </summary>
    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        Close()
    End Sub
End Class
