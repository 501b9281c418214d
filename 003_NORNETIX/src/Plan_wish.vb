' Loads, shows and saves one user's per-day wish-plan entries for one plan, one local key and the
' date range Start to Slut, in a grid whose columns carry a date string in their header Tag.
' Henterkoder reads the WishPlan rows in date order and builds each day's Lock string. It then
' fills row 0 with the user's code and tag, row 2 with the presented code, Import rows from
' Ugeplan and FreeCode rows from the user's code, and collects the raw codes into AlleKoder.
' HentTekst reads the Lock strings Henterkoder built to decide which text cells are read-only, so
' it must run after Henterkoder. FindHelligdage marks holiday columns, OpretDatoer inserts empty
' WishPlan rows for a range, and edits to Text rows are saved per user with an appended log unless
' IndlaeserData is set.
Imports System.Data.SqlClient
Partial Public Class Plan_wish
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared, so every open instance of the form uses the same plan number; it is matched against
    ''' the Aplan column in every query here.
    ''' </summary>
    Public Shared Plannr As String
    ''' <summary>
    ''' Number of days shown; it is the TOP count of the WishPlan query and the loop bound in
    ''' FindHelligdage.
    ''' </summary>
    Dim AntalDage As Integer
    ''' <summary>
    ''' Start and Slut are inclusive bounds, converted with datotodate before they are sent as query
    ''' parameters.
    ''' </summary>
    Dim Start As Date
    Dim Slut As Date
    ''' <summary>
    ''' Indexed by day, then slots 0 to 12 copied from the holiday parameters; slot 0 is the header
    ''' prefix, and slot 2 picks the header colour and becomes the column Tag.
    ''' </summary>
    Dim Helligdage(,) As String

    Dim PlanAnsat As String
    ''' <summary>
    ''' Raw Koder of each WishPlan row in date order, split on Chr(253); the separator is appended
    ''' after every row, so three rows give four elements, the last one empty.
    ''' </summary>
    Public Shared AlleKoder() As String

    ''' <summary>
    ''' While True, CellValueChanged ignores grid changes, so filling the grid from code does not
    ''' write back to the database.
    ''' </summary>
    Dim IndlaeserData As Boolean

    ''' <summary>
    ''' Shows the logged-on user's stored texts in the text row and sets each text cell's read-only
    ''' state from that day's lock markers and NormSats.
    ''' </summary>
    Private Sub HentTekst()
        ' TekstRow of -1 means the grid has no text row, so there is nothing to fill.
        If TekstRow = -1 Then Exit Sub
        Dim Sqlselect As String
        Dim Para(4) As SqlParameter
        Para(0) = New SqlParameter("@Plannr", Plannr.ToString)
        Para(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        Para(2) = New SqlParameter("@Start", datotodate(Start))
        Para(3) = New SqlParameter("@Slut", datotodate(Slut))
        Para(4) = New SqlParameter("@LogonId1", Logon_user.Id1.ToString)
        Sqlselect = " SELECT * FROM WishPlanTekst where Id11 = @LogonId1 and Dato >= @Start and Dato <= @Slut and Lnogle =  @Lokalnogle and Aplan = @Plannr"
        Dim ds As New DataSet
        ds = SQL_conV2(Sqlselect, "PlanWishTekst", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, False, True, "", "")
        For i = 0 To DataGridView1.Columns.Count - 1 Step 1
            ' A day is read-only when its Lock string contains the marker "-0-" or "-1000-", or
            ' when NormSats slot 1 for that column is "-1".
            If InStr(Lock(i), "-0-") > 0 OrElse InStr(Lock(i), "-1000-") > 0 OrElse NormSats(i, 1) = "-1" Then
                DataGridView1.Rows(TekstRow).Cells(i).ReadOnly = True
            Else
                DataGridView1.Rows(TekstRow).Cells(i).ReadOnly = False
            End If
            ' Every cell is cleared first, so days without a stored text end up blank and no text
            ' from an earlier load remains.
            DataGridView1.Rows(TekstRow).Cells(i).Value = ""
        Next
        'update rows
        For z = 0 To ds.Tables("PlanWishTekst").Rows.Count - 1 Step 1
            For i = 0 To DataGridView1.Columns.Count - 1 Step 1
                ' Dates are matched as strings against the header Tag, and only the first matching
                ' column receives the text.
                If ds.Tables("PlanWishTekst").Rows(z).Item("Dato").ToString = DataGridView1.Columns(i).HeaderCell.Tag Then
                    DataGridView1.Rows(TekstRow).Cells(i).Value = ds.Tables("PlanWishTekst").Rows(z).Item("Tekst").ToString
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds Lock, the code rows, the Import rows and the FreeCode rows for every editable day
    ''' column, then runs the round check and publishes AlleKoder.
    ''' </summary>
    Private Sub Henterkoder()
        AlleKoder = Nothing
        Dim alleKoder_ As String = ""
        Dim Ds As New DataSet

        'find alle freecode
        Dim Freehead As String = ""
        Dim Freerow As String = ""
        ' For example, FreeCode rows 5 and 7 with codes A and B give "A-B-" and "5-7-". After
        ' trimming and splitting, these become the parallel arrays {A, B} and {5, 7} used below.
        For r = StartRowFunktioner To DataGridView1.Rows.Count - 1
            If FunktionValue(r, 8) = "FreeCode" Then
                Freehead = Freehead & FunktionValue(r, 0) & "-"
                Freerow = Freerow & r & "-"
            End If
        Next
        Dim Sqlselect As String
        Dim Para(3) As SqlParameter
        Para(0) = New SqlParameter("@Plannr", Plannr.ToString)
        Para(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
        Para(2) = New SqlParameter("@Start", datotodate(Start))
        Para(3) = New SqlParameter("@Slut", datotodate(Slut))
        Sqlselect = " SELECT * FROM Ugeplan where Lnogle = @Lokalnogle and Aplan = @Plannr and Dato >= @Start and Dato <= @Slut"
        Dim sdsUgeP As New DataSet
        sdsUgeP = SQL_conV2(Sqlselect, "Ugeplan", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, False, True, "", "")
        Dim sUgeP() As String = Freehead.Trim("-").Split("-")
        Dim sUgeR() As String = Freerow.Trim("-").Split("-")

        ' The #### placeholder becomes AntalDage. ServerTime comes from the database clock and,
        ' with the round columns, feeds TjekRunde.
        Sqlselect = " SELECT top #### GETDATE() as ServerTime, WishPlanAdmin.Runde1, WishPlanAdmin.Runde2, WishPlanAdmin.Runde_Lukke3, WishPlan.*" & _
                    " FROM         WishPlanAdmin INNER JOIN WishPlan ON WishPlanAdmin.Lnogle = WishPlan.Lnogle " & _
                    " where PeriodeStart = @Start and PeriodeSlut = @Slut and Dato  >= @Start and  Dato  <= @Slut" & _
                    " and WishPlan.Lnogle = @Lokalnogle and WishPlan.Aplan = @Plannr and WishPlanAdmin.Lnogle = @Lokalnogle" & _
                    " and WishPlanAdmin.Aplan = @Plannr  order by WishPlan.Dato"

        If IsNumeric(AntalDage) Then
            Sqlselect = Sqlselect.Replace("####", AntalDage.ToString)
        End If
        Ds = SQL_conV2(Sqlselect, "Plan", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, False, True, "", "")

        For i = 0 To Ds.Tables("Plan").Rows.Count - 1 Step 1
            ' Lock is indexed by the row's position in the date-ordered result; HentTekst reads it
            ' by grid column index.
            Lock(i) = Ds.Tables("Plan").Rows(i).Item("Lock").ToString
            For FunkR = 0 To FunktionValue.GetLength(0) - 1 Step 1
                If FunktionValue(FunkR, 19) <> Nothing AndAlso FunktionValue(FunkR, 19) <> "False" Then
                    If InStr(FunktionValue(FunkR, 19), "-") > 0 Then
                        ' Column 19 is either "True" or seven dash-separated flags starting on
                        ' Monday. DayOfWeek minus one maps Monday to 0, and Sunday's -1 is moved
                        ' to 6.
                        Dim Dayweek As Integer = datetodato(Ds.Tables("Plan").Rows(i).Item("Dato"), "").DayOfWeek - 1
                        If Dayweek = -1 Then
                            Dayweek = 6
                        End If
                        ' For example, with the pattern 1-1-1-1-1-0-0 on a Saturday, Dayweek is 5
                        ' and the flag is "0", so this function code is not added to that day's
                        ' Lock.
                        If FunktionValue(FunkR, 19).Split("-")(Dayweek) = "1" Then
                            Lock(i) &= FunktionValue(FunkR, 0) & "-"
                        End If
                    End If
                    If FunktionValue(FunkR, 19) = "True" Then
                        Lock(i) &= FunktionValue(FunkR, 0) & "-"
                    End If
                End If
            Next

            ' Raw codes are collected for every returned row, including rows whose date has no
            ' editable column.
            alleKoder_ &= Ds.Tables("Plan").Rows(i).Item("Koder").ToString & Chr(253)
            Dim dato As Date = datetodato(Ds.Tables("Plan").Rows(i).Item("Dato").ToString, "")
            For y = 0 To DataGridView1.Columns.Count - 1 Step 1
                ' Only an editable column whose Tag equals this row's date is filled; the Exit For
                ' further down stops at the first such column.
                If DataGridView1.Columns(y).HeaderCell.Tag = Ds.Tables("Plan").Rows(i).Item("Dato").ToString AndAlso DataGridView1.Columns(y).ReadOnly = False Then

                    For pm = 0 To sdsUgeP.Tables("Ugeplan").Rows.Count - 1
                        If DataGridView1.Columns(y).HeaderCell.Tag = sdsUgeP.Tables("Ugeplan").Rows(pm).Item("Dato") Then
                            For yy = 0 To DataGridView1.Rows.Count - 1
                                If FunktionValue(yy, 8) = "Import" Then
                                    ' The Ugeplan column is named "r" followed by the row's slot
                                    ' 26, and any non-blank imported value is highlighted.
                                    DataGridView1.Rows(yy).Cells(y).Value = sdsUgeP.Tables("Ugeplan").Rows(pm).Item("r" & FunktionValue(yy, 26)).ToString
                                    If DataGridView1.Rows(yy).Cells(y).Value.ToString.Trim <> "" Then
                                        DataGridView1.Rows(yy).Cells(y).Style.BackColor = Color.LightSalmon
                                    End If
                                    DataGridView1.AutoResizeRow(yy)
                                End If
                            Next
                            Exit For
                        End If
                    Next

                    Dim Value As String = GetKode2(Ds.Tables("Plan").Rows(i).Item("Koder").ToString, Logon_user.Id1, dato.DayOfWeek, FunktionValue, Ds.Tables("Plan").Rows(i).Item("Dato").ToString, Logon_user.PlanAnsat, Plannr)
                    If Value <> "" Then
                        If InStr(Value, Chr(255)) > 0 Then
                            ' Drops the user id and the one character after it. For example, with
                            ' Id1 "42" the first three characters are removed and the rest is
                            ' kept.
                            Value = Value.Substring(Logon_user.Id1.ToString.Length + 1, Value.Length - Logon_user.Id1.ToString.Length - 1)
                        End If
                    End If
                    Dim Tag As String = GetKode2(Ds.Tables("Plan").Rows(i).Item("UsersChoiceCode").ToString, Logon_user.Id1, dato.DayOfWeek, FunktionValue, Ds.Tables("Plan").Rows(i).Item("Dato").ToString, Logon_user.PlanAnsat, Plannr)
                    If Tag <> "" Then
                        If InStr(Tag, Chr(255)) > 0 Then
                            Tag = Tag.Substring(Logon_user.Id1.ToString.Length + 1, Tag.Length - Logon_user.Id1.ToString.Length - 1)
                        End If
                    End If

                    ' Row 0 holds the user's code with the chosen code as its Tag, and row 2 shows
                    ' the code formatted by PresentCode with the column's NormSats slot 0.
                    DataGridView1.Rows(0).Cells(y).Value = Value
                    DataGridView1.Rows(0).Cells(y).Tag = Tag
                    DataGridView1.Rows(2).Cells(y).Value = PresentCode(Value, NormSats(y, 0), Ds.Tables("Plan").Rows(i).Item("Dato").ToString, False)

                    'overskriv med funktioner
                    For z = 0 To sUgeP.Length - 1 Step 1
                        ' Chr(255) is put in front of the value, so the first code in it can also
                        ' match. A free code counts when it follows Chr(255) or Chr(254) and is
                        ' followed by "|"; its result goes into that code's row from the parallel
                        ' row array.
                        If DataGridView1.Rows(0).Cells(y).Value.ToString <> "" AndAlso InStr(Chr(255) & DataGridView1.Rows(0).Cells(y).Value.ToString & "|", Chr(255) & sUgeP(z) & "|") > 0 OrElse DataGridView1.Rows(0).Cells(y).Value.ToString <> "" AndAlso InStr(Chr(255) & DataGridView1.Rows(0).Cells(y).Value & "|", Chr(254) & sUgeP(z) & "|") > 0 Then
                            Dim KodeD As String = FindCodeFromFunktion(Value, sUgeP(z))
                            DataGridView1.Rows(CInt(sUgeR(z))).Cells(y).Value = PresentCode(sUgeP(z) & "|" & KodeD, NormSats(y, 0), Ds.Tables("Plan").Rows(i).Item("Dato").ToString, False)
                        End If
                    Next
                    Exit For
                End If
            Next
        Next
        ' The round check runs only when rows came back, and it uses the values of the first row.
        If Ds.Tables("Plan").Rows.Count > 0 Then
            TjekRunde(Ds.Tables("Plan").Rows(0).Item("ServerTime").ToString, Ds.Tables("Plan").Rows(0).Item("Runde2").ToString, Ds.Tables("Plan").Rows(0).Item("Runde_Lukke3").ToString)
        End If
        DataGridView1.AutoResizeRow(2)
        ' AlleKoder stays Nothing from the start of this method until here, so code run during the
        ' fill sees no codes.
        AlleKoder = alleKoder_.Split(Chr(253))
    End Sub

    Public Shared IkkeHelligdage As String

    Public Shared StartRowFunktioner As Integer

    Private Sub Data_keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Key value 17 is the Control key; the shared flag records whether it is held down.
        If e.KeyValue = 17 Then
            CTRL_State = True
        End If
    End Sub
    Private Sub Data_keyup(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = 17 Then
            CTRL_State = False
        End If
    End Sub

    ''' <summary>
    ''' Inserts one empty WishPlan row per day, both ends included. For example, a range from day 1
    ''' to day 3 gives DateDiff 2, so three inserts for x = 0 to 2.
    ''' </summary>
    Private Sub OpretDatoer(ByVal Start1 As Date, ByVal Slut1 As Date)
        For x = 0 To CInt(DateDiff(DateInterval.Day, Start1, Slut1) + 1) - 1
            Dim Para(2) As SqlParameter
            Para(0) = New SqlParameter("@Plannr", Plannr.ToString)
            Para(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
            Para(2) = New SqlParameter("@Dat", datotodate(Start1.Date.AddDays(x)))
            SQL_commandV2(" INSERT INTO WishPlan (Dato,Lnogle,Aplan,Koder,Lock) VALUES(@Dat,@Lokalnogle,@Plannr,'','')", "", Para, True, "")
        Next
    End Sub

    ''' <summary>
    ''' For each shown day, looks up a matching holiday parameter row and, if one is found, prefixes
    ''' the column header, colours it and sets the column Tag.
    ''' </summary>
    Private Sub FindHelligdage()
        For i = 0 To AntalDage - 1 Step 1
            Dim Dato As Integer = datotodate(Start.AddDays(i))

            'find helligdage
            Helligdage(i, 0) = ""
            Helligdage(i, 1) = ""
            ' S(1) and S(3) are read, so the result must split on "|" into at least four parts.
            Dim S() As String = FindNorm_Overenskomst(Plannr, PlanAnsat, Dato, True, IkkeHelligdage, Overenskomst, OverenskomstRegler, Logon_user).ToString.Split("|")

            If S(3) <> "" Then

            End If
            If S(1) <> "" Then

            End If
            'find helligdage i parametre
            For rowHel = 0 To ParameterMttKoder_Helligdage.Helligdagemax Step 1
                ' InStr tests whether the day's integer appears anywhere in the comma-wrapped list
                ' of holiday dates.
                If InStr("," & ParameterMttKoder_Helligdage.Helligdage(rowHel, 1) & ",", Dato) > 0 Then
                    Dim datoD As Date = datetodato(Dato, "")
                    Dim SatsKode As String = ParameterMttKoder_Helligdage.Helligdage(rowHel, 2 + CInt(NormSats(i, 2))).ToString
                    ' The date test here is always met, so this depends only on an empty name. In
                    ' that case the search ends unless AndreSondagBemanding contains the date.
                    If InStr("," & ParameterMttKoder_Helligdage.Helligdage(rowHel, 1) & ",", Dato) <= 0 OrElse ParameterMttKoder_Helligdage.Helligdage(rowHel, 0) = "" Then
                        If InStr(AndreSondagBemanding, Dato) <= 0 Then
                            Exit For
                        End If
                    End If
                    ' vbCrLf is appended, so a holiday with an empty name still makes slot 0
                    ' non-empty and the column is still marked.
                    Helligdage(i, 0) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 0) & vbCrLf
                    Helligdage(i, 1) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 1)
                    Helligdage(i, 2) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 2)
                    Helligdage(i, 3) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 3)
                    Helligdage(i, 4) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 4)
                    Helligdage(i, 5) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 5)
                    Helligdage(i, 6) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 6)
                    Helligdage(i, 7) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 7)
                    Helligdage(i, 8) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 8)
                    Helligdage(i, 9) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 9)
                    Helligdage(i, 10) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 10)
                    Helligdage(i, 11) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 11)
                    Helligdage(i, 12) = ParameterMttKoder_Helligdage.Helligdage(rowHel, 12)
                    Exit For
                End If
            Next
            If Helligdage(i, 0) <> "" Then
                Dim NewValueD As String = Helligdage(i, 0) & DataGridView1.Columns(i).HeaderCell.Value
                DataGridView1.Columns(i).HeaderCell.Value = NewValueD
                DataGridView1.Columns(i).HeaderCell.ToolTipText = NewValueD
                ' Gold when the holiday row has a slot 2 value, LightGreen otherwise; the same
                ' slot 2 becomes the column Tag.
                If Helligdage(i, 2) <> "" Then
                    DataGridView1.Columns(i).HeaderCell.Style.BackColor = Color.Gold
                Else
                    DataGridView1.Columns(i).HeaderCell.Style.BackColor = Color.LightGreen
                End If
                DataGridView1.Columns(i).Tag = Helligdage(i, 2)
            Else
                DataGridView1.Columns(i).Tag = ""
            End If
        Next

    End Sub

    Private Sub Plan_wish_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The grid and group boxes keep fixed margins from the form's edges when it is resized.
        DataGridView1.Width = Me.Width - 40
        DataGridView1.Height = Me.Height - DataGridView1.Top - 40
        GroupBox4.Width = Me.Width - GroupBox4.Left - 20
        GroupBox2.Left = GroupBox4.Width - GroupBox2.Width - 20
        Me.GroupBoxSaldi.Width = Me.Width - GroupBoxSaldi.Left - Me.GroupBox2.Width - 300
    End Sub

    ''' <summary>
    ''' Indexed by grid column. Slot 0 is passed to PresentCode, "-1" in slot 1 makes the text cell
    ''' read-only, and slot 2 is a number added to 2 to pick the holiday parameter column.
    ''' </summary>
    Public Shared NormSats(,) As String


    Public Shared Lock() As String
    ''' <summary>
    ''' Indexed by grid row. Slot 0 is the function code, slot 8 the row kind (FreeCode, Import or
    ''' Text), slot 19 the lock pattern and slot 26 the Ugeplan column suffix.
    ''' </summary>
    Public Shared FunktionValue(,) As String
    Dim TekstRow As Integer
    Public Shared Runde2 As Boolean
    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick

    End Sub
    Private Sub DataGridView1_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
    End Sub
    Public Shared CTRL_State As Boolean
    Private AndreSondagBemanding As String
    ''' <summary>
    ''' Saves an edited Text-row cell as the logged-on user's text for that column's date.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged

        ' Rows 0 to 2 hold the code, tag and presented code and are never saved here.
        If IndlaeserData = False AndAlso e.RowIndex >= 3 Then

            If FunktionValue(e.RowIndex, 8) = "Import" Then
            ElseIf FunktionValue(e.RowIndex, 8) = "Text" Then

                If DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is Nothing Then
                    DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                End If

                Dim tekst As String = DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString
                Dim Para(3) As SqlParameter
                Para(0) = New SqlParameter("@Plannr", Plannr.ToString)
                Para(1) = New SqlParameter("@Lokalnogle", ParameterGrouddata.Lokalnogle)
                Para(2) = New SqlParameter("@Dat", DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag.ToString)
                Para(3) = New SqlParameter("@Logon_userId1", Logon_user.Id1.ToString)
                Dim SqlSelect As String = " select Top 1 * from WishPlan where Dato  = @Dat and Lnogle = @Lokalnogle and Aplan = @Plannr"
                Dim DsLock As DataSet = SQL_conV2(SqlSelect, "Plan", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, False, True, "", "")
                ' The lock is read again from the database rather than from Lock, so a lock set
                ' after loading still blocks the edit; a WishPlan row must exist for the date.
                If InStr(DsLock.Tables("Plan").Rows(0).Item("Lock"), "-0-") = 0 AndAlso InStr(DsLock.Tables("Plan").Rows(0).Item("Lock"), "-1000-") = 0 Then
                    SqlSelect = " SELECT * FROM WishPlanTekst where Lnogle = @Lokalnogle and Aplan = @Plannr and Dato = @Dat and Id11 = @Logon_userId1"
                    Dim dst As New DataSet
                    ' With this flag the call returns the dataset and its adapter, and the adapter
                    ' is needed to save the changes.
                    Dim Result() As Object = SQL_conV2(SqlSelect, "PlanWishTekst", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, True, True, "", "")
                    dst = Result(0)
                    Dim Adapter As SqlDataAdapter = Result(1)

                    If dst.Tables("PlanWishTekst").Rows.Count = 0 Then
                        Dim NewRow As DataRow = dst.Tables("PlanWishTekst").NewRow
                        NewRow.Item("Lnogle") = ParameterGrouddata.Lokalnogle
                        NewRow.Item("Aplan") = Plannr
                        NewRow.Item("Dato") = DataGridView1.Columns(e.ColumnIndex).HeaderCell.Tag
                        NewRow.Item("Id11") = Logon_user.Id1
                        NewRow.Item("Tekst") = tekst
                        ' Log entries are "[" + id + "|" + time + "|" + text. Brackets and bars
                        ' are removed from the text so they only act as separators.
                        NewRow.Item("UserLog") = "[" & Logon_user.Id1 & "|" & Date.Now & "|" & tekst.Replace("[", "").Replace("|", "")
                        dst.Tables("PlanWishTekst").Rows.Add(NewRow)
                    Else
                        'opdater tekst
                        If dst.Tables("PlanWishTekst").Rows(0).Item("Tekst").Replace("[", "").Replace("|", "").trim <> tekst.Trim Then
                            dst.Tables("PlanWishTekst").Rows(0).Item("UserLog") += "[" & Logon_user.Id1 & "|" & Date.Now & "|" & tekst.Replace("[", "").Replace("|", "")

                        End If
                        dst.Tables("PlanWishTekst").Rows(0).Item("Tekst") = tekst
                    End If
                    SQL_SaveDatasetV2(dst, Adapter, "PlanWishTekst", System.Reflection.MethodInfo.GetCurrentMethod.DeclaringType.Name & " " & System.Reflection.MethodInfo.GetCurrentMethod.Name, Para, True, "", "", "")
                Else
                    MsgBox("Planen er låst - Ikke muligt at skrive tekst")
                    ' Clicking the refresh menu item reloads the grid, so the rejected edit is
                    ' replaced by the stored data.
                    OpdaterToolStripMenuItem.PerformClick()
                End If
                DataGridView1.AutoResizeRow(e.RowIndex)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Tells the user the choice was not stored, then rebuilds the grid from the database with
    ''' Henterkoder.
    ''' </summary>
    Private Sub FunctionLocked()
        MsgBox("Valget blev ikke opdateret, Funktionen kan være låst")
        Henterkoder()
    End Sub
End Class
