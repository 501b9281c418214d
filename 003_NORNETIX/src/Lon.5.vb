' Filters and annotates a grid in which each entry takes three consecutive rows. The group combo
' handler shows or hides each three-row block, depending on whether the block's header tag appears
' in the selected comma-separated value, and sets row heights from two check boxes. HentFunktioner
' loads Ugeplanadmin rows for one plan and local key, ordered by Gruppenr, and appends the "kl"
' time to each name. GetComment loads comments and, only for users whose Super string lists this
' plan, fills CommentParameter slots for every grid cell inside a comment's date range. GetComment
' needs the grid's rows, row tags, column tags and AnsatParameter filled first.
Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    Private Sub ComboBoxGrupper_SelectedIndexChanged() Handles ComboBoxGrupper.SelectedIndexChanged
        ' Nothing happens while LoadPage is set, so filling the combo does not trigger filtering.
        If Not LoadPage Then
        Dim i As Integer

            SogBox.Text = ""

            For i = 0 To DataGridView1.RowCount - 1 Step 3
            ' The selected value is wrapped in commas so that only whole entries match. For
            ' example, "[7],[9]" becomes ",[7],[9],", which contains ",[9]," for tag 9. An empty
            ' selection shows every block.
            If InStr("," & ComboBoxGrupper.SelectedValue & ",", ",[" & DataGridView1.Rows.Item(i).HeaderCell.Tag & "],") > 0 _
                OrElse ComboBoxGrupper.SelectedValue = "" Then
                    DataGridView1.Rows.Item(i).Visible = True
                    DataGridView1.Rows.Item(i + 1).Visible = True
                    If VisArbejdstider.Checked Then
                        ' This overrides the visibility set on the line above, so the second row
                        ' follows VisArbejdstider.
                        DataGridView1.Rows.Item(i + 1).Visible = True
                    Else
                        DataGridView1.Rows.Item(i + 1).Visible = False
                    End If
                    If VisFunktioner.Checked Then
                        ' The row is set to 20 and then auto-resized to fit its content. Otherwise
                        ' it shrinks to a 4-pixel strip.
                        DataGridView1.Rows.Item(i).Height = 20
                        DataGridView1.AutoResizeRow(i)
                    Else
                        DataGridView1.Rows.Item(i).Height = 4
                    End If
                    DataGridView1.Rows.Item(i + 2).Visible = True
                Else
                    DataGridView1.Rows.Item(i).Visible = False
                    DataGridView1.Rows.Item(i + 1).Visible = False
                    DataGridView1.Rows.Item(i + 2).Visible = False
                End If
            Next
        End If
    End Sub



    Public Shared Function HentFunktioner(ByVal Plan As String)
        Dim TxtSQLQuery As String
        If Dat <> "" Then DatoHelper.datetodato(Dat, "")

        ' Single quotes in the local key are doubled; Plan is inserted into the query as given.
        TxtSQLQuery = "SELECT * FROM Ugeplanadmin where Aplan = " & Plan & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' " & " order by Gruppenr"
        Dim PlanLog1 As New DataSet
        PlanLog1 = connect_db.SQL_con(TxtSQLQuery, "Plan1", "plan_new_Oversigt ugeplanadmin", Nothing, False, True, "", "")

        For i1 = 0 To PlanLog1.Tables("Plan1").Rows.Count - 1
            ' When kl is not blank, " Kl: " plus kl is appended to Navn, so "Vagt" with kl "8-16"
            ' becomes "Vagt Kl: 8-16". Only the in-memory DataSet changes.
            If PlanLog1.Tables("Plan1").Rows(i1).Item("kl").ToString.Trim <> "" Then PlanLog1.Tables("Plan1").Rows(i1).Item("Navn") += " Kl: " & PlanLog1.Tables("Plan1").Rows(i1).Item("kl").ToString.Trim
        Next
        HentFunktioner = PlanLog1
    End Function


    Public Sub GetComment(ByVal dat1 As Integer, ByVal DaysGet As Integer)
        dsComment = GetDsComment(Me, dat1, DaysGet, Plannr)

        ' The array allows indexes up to the row and column counts, with 21 comment slots (0–20)
        ' per cell and 7 fields per slot. Clearing sets every entry to Nothing, which the
        ' free-slot search relies on.
        ReDim CommentParameter(DataGridView1.Rows.Count, DataGridView1.Columns.Count, 20, 6)
        Array.Clear(CommentParameter, 0, CommentParameter.Length)
        If Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse
           Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0 Then
            ' Kun Supervisor kan se det

            For i = 0 To dsComment.Tables("Comment").Rows.Count - 1
                ' A starts at 1 and steps by 3, so it visits the middle row of each block.
                For A = 1 To DataGridView1.Rows.Count - 1 Step 3
                    If dsComment.Tables("Comment").Rows(i).Item("Id11").ToString = DataGridView1.Rows.Item(A).HeaderCell.Tag Then
                        ' A missing EndDato is set to Dato, so the comment covers only its start
                        ' day.
                        If dsComment.Tables("Comment").Rows(i).Item("EndDato").ToString = "" Then dsComment.Tables("Comment").Rows(i).Item("EndDato") = dsComment.Tables("Comment").Rows(i).Item("Dato")
                        For B = 0 To DataGridView1.Columns.Count - 1
                            ' Column tags and dates are compared as strings. The cell must also
                            ' have AnsatParameter flag 1 on the block's first row.
                            If DataGridView1.Columns(B).Tag >= dsComment.Tables("Comment").Rows(i).Item("Dato").ToString _
                                AndAlso DataGridView1.Columns(B).Tag <= dsComment.Tables("Comment").Rows(i).Item("EndDato").ToString _
                                    AndAlso AnsatParameter(A - 1, B, 0) = 1 Then

                                Dim count As Integer = 0
                                Dim LoopTo, ForCount As Integer
                                ' Gå alle Underelementer igennem
                                LoopTo = 20
                                ' This finds the first empty slot. If all 21 slots are filled,
                                ' count stays 0 and slot 0 is reused.
                                For ForCount = 0 To LoopTo
                                    If CommentParameter(A + 1, B, ForCount, 0) Is Nothing Then
                                        count = ForCount
                                        Exit For
                                    End If
                                Next

                                ' Comments are stored on the block's third row: 0 Id11, 1 creator
                                ' name, 2 Id1, 3 text, 4 end date, 5 colour.
                                CommentParameter(A + 1, B, count, 0) = dsComment.Tables("Comment").Rows(i).Item("Id11")
                                CommentParameter(A + 1, B, count, 1) = Id1toNavn(dsComment.Tables("Comment").Rows(i).Item("CreateId11"))
                                CommentParameter(A + 1, B, count, 2) = dsComment.Tables("Comment").Rows(i).Item("Id1")
                                CommentParameter(A + 1, B, count, 3) = dsComment.Tables("Comment").Rows(i).Item("Text")
                                CommentParameter(A + 1, B, count, 4) = dsComment.Tables("Comment").Rows(i).Item("EndDato").ToString
                                CommentParameter(A + 1, B, count, 5) = dsComment.Tables("Comment").Rows(i).Item("Color").ToString
                            End If
                        Next
                    End If
                Next
            Next
        End If
    End Sub


End Class
