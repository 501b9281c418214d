''' <summary>
''' Sets the working codes of employee Id1 on the day of Plan_new's cell (Col_der_rettes,
''' Row_der_rettes): one line a code with its times, checked by Tjek_DGVKoder and saved to the
''' user codes (SaveCodeToUserCodeDBV2) and to the day's codes in Plan_new. The window opens at X, Y
''' of Plan_new, under the cell.
''' </summary>
Public Class MTTKoder_indsat
    Inherits Form
    ''' <summary>
    ''' X and Y are client coordinates in Plan_new. Col_der_rettes and Row_der_rettes are the cell
    ''' being edited. All are shared and must be set before the form is shown.
    ''' </summary>
    Public Shared X, Y, Col_der_rettes, Row_der_rettes As Integer
    ''' <summary>
    ''' Id1 must be numeric because it is passed through CInt when checking and saving.
    ''' </summary>
    Public Shared Id1 As String = ""
    Public ReadOnly DGVkoder As New DataGridView With {.Left = 370, .Top = 10, .Width = 280, .Height = 220, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
    Public WithEvents MTTKoderRetteDGV As New DataGridView With {.Left = 10, .Top = 10, .Width = 350, .Height = 190, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Private WithEvents NyLinje As New Button With {.Left = 10, .Top = 205, .Text = "Ny linie"}
    Private WithEvents OK As New Button With {.Left = 180, .Top = 205, .Text = "OK"}
    Private WithEvents Annuller As New Button With {.Left = 270, .Top = 205, .Text = "Annuller"}
    ''' <summary>
    ''' mDato is an integer date as datotodate gives it.
    ''' </summary>
    Protected mDato As Integer
    Protected mPlannr As Integer
    ''' <summary>
    ''' Ekstra is the field after the id in the day entry. Koder() writes it back first.
    ''' </summary>
    Protected Ekstra As String = ""

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(660, 240)
        Controls.AddRange({DGVkoder, MTTKoderRetteDGV, NyLinje, OK, Annuller})
        ' MakeSDDGV defines the columns this form names: ID, Forklaring, Kode, Fra, Til, Afd,
        ' Slet, and the unnamed column at index 5.
        MakeSDDGV(MTTKoderRetteDGV)
        For Each k As String In {"ID", "Forklaring"}
            MTTKoderRetteDGV.Columns(k).Visible = False
        Next
        AddHandler DGVkoder.CellDoubleClick, AddressOf VaelgKode
    End Sub

    Private Sub MTTKoder_indsat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Forbered()
    End Sub

    Protected Overridable Sub Forbered()
        ' Without an Owner the window keeps its default position.
        If Owner IsNot Nothing Then Location = Owner.PointToScreen(New Point(X, Y))
        Dim Pos As Integer = Col_der_rettes - 1
        ' Two grid columns map to one day, for example column 5 gives 4, which halves to day 2
        ' after Datestart.
        If Pos > 0 Then Pos = CInt(Math.Round(Pos / 2))
        mPlannr = Plan_new.plannr
        mDato = CInt(datotodate(Plan_new.Datestart.Value.AddDays(Pos)))
        ' Only Id1's entry is taken from the day's code string.
        Vis(Plan_funk.Hent_Brugers_koder_i_dag(Id1, Plan_new.Nornetix_MTTKoder(Pos)).ToString)
    End Sub

    ''' <summary>
    ''' Shows the day's codes "[Id1]|x|fra|til|kode|..." as lines.
    ''' </summary>
    Protected Sub Vis(Koder As String)
        Text = Id1toNavn(Id1) & " - " & Datatodato(mDato)
        MTTKoder_indsat_Funk.Opret_DGVKoder(Me, CInt(Id1), mDato, mPlannr)
        ' k(0) is "[Id1]" and k(1) is the extra field. From index 2 the fields come in threes:
        ' from, to, code.
        Dim k() As String = Koder.Split("|"c)
        Ekstra = If(k.Length > 1, k(1), "")
        ' Only complete triples are read. A string of 5 fields gives one line, at i = 2.
        For i As Integer = 2 To k.Length - 3 Step 3
            ' Triples where all three fields are empty are skipped.
            If k(i) & k(i + 1) & k(i + 2) = "" Then Continue For
            ' The code field holds code, Tj.kode and Afd, and SplitCode1 takes each part out.
            Dim r As Integer = MTTKoderRetteDGV.Rows.Add(Id1, FormaterTid(k(i)), FormaterTid(k(i + 1)), Plan_funk.SplitCode1(k(i + 2), "Code"))
            MTTKoderRetteDGV.Rows(r).Cells(5).Value = Plan_funk.SplitCode1(k(i + 2), "Tj.kode")
            MTTKoderRetteDGV.Rows(r).Cells("Afd").Value = Plan_funk.SplitCode1(k(i + 2), "Afd")
        Next
    End Sub

    Private Sub VaelgKode(sender As Object, e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Return
        ' With no current line a new one is made, so the chosen code always has a target row.
        If MTTKoderRetteDGV.CurrentRow Is Nothing Then NyLinje.PerformClick()
        MTTKoderRetteDGV.CurrentRow.Cells("Kode").Value = DGVkoder.Rows(e.RowIndex).Cells("Kode").Value
        MTTKoder_indsat_Funk.Tjek_Til_Fra_READONLY(Me, e.RowIndex, MTTKoderRetteDGV.CurrentRow.Index)
    End Sub

    Private Sub NyLinje_Click(sender As Object, e As EventArgs) Handles NyLinje.Click
        MTTKoderRetteDGV.CurrentCell = MTTKoderRetteDGV.Rows(MTTKoderRetteDGV.Rows.Add(Id1, "", "", "")).Cells("Fra")
    End Sub

    Private Sub MTTKoderRetteDGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellContentClick
        ' Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex >= 0 AndAlso MTTKoderRetteDGV.Columns(e.ColumnIndex).Name = "Slet" Then MTTKoderRetteDGV.Rows.RemoveAt(e.RowIndex)
    End Sub

    Private Sub MTTKoderRetteDGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles MTTKoderRetteDGV.CellEndEdit
        Dim n As String = MTTKoderRetteDGV.Columns(e.ColumnIndex).Name
        ' A Nothing cell is formatted as "".
        If n = "Fra" OrElse n = "Til" Then MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = FormaterTid(If(MTTKoderRetteDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "").ToString)
    End Sub

    ''' <summary>
    ''' The lines as "x|fra|til|kode\tjkode\afd|..." for SaveCodeToUserCodeDBV2.
    ''' </summary>
    Protected Function Koder() As String
        ' No "[Id1]" prefix is added here. Gem adds it when writing to Plan_new.
        Dim s As String = Ekstra
        For Each r As DataGridViewRow In MTTKoderRetteDGV.Rows
            Dim Kode As String = If(r.Cells("Kode").Value, "").ToString.Trim
            Dim Tj As String = If(r.Cells(5).Value, "").ToString.Trim, Afd As String = If(r.Cells("Afd").Value, "").ToString.Trim
            ' Tj and Afd are added only if one of them is set, so Kode 100 with only Afd "A"
            ' becomes "100\\A".
            If Tj & Afd <> "" Then Kode &= "\" & Tj & "\" & Afd
            s &= "|" & If(r.Cells("Fra").Value, "").ToString.Replace(":", "") & "|" & If(r.Cells("Til").Value, "").ToString.Replace(":", "") & "|" & Kode
        Next
        Return s
    End Function

    ''' <summary>
    ''' Checks the lines and saves them as the employee's codes of the day.
    ''' </summary>
    Protected Function GemLinjer() As Boolean
        MTTKoder_indsat_Funk.Tjek_DGVKoder(mPlannr, CInt(Id1), MTTKoderRetteDGV, mDato, True)
        ' Tjek_DGVKoder reports through the shared Koder_OK, and any value other than "Ja" stops
        ' the save.
        If MTTKoder_indsat_Funk.Koder_OK <> "Ja" Then Return False
        ' The save reports failure as the string "Error".
        Return CStr(CodeToFromDB.SaveCodeToUserCodeDBV2(mPlannr, CInt(Id1), mDato, Koder())) <> "Error"
    End Function

    Protected Overridable Function Gem() As Boolean
        If Not GemLinjer() Then Return False
        ' Pos is the day offset from Datestart, so Datestart plus 2 days gives 2.
        Dim Pos As Integer = (datetodato(mDato) - Plan_new.Datestart.Value.Date).Days
        Dim Gammel As String = Plan_funk.Hent_Brugers_koder_i_dag(Id1, Plan_new.Nornetix_MTTKoder(Pos)).ToString
        Dim Dag As String = Plan_new.Nornetix_MTTKoder(Pos)
        ' If the day string contains the old entry, that entry is replaced in place. If not,
        ' "[Id1]|codes," is appended after one trailing comma is trimmed.
        Plan_new.Nornetix_MTTKoder(Pos) = If(InStr(Dag, Gammel) > 0, Dag.Replace(Gammel, "[" & Id1 & "]|" & Koder()), Dag.TrimEnd(","c) & ",[" & Id1 & "]|" & Koder() & ",")
        Return True
    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' This commits the cell being edited, so CellEndEdit formats it before Koder() reads it.
        MTTKoderRetteDGV.EndEdit()
        ' On a failed check or save the window stays open.
        If Gem() Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub Annuller_Click(sender As Object, e As EventArgs) Handles Annuller.Click
        ' This closes without saving and without setting DialogResult.OK.
        Close()
    End Sub
End Class
