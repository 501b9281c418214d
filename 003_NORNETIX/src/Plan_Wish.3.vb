' Maintains a wish-plan grid. In each day column, row 0 holds the user's chosen codes as
' Chr(254)-separated "function|code" entries, row 2 shows them formatted, and rows from
' StartRowFunktioner onward are function rows. InsertInCell and RemoveFromCell edit row 0, refresh
' row 2, adjust FunktinAntal and log the change; RemoveIfConflikt calls RemoveFromCell to drop
' functions that clash. TaelIHverFunktion recounts, per function row and day, how many employed
' users hold each function, drawing on AlleKoder and row 0 and on Ansat_paa_planen's per-user
' employment caches. PasteCeller replays copied days through InsertInCell, then saves and recounts
' each day, and NormtidUdregn totals the hours chosen in row 0.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Threading
Imports NORNETIX.Plan_funk
Imports System.Net.Mail
Imports DayView
Imports System.Windows.Forms.DataVisualization.Charting
Imports Independentsoft.Exchange
Imports Independentsoft.Exchange.Enumerations


Partial Public Class Plan_wish
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Per function row, the number of days whose row 0 holds that function; it rises only when
    ''' InsertInCell adds a new entry, not when it replaces one, and RemoveFromCell lowers it.
    ''' </summary>
    Dim FunktinAntal() As Integer
    ''' <summary>
    ''' Id1s appended as "Id1," and looked up as ",Id1,"; a listed user skips the full-period scan
    ''' in Ansat_paa_planen but is still checked day by day.
    ''' </summary>
    Dim IkkeAnsatIHelePeriodePaaPlan As String
    ''' <summary>
    ''' Id1s found employed on every day from Start to Slut; a listed user makes Ansat_paa_planen
    ''' return True without a lookup.
    ''' </summary>
    Dim AnsatIHelePeriodePaaPlan As String
    ''' <summary>
    ''' Indexed (column, row); the value "0" stops InsertInCell from putting that function on that
    ''' day.
    ''' </summary>
    Public Shared Bemanding(,) As String
    ''' <summary>
    ''' Adds the function row's entry to day col's row 0, or swaps its code if the function is
    ''' already there. Import rows, Text rows, days with NormSats(col, 1) = "-1" and Bemanding "0"
    ''' cells are left untouched.
    ''' </summary>
    Public Sub InsertInCell(row As Integer, col As Integer, Id1 As Integer, Optional FreeCode As String = "")
        If FunktionValue(row, 8) <> "Import" Then
            If row >= StartRowFunktioner Then
                If col > -1 Then
                    If ((Bemanding(col, row) IsNot Nothing AndAlso Bemanding(col, row) = "0") Or FunktionValue(row, 8) = "Text") = False Then
                        If NormSats(col, 1) <> "-1" Then
                            ' Nothing becomes "" so that the ToString and += calls below can work
                            ' on the cell.
                            If DataGridView1.Rows(0).Cells(col).Value Is Nothing Then DataGridView1.Rows(0).Cells(col).Value = ""

                            ' The leading Chr(254) lets the first entry match too, and the
                            ' trailing "|" keeps function 12 from matching 112.
                            If InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString(), Chr(254) & FunktionValue(row, 0) & "|") = 0 Then
                                If DataGridView1.Rows(0).Cells(col).Value.ToString() <> "" Then DataGridView1.Rows(0).Cells(col).Value += Chr(254)
                                Dim KodeTmp5 As String = ""
                                If FunktionValue(row, 8) <> "FreeCode" Then
                                    Dim ID As Integer = DataGridView1.Rows(row).HeaderCell.Tag
                                    Dim Dato = DatoHelper.datetodato(DataGridView1.Columns(col).HeaderCell.Tag, "")
                                    Dim KodeTmp As String = Plan_Wish_Module.GetStandardCodeFromFunk2(ID, Dato.DayOfWeek, FunktionValue, DataGridView1.Columns(col).HeaderCell.Tag, Logon_user.PlanAnsat, Plannr)
                                    ' For a new entry, a given FreeCode replaces the standard code
                                    ' even on a non-FreeCode row.
                                    If FreeCode <> "" Then
                                        KodeTmp = FreeCode
                                    End If
                                    DataGridView1.Rows(0).Cells(col).Value = Plan_Wish_Planner.SorterCodes(DataGridView1.Rows(0).Cells(col).Value & KodeTmp)
                                    ' Keeps only the code after the first "|" for the log, so
                                    ' "15|N" gives "N".
                                    KodeTmp5 = KodeTmp.Substring(KodeTmp.IndexOf("|") + 1, KodeTmp.Length - KodeTmp.IndexOf("|") - 1)
                                Else
                                    DataGridView1.Rows(0).Cells(col).Value += FunktionValue(row, 0) & "|" & FreeCode
                                    KodeTmp5 = FreeCode
                                End If

                                DataGridView1.Rows(2).Cells(col).Value = Plan_Wish_Module.PresentCode(DataGridView1.Rows(0).Cells(col).Value.ToString(), NormSats(col, 0), DataGridView1.Columns(col).HeaderCell.Tag, False)

                                DataGridView1.AutoResizeRow(2)

                                ' Counted only when the function is new; the replacement branch
                                ' below leaves the count unchanged.
                                FunktinAntal(row) += 1

                                Plan_log.Ugeplan_log_Function(Id1, "+", FunktionValue(row, 0), DataGridView1.Columns(col).HeaderCell.Tag, Plannr, Logon_user.Id1, KodeTmp5, "WishPlan", "")
                            Else
                                Dim ID As Integer = DataGridView1.Rows(row).HeaderCell.Tag
                                Dim Dato = DatoHelper.datetodato(DataGridView1.Columns(col).HeaderCell.Tag, "")
                                Dim KodeTmp As String = Plan_Wish_Module.GetStandardCodeFromFunk2(ID, Dato.DayOfWeek, FunktionValue, DataGridView1.Columns(col).HeaderCell.Tag, Logon_user.PlanAnsat, Plannr)
                                Dim ShortKode As String = KodeTmp.Substring(KodeTmp.IndexOf("|") + 1, KodeTmp.Length - KodeTmp.IndexOf("|") - 1)


                                ' Replaces only when the exact entry is missing. FreeCode rows
                                ' compare against FreeCode and other rows against the standard
                                ' short code, so an identical code changes nothing and logs
                                ' nothing.
                                If (InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString() & Chr(254), Chr(254) & FunktionValue(row, 0) & "|" & ShortKode & Chr(254)) = 0 AndAlso FunktionValue(row, 8) <> "FreeCode") OrElse (InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString() & Chr(254), Chr(254) & FunktionValue(row, 0) & "|" & FreeCode & Chr(254)) = 0 AndAlso FunktionValue(row, 8) = "FreeCode") Then
                                    Dim Alle As String = Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString() & Chr(254)
                                    Dim ShortKode1 As String = ""
                                    ' Example: row 0 "12|D1þ15|N" gives Alle "þ12|D1þ15|Nþ". InStr
                                    ' finds "þ15|" at 7, which as a 0-based index is the "1" of
                                    ' 15. IndexOf gives 11, so ShortKode1 is "15|N", and a new
                                    ' code N2 yields "12|D1þ15|N2".
                                    Dim fun As Integer = InStr(Alle, Chr(254) & FunktionValue(row, 0) & "|")
                                    If fun > -1 Then
                                        Dim KodeTmp5 As String = ""
                                        Dim ind As Integer = Alle.IndexOf(Chr(254), fun)
                                        ShortKode1 = Alle.Substring(fun, ind - fun)
                                        If FunktionValue(row, 8) <> "FreeCode" Then
                                            KodeTmp5 = ShortKode
                                        Else
                                            KodeTmp5 = FreeCode
                                        End If
                                        ' Matching the whole entry between separators keeps other
                                        ' entries that contain the same text intact.
                                        Dim Ny As String = Alle.Replace(Chr(254) & ShortKode1 & Chr(254), Chr(254) & FunktionValue(row, 0) & "|" & KodeTmp5 & Chr(254))
                                        DataGridView1.Rows(0).Cells(col).Value = Ny.Substring(1, Ny.Length - 2)

                                        DataGridView1.Rows(2).Cells(col).Value = Plan_Wish_Module.PresentCode(DataGridView1.Rows(0).Cells(col).Value.ToString(), NormSats(col, 0), DataGridView1.Columns(col).HeaderCell.Tag, False)

                                        DataGridView1.AutoResizeRow(2)

                                        ' A replacement is logged as "+" with the new code.
                                        Plan_log.Ugeplan_log_Function(Id1, "+", FunktionValue(row, 0), DataGridView1.Columns(col).HeaderCell.Tag, Plannr, Logon_user.Id1, KodeTmp5, "WishPlan", "")
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' While True, RemoveIfConflikt removes nothing for conflicts; only RemoveAll still clears
    ''' cells.
    ''' </summary>
    Public Shared Runde3 As Boolean
    ''' <summary>
    ''' Removes from day col every other function that is present alongside row's function. Row 0 of
    ''' col is read with ToString, so it needs a value.
    ''' </summary>
    Public Sub RemoveIfConflikt(row As Integer, col As Integer, Id1 As String, Optional RemoveAll As Boolean = False)
        Dim slet As Boolean = False
        For row2 As Integer = StartRowFunktioner To DataGridView1.Rows.Count - 1
            If row <> row2 Then


                ' row2 is removed only if both functions are in row 0 and row2 is missing from
                ' row's "-id-" list in FunktionValue(row, 6). Lock(col) must also contain neither
                ' "-0-" nor "-1000-" nor row2's "-id-".
                If InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString(), Chr(254) & FunktionValue(row, 0) & "|") > 0 AndAlso InStr(FunktionValue(row, 6), "-" & FunktionValue(row2, 0) & "-") = 0 AndAlso InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString(), Chr(254) & FunktionValue(row2, 0) & "|") > 0 AndAlso Runde3 = False AndAlso InStr(Lock(col), "-0-") = 0 AndAlso InStr(Lock(col), "-1000-") = 0 AndAlso InStr(Lock(col), "-" & FunktionValue(row2, 0) & "-") = 0 Then
                    RemoveFromCell(row2, col, Id1)
                    slet = True
                End If
            End If
            ' This check sits outside the row <> row2 test, so RemoveAll clears row itself too;
            ' RemoveFromCell returns quietly for absent functions.
            If RemoveAll = True Then
                RemoveFromCell(row2, col, Id1)
                slet = True
            End If
        Next
        ' Recounts only this column, and only when something was removed.
        If slet = True Then
            TaelIHverFunktion(col)
        End If
    End Sub
    ''' <summary>
    ''' Reads koder as triplets starting at index 1 and returns the element two places after the
    ''' first "777" marker, or "NoN" when there is none.
    ''' </summary>
    Private Function TjekFraersKodeHeleDoegnet(ByVal koder As String()) As Object
        For n = 1 To koder.Count() - 1 Step 3
            If koder(n) = "777" Then
                Return koder(n + 2)
            End If
        Next
        Return "NoN"
    End Function
    ''' <summary>
    ''' Returns the text from Id1 up to the next comma. For Oldkode ",7ÿA,9ÿB" and Id1 9, InStr
    ''' gives 5, which as a 0-based index is "9"; no later comma is found, so the result is "9ÿB".
    ''' </summary>
    Private Function GetShortKode(Oldkode As String, Id1 As Integer)
        Dim index As Integer = InStr(Oldkode, "," & Id1 & Chr(255))
        If index = 0 Then Return ""
        Dim index2 As Integer = Oldkode.IndexOf(",", index)
        If index2 = -1 Then index2 = Oldkode.Length
        GetShortKode = Oldkode.Substring(index, index2 - index)
    End Function
    Private Sub CheckViewPerson_CheckedChanged(sender As Object, e As EventArgs) Handles CheckViewPerson.CheckedChanged
        Me.Cursor = Cursors.WaitCursor
        ' Recounts every column, because the names listed in the cells depend on this check box.
        TaelIHverFunktion()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' For each function row and day, sets Tag to the number of employed users holding the
    ''' function. With CheckViewPerson checked, Value also lists them one per line.
    ''' </summary>
    Public Sub TaelIHverFunktion(Optional Col As Integer = -1)
        Dim n As Integer = 0
        Dim n2 As Integer = DataGridView1.ColumnCount - 1

        ' VB names ignore case, so the loop counter col below is this parameter; the range is
        ' copied to n and n2 first. For bounds are read once, so the inner loops that reuse n2 do
        ' not change the column range.
        If Col <> -1 Then
            n = Col
            n2 = Col
        End If


        For col = n To n2
            ' Comma-separated entries "Id1ÿcodes", with the codes separated by Chr(254).
            Dim Alleid As String = AlleKoder(col)
            For row = StartRowFunktioner To DataGridView1.Rows.Count - 1
                DataGridView1.Rows(row).Cells(col).Tag = 0


                If FunktionValue(row, 8) <> "Import" Then
                    ' Text rows keep their value; others are cleared, so a function nobody holds
                    ' ends up empty with Tag 0.
                    If FunktionValue(row, 8) <> "Text" Then DataGridView1.Rows(row).Cells(col).Value = ""

                    ' The function must follow Chr(255) or Chr(254) and be followed by ",",
                    ' Chr(254) or "|". The appended "," lets the last entry end like the others.
                    If (InStr(Alleid & ",", Chr(255) & FunktionValue(row, 0) & ",") > 0 OrElse InStr(Alleid & ",", Chr(255) & FunktionValue(row, 0) & Chr(254)) > 0 OrElse InStr(Alleid & ",", Chr(254) & FunktionValue(row, 0) & ",") > 0 OrElse InStr(Alleid & ",", Chr(254) & FunktionValue(row, 0) & Chr(254)) > 0) OrElse (InStr(Alleid & ",", Chr(255) & FunktionValue(row, 0) & "|") > 0 OrElse InStr(Alleid & ",", Chr(254) & FunktionValue(row, 0) & "|") > 0) Then
                        DataGridView1.Rows(row).Cells(col).Value = ""
                        If TekstRow <> row Then
                            Dim tael As Integer = 0
                            Dim kodemedID = Alleid.Trim(",").Split(",")

                            For n2 = 0 To kodemedID.Count - 1
                                ' Entries belonging to the logged-on user are skipped, because
                                ' their choice is counted from row 0 below; the Chr(255) prefix
                                ' lets the Id1 match at the start of the entry.
                                If (InStr(Chr(255) & kodemedID(n2), Chr(255) & Logon_user.Id1 & Chr(255)) = 0 AndAlso InStr(kodemedID(n2) & "|", Chr(255) & FunktionValue(row, 0) & "|") > 0) OrElse (InStr(Chr(255) & kodemedID(n2), Chr(255) & Logon_user.Id1 & Chr(255)) = 0 AndAlso InStr(kodemedID(n2) & "|", Chr(254) & FunktionValue(row, 0) & "|") > 0) OrElse (InStr(Chr(255) & kodemedID(n2), Chr(255) & Logon_user.Id1 & Chr(255)) = 0 AndAlso InStr(kodemedID(n2) & Chr(254), Chr(255) & FunktionValue(row, 0) & Chr(254)) > 0) OrElse (InStr(Chr(255) & kodemedID(n2), Chr(255) & Logon_user.Id1 & Chr(255)) = 0 AndAlso InStr(kodemedID(n2) & Chr(254), Chr(254) & FunktionValue(row, 0) & Chr(254)) > 0) Then

                                    ' The text before the first Chr(255), cut again at Chr(254),
                                    ' is the user's Id1; non-numeric values are not counted.
                                    Dim selectedCode2 = kodemedID(n2).Split(Chr(255))(0).Split("þ")
                                    If IsNumeric(selectedCode2(0)) AndAlso Ansat_paa_planen(selectedCode2(0), DataGridView1.Columns(col).HeaderCell.Tag, Start, Slut, Plannr) = True Then
                                        tael += 1
                                    End If



                                End If
                            Next
                            ' The user's own row 0 choice adds one.
                            If InStr(Chr(254) & DataGridView1.Rows(0).Cells(col).Value & "|", Chr(254) & FunktionValue(row, 0) & "|") > 0 Then
                                tael += 1
                                If CheckViewPerson.Checked Then
                                    DataGridView1.Rows(row).Cells(col).Value += Logon_user.ID
                                End If

                            End If

                            DataGridView1.Rows(row).Cells(col).Tag = tael

                            ' Adds each other employed user holding the function once, on a new
                            ' line, using the Id1toID form for the duplicate check.
                            If CheckViewPerson.Checked Then
                                Dim kodemedIDAlle = Alleid.Split(",")
                                For n2 = 0 To kodemedIDAlle.Count - 1
                                    If kodemedIDAlle(n2) <> "" Then
                                        Dim selectedCode = kodemedIDAlle(n2).Split(Chr(255))
                                        If selectedCode.Count > 1 AndAlso selectedCode(0) <> Logon_user.Id1 Then
                                            If Ansat_paa_planen(selectedCode(0), DataGridView1.Columns(col).HeaderCell.Tag, Start, Slut, Plannr) = True Then
                                                If InStr(Chr(254) & selectedCode(1) & Chr(254), Chr(254) & FunktionValue(row, 0) & Chr(254)) <> 0 OrElse InStr(Chr(254) & selectedCode(1) & Chr(254), Chr(254) & FunktionValue(row, 0) & "|") <> 0 Then
                                                    If DataGridView1.Rows(row).Cells(col).Value Is Nothing OrElse InStr(DataGridView1.Rows(row).Cells(col).Value.ToString(), DatoHelper.Id1toID(selectedCode(0), "")) = 0 Then
                                                        If DataGridView1.Rows(row).Cells(col).Value <> "" Then DataGridView1.Rows(row).Cells(col).Value += Environment.NewLine
                                                        DataGridView1.Rows(row).Cells(col).Value += DatoHelper.Id1toID(selectedCode(0), "")

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            DataGridView1.AutoResizeRow(row)
                        End If
                    End If
                End If
            Next
        Next


    End Sub
    ''' <summary>
    ''' Caches results in the two period lists, so repeated counts over many days avoid looking
    ''' users up again. The period scanned is Start to Slut.
    ''' </summary>
    Private Function Ansat_paa_planen(Id1 As Integer, AktuelDato As String, StartDato As Date, SlutDato As Date, Plan As Integer)
        Dim ansat = False
        If InStr(AnsatIHelePeriodePaaPlan, "," & Id1 & ",") = 0 Then
            Dim user As New SingleUser
            All_Users.GetSingelUserFromId1(user, Id1)
            If Ansat_denne_dag(Plannr, user.PlanAnsat, AktuelDato, user.PlanAnsatSD) = "Ja" Then
                ansat = True
                If InStr(IkkeAnsatIHelePeriodePaaPlan, "," & Id1 & ",") = 0 Then
                    ' Both ends are included: a Start and Slut six days apart give 7 days, n = 0
                    ' to 6.
                    Dim periodeDageAntal = DateDiff(DateInterval.Day, Start, Slut) + 1
                    Dim CheckAlle As Boolean = True
                    For n As Integer = 0 To periodeDageAntal - 1
                        If Ansat_denne_dag(Plannr, user.PlanAnsat, DatoHelper.datotodate(Start.AddDays(n)), user.PlanAnsatSD) = "Nej" Then
                            CheckAlle = False
                            Exit For
                        End If
                    Next

                    If CheckAlle = True AndAlso InStr(AnsatIHelePeriodePaaPlan, "," & Id1 & ",") = 0 Then AnsatIHelePeriodePaaPlan += Id1 & ","
                End If
            Else
                ' Not employed on this day means not employed for the whole period, so later calls
                ' skip the period scan.
                If InStr(IkkeAnsatIHelePeriodePaaPlan, "," & Id1 & ",") = 0 Then
                    IkkeAnsatIHelePeriodePaaPlan += Id1 & ","
                End If
            End If
        Else
            ansat = True
        End If
        Return ansat
    End Function

    ''' <summary>
    ''' Takes function row's entry out of the day's codes in row 0 and logs it; the counterpart of
    ''' InsertInCell.
    ''' </summary>
    Public Sub RemoveFromCell(row As Integer, col As Integer, Id1 As String)
        ' With nothing stored, there is nothing to remove or log.
        If DataGridView1.Rows(0).Cells(col).Value Is Nothing Then Exit Sub
        Dim Alle As String = Chr(254) & DataGridView1.Rows(0).Cells(col).Value.ToString() & Chr(254)
        Dim fun As Integer = InStr(Alle, Chr(254) & FunktionValue(row, 0) & "|")
        If fun = 0 Then Exit Sub
        Dim ind As Integer = Alle.IndexOf(Chr(254), fun)
        Dim Kode As String = Alle.Substring(fun, ind - fun)
        ' Removes the entry with its leading separator. With Alle "þ12|D1þ15|Nþ" and function 15,
        ' fun is 7 and ind is 11, so Remove(6, 5) leaves "þ12|D1þ", trimmed to "12|D1".
        DataGridView1.Rows(0).Cells(col).Value = Alle.Remove(fun - 1, ind - fun + 1).Trim(Chr(254))
        DataGridView1.Rows(2).Cells(col).Value = Plan_Wish_Module.PresentCode(DataGridView1.Rows(0).Cells(col).Value.ToString(), NormSats(col, 0), DataGridView1.Columns(col).HeaderCell.Tag, False)
        DataGridView1.AutoResizeRow(2)
        FunktinAntal(row) -= 1
        ' The log gets the code after the first "|", matching what InsertInCell logs.
        Plan_log.Ugeplan_log_Function(Id1, "-", FunktionValue(row, 0), DataGridView1.Columns(col).HeaderCell.Tag, Plannr, Logon_user.Id1, Kode.Substring(Kode.IndexOf("|") + 1), "WishPlan", "")
    End Sub

    ''' <summary>
    ''' Adds up the hours of the chosen codes in row 0 over the period and shows them in Normtid.
    ''' </summary>
    Private Sub NormtidUdregn()
        ' Minutes are added across every column and every entry.
        Dim Minutter As Integer = 0
        For c As Integer = 0 To DataGridView1.ColumnCount - 1
            For Each Funk As String In If(DataGridView1.Rows(0).Cells(c).Value, "").ToString.Split(Chr(254))
                Dim d() As String = Funk.Split("|"c)
                ' Times come in triplets after the function id, from, to and one more field, so
                ' "12|07:00|15:00|x" gives 0700 to 1500 = 480 minutes. An entry without the fourth
                ' field adds nothing.
                For i As Integer = 3 To d.Length - 1 Step 3
                    Dim Fra As String = d(i - 2).Replace(":", ""), Til As String = d(i - 1)
                    ' A "to" value containing "T" is resolved by Ttime for that day; Nothing
                    ' counts as empty.
                    If InStr(Til, "T") > 0 Then Til = If(Ttime(Fra, Til, NormSats(c, 0)), "")
                    Til = Til.Replace(":", "")
                    ' Only four-digit numeric HHMM pairs are counted.
                    If Fra.Length = 4 AndAlso Til.Length = 4 AndAlso IsNumeric(Fra) AndAlso IsNumeric(Til) Then
                        Dim m As Integer = (CInt(Til.Substring(0, 2)) * 60 + CInt(Til.Substring(2))) - (CInt(Fra.Substring(0, 2)) * 60 + CInt(Fra.Substring(2)))
                        ' A negative span crosses midnight: 22:00 to 06:00 gives 360 - 1320 =
                        ' -960, plus 1440 = 480.
                        Minutter += If(m < 0, m + 1440, m)
                    End If
                Next
            Next
        Next
        ' Shown as hours:minutes, so 1470 minutes reads "24:30".
        Normtid.Text = "Normtid: " & Minutter \ 60 & ":" & Format(Minutter Mod 60, "00")
    End Sub

    ''' <summary>
    ''' Puts the copied days (Copy: per day "function|code,1" entries joined by "þ", days by
    ''' Chr(255)) into the selected days of the current row, in turn, and saves each day.
    ''' </summary>
    Private Sub PasteCeller()
        ' Copy holds the days separated by Chr(255) and the entries separated by Chr(254).
        If Copy = "" OrElse DataGridView1.CurrentCell Is Nothing Then Exit Sub
        Dim Dage() As String = Copy.Split(Chr(255))
        Dim n As Integer = 0
        For c As Integer = 0 To DataGridView1.ColumnCount - 1
            ' Only the selected cells in the current row's columns receive a paste.
            If Not DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells(c).Selected Then Continue For
            ' The copied days repeat in turn: two copied days pasted into five selected days give
            ' days 0, 1, 0, 1, 0.
            For Each Post As String In Dage(n Mod Dage.Length).Split("þ"c)
                ' The text before "," is split on "|" into the function id and its code fields.
                Dim f() As String = Post.Split(","c)(0).Split("|"c)
                For r As Integer = StartRowFunktioner To DataGridView1.Rows.Count - 1
                    ' FreeCode rows get the copied code fields joined again; other rows get their
                    ' standard code. Functions already in the target but absent from the copy
                    ' stay.
                    If f(0) <> "" AndAlso FunktionValue(r, 0) = f(0) Then InsertInCell(r, c, Logon_user.Id1, If(FunktionValue(r, 8) = "FreeCode", String.Join("|", f.Skip(1)), ""))
                Next
            Next
            ' Each day is saved as "Id1ÿcodes" from the grid right after pasting, then recounted.
            GemKoder("User", Logon_user.Id1 & Chr(255) & GetKoderFromDGV(c), CInt(DataGridView1.Columns(c).HeaderCell.Tag), CInt(Plannr), Logon_user.Id1, FunktionValue, "", False, c)
            TaelIHverFunktion(c)
            n += 1
        Next
    End Sub
End Class
