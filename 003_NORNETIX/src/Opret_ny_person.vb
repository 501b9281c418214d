' On load an optional Tag pre-fills the name and start day. On Opret the person is inserted into
' Bruger_a, the new identity is read back, and that Id1 becomes both UserID and FatherID of the
' Bruger_planer row. The shared user list is then rebuilt so other forms see the person at once,
' and the caller reads tilknyt_Id1 after the dialog closes.
Imports System.Data.SqlClient

''' <summary>
''' Creates an employee on the owner's plan (Owner.plannr): a person (Bruger_a) with a plan row
''' (Bruger_planer) employed from the chosen day, as a substitute when Vikar is ticked.
''' tilknyt_Id1 holds the new user's Id1 afterwards, -1 when nothing was created. Tag may hold
''' "name|function|yyyymmdd" from a plan cell (Plan_new's "Opret som vikar").
''' </summary>
Public Class Opret_ny_person
    Inherits Form
    Public Shared tilknyt_Id1 As Integer = -1
    Private ReadOnly Navn As New TextBox With {.Left = 110, .Top = 10, .Width = 200}
    Private ReadOnly Initialer As New TextBox With {.Left = 110, .Top = 40, .Width = 100}
    Private ReadOnly Fra As New DateTimePicker With {.Left = 110, .Top = 70, .Width = 120, .Format = DateTimePickerFormat.Short}
    Private ReadOnly Vikar As New CheckBox With {.Left = 110, .Top = 100, .Text = "Vikar"}
    Private WithEvents Opret As New Button With {.Left = 110, .Top = 130, .Text = "Opret"}

    Public Sub New()
        Text = "Opret ny person"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 165)
        Controls.AddRange({New Label With {.Left = 10, .Top = 13, .Text = "Navn"}, New Label With {.Left = 10, .Top = 43, .Text = "Initialer"}, New Label With {.Left = 10, .Top = 73, .Text = "Ansat fra"}, Navn, Initialer, Fra, Vikar, Opret})
        ' Reset on each new dialog, so closing it without Opret leaves -1 rather than a previous
        ' run's Id1.
        tilknyt_Id1 = -1
    End Sub

    Private Sub Opret_ny_person_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Appending two bars guarantees that t(2) exists: a Nothing Tag gives three empty parts,
        ' and "Anna|SSA" gives Anna, SSA and an empty part.
        Dim t() As String = (CStr(If(Tag, "")) & "||").Split("|"c)
        If t(0) <> "" Then Navn.Text = t(0)
        If IsNumeric(t(2)) AndAlso t(2).Length = 8 Then Fra.Value = datetodato(t(2))
        ' Any non-empty Tag ticks Vikar.
        Vikar.Checked = CStr(If(Tag, "")) <> ""
    End Sub

    Private Sub Opret_Click(sender As Object, e As EventArgs) Handles Opret.Click
        If Navn.Text.Trim = "" Then
            MsgBox("Skriv et navn")
            Return
        End If
        ' Owner is read late-bound, so the form must be shown with an Owner that has a plannr
        ' member.
        Dim Plannr As Integer = CInt(CType(Owner, Object).plannr)
        Dim Id1 As Integer = CInt(connect_db.SQL_con("INSERT INTO Bruger_a (Navn, Bruger, Oprettet, Oprettet_af) VALUES (@Navn, @Bruger, @Dato, @Af); SELECT SCOPE_IDENTITY() AS Id1", "Ny", "Opret_ny_person",
            {New SqlParameter("@Navn", Navn.Text.Trim), New SqlParameter("@Bruger", Initialer.Text.Trim), New SqlParameter("@Dato", CInt(datotodate(Today))), New SqlParameter("@Af", If(Logon_user Is Nothing, 0, Logon_user.Id1))}).Tables("Ny").Rows(0)("Id1"))
        ' Without initials the id is V plus the new Id1, so Id1 417 gives V417. Plan_Ansat starts
        ' with a comma, followed by the plan number, the start day, 30000101 as end day and the
        ' Vikar flag as 1 or 0.
        connect_db.SQL_command("INSERT INTO Bruger_planer (Lnogle, UserID, FatherID, id, Aktive, Afd, Bet, Plan_Ansat) VALUES (@Lnogle, @Id1, @Id1, @id, 1, 1, 1, @Ansat)", "Opret_ny_person",
            {New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Id1", Id1), New SqlParameter("@id", If(Initialer.Text.Trim = "", "V" & Id1, Initialer.Text.Trim.ToUpper)), New SqlParameter("@Ansat", "," & Plannr & "|" & datotodate(Fra.Value) & "|30000101|" & If(Vikar.Checked, "1", "0") & "|Tj: |1.0000|0|0|3|M")})
        tilknyt_Id1 = Id1
        ' Rebuilds the shared user list so the new person is included.
        Plan_funk.Alle_Users = New All_Users(True)
        Close()
    End Sub
End Class
