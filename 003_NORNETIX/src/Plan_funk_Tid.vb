Partial Module Plan_funk

    ''' <summary>
    ''' The SH rule of the employee's SD record in force on Dat, from its calculation rule (field
    ''' 4) as GetPlanAnsatFromPlanAnsatSD sets it: 1 for 33305 and 33306, 2 for 32204 and 33304,
    ''' else 3. 0 when no record covers Dat.
    ''' </summary>
    Function AnsatSDRegel_SH_timer(ByVal AnsatSD As String, ByVal Dat As Integer) As Integer
        If AnsatSD Is Nothing Then Return 0
        For Each Linje As String In AnsatSD.Trim(",").Split(",")
            Dim l() As String = Linje.Split("|")
            If l.Length > 4 AndAlso Dat >= l(0) AndAlso Dat <= l(1) Then
                If InStr(l(4), "33217") > 0 Then Return 3
                If InStr(l(4), "32204") > 0 OrElse InStr(l(4), "33304") > 0 Then Return 2
                If InStr(l(4), "33305") > 0 OrElse InStr(l(4), "33306") > 0 Then Return 1
                Return 3
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Key filter for time fields such as "07:30": digits, ":" and editing keys pass. In a grid's
    ''' editing control only the time columns Fra and Til are filtered.
    ''' </summary>
    Public Sub MTTKoderRetteDGV_txtTelNo_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim Celle = TryCast(sender, DataGridViewTextBoxEditingControl)
        If Celle IsNot Nothing AndAlso Not {"Fra", "Til"}.Contains(Celle.EditingControlDataGridView.CurrentCell.OwningColumn.Name) Then Exit Sub
        If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> ":"c AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Module
