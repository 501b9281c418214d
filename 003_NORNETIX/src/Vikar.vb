' Opens one Vagtersalgtilbyd row by VikarId1Function and the current Lnogle, fills the controls
' from it, and on Gem sends the edited values back with the row's plan, room, room type, date and
' OnlyUsers through VikarHelper.SaveFreeFunction. The three lists are filled by VikarHelper before
' Saet ticks them, because Saet matches stored values against the items already in each list. When
' no row matches, the form closes at once.
Imports System.Data.SqlClient

''' <summary>
''' Edits a shift for sale (Vagtersalgtilbyd row VikarId1Function) on Plan_new's plan: how many,
''' the deadline (none when unticked), the text, the coding and who may take it (groups,
''' competences, agreements), saved with VikarHelper.SaveFreeFunction.
''' </summary>
Public Class Vikar
    Inherits Form
    ''' <summary>
    ''' Set before the form is shown; Load looks the offer up by this id.
    ''' </summary>
    Public VikarId1Function As Integer
    Private ReadOnly Antal As New NumericUpDown With {.Left = 110, .Top = 10, .Width = 60, .Minimum = 0, .Maximum = 99}
    Private ReadOnly Udlob As New DateTimePicker With {.Left = 110, .Top = 40, .Width = 120, .Format = DateTimePickerFormat.Short, .ShowCheckBox = True}
    Private ReadOnly Tekst As New TextBox With {.Left = 110, .Top = 70, .Width = 330}
    Private ReadOnly Kodning As New TextBox With {.Left = 110, .Top = 100, .Width = 330}
    Private ReadOnly Forste As New CheckBox With {.Left = 110, .Top = 130, .Width = 330, .Text = "Første ansøger får vagten"}
    Private ReadOnly Besked As New CheckBox With {.Left = 110, .Top = 155, .Width = 330, .Text = "Send besked til personalet"}
    Private ReadOnly Grupper As New CheckedListBox With {.Left = 10, .Top = 185, .Width = 140, .Height = 150, .CheckOnClick = True}
    Private ReadOnly Kompetencer As New CheckedListBox With {.Left = 155, .Top = 185, .Width = 140, .Height = 150, .CheckOnClick = True}
    Private ReadOnly Overenskomster As New CheckedListBox With {.Left = 300, .Top = 185, .Width = 140, .Height = 150, .CheckOnClick = True}
    Private WithEvents Gem As New Button With {.Left = 10, .Top = 345, .Text = "Gem"}
    ''' <summary>
    ''' Kept from Load for Gem_Click, which reads the plan, room, room type, date and OnlyUsers from
    ''' it.
    ''' </summary>
    Private Tilbud As DataRow

    Public Sub New()
        Text = "Vagt til salg"
        ClientSize = New Size(450, 380)
        Controls.AddRange({New Label With {.Left = 10, .Top = 13, .Text = "Antal"}, New Label With {.Left = 10, .Top = 43, .Text = "Udløber"}, New Label With {.Left = 10, .Top = 73, .Text = "Tekst"}, New Label With {.Left = 10, .Top = 103, .Text = "Kodning"}, Antal, Udlob, Tekst, Kodning, Forste, Besked, Grupper, Kompetencer, Overenskomster, Gem})
    End Sub

    ''' <summary>
    ''' Ticks each item whose SelectedValue appears among the dash-separated values and unticks the
    ''' rest; for example "3-7" ticks the items with values 3 and 7. Selecting each index in turn is
    ''' how the item's value is read, so the selection ends on the last item. Nothing is handled as
    ''' an empty string.
    ''' </summary>
    Private Shared Sub Saet(l As CheckedListBox, Vaerdier As String)
        Dim v() As String = If(Vaerdier, "").Split("-"c)
        For i As Integer = 0 To l.Items.Count - 1
            l.SelectedIndex = i
            l.SetItemChecked(i, v.Contains(CStr(l.SelectedValue)))
        Next
    End Sub

    Private Sub Vikar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim t As DataTable = connect_db.SQL_con("SELECT * FROM Vagtersalgtilbyd WHERE Id1 = @Id1 AND Lnogle = @Lnogle", "Vagt", "Vikar", {New SqlParameter("@Id1", VikarId1Function), New SqlParameter("@Lnogle", Lokalnogle)}).Tables("Vagt")
        If t.Rows.Count = 0 Then
            Close()
            Return
        End If
        Tilbud = t.Rows(0)
        Text = "Vagt til salg: " & Tilbud("Rumtype").ToString & " " & Datatodato(Tilbud("Dato"))
        ' Clamps the stored count to the control's 0..99 range so setting Value cannot throw; for
        ' example 120 becomes 99, and text that is not a number reads as 0 through Val.
        Antal.Value = Math.Min(99, Math.Max(0, CInt(Val(Tilbud("Antal").ToString))))
        ' A Datoudlob of 0 or empty means no deadline: the picker keeps its date but is unticked,
        ' and Gem_Click turns an unticked picker back into 0.
        If Val(Tilbud("Datoudlob").ToString) > 0 Then Udlob.Value = datetodato(Tilbud("Datoudlob"))
        Udlob.Checked = Val(Tilbud("Datoudlob").ToString) > 0
        Tekst.Text = Tilbud("Tekst").ToString
        Kodning.Text = Tilbud("Codning").ToString
        ' The flags are stored as text, and only "True" ticks the box.
        Forste.Checked = Tilbud("FirstUserGetFunktion").ToString = "True"
        Besked.Checked = Tilbud("SendNoteToUser").ToString = "True"
        VikarHelper.GruppeListboxUdfyld(Grupper)
        VikarHelper.EkstraKompetencerListBoxUdfyld(Kompetencer, Plan_new.dsbrugernavn, CInt(Tilbud("Plan")), CInt(Tilbud("Dato")))
        VikarHelper.OverenskomstListboxUdfyld(Overenskomster, Plan_new.dsbrugernavn, CInt(Tilbud("Plan")), CInt(Tilbud("Dato")))
        Saet(Grupper, Tilbud("GroupMember").ToString)
        Saet(Kompetencer, Tilbud("Kompetence").ToString)
        Saet(Overenskomster, Tilbud("Overenskomst").ToString)
    End Sub

    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        ' CStr(Besked.Checked) sends "True" or "False", the same text Load compares SendNoteToUser
        ' with.
        VikarHelper.SaveFreeFunction(VikarId1Function, CInt(Tilbud("Plan")), CInt(Tilbud("Rum")), Tilbud("Rumtype").ToString, CInt(Antal.Value), CInt(Tilbud("Dato")), Tekst.Text,
            VikarHelper.GetValuesFromListBox(Kompetencer), VikarHelper.GetValuesFromListBox(Overenskomster), VikarHelper.GetValuesFromListBox(Grupper), CStr(Besked.Checked), Kodning.Text, Forste.Checked, If(Udlob.Checked, CInt(datotodate(Udlob.Value)), 0), Tilbud("OnlyUsers").ToString)
        Close()
    End Sub
End Class
