Imports System.Data.SqlClient

''' <summary>
''' The function log of a plan (Log_Function in Ugeplan, or in WishPlan while the wish plan is
''' active): who was put into or taken out of which function, when and by whom, for the chosen
''' days. FunktionNR set shows one function only. The shared settings are set before the window
''' is created.
''' </summary>
Public Class LogForm
    Inherits Form
    Public Shared FunktionNR As String = ""
    Public Shared TypePlan As String = "Ugeplan"
    Public Shared Plannr As String = ""
    Public Shared OnskePlanActive As Boolean = False
    Protected Aplan As String, Nr As String, Tabel As String
    ''' <summary>
    ''' When set, only changes made from this time on are shown.
    ''' </summary>
    Protected Siden As Date = Date.MinValue
    ''' <summary>When set, only the lines of this person (Id1) are shown.</summary>
    Public Person As String = ""
    Protected ReadOnly Fra As New DateTimePicker With {.Left = 10, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short, .Value = Today.AddDays(-28)}
    Protected ReadOnly Til As New DateTimePicker With {.Left = 140, .Top = 10, .Width = 120, .Format = DateTimePickerFormat.Short, .Value = Today.AddDays(28)}
    Private WithEvents Vis As New Button With {.Left = 270, .Top = 8, .Text = "Vis"}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 880, .Height = 450, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New()
        Text = "Log"
        ClientSize = New Size(900, 500)
        Controls.AddRange({Fra, Til, Vis, Grid})
        For Each k As String In {"Dag", "Tidspunkt", "Funktion", "Medarbejder", "Tekst", "Af"}
            Grid.Columns.Add(k, k)
        Next
        Aplan = Plannr
        Nr = FunktionNR
        Tabel = If(OnskePlanActive, "WishPlan", TypePlan)
    End Sub

    Private Sub LogForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Vis.PerformClick()
    End Sub

    Protected Sub Vis_Click(sender As Object, e As EventArgs) Handles Vis.Click
        Grid.Rows.Clear()
        Dim p() As SqlParameter = {New SqlParameter("@Aplan", CInt(Aplan)), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Fra", CInt(datotodate(Fra.Value))), New SqlParameter("@Til", CInt(datotodate(Til.Value)))}
        Dim Funk As DataTable = connect_db.SQL_con("SELECT Nr, Navn FROM Ugeplanadmin WHERE Aplan = @Aplan AND Lnogle = @Lnogle", "Funk", "LogForm", p).Tables("Funk")
        Dim Dage As DataTable = connect_db.SQL_con("SELECT Dato, Log_Function FROM [" & Tabel & "] WHERE Aplan = @Aplan AND Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til ORDER BY Dato", "Log", "LogForm", p).Tables("Log")
        For Each d As DataRow In Dage.Rows
            For Each Linje As String In d("Log_Function").ToString.Trim(Chr(255)).Split(Chr(255))
                Dim f() As String = Linje.Split(Chr(254))
                Dim Tid As Date
                If f.Length < 5 OrElse (Nr <> "" AndAlso f(4) <> Nr) OrElse (Person <> "" AndAlso f(0) <> Person) OrElse Siden > Date.MinValue AndAlso (Not Date.TryParse(f(1), Tid) OrElse Tid < Siden) Then Continue For
                Dim Navn() As DataRow = Funk.Select("Nr = '" & f(4).Replace("'", "") & "'")
                Grid.Rows.Add(Datatodato(d("Dato")), f(1), If(Navn.Length > 0, Navn(0)("Navn").ToString, f(4)), Id1toID(f(0)) & If(f.Length > 5 AndAlso f(5).Trim <> "", " (" & f(5).Trim & ")", ""), f(2), Id1toNavn(f(3)))
            Next
        Next
    End Sub
End Class
