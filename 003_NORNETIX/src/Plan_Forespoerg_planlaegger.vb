' Lists the requests of plan PlanId in a grid, narrowed by request, employee and kind, and acts on
' the selected row. Load_Forespoergelser builds the extra conditions with parameters and remembers
' its two arguments, so the kind filter and the done button reload the same selection. The done
' button flips Set_Udfoert and asks an AutoStart owner to refresh; the answer button mails the
' request's details with the answer to the employee. PlanId is Shared, so it is one value for
' every open instance and must be set before loading.
Imports System.Data.SqlClient

''' <summary>
''' The planner's view of the employees' requests on plan PlanId (Ugeplan_Forspoergsel): mark a
''' request done ("U" in Set_Udfoert, which the plan shows grey) and answer the employee with a
''' message.
''' </summary>
Public Class Plan_Forespoerg_planlaegger
    Inherits Form
    Public Shared PlanId As Integer
    Private WithEvents ArtFilter As New ComboBox With {.Left = 10, .Top = 10, .Width = 150, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private WithEvents Udfoert As New Button With {.Left = 170, .Top = 8, .Text = "Udført", .Width = 90}
    Private ReadOnly Svar As New TextBox With {.Left = 270, .Top = 10, .Width = 300}
    Private WithEvents SendSvar As New Button With {.Left = 580, .Top = 8, .Text = "Send svar", .Width = 90}
    Private ReadOnly Grid As New DataGridView With {.Left = 10, .Top = 40, .Width = 660, .Height = 250, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' The last arguments of Load_Forespoergelser, reused whenever the filter or a request's state
    ''' changes.
    ''' </summary>
    Private VisId1 As String = "", VisId11 As String = ""

    Public Sub New()
        Text = "Forespørgsler"
        ClientSize = New Size(680, 300)
        Controls.AddRange({ArtFilter, Udfoert, Svar, SendSvar, Grid})
    End Sub

    ''' <summary>
    ''' Fills the filter's list of kinds of request.
    ''' </summary>
    Public Sub UdfyldDropdown_enkelt()
        ArtFilter.Items.Clear()
        ArtFilter.Items.Add("Alle")
        ' Index 0 is Alle, which adds no kind condition.
        ArtFilter.Items.AddRange(Plan_forespoergsel_Bruger.Arter)
        ArtFilter.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Shows request Id1, or with Id1 "" the requests of employee Id11, or with both "" all the
    ''' plan's requests.
    ''' </summary>
    Public Sub Load_Forespoergelser(Id1 As String, Id11 As String)
        VisId1 = Id1
        VisId11 = Id11
        ' The list is filled on first use, so the filter reads index 0 (Alle) the first time.
        If ArtFilter.Items.Count = 0 Then UdfyldDropdown_enkelt()
        Dim Hvor As String = "", p As New List(Of SqlParameter)
        ' An argument that is not numeric, such as "", adds no condition. Each condition begins
        ' with AND so it follows the query's own conditions, and its value goes in as a parameter.
        If IsNumeric(Id1) Then Hvor &= " AND Id1 = @Id1" : p.Add(New SqlParameter("@Id1", CInt(Id1)))
        If IsNumeric(Id11) Then Hvor &= " AND Id11 = @Id11" : p.Add(New SqlParameter("@Id11", CInt(Id11)))
        ' The kind is compared with the text of the selected filter item.
        If ArtFilter.SelectedIndex > 0 Then Hvor &= " AND Art = @Art" : p.Add(New SqlParameter("@Art", ArtFilter.Text))
        Plan_forespoergsel_Bruger.Vis(Grid, Plan_forespoergsel_Bruger.Hent(PlanId, Hvor, p.ToArray))
    End Sub

    Private Sub ArtFilter_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ArtFilter.SelectionChangeCommitted
        Load_Forespoergelser(VisId1, VisId11)
    End Sub

    Private Function Valgt() As DataRowView
        ' The grid's rows must be bound to DataRowView items for this cast; Nothing means no row
        ' is selected.
        Return If(Grid.CurrentRow Is Nothing, Nothing, CType(Grid.CurrentRow.DataBoundItem, DataRowView))
    End Function

    Private Sub Udfoert_Click(sender As Object, e As EventArgs) Handles Udfoert.Click
        Dim r As DataRowView = Valgt()
        If r Is Nothing Then Return
        ' A value containing U becomes empty and any other value becomes U, so the button toggles.
        ' The update matches on Id1 alone.
        connect_db.SQL_command("UPDATE Ugeplan_Forspoergsel SET Set_Udfoert = @Set WHERE Id1 = @Id1", "Forespoergsel", {New SqlParameter("@Set", If(r("Set_Udfoert").ToString.Contains("U"), "", "U")), New SqlParameter("@Id1", r("Id1"))})
        Load_Forespoergelser(VisId1, VisId11)
        ' Only an AutoStart owner is told to refresh its comments.
        If Owner IsNot Nothing AndAlso TypeOf Owner Is AutoStart Then CType(Owner, AutoStart).RefreshComments()
    End Sub

    Private Sub SendSvar_Click(sender As Object, e As EventArgs) Handles SendSvar.Click
        Dim r As DataRowView = Valgt()
        ' Nothing is sent without a selected row and a non-blank answer.
        If r Is Nothing OrElse Svar.Text.Trim = "" Then Return
        ' The mail goes to the request's Id11, and its text repeats the request's kind, Fra value
        ' and text above the answer.
        MTTKoder_indsat_Funk.Send_mail_til_bruger(CInt(r("Id11")), "Din forespørgsel (" & r("Art").ToString & " " & r("Fra").ToString & "): " & r("Tekst").ToString & vbNewLine & vbNewLine & Svar.Text, "", "Svar på forespørgsel")
        Svar.Text = ""
    End Sub
End Class
