''' <summary>
''' Edits an ordered list of named detail entries that live as one delimited string in the
''' DetaljeSort column of a single [Plan] row. Each entry carries a list of function numbers and an
''' optional time span. On load the string is split into DataGridView1 rows, and the context menu is
''' filled with functions from Ugeplanadmin. Selecting a row rebuilds DataGridView2 by matching that
''' row's function numbers against the menu item tags, so the menu must be filled first. Gem writes
''' DataGridView2's order and the time fields back into the current row, then GemAlt re-serializes
''' every row and saves the whole string, and Clean resets the editing controls.
''' </summary>
Public Class planDetaljeSorter
    Private Sub planDetaljeSorter_Load() Handles MyBase.Load
        Dim ds As DataSet
        ' Lokalnogle has its single quotes doubled so it fits inside the SQL literal. Rows(0)
        ' further down expects this query to return a row.
        ds = connect_db.SQL_con("SELECT Top 1 DetaljeSort FROM [Plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and id = " & Plan_new.plannr, "Sorter", "planDetaljeSorter_Load", Nothing, False, True, "", "")
        DataGridView1.Columns.Clear()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Funktioner", "Funktioner")
        DataGridView1.Columns.Add("Tid", "Tid")

        Dim ColumnChkbox As New DataGridViewImageColumn
        DataGridView1.Columns.Add(ColumnChkbox)

        DataGridView1.Columns("Funktioner").Visible = False
        ' Column 3 is the image column added just above. Its minus icon is what CellContentClick_1
        ' reacts to when deleting an entry.
        DataGridView1.Columns(3).Width = 25

        Dim segments() As String
        ' Chr(255) separates entries and Chr(254) separates the three fields of an entry (Navn,
        ' Funktioner, Tid). Inside Funktioner, Chr(253) separates function numbers, e.g. "A" &
        ' Chr(254) & "3" & Chr(253) & "7" & Chr(254) & "08:00-09:00".
        segments = ds.Tables("Sorter").Rows(0)("DetaljeSort").tostring.Split(Chr(255))
        Dim I As Integer

        For I = 0 To segments.Length - 1
            ' Empty segments are skipped, so an empty column or a doubled separator adds no row.
            If segments(I) <> "" Then
                Dim segment2() As String
                segment2 = segments(I).Split(Chr(254))
                DataGridView1.Rows.Add(segment2(0), segment2(1), segment2(2), Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
            End If
        Next I
        ' The WHERE clause has two OR'ed branches, each repeating the plan and Lnogle tests.
        ' Because AND binds tighter than OR, it selects functions whose Funktions_Slut is today or
        ' later, or is null. Gruppenr fixes the menu order.
        ds = connect_db.SQL_con("select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and Funktions_Slut >= " & _
                                                          DatoHelper.datotodate(Date.Now.ToShortDateString) & " or Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and Funktions_Slut IS NULL order by Gruppenr", "UgeplanAdmin", "UgeplanAdmin planDetaljeSorter_Load", Nothing, False, True, "", "")
        Id1Funk = 0
        contextMenuForColumn1.menuitems.clear
        For I = 0 To ds.tables("UgeplanAdmin").rows.count - 1
            contextMenuForColumn1.MenuItems.Add(ds.Tables("UgeplanAdmin").Rows(I)("Navn").ToString, New EventHandler(AddressOf Me.add_Function))
            ' The tag holds Nr as text. CurrentCellChanged compares stored function numbers with
            ' this tag, and add_Function copies it into DataGridView2's hidden Nr column.
            contextMenuForColumn1.MenuItems(contextMenuForColumn1.MenuItems.count - 1).tag = ds.Tables("UgeplanAdmin").Rows(I)("Nr").ToString

        Next
    End Sub
    ''' <summary>
    ''' Shared by load, the right-click handler and CurrentCellChanged; its items act as the lookup
    ''' from function number to displayed name.
    ''' </summary>
    Dim contextMenuForColumn1 = New ContextMenu()
    Dim Id1toFunk_NAVN(1000, 2) As String
    Dim Id1Funk As Integer = 0

    ''' <summary>
    ''' While the add panel is visible, the grids and buttons are disabled, so only the panel's own
    ''' buttons can act.
    ''' </summary>
    Private Sub GroupBox1_VisibleChanged(sender As Object, e As EventArgs) Handles GroupBox1.VisibleChanged
        If GroupBox1.Visible Then
            Opret.Enabled = False
            DataGridView1.Enabled = False
            DataGridView2.Enabled = False
            Gem.Enabled = False
            Cancel.Enabled = False
        Else
            Opret.Enabled = True
            DataGridView1.Enabled = True
            DataGridView2.Enabled = True
            Gem.Enabled = True
            Cancel.Enabled = True
        End If
    End Sub

    Private Sub CancelNy_Click(sender As Object, e As EventArgs) Handles CancelNy.Click
        TextBox1.Text = ""
        GroupBox1.Visible = False
    End Sub

    Private Sub GemNy_Click(sender As Object, e As EventArgs) Handles GemNy.Click
        ' A new entry starts with no functions and no time and is saved to the database at once.
        DataGridView1.Rows.Add(TextBox1.Text, "", "", Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
        GemAlt()
        TextBox1.Text = ""
        GroupBox1.Visible = False
    End Sub
    Private Sub GemAlt()
        Dim ds As New DataSet
        Dim objects() As Object
        ' With these arguments the call returns an object array: element 0 is the DataSet and
        ' element 1 is the SqlDataAdapter, which is later used to write the changed row back.
        objects = connect_db.SQL_con("SELECT Top 1 Id1,DetaljeSort FROM [Plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle.Replace("'", "''") & "' and id = " & Plan_new.plannr, "Sorter", "GemAlt", Nothing, True, True, "", "")
        ds = objects(0)
        Dim save As String = ""
        Dim Sda As SqlClient.SqlDataAdapter
        Sda = objects(1)
        Dim I As Integer
        For I = 0 To DataGridView1.Rows.Count - 1
            ' Every row is written as Navn, Funktioner and Tid joined by Chr(254), with Chr(255)
            ' after each row, so the grid order becomes the stored order.
            save = save & DataGridView1.Rows(I).Cells(0).Value.ToString & Chr(254) & DataGridView1.Rows(I).Cells(1).Value.ToString & Chr(254) & DataGridView1.Rows(I).Cells(2).Value.ToString & Chr(255)
        Next

        ' Trimming drops the trailing Chr(255). For rows A and B this gives A-fields & Chr(255) &
        ' B-fields, and load splits that string back the same way.
        ds.Tables("Sorter").Rows(0)("DetaljeSort") = save.Trim(Chr(255))
        connect_db.SQL_SaveDataset(ds, Sda, "Sorter", "Save GemAlt", Nothing, True, "", "", "")
    End Sub
    Private Sub Gem_Click(sender As Object, e As EventArgs) Handles Gem.Click
        DataGridView2.Focus()
        If CheckBox1.Checked Then
            ' Both times must be exactly five characters, e.g. "08:00". Any other length shows the
            ' message and leaves the row and database unchanged.
            If TextBox2.Text.Length <> 5 OrElse TextBox3.Text.Length <> 5 Then
                MsgBox("Fejl i tidsrum!")
                Exit Sub
            End If
            ' Stored as "08:00-16:00", which CurrentCellChanged splits on "-" to refill the two
            ' boxes.
            DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value = TextBox2.Text & "-" & TextBox3.Text
        Else
            DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(2).Value = ""
        End If
        Dim save As String = ""
        For i = 0 To DataGridView2.Rows.Count - 1
            ' Numbers are taken in DataGridView2's current order, so the up/down buttons decide
            ' the stored order. Rows 3 and 7 give "3" & Chr(253) & "7" after the trim.
            save = save + DataGridView2.Rows(i).Cells("Nr").Value.ToString & Chr(253)
        Next
        DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells(1).Value = save.Trim(Chr(253))
        GemAlt()
        Clean()
    End Sub

    Private Sub Opret_Click(sender As Object, e As EventArgs) Handles Opret.Click
        GroupBox1.Visible = True
    End Sub

    ''' <summary>
    ''' One handler serves both buttons, and Focused tells which one was clicked. For Up with I = 2,
    ''' rows 1 and 2 are removed, then the old row 2 is inserted at 1 and the old row 1 at 2.
    ''' </summary>
    Private Sub Up1_Click(sender As Object, e As EventArgs) Handles Up1.Click, Down1.Click
        If Up1.Focused And DataGridView2.CurrentCellAddress.Y > 0 Then
            Dim I = DataGridView2.CurrentCellAddress.Y
            Dim Row1 As DataGridViewRow = DataGridView2.Rows(I)
            Dim Row2 As DataGridViewRow = DataGridView2.Rows(I - 1)
            DataGridView2.Rows.Remove(Row2)
            DataGridView2.Rows.Remove(Row1)
            DataGridView2.Rows.Insert(I - 1, Row1)
            DataGridView2.Rows.Insert(I, Row2)
            ' Selecting the moved row keeps it current, so repeated clicks keep moving the same
            ' row.
            DataGridView2.Rows(I - 1).Cells(1).Selected = True
        End If
        If Down1.Focused And DataGridView2.CurrentCellAddress.Y < DataGridView2.Rows.Count - 1 Then
            Dim I = DataGridView2.CurrentCellAddress.Y
            Dim Row1 As DataGridViewRow = DataGridView2.Rows(I)
            Dim Row2 As DataGridViewRow = DataGridView2.Rows(I + 1)
            DataGridView2.Rows.Remove(Row2)
            DataGridView2.Rows.Remove(Row1)
            DataGridView2.Rows.Insert(I, Row2)
            DataGridView2.Rows.Insert(I + 1, Row1)
            DataGridView2.Rows(I + 1).Cells(1).Selected = True
        End If
    End Sub

    Private Sub DataGridView2_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGridView2.MouseClick
        Dim ht As DataGridView.HitTestInfo = DataGridView1.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Right Then
            ' The menu is placed relative to the form, 50 pixels above the pointer.
            contextMenuForColumn1.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
            Exit Sub

        End If
    End Sub

    Private Sub add_Function(sender As Object, e As EventArgs)
        ' sender is the clicked MenuItem; its tag and text fill Nr and Funktion. The same function
        ' can be added more than once.
        DataGridView2.Rows.Add(sender.tag, sender.text, Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        DataGridView2.Enabled = True
        Gem.Enabled = True
        CheckBox1.Enabled = True
        ' Columns are rebuilt on every current-cell change, so the grid always starts empty before
        ' the row's functions are added.
        DataGridView2.Columns.Clear()
        DataGridView2.Rows.Clear()
        DataGridView2.Columns.Add("Nr", "Nr")
        DataGridView2.Columns.Add("Funktion", "Funktion")


        Dim ColumnChkbox As New DataGridViewImageColumn
        DataGridView2.Columns.Add(ColumnChkbox)
        DataGridView2.Columns("Nr").Visible = False

        DataGridView2.Columns(2).Width = 25
        If DataGridView1.CurrentRow IsNot Nothing Then
            Dim segments() As String
            segments = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Funktioner").Value.ToString.Split(Chr(253))
            Dim I1 As Object
            Dim I As Integer

            For I = 0 To segments.Length - 1
                If segments(I) <> "" Then
                    ' A stored number with no matching menu item, such as a function whose
                    ' Funktions_Slut has passed, produces no row. It is then left out the next
                    ' time Gem rebuilds Funktioner.
                    For I1 = 0 To contextMenuForColumn1.MenuItems.count - 1
                        If contextMenuForColumn1.MenuItems(I1).tag = segments(I) Then
                            DataGridView2.Rows.Add(segments(I), contextMenuForColumn1.MenuItems(I1).text, Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"))

                        End If
                    Next
                End If
            Next I
            If DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Tid").Value.ToString <> "" Then
                CheckBox1.Checked = True
                ' Expects one "-" between the two times, as Gem writes it.
                Dim Tider() As String = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Tid").Value.ToString.Split("-")
                TextBox2.Text = Tider(0)
                TextBox3.Text = Tider(1)
                TextBox2.Enabled = True
                TextBox3.Enabled = True
            Else
                CheckBox1.Checked = False
                TextBox2.Text = ""
                TextBox3.Text = ""
                TextBox2.Enabled = False
                TextBox3.Enabled = False
            End If
        End If
    End Sub

    Private Sub MTTKoderRetteDGV_CellContentClick_2(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
        ' Column 2 holds the minus icon. The removal only changes the grid; it reaches the
        ' database when Gem is clicked.
        If DataGridView2.CurrentCellAddress.X = 2 Then
            DataGridView2.Rows.Remove(DataGridView2.CurrentRow)
        End If

    End Sub

    Private Sub MTTKoderRetteDGV_CellContentClick_1(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Unlike function removal, deleting an entry is saved at once through GemAlt.
        If DataGridView1.CurrentCellAddress.X = 3 Then
            Dim msg As String
            Dim caption As String
            Dim result As DialogResult
            msg = "Slet?"
            caption = "Slet?"
            result = MessageBox.Show(Me, msg, caption, MessageBoxButtons.YesNo)
            If result = Windows.Forms.DialogResult.Yes Then ' User chose Yes.
                DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
                GemAlt()
                Clean()
            End If
        End If
    End Sub

    Private Sub TextBox2_Leave(sender As Object, e As EventArgs) Handles TextBox2.Leave, TextBox3.Leave
        ' Each time box is normalized by DatoHelper.FormaterTid when it loses focus, before Gem
        ' checks the five-character length.
        sender.text = DatoHelper.FormaterTid(sender.text)
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        TextBox2.Enabled = CheckBox1.Checked
        TextBox3.Enabled = CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' Leaves the function grid and time fields empty and disabled until another DataGridView1 row
    ''' becomes current and re-enables them.
    ''' </summary>
    Private Sub Clean()
        CheckBox1.Checked = False
        CheckBox1.Enabled = False
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox2.Enabled = False
        TextBox3.Enabled = False
        DataGridView2.Rows.Clear()
        DataGridView2.Enabled = False
    End Sub
End Class
