' Removes one user's entry, marked by the token "[Id1]", from a single day cell of a plan row in
' the Ugeplan table, then logs the removal and saves it. The row is read with its adapter. The
' token and the text after it are stripped from the cell, or replaced by that text with times
' removed. If the plan is the one open in Plan_new, the matching grid row and date columns are
' rewritten too. The removal is then passed on to Plan_new_OversigtLon.
Imports System.Data.SqlClient
Imports System.Reflection
Partial Module Plan_funk

    Function RemoveFromFunction(ByVal Plannr_ As Integer, ByVal Id1 As Integer, ByVal Dat As Integer, ByVal Nr As String, ByVal ShowCodeAndPay As Boolean, Optional ByVal LeaveIfTextAfter As Boolean = False, Optional ByVal LeaveTextBehindIfRemove As Boolean = False, Optional ByVal Update_datagridview As Boolean = False)
        Dim data As DataSet = New DataSet

        ' The column name is built from Nr with "]" doubled, and Lokalnogle has its quotes
        ' doubled. Only the first row by Dato is used, and the adapter in r(1) later writes the
        ' edited row back.
        Dim r() As Object = connect_db.SQL_con("SELECT TOP 1 [r" + Nr.Replace("]", "]]") + "],Id1 FROM Ugeplan where Dato  = " & Dat & " and Lnogle = N'" + Lokalnogle.Replace("'", "''") + "' and Aplan = " & Plannr_ & " order by Dato", "Plan", "Plan_funk", Nothing, True, True, "", "")
        data = r(0)
        Dim da As SqlDataAdapter = r(1)

        Dim Stext As String = ""
        Dim StextReplace As String = ""
        Dim Fremmode_kategori As String = ""

        ' If the cell lacks "[Id1]", nothing changes and True returns at once, skipping the grid
        ' and overview updates.
        If InStr(data.Tables("Plan").Rows(0).Item("r" + Nr).ToString, "[" & Id1 & "]") > 0 Then

            Stext = DatoHelper.Get_text_after_userId1(data.Tables("Plan").Rows(0).Item("r" + Nr).ToString, Id1)

            StextReplace = RemoveTimeInText(Stext, ShowCodeAndPay).trim
            ' With LeaveIfTextAfter set, any text other than times after the token keeps the
            ' entry, and the function returns False.
            If LeaveIfTextAfter = True AndAlso StextReplace.Trim <> "" Then Return False
            If LeaveIfTextAfter = False OrElse (LeaveIfTextAfter = True AndAlso StextReplace.Trim = "") Then

                If LeaveTextBehindIfRemove = False Then
                    ' Removing the token and its text can leave doubled or edge commas, which the
                    ' Replace and Trim collapse. For example, "[3]a,[5]b,[7]c" minus "[5]b"
                    ' becomes "[3]a,[7]c".
                    data.Tables("Plan").Rows(0).Item("r" + Nr) = data.Tables("Plan").Rows(0).Item("r" + Nr).replace("[" & Id1 & "]" & Stext, "").ToString.Replace(",,", ",").trim(",")
                Else
                    ' The token is dropped, but the text after it stays, with times removed.
                    Dim RemoveText As String = RemoveTimeInText(Stext, ShowCodeAndPay)
                    data.Tables("Plan").Rows(0).Item("r" + Nr) = data.Tables("Plan").Rows(0).Item("r" + Nr).replace("[" & Id1 & "]" & Stext, RemoveText).ToString.Replace(",,", ",").trim(",")

                End If
                Plan_log.Ugeplan_log_Function(Id1, "-", Nr, Dat, Plannr_, Logon_user.Id1, , "Ugeplan", "")
                connect_db.SQL_SaveDataset(data, da, "Plan", "Fordel_efter_koder")

            End If
        Else
            Return True
        End If

        Dim i As Integer
        Dim DatCol As Integer
        Dim DagIndex As Integer
        ' The grid is touched only when the edited plan is the one open in Plan_new.
        If Plan_new.plannr = Plannr_ Then

            Dim rowi2 As Integer = -1
            For i = 0 To Plan_new.DataGridView1.RowCount - 1

                If Plan_new.DGV1ST(i).Nr = Nr Then
                    rowi2 = i
                    Fremmode_kategori = Plan_new.DGV1ST(i).Fremmode_kategori
                    Exit For
                End If
            Next

            DatCol = -1
            DagIndex = 0
            For i = 0 To Plan_new.DataGridView1.Columns.Count - 1
                If Plan_new.DataGridView1.Columns(i).HeaderCell.Tag = Dat Then
                    DatCol = i
                    DagIndex = i
                    Exit For
                End If
            Next

            If rowi2 > -1 AndAlso DatCol > -1 Then

                ' Day columns come in pairs after the first column, so DatCol 5 gives day index
                ' (5-1)/2 = 2.
                DagIndex = (DagIndex - 1) / 2
                If StextReplace.Trim <> "" Then StextReplace = " " + StextReplace

                Plan_new.UpdateFromOversigt_True_False = True
                Plan_new.I_gang_med_indsættelse = True
                If Plan_new.DataGridView1.Rows(rowi2).Cells(0).Visible = True Then Plan_new.DataGridView1.Rows(rowi2).Cells(0).Selected = True
                ' The column after the date column holds the raw cell string, and the date column
                ' holds its nr2bruger rendering.
                Plan_new.DataGridView1.Rows(rowi2).Cells(DatCol + 1).Value = data.Tables("Plan").Rows(0).Item("r" + Nr)
                Plan_new.DataGridView1.Rows(rowi2).Cells(DatCol).Value = Plan_new.nr2bruger(data.Tables("Plan").Rows(0).Item("r" + Nr), DagIndex, "0")
                If Plan_new.DataGridView1.Rows(rowi2).Cells(0).Visible = True Then Plan_new.DataGridView1.Rows(rowi2).Cells(DatCol).Selected = True
                Plan_new.UpdateFromOversigt_True_False = False
                Plan_new.I_gang_med_indsættelse = False
            End If

        End If

        ' Fremmode_kategori stays empty when the plan isn't open or no grid row matches Nr.
        Plan_new_OversigtLon.AddUpdateRemoveDataInFunction(Plannr_, Id1, Dat, Nr, "", Fremmode_kategori)

        Try
            Plan_new_OversigtLon.AddUpdateRemoveDataInFunction(Plannr_, Id1, Dat, Nr, "", Fremmode_kategori)
        Catch ex As Exception

        End Try
        Return True

    End Function
End Module
