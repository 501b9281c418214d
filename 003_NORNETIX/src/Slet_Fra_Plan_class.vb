''' <summary>
''' Ends employee Id1's employment on a plan: the plan's periods in Plan_Ansat end the day before
''' the chosen day, and periods that start later are removed.
''' </summary>
Public Class Slet_Fra_Plan_class
    Inherits Form
    ''' <summary>
    ''' The employee whose plans are listed; it must be set before the form is shown, and the CInt
    ''' in the update throws if it is not a number.
    ''' </summary>
    Public Shared Id1 As String = ""
    ''' <summary>
    ''' Each item's ShortName is a plan number and its shown text comes from Id2Plan; Afslut is
    ''' called with that number.
    ''' </summary>
    Private ReadOnly Plan As New ComboBox With {.Left = 10, .Top = 10, .Width = 250, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "FullName"}
    Private ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 40, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private WithEvents Slet As New Button With {.Left = 140, .Top = 38, .Text = "Slet fra plan", .Width = 120}

    Public Sub New()
        Text = "Slet fra plan"
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(270, 75)
        Controls.AddRange({Plan, Fra, Slet})
    End Sub

    ''' <summary>
    ''' Plan_Ansat (",plan|from|to|..." entries) with plan Plannr's periods ended before Dato.
    ''' </summary>
    Public Shared Function Afslut(PlanAnsat As String, Plannr As String, Dato As Integer) As String
        ' The end date given to shortened periods is the day before Dato, computed on a DateTime
        ' so month and year boundaries come out right; the first of a month gives the last day of
        ' the previous month.
        Dim Slut As String = datotodate(datetodato(Dato).AddDays(-1))
        Dim l As New List(Of String)
        For Each p As String In If(PlanAnsat, "").Split(","c).Where(Function(x) x <> "")
            Dim f() As String = p.Split("|"c)
            ' Entries for other plans, and entries of this plan with fewer than three fields, are
            ' kept unchanged.
            If f(0) = Plannr AndAlso f.Length > 2 Then
                ' A period that starts on or after Dato is dropped. One whose end is on or after
                ' Dato ends on Slut instead, and one that ended earlier stays as it is.
                If Val(f(1)) >= Dato Then Continue For
                If Val(f(2)) >= Dato Then f(2) = Slut
            End If
            l.Add(String.Join("|", f))
        Next
        ' The result always starts with ",", even when no entry is left.
        Return "," & String.Join(",", l)
    End Function

    Private Sub Slet_Fra_Plan_class_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        Text = "Slet " & u.Navn & " fra plan"
        ' Each plan number appears once, even when the employee has several periods on it.
        For Each p As String In u.PlanAnsat.Split(","c).Select(Function(x) x.Split("|"c)(0)).Where(Function(x) x <> "").Distinct
            Plan.Items.Add(New GroupItem(Id2Plan(p), p))
        Next
        If Plan.Items.Count > 0 Then Plan.SelectedIndex = 0
    End Sub

    Private Sub Slet_Click(sender As Object, e As EventArgs) Handles Slet.Click
        If Plan.SelectedItem Is Nothing Then Return
        Dim u As New SingleUser
        All_Users.GetSingelUserFromId1(u, Id1)
        ' Plan_Ansat is read again just before the update, and the picked day becomes the first
        ' day the employee is no longer on the plan.
        connect_db.SQL_command("UPDATE Bruger_planer SET Plan_Ansat = @Ansat WHERE UserID = @Id1 AND Lnogle = @Lnogle", "Slet_Fra_Plan_class",
            {New SqlClient.SqlParameter("@Ansat", Afslut(u.PlanAnsat, CType(Plan.SelectedItem, GroupItem).ShortName, CInt(datotodate(Fra.Value)))), New SqlClient.SqlParameter("@Id1", CInt(Id1)), New SqlClient.SqlParameter("@Lnogle", Lokalnogle)})
        ' All_Users is rebuilt after the update so that the cached users hold the new Plan_Ansat.
        Plan_funk.Alle_Users = New All_Users(True)
        Close()
    End Sub
End Class
