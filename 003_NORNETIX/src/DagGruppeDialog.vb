''' <summary>
''' Dialog til konfiguration af dag-grupper.
''' Bruger vælger hvilke ugedage der skal være sammen i en gruppe.
''' </summary>
Public Class DagGruppeDialog

    ''' <summary>
    ''' Returneres efter OK: Array af dag-grupper.
    ''' Hvert element er et array af ugedage (0=Man, 1=Tir, ..., 6=Søn).
    ''' </summary>
    Public Property DayGroups As Integer()()

    ''' <summary>
    ''' Dag-navne til visning
    ''' </summary>
    Private ReadOnly dayNames() As String = {"Mandag", "Tirsdag", "Onsdag", "Torsdag", "Fredag", "Lørdag", "Søndag"}

    ''' <summary>
    ''' Array af checkboxes for lette tilgang (lige Man=0...Søn=6)
    ''' </summary>
    Private ReadOnly checkBoxes() As CheckBox

    ''' <summary>
    ''' InitializeComponent must run first, or the check boxes are still Nothing. The array position
    ''' is the day number, Monday 0 to Sunday 6.
    ''' </summary>
    Public Sub New()
        ' Initialize component
        InitializeComponent()

        ' Initialize the checkboxes array (in order: Man, Tir, Ons, Tor, Fre, Lør, Søn)
        checkBoxes = {CheckMan, CheckTir, CheckOns, CheckTor, CheckFre, CheckLor, CheckSon}

    End Sub

    ''' <summary>
    ''' Indlæs eksisterende dag-grupper til dialog
    ''' </summary>
    Public Sub LoadDayGroups(existingGroups As Integer()())
        ' Replaces any groups already listed. Nothing loads no groups, and duplicate days are not
        ' checked until OK.
        ListBoxGroups.Items.Clear()

        If existingGroups IsNot Nothing Then
            For Each dayArr As Integer() In existingGroups
                AddGroupToList(dayArr)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tilføj den valgte gruppe
    ''' </summary>
    Private Sub ButtonAddGroup_Click(sender As Object, e As EventArgs) Handles ButtonAddGroup.Click
        ' Saml valgte dage
        Dim selectedDays As New List(Of Integer)()

        ' The loop index is stored as the day, so the order of checkBoxes decides the numbers.
        For i As Integer = 0 To checkBoxes.Length - 1
            If checkBoxes(i).Checked Then
                selectedDays.Add(i)
            End If
        Next

        ' An empty group is never added.
        If selectedDays.Count = 0 Then
            MessageBox.Show("Vælg mindst én dag først.", "Ingen dage valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Tilføj gruppe
        AddGroupToList(selectedDays.ToArray())

        ' Ryd checkboxes
        For Each cb As CheckBox In checkBoxes
            cb.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Opret display-tekst for gruppen og tilføj til listbox
    ''' </summary>
    Private Sub AddGroupToList(days As Integer())
        ' Byg display-tekst
        Dim displayParts As New List(Of String)()

        ' A day outside 0 to 6 is left out of the text but stays in Days. For example, {4, 5, 6}
        ' shows as "Fredag + Lørdag + Søndag".
        For Each d As Integer In days
            If d >= 0 AndAlso d < dayNames.Length Then
                displayParts.Add(dayNames(d))
            End If
        Next

        Dim displayText As String = String.Join(" + ", displayParts)

        ' Tilføj item til listbox (dagene og display-teksten gemmes)
        ListBoxGroups.Items.Add(New DayGroupItem(days, displayText))
    End Sub

    ''' <summary>
    ''' Fjern den valgte gruppe
    ''' </summary>
    Private Sub ButtonRemoveGroup_Click(sender As Object, e As EventArgs) Handles ButtonRemoveGroup.Click
        ' SelectedIndex is -1 when no row is selected.
        If ListBoxGroups.SelectedIndex >= 0 Then
            ListBoxGroups.Items.RemoveAt(ListBoxGroups.SelectedIndex)
        Else
            MessageBox.Show("Vælg en gruppe først.", "Ingen gruppe valgt", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Ryd alle eksisterende grupper
    ''' </summary>
    Private Sub ButtonClearAll_Click(sender As Object, e As EventArgs) Handles ButtonClearAll.Click
        ' An empty list is saved on OK as Nothing, meaning the default grouping.
        If MessageBox.Show("Er du sikker på at du vil slette alle grupper?" & vbCrLf & vbCrLf & "Dette vil bruge standard dag-gruppering.", "Bekræft sletning", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ListBoxGroups.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' OK - gem dag-grupper og luk dialog
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Hvis ingen grupper er tilføjet, brug en tom liste (standard gruppering)
        If ListBoxGroups.Items.Count = 0 Then
            ' Callers get Nothing here, not an empty array.
            DayGroups = Nothing
            Me.DialogResult = DialogResult.OK
            Me.Close()
            Return
        End If

        ' Saml alle grupper
        Dim groupsList As New List(Of Integer())()

        ' Only DayGroupItem objects are ever added, so this cast holds.
        For Each item As DayGroupItem In ListBoxGroups.Items
            groupsList.Add(item.Days)
        Next

        ' Valider grupper - tjek for duplikater
        Dim seenDays As New Dictionary(Of Integer, String)()

        For Each dayArr As Integer() In groupsList
            For Each d As Integer In dayArr
                ' This also catches a day repeated inside one loaded group. Returning here keeps
                ' the dialog open with DayGroups unchanged.
                If seenDays.ContainsKey(d) Then
                    ' A day outside 0 to 6 is shown as its number.
                    Dim dayNumStr As String = If(d >= 0 AndAlso d < dayNames.Length, dayNames(d), d.ToString())
                    MessageBox.Show(String.Format("Dagen '{0}' er brugt i flere grupper.", dayNumStr) & vbCrLf & vbCrLf & "Hver dag må kun være i én gruppe.", "Duplikeret dag", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
                seenDays.Add(d, "")
            Next
        Next

        DayGroups = groupsList.ToArray()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Annuller - luk dialog uden at gemme
    ''' </summary>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hjælpeklasse til listbox-items
    ''' </summary>
    Private Class DayGroupItem
        Public Property Days As Integer()

        Public Property DisplayText As String

        Public Sub New(days As Integer(), displayText As String)
            Me.Days = days
            Me.DisplayText = displayText
        End Sub

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

End Class
