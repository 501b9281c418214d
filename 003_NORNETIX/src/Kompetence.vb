Partial Public Class Kompetence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set before the form is shown: the plan whose competences are shown, and whether they may
    ''' only be read. Shared, so a caller may set them on the class and show a new instance.
    ''' </summary>
    Public Shared Plannr As Integer
    Public Shared ReadonlyPlan As Boolean

    ''' <summary>
    ''' Rewrites the old competence entries "-plan|nr-" of a Kompetence or Kompetence_alle field
    ''' into the dated form "-plan:nr,10000101:30000101:100-" (all dates, 100 percent), the same
    ''' rewrite FindKompForNr does for one entry. Entries already dated are kept as they are.
    ''' </summary>
    Public Shared Function ConvertOldToNewKompetence(ByVal Plannr As Integer, ByVal Komp As String, ByVal Funktioner As String, ByVal Type As String, ByVal dsUgeplanadmin As DataSet, ByVal Kilde As String) As String
        If Komp Is Nothing Then Return ""
        Dim Entries As String() = Komp.Split("-"c)
        For i As Integer = 0 To Entries.Length - 1
            Dim Old As String() = Entries(i).Split("|"c)
            If Old.Length = 2 AndAlso Old(0) <> "" AndAlso Old(1) <> "" Then
                Entries(i) = Old(0) & ":" & Old(1) & ",10000101:30000101:100"
            End If
        Next
        Return String.Join("-", Entries)
    End Function

    ''' <summary>
    ''' The persons on the plan now or later (UserID, Navn and their two competence fields).
    ''' </summary>
    Private Brugere As DataTable
    ''' <summary>The persons' two fields as the window found them, for "Fortryd".</summary>
    Private Foer As DataTable

    ''' <summary>
    ''' Basis: the plan's persons (rows, Tag the user id) against its competences (columns, Tag the
    ''' number KompetenceModule keeps them under): the plan's functions (Ugeplanadmin, as
    ''' KompDGVsave reads them) and the special competences of the Kompetence table ("K" and their
    ''' Nr). The person in Tag, when given, is the current row.
    ''' </summary>
    Private Sub Kompetence_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim p() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@Plan", Plannr), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@PaaPlan", "%-" & Plannr & "-%")}
        KompDGV.ReadOnly = True
        KompDGV.Columns.Add("Navn", "Navn")
        For Each r As DataRow In SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Aplan = @Plan AND Lnogle = @Lnogle AND Hent_Fra_Anden_Plan <> 'True' AND Fremmode_kategori <> -1 ORDER BY Gruppenr", "Rum", "Kompetence_Load", p).Tables("Rum").Rows
            KompDGV.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = r("Navn").ToString, .Tag = r("Nr").ToString})
        Next
        For Each r As DataRow In SQL_con("SELECT Nr, KompNavn FROM Kompetence WHERE Lnogle = @Lnogle AND PaaPlan LIKE @PaaPlan ORDER BY KompNavn", "Komp", "Kompetence_Load", p).Tables("Komp").Rows
            KompDGV.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = r("KompNavn").ToString, .Tag = "K" & r("Nr").ToString})
        Next
        Brugere = SQL_con("SELECT UserID, Navn, Plan_Ansat, Kompetence, Kompetence_alle FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = FatherID WHERE Lnogle = @Lnogle ORDER BY Navn", "Bruger", "Kompetence_Load", p).Tables("Bruger")
        For Each r As DataRow In Brugere.Select()
            If Plan_funk.Ansat_I_Fremtid(Plannr, r("Plan_Ansat").ToString) <> "Ja" Then Brugere.Rows.Remove(r)
        Next
        Foer = Brugere.Copy()
        DataGridView1.ReadOnly = True
        DataGridView1.Columns.Add("Kompetence", "Kompetence")
        DataGridView1.Columns.Add(New DataGridViewCheckBoxColumn)
        Dim Personer As List(Of GroupItem) = Brugere.Rows.Cast(Of DataRow).Select(Function(r) New GroupItem(r("Navn").ToString, r("UserID").ToString)).ToList
        PersonComboBox.DisplayMember = "FullName"
        PersonComboBox.DataSource = Personer
        If Personer.FindIndex(Function(x) x.ShortName = CStr(Tag)) >= 0 Then PersonComboBox.SelectedIndex = Personer.FindIndex(Function(x) x.ShortName = CStr(Tag))
        Dim Ids As String = String.Join(",", Brugere.Rows.Cast(Of DataRow).Select(Function(r) "[" & r("UserID").ToString & "]"))
        Dim Grupper As ArrayList = Plan_funk.Get_grupper_as_ArrayList(" ---- Alle ----", Ids.Replace("[", "").Replace("]", ""), False, 0, CInt(datotodate(Today)), 30000101)
        Grupper(0).ShortName = Ids
        ComboBoxGrupper.DisplayMember = "FullName"
        ComboBoxGrupper.DataSource = Grupper
        For Each Raekke As DataGridViewRow In KompDGV.Rows
            If CStr(Raekke.Tag) = CStr(Tag) AndAlso CStr(Tag) <> "" Then KompDGV.CurrentCell = Raekke.Cells(0)
        Next
    End Sub

    ''' <summary>
    ''' The persons of the chosen group. A ticked cell is a competence today in
    ''' Bruger_planer.Kompetence, where the auto roster looks; a light green one is in
    ''' Kompetence_alle, which the plan's checks read.
    ''' </summary>
    Private Sub ComboBoxGrupper_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxGrupper.SelectedIndexChanged
        If Brugere Is Nothing OrElse ComboBoxGrupper.SelectedItem Is Nothing Then Exit Sub
        KompDGV.Rows.Clear()
        Dim Idag As Integer = CInt(datotodate(Today))
        For Each r As DataRow In Brugere.Rows
            If InStr(CType(ComboBoxGrupper.SelectedItem, GroupItem).ShortName, "[" & r("UserID").ToString & "]") = 0 Then Continue For
            Dim Raekke As DataGridViewRow = KompDGV.Rows(KompDGV.Rows.Add(r("Navn")))
            Raekke.Tag = r("UserID").ToString
            For c As Integer = 1 To KompDGV.Columns.Count - 1
                Dim Nr As String = KompDGV.Columns(c).Tag.ToString
                Raekke.Cells(c).Value = HasUserKomp(r("Kompetence").ToString, CStr(Plannr), Nr, Idag, Idag)
                Raekke.Cells(c).Style.BackColor = If(HasUserKomp(r("Kompetence_alle").ToString, CStr(Plannr), Nr, Idag, Idag), Color.LightGreen, Color.Empty)
            Next
        Next
    End Sub

    ''' <summary>
    ''' A click on a cell of a plan that may be changed gives the person the competence from this
    ''' week with auto distribution (KompDGVsave, "A"), or takes it from this week on.
    ''' </summary>
    Private Sub KompDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles KompDGV.CellContentClick
        If ReadonlyPlan OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 1 Then Exit Sub
        Dim UserID As String = KompDGV.Rows(e.RowIndex).Tag.ToString
        Dim Nr As String = KompDGV.Columns(e.ColumnIndex).Tag.ToString
        If CBool(KompDGV(e.ColumnIndex, e.RowIndex).Value) Then
            Gem(UserID, Nr, "")
        Else
            KompDGVsave(New Label With {.Tag = "A|" & UserID & "|" & datotodate(Today) & "|" & Nr}, e)
        End If
        Gemt(UserID)
    End Sub

    ''' <summary>
    ''' Gives the person the competence Nr in both fields from this week at Procent percent, or takes it
    ''' from this week on when Procent is empty; MergeDates keeps the ranges before this week.
    ''' </summary>
    Private Sub Gem(UserID As String, Nr As String, Procent As String)
        Dim p() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@UserID", UserID)}
        Dim r As DataRow = SQL_con("SELECT TOP 1 Kompetence, Kompetence_alle FROM Bruger_planer WHERE Lnogle = @Lnogle AND UserID = @UserID", "Bruger", "KompDGV_CellContentClick", p).Tables("Bruger").Rows(0)
        Dim Fra As String = If(Procent = "", "", datotodate(FindFirstDateInWeek(Today)) & ":30000101:" & Procent)
        Dim Ny() As String = {"Kompetence", "Kompetence_alle"}.Select(Function(Felt) CStr(RemoveKompForNr(Nr, r(Felt).ToString) & MergeDates(FindKompForNr(Nr, r(Felt).ToString, CInt(datotodate(Today)), Plannr), Fra, Nr)).Replace("--", "-")).ToArray
        GemFelter(UserID, Ny(0), Ny(1))
    End Sub

    ''' <summary>
    ''' Writes the person's two competence fields, and reads the staff that the log-in read again (All_Users,
    ''' where the auto roster's "Opret plan" looks), as KompDGVsave does after its save.
    ''' </summary>
    Private Sub GemFelter(UserID As String, Kompetence As Object, Alle As Object)
        SQL_command("UPDATE Bruger_planer SET Kompetence = @Kompetence, Kompetence_alle = @Alle WHERE Lnogle = @Lnogle AND UserID = @UserID", "Kompetence GemFelter", {New SqlClient.SqlParameter("@Kompetence", Kompetence), New SqlClient.SqlParameter("@Alle", Alle), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@UserID", UserID)})
        Plan_funk.Alle_Users = New All_Users(True)
    End Sub

    ''' <summary>After a save: the persons' fields read again and both tabs shown anew.</summary>
    Private Sub Gemt(ParamArray UserIDs() As String)
        For Each UserID As String In UserIDs
            Dim Ny As DataRow = SQL_con("SELECT Kompetence, Kompetence_alle FROM Bruger_planer WHERE Lnogle = @Lnogle AND UserID = @UserID", "Bruger", "Kompetence_Load", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@UserID", UserID)}).Tables("Bruger").Rows(0)
            Dim Bruger As DataRow = Brugere.Select("UserID = " & UserID)(0)
            Bruger("Kompetence") = Ny("Kompetence")
            Bruger("Kompetence_alle") = Ny("Kompetence_alle")
        Next
        ComboBoxGrupper_SelectedIndexChanged(Me, EventArgs.Empty)
        PersonComboBox_SelectedIndexChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Udvidet - personlig: the chosen person's competences, a row each (Tag the number), ticked and
    ''' light green as on Basis; red is a training period this week (1000 percent or more), whose shifts
    ''' the distribution marks "+% Oplæring".
    ''' </summary>
    Private Sub PersonComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PersonComboBox.SelectedIndexChanged
        If Brugere Is Nothing OrElse PersonComboBox.SelectedItem Is Nothing Then Exit Sub
        Dim r As DataRow = Brugere.Select("UserID = " & CType(PersonComboBox.SelectedItem, GroupItem).ShortName)(0)
        Dim Idag As Integer = CInt(datotodate(Today))
        DataGridView1.Rows.Clear()
        DataGridView1.Columns(1).HeaderText = r("Navn").ToString
        For c As Integer = 1 To KompDGV.Columns.Count - 1
            Dim Nr As String = KompDGV.Columns(c).Tag.ToString
            Dim Raekke As DataGridViewRow = DataGridView1.Rows(DataGridView1.Rows.Add(KompDGV.Columns(c).HeaderText, HasUserKomp(r("Kompetence").ToString, CStr(Plannr), Nr, Idag, Idag)))
            Raekke.Tag = Nr
            If HasUserKomp(r("Kompetence_alle").ToString, CStr(Plannr), Nr, Idag, Idag) Then Raekke.Cells(1).Style.BackColor = Color.LightGreen
            If Val(GetUserKompProcentAndDates(r("Kompetence").ToString, CStr(Plannr), Nr, Idag, Idag).ToString.Split("|"c)(2)) >= 1000 Then Raekke.Cells(1).Style.BackColor = Color.Red
        Next
    End Sub

    ''' <summary>
    ''' Udvidet - personlig: the competences of the rows with a selected cell, from this week, as the week
    ''' plan's menu gives them: "Vælg" green (Kompetence_alle, KompDGVsave "K"), green and ticked for auto
    ''' distribution ("A"), or in training (both fields at 1000 percent); "Fravælg" takes them from this
    ''' week on, as a click on a ticked cell of Basis does.
    ''' </summary>
    Private Sub Personlig_Click(sender As Object, e As EventArgs) Handles ButtonGreen.Click, Button1.Click, OplaeringButton.Click, ButtonRemoveGreen.Click
        If ReadonlyPlan OrElse PersonComboBox.SelectedItem Is Nothing Then Exit Sub
        Dim UserID As String = CType(PersonComboBox.SelectedItem, GroupItem).ShortName
        For Each Nr As String In DataGridView1.SelectedCells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.OwningRow.Tag)).Distinct.ToList
            If sender Is ButtonGreen OrElse sender Is Button1 Then
                KompDGVsave(New Label With {.Tag = If(sender Is Button1, "A", "K") & "|" & UserID & "|" & datotodate(Today) & "|" & Nr}, e)
            Else
                Gem(UserID, Nr, If(sender Is OplaeringButton, "1000", ""))
            End If
        Next
        Gemt(UserID)
    End Sub

    ''' <summary>"Fortryd alle ændringer foretaget": each person's two fields back as the window found them.</summary>
    Private Sub Fortryd_Click(sender As Object, e As EventArgs) Handles Fortryd.Click
        If ReadonlyPlan Then Exit Sub
        Dim Aendret As New List(Of String)
        For Each r As DataRow In Foer.Rows
            Dim Nu As DataRow = Brugere.Select("UserID = " & r("UserID").ToString)(0)
            If Nu("Kompetence").ToString = r("Kompetence").ToString AndAlso Nu("Kompetence_alle").ToString = r("Kompetence_alle").ToString Then Continue For
            GemFelter(r("UserID").ToString, r("Kompetence"), r("Kompetence_alle"))
            Aendret.Add(r("UserID").ToString)
        Next
        Gemt(Aendret.ToArray)
    End Sub

    Private Sub Kopi_Click(sender As Object, e As EventArgs) Handles Kopi.Click
        KompDGV.SelectAll()
        Clipboard.SetDataObject(KompDGV.GetClipboardContent())
    End Sub
End Class
