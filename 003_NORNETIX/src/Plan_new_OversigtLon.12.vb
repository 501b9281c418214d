' Fills the plan overview grid for the dates set up as its columns. Rows are either shift codes
' ("Vagtkoder") or project numbers ("Kontering"), followed by fixed "Syg" and "Fravær" rows. A
' code or project gets a row only if its DateFrom–DateTo period overlaps the first and last column
' dates. The plan's daily code strings are read from Ugeplan and may be replaced by codes fetched
' through CodeToFromDB. For each shown date, the per-user entries are parsed into time/code
' triples: the user's ID goes into the matching row, and category 2 and 3 codes become time texts
' in the Fravær and Syg rows. Columns dated before yesterday are filled only for users whose Super
' string names this plan, and rows that received nothing are hidden at the end.
Imports EasyByte
Imports Independentsoft.Exchange
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports Calendar.DayView
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class Plan_new_OversigtLon
    Inherits Form

#Region "Load"
    ''' <summary>
    ''' Type selects the row source: "Vagtkoder" reads Ugeplan_Koder and "Kontering" reads
    ''' ProjectNumbers, while any other value leaves only the Syg and Fravær rows. Every overlap
    ''' test and the Ugeplan query read HeaderCell.Tag of the first and last column, so OpretCol
    ''' must put a date value there.
    ''' </summary>
    Private Sub Vagtkoder_Kontering_Load(Type As String)
        'Viser kun brancher som der er tilknyttet
        DataGridView1.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        ' Wrapping is turned on just above so that cells holding several users joined by line
        ' breaks show every line after the AutoResizeRow pass at the end.
        Me.Cursor = Cursors.WaitCursor
        Indlaser.Visible = True
        Indlaser.BringToFront()
        ' Refresh paints the loading indicator at once, because the rest of the method runs on the
        ' UI thread without yielding and the form would otherwise not redraw until it returns.
        Indlaser.Refresh()

        DataGridView1.Rows.Clear()
        ' Columns are cleared as well as rows so that OpretCol can rebuild the date columns from
        ' NumericUpDown1.Value on every call.
        DataGridView1.Columns.Clear()

        Dim ds As New DataSet
        'Create Columns
        OpretCol(NumericUpDown1.Value)

        Dim tablePlan As DataSet
        Dim users() As SingleUser
        Dim combinedIDs As String
        ' Godkendt is reset for indexes 0 to 180, and only columns that pass the visibility check
        ' further down get a new value, so skipped columns keep an empty string.
        For i = 0 To 180
            Godkendt(i) = ""
        Next

        'Create Rows
        If Type = "Vagtkoder" Then
            Dim paramsKoder() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@aplan", Plannr),
                                                           New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)}
            ' ISNULL(…, 999999) places codes without an OrderVagtkoder value after all ordered
            ' ones, and ties are sorted by name. This order becomes the row order in the grid.
            tablePlan = connect_db.SQL_conV2("SELECT * FROM Ugeplan_Koder where Aplan = @aplan and Lnogle = @lnogle ORDER BY ISNULL(OrderVagtkoder, 999999), KoderNavn", "Kodernavn", "Maanedsplan", paramsKoder, False, True, "", "")
            For i = 0 To tablePlan.Tables("Kodernavn").Rows.Count - 1
                ' A blank DateFrom or DateTo is replaced by 20000101 in the in-memory table only,
                ' so for the overlap test below a code with no end date counts as having ended on
                ' that date.
                If tablePlan.Tables("Kodernavn").Rows(i)("DateFrom").ToString = "" Then tablePlan.Tables("Kodernavn").Rows(i)("DateFrom") = "20000101"
                If tablePlan.Tables("Kodernavn").Rows(i)("DateTo").ToString = "" Then tablePlan.Tables("Kodernavn").Rows(i)("DateTo") = "20000101"

                ' The code's period must overlap the grid span: it has to end on or after the
                ' first column date and start on or before the last. Example: a code ending the
                ' day before the first column is dropped, while one ending on the first column
                ' date is kept.
                If tablePlan.Tables("Kodernavn").Rows(i)("DateTo") >= DataGridView1.Columns(0).HeaderCell.Tag AndAlso tablePlan.Tables("Kodernavn").Rows(i)("DateFrom") <= DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag Then
                    DataGridView1.Rows.Add(New String() {""})
                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Value = tablePlan.Tables("Kodernavn").Rows(i)("Kodernavn").ToString
                    ' The fill step rebuilds the key Plannr|Kodernavn from each user's '@' codes
                    ' to find this row, so the two formats must stay in step.
                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Tag = Plannr & "|" & tablePlan.Tables("Kodernavn").Rows(i)("Kodernavn").ToString
                    Dim currentKoderID1 = tablePlan.Tables("Kodernavn").Rows(i)("Id1")
                    If tablePlan.Tables("Kodernavn").Rows(i)("Color").ToString = "" Then
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.BackColor = Color.WhiteSmoke
                    Else
                        ' Color holds an HTML-style color string for ColorTranslator.FromHtml, and
                        ' an empty value falls back to WhiteSmoke.
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.BackColor = ColorTranslator.FromHtml(tablePlan.Tables("Kodernavn").Rows(i)("Color").ToString)
                    End If
                End If
            Next
        End If

        If Type = "Kontering" Then
            Dim paramsProjekt() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle),
                                                             New SqlClient.SqlParameter("@aplanLike", "%-" & Plannr & "-%")}
            ' A project is taken when its Aplan equals '-0-' or contains this plan number between
            ' dashes, in both cases limited to the current Lnogle. SQL binds AND tighter than OR,
            ' so each Lnogle test pairs with its own Aplan test.
            tablePlan = connect_db.SQL_conV2("SELECT * FROM [dbo].[ProjectNumbers] where Aplan = '-0-'  and Lnogle = @lnogle or  Aplan like @aplanLike  and Lnogle = @lnogle ", "Kodernavn", "Maanedsplan", paramsProjekt, False, True, "", "")

            ' Hent projekt-prioriteter fra [Plan].[KonteringOrder]
            Dim dtSort As String = ""
            If Not String.IsNullOrEmpty(Plannr) Then
                Dim sqlOrder As String = "SELECT KonteringOrder FROM [Plan] WHERE id = @id AND Lnogle = @lnogle"
                ' KonteringOrder is looked up only when Plannr is set. CInt needs Plannr to be
                ' numeric, and otherwise throws before the query runs.
                Dim paramsOrder() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@id", CInt(Plannr)),
                                                               New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)}
                Dim dsOrder As DataSet = connect_db.SQL_conV2(sqlOrder, "PlanOrder", "GetKonteringOrder", paramsOrder, False, True, "", "")
                If Not dsOrder Is Nothing AndAlso dsOrder.Tables.Count > 0 AndAlso dsOrder.Tables(0).Rows.Count > 0 Then
                    Dim kd As Object = dsOrder.Tables(0).Rows(0)("KonteringOrder")
                    If Not kd Is Nothing AndAlso Not IsDBNull(kd) Then
                        dtSort = kd.ToString
                    End If
                End If
            End If

            ' Prioritetsliste med projekt-Id1, bevarer rå rækkefølge (komma-separeret)
            Dim orderList As List(Of Integer) = New List(Of Integer)()
            If Not String.IsNullOrEmpty(dtSort) Then
                ' KonteringOrder is a comma-separated list of project Id1 values. Entries that do
                ' not parse as integers after trimming are dropped and duplicates are kept.
                ' Example: "7, 3,x,7" gives [7, 3, 7].
                Dim parts() As String = dtSort.Split(","c)
                For Each part In parts
                    Dim value As Integer
                    If Integer.TryParse(part.Trim(), value) Then
                        orderList.Add(value)
                    End If
                Next
            End If

            If tablePlan.Tables("Kodernavn").Rows.Count > 0 Then
                tablePlan.Tables("Kodernavn").Columns.Add("SortOrder", GetType(Integer))
                For Each row As DataRow In tablePlan.Tables("Kodernavn").Rows
                    Dim projectId As Integer = CInt(row("Id1"))
                    Dim index As Integer = orderList.IndexOf(projectId)
                    ' SortOrder is the project's first position in the list, or Integer.MaxValue
                    ' when it is absent, so listed projects come first in list order and unlisted
                    ' ones follow. Example with [7, 3, 7]: project 7 gets 0, project 3 gets 1 and
                    ' project 5 gets Integer.MaxValue.
                    row("SortOrder") = If(index >= 0, index, Integer.MaxValue)
                Next
                tablePlan.Tables("Kodernavn").DefaultView.Sort = "SortOrder ASC"
            End If

            ' Rows are read through DefaultView so the grid follows the SortOrder sort rather than
            ' the order the query returned.
            For i = 0 To tablePlan.Tables("Kodernavn").DefaultView.Count - 1
                Dim dr = tablePlan.Tables("Kodernavn").DefaultView(i)

                ' Null dates become 20000101, as in the Vagtkoder branch, which keeps the CInt
                ' conversions below from throwing on DBNull.
                If dr("DateFrom") Is Nothing OrElse IsDBNull(dr("DateFrom")) Then
                    dr("DateFrom") = "20000101"
                End If
                If dr("DateTo") Is Nothing OrElse IsDBNull(dr("DateTo")) Then
                    dr("DateTo") = "20000101"
                End If

                If CInt(dr("DateTo")) >= CInt(DataGridView1.Columns(0).HeaderCell.Tag) AndAlso
       CInt(dr("DateFrom")) <= CInt(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag) Then

                    DataGridView1.Rows.Add(New String() {""})

                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Value =
            dr("ProjectName").ToString & " (" & dr("ProjectNumber").ToString & ")"
                    ' Unlike the Vagtkoder rows, the tag here is just the ProjectNumber; the fill
                    ' step compares it with the Afd part of each time/code triple.
                    DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Tag =
            dr("ProjectNumber").ToString

                    Dim colorStr As String = ""
                    ' The Columns.Contains check lets this work whether or not the query result
                    ' includes OversigtColor.
                    If dr.Row.Table.Columns.Contains("OversigtColor") AndAlso Not IsDBNull(dr("OversigtColor")) Then
                        colorStr = dr("OversigtColor").ToString()
                    End If

                    If colorStr = "" Then
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.BackColor = Color.WhiteSmoke
                    Else
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Style.BackColor = ColorTranslator.FromHtml(colorStr)
                    End If
                End If
            Next

        End If
        ' Syg and Fravær are always added after the code or project rows. Their tags are the fixed
        ' names the fill step looks for when writing sick and absence texts.
        DataGridView1.Rows.Add(New String() {""})
        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Value = "Syg"
        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Tag = "Syg"
        DataGridView1.Rows.Add(New String() {""})
        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Value = "Fravær"
        DataGridView1.Rows(DataGridView1.Rows.Count - 1).HeaderCell.Tag = "Fravær"

        'Load data
        ds.Reset()

        Dim paramsPlan() As SqlClient.SqlParameter = {New SqlClient.SqlParameter("@aplan", Plannr),
                                                      New SqlClient.SqlParameter("@lnogle", ParameterGrouddata.Lokalnogle)}
        ' Rows are loaded from the first day of the week containing the first column, not from
        ' that column itself, because the week-start row carries the Godkendt value used for every
        ' column of that week. Ordering by dato puts that row ahead of the later days of its week,
        ' and rows older than five years are always excluded.
        ds = connect_db.SQL_conV2("Select Koder_I_Nornetix,Dato,Godkendt" & " FROM Ugeplan where Aplan = @aplan" & " And dato > " & datotodate(Date.Now.AddYears(-5)) & " And dato >= " & datotodate(FindFirstDateInWeek(datetodato(DataGridView1.Columns(0).HeaderCell.Tag, ""))) & " And dato <= " & DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag & " And Lnogle = @lnogle" & "  order by dato", "Plan", "månedsplan", paramsPlan, False, True, "", "")

        '--- Prefetch users for the date span to reuse across all rows
        users = All_Users.GetAllFromPlanEmployedBetweenDatesSingleUsers(CInt(Plannr), CInt(DataGridView1.Columns(0).HeaderCell.Tag), CInt(DataGridView1.Columns(DataGridView1.Columns.Count - 1).HeaderCell.Tag))
        ' combinedIDs becomes a dash-terminated list such as "12-40-" of the users employed in the
        ' span; it is trimmed and split again to hand the IDs to CodeToFromDB.
        combinedIDs = ""
        For t = 0 To users.Length - 1
            If Not users Is Nothing Then
                combinedIDs = combinedIDs & users(t).Id1 & "-"
            End If
        Next

        '--- one date-to-code cache for ALL rows in the date span
        If ParameterGrouddata.UserCodeTableFromDate < DataGridView1.Columns(0).HeaderCell.Tag Then
            ' When UserCodeTableFromDate is before the first column date, the result is read as
            ' one entry per column, with the code string in slot 0 and its date in slot 1. Each
            ' Ugeplan row takes the code string of the first entry whose date equals its Dato, and
            ' rows without a match keep their stored codes.
            Dim Codes_test(DataGridView1.Columns.Count - 1, 1) As Object
            Codes_test = CodeToFromDB.GetUserCodeFromDB(DataGridView1.Columns.Count, combinedIDs.Trim("-").Split("-"), CInt(DataGridView1.Columns(0).HeaderCell.Tag), True, False)

            'Get codes from database
            For d = 0 To ds.Tables("Plan").Rows.Count - 1
                For kolonne = 0 To DataGridView1.Columns.Count - 1
                    If Codes_test(kolonne, 1) = ds.Tables("Plan").Rows(d)("Dato") Then
                        ds.Tables("Plan").Rows(d)("Koder_I_Nornetix") = Codes_test(kolonne, 0)
                        Exit For
                    End If
                Next
            Next
        End If

        'Fill in information on grid
        For i = 0 To DataGridView1.Columns.Count - 1
            ' A column dated yesterday or later is always filled. An earlier column is skipped
            ' unless Logon_user's Super string contains "-Plannr-" or "-Plannr(", and a missing
            ' Logon_user counts as lacking both. For such a user the older column is skipped
            ' whether ShowOnlyAcceptPlans is set or cleared.
            If DataGridView1.Columns(i).HeaderCell.Tag >= datotodate(Date.Now.AddDays(-1)) Then
            Else
                If Logon_user Is Nothing OrElse InStr(Logon_user.Super, "-" & Plannr & "-") <= 0 Then
                    If Logon_user Is Nothing OrElse InStr(Logon_user.Super, "-" & Plannr & "(") <= 0 Then
                        If ShowOnlyAcceptPlans = True Then
                            Continue For
                        Else
                            If DataGridView1.Columns(i).HeaderCell.Tag >= datotodate(Date.Now.AddDays(-1)) Then
                            Else
                                Continue For
                            End If
                        End If
                    End If
                End If
            End If
            ' IsSuperUser uses the same Super markers. Below, it lets the user see days regardless
            ' of approval and see real code names instead of ### for codes outside the skip list.
            Dim IsSuperUser As Boolean = False
            If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0 Then
                IsSuperUser = True
            End If
            If Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(") > 0 Then
                IsSuperUser = True
            End If
            Dim AcceptTemp As String = ""
            For d = 0 To ds.Tables("Plan").Rows.Count - 1
                ' AcceptTemp picks up Godkendt from the row dated on the column's week start.
                ' Godkendt(i) stores whatever has been picked up so far, so it ends holding that
                ' week's approval value or an empty string.
                If ds.Tables("Plan").Rows(d)("Dato").ToString = datotodate(FindFirstDateInWeek(datetodato(DataGridView1.Columns(i).HeaderCell.Tag.ToString, ""))) Then
                    AcceptTemp = ds.Tables("Plan").Rows(d)("Godkendt").ToString
                End If
                Godkendt(i) = AcceptTemp
                ' And binds tighter than OrElse, so all three alternatives require the row date to
                ' equal the column date. The row is then used when ShowOnlyAcceptPlans is off,
                ' when the user is a super user, or when the week has a non-empty Godkendt; the
                ' Exit For below keeps only the first such row.
                If DataGridView1.Columns(i).HeaderCell.Tag = ds.Tables("Plan").Rows(d)("Dato") AndAlso ShowOnlyAcceptPlans = False OrElse
                    DataGridView1.Columns(i).HeaderCell.Tag = ds.Tables("Plan").Rows(d)("Dato") AndAlso IsSuperUser <> False OrElse
                    DataGridView1.Columns(i).HeaderCell.Tag = ds.Tables("Plan").Rows(d)("Dato") AndAlso ShowOnlyAcceptPlans = True AndAlso AcceptTemp <> "" Then
                    ' Koder_I_Nornetix holds comma-separated per-user entries. Split on '|', an
                    ' entry's first part is the user Id1 in square brackets and its second part is
                    ' a list of codes joined by '@'; entries with fewer than two parts are
                    ' ignored.
                    Dim codes() As String = ds.Tables("Plan").Rows(d)("Koder_I_Nornetix").ToString.Trim(",").Split(",")

                    For t = 0 To codes.Length - 1
                        Dim code() As String = codes(t).Split("|")

                        If code.Length > 1 Then
                            ' If no prefetched user has the entry's Id1, user stays a new
                            ' SingleUser, and its default PlanAnsat is what Ansat_denne_dag
                            ' receives.
                            Dim user As New SingleUser
                            For i2 = 0 To users.Length - 1
                                If users(i2).Id1 = code(0).Replace("[", "").Replace("]", "") Then
                                    user = users(i2)
                                    Exit For
                                End If
                            Next

                            ' The entry is used only when Ansat_denne_dag returns "ja"
                            ' (case-insensitive) for this plan on the row's date.
                            If Ansat_denne_dag(Plannr, user.PlanAnsat, CInt(ds.Tables("Plan").Rows(d)("Dato")), "").ToString.ToLower = "ja" Then

                                If Type = "Vagtkoder" Then

                                    Dim koder() As String = code(1).Split("@")
                                    ' skipcodes are matched as case-insensitive substrings of the
                                    ' code's MTTKode2Forklaring text, so "*" and "/" match any
                                    ' explanation containing those characters. A code whose
                                    ' explanation matches keeps its real name even for non-super
                                    ' users.
                                    Dim skipcodes() As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")

                                    For u = 0 To koder.Length - 1
                                        Dim includecode As Boolean = True
                                        Dim _Text As String = ""
                                        Dim Textsyg As String = ""
                                        Dim tempcode() As String = codes(t).Split("|")
                                        ' The whole entry is re-split and converted for each '@'
                                        ' code, so tempcode and includecode come out the same on
                                        ' every pass of u. From index 4 the array is read in steps
                                        ' of three: p-2 is the start time, p-1 the end time and p
                                        ' the code, which SplitCode1 reduces to its Code part.
                                        tempcode = ConvertCodes777(tempcode, 2)
                                        For p = 4 To tempcode.Length - 1 Step 3


                                            tempcode(p) = SplitCode1(tempcode(p), "Code")

                                            If tempcode(p) <> "" Then
                                                Dim categori As String = MTTKode2Kat(tempcode(p))
                                                Dim Type_af_kode As String = MTTKode2Forklaring(tempcode(p), Nothing).ToString.ToLower
                                                Dim Findes As Boolean = False

                                                'Ingen grund at vise 
                                                'Kendte koder som ingen grund at vise i oversigter.
                                                For pp = 0 To skipcodes.Length - 1
                                                    If InStr(Type_af_kode.ToLower, skipcodes(pp).ToLower) > 0 Then
                                                        Findes = True
                                                        Exit For
                                                    End If
                                                Next

                                                ' Category 2 builds the absence text and category 3
                                                ' the sick text, each as "<start> - <end> <code>"
                                                ' segments joined by " / ". Any other category
                                                ' clears includecode, which puts the user under the
                                                ' code rows.
                                                If categori = "2" OrElse categori = "3" Then

                                                    If categori = "2" Then
                                                        If _Text <> "" Then _Text = _Text & " / "
                                                        If Findes = False AndAlso IsSuperUser = False Then
                                                            ' For a non-super user, a code not covered by
                                                            ' skipcodes is shown as ###, which hides its name
                                                            ' but keeps its times.
                                                            tempcode(p) = "###"
                                                        End If
                                                        _Text = _Text & FormaterTid(tempcode(p - 2)) & " - " & FormaterTid(tempcode(p - 1)) & " " & tempcode(p)
                                                    End If
                                                    If categori = "3" Then
                                                        If Textsyg <> "" Then Textsyg = Textsyg & " / "
                                                        If Findes = False AndAlso IsSuperUser = False Then
                                                            tempcode(p) = "###"
                                                        End If
                                                        Textsyg = Textsyg & FormaterTid(tempcode(p - 2)) & " - " & FormaterTid(tempcode(p - 1)) & " " & tempcode(p)
                                                    End If
                                                Else
                                                    includecode = False
                                                End If
                                            End If
                                        Next

                                        For g = 0 To DataGridView1.Rows.Count - 1
                                            ' When includecode is cleared, the user's ID goes
                                            ' under the row tagged Plannr|code, with " *" removed
                                            ' so the tag matches Kodernavn; several users in one
                                            ' cell are separated by line breaks. Setting the row
                                            ' Tag to "X" keeps the row visible in the final pass.
                                            If includecode = False AndAlso DataGridView1.Rows(g).HeaderCell.Tag = Plannr & "|" & koder(u).Replace(" *", "") Then
                                                If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                    DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                                End If

                                                DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "")
                                                DataGridView1.Rows(g).Tag = "X"
                                            End If
                                            ' The u = 0 guard writes the Fravær and Syg texts once
                                            ' per user entry rather than once per '@' code, since
                                            ' those texts are identical on every pass.
                                            If u = 0 AndAlso _Text <> "" AndAlso DataGridView1.Rows(g).HeaderCell.Tag = "Fravær" Then
                                                If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                    DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                                End If

                                                DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "") & " " & _Text
                                                DataGridView1.Rows(g).Tag = "X"
                                            End If
                                            If u = 0 AndAlso Textsyg <> "" AndAlso DataGridView1.Rows(g).HeaderCell.Tag = "Syg" Then
                                                If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                    DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                                End If

                                                DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "") & " " & Textsyg
                                                DataGridView1.Rows(g).Tag = "X"
                                            End If
                                        Next
                                    Next
                                Else
                                    ' In this layout each triple also has an Afd part. A triple
                                    ' outside categories 2 and 3 lists the user with its time span
                                    ' under the project row whose tag equals that Afd, and the
                                    ' Fravær and Syg texts are written once after all triples.
                                    Dim skipcodes() As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")


                                    Dim _Text As String = ""
                                    Dim Textsyg As String = ""
                                    Dim Afwijkende As String = ""
                                    Dim includecode As Boolean = True
                                    Dim tempcode() As String = codes(t).Split("|")
                                    tempcode = ConvertCodes777(tempcode, 2)
                                    For p = 4 To tempcode.Length - 1 Step 3
                                        Dim afd As String = ""
                                        afd = SplitCode1(tempcode(p), "Afd")

                                        tempcode(p) = SplitCode1(tempcode(p), "Code")
                                        If tempcode(p) <> "" Then
                                            Dim categori As String = MTTKode2Kat(tempcode(p))
                                            Dim Type_af_kode As String = MTTKode2Forklaring(tempcode(p), Nothing).ToString.ToLower
                                            Dim Findes As Boolean = False

                                            'Ingen grund at vise 
                                            'Kendte koder som ingen grund at vise i oversigter.
                                            For pp = 0 To skipcodes.Length - 1
                                                If InStr(Type_af_kode.ToLower, skipcodes(pp).ToLower) > 0 Then
                                                    Findes = True
                                                    Exit For
                                                End If
                                            Next

                                            If categori = "2" OrElse categori = "3" Then

                                                If categori = "2" Then
                                                    If _Text <> "" Then _Text = _Text & " / "
                                                    If Findes = False AndAlso IsSuperUser = False Then
                                                        tempcode(p) = "###"
                                                    End If
                                                    _Text = _Text & FormaterTid(tempcode(p - 2)) & " - " & FormaterTid(tempcode(p - 1)) & " " & tempcode(p)
                                                End If
                                                If categori = "3" Then
                                                    If Textsyg <> "" Then Textsyg = Textsyg & " / "
                                                    If Findes = False AndAlso IsSuperUser = False Then
                                                        tempcode(p) = "###"
                                                    End If
                                                    Textsyg = Textsyg & FormaterTid(tempcode(p - 2)) & " - " & FormaterTid(tempcode(p - 1)) & " " & tempcode(p)
                                                End If
                                            Else
                                                includecode = False
                                                ' Afwijkende holds the time span of the latest
                                                ' triple outside categories 2 and 3. includecode is
                                                ' not reset per triple, so once cleared it stays
                                                ' cleared for the entry's remaining triples.
                                                Afwijkende = FormaterTid(tempcode(p - 2)) & " - " & FormaterTid(tempcode(p - 1))
                                            End If
                                        End If
                                        For g = 0 To DataGridView1.Rows.Count - 1
                                            ' This row loop sits inside the triple loop, so each
                                            ' triple is checked against the project rows with its
                                            ' own Afd value.
                                            If includecode = False AndAlso DataGridView1.Rows(g).HeaderCell.Tag = afd Then
                                                If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                    DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                                End If
                                                DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "") & " " & Afwijkende
                                                DataGridView1.Rows(g).Tag = "X"
                                            End If
                                        Next
                                    Next
                                    For g = 0 To DataGridView1.Rows.Count - 1
                                        If _Text <> "" AndAlso DataGridView1.Rows(g).HeaderCell.Tag = "Fravær" Then
                                            If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                            End If

                                            DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "") & " " & _Text
                                            DataGridView1.Rows(g).Tag = "X"
                                        End If
                                        If Textsyg <> "" AndAlso DataGridView1.Rows(g).HeaderCell.Tag = "Syg" Then
                                            If DataGridView1.Rows(g).Cells(i).Value IsNot Nothing AndAlso DataGridView1.Rows(g).Cells(i).Value.ToString <> "" Then
                                                DataGridView1.Rows(g).Cells(i).Value += vbCrLf
                                            End If

                                            DataGridView1.Rows(g).Cells(i).Value += Id1toID(code(0), "") & " " & Textsyg
                                            DataGridView1.Rows(g).Tag = "X"
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    ' Leaving after the first Ugeplan row with this column's date means any later
                    ' row with the same date adds nothing to the column.
                    Exit For
                End If
            Next
        Next
        'Skjul tomme rækker

        For I = 0 To DataGridView1.Rows.Count - 1
            ' Rows never marked "X", including Syg and Fravær when they stay empty, are hidden
            ' rather than removed, so row indexes stay unchanged.
            If DataGridView1.Rows(I).Tag Is Nothing Then DataGridView1.Rows(I).Visible = False
        Next

        DataGridView1.Refresh()
        If FunktionCheckBox.Checked = True Then
            ' DataGridView1_ColumnWidthChanged is called with -1 only when FunktionCheckBox is
            ' checked, and only after the grid has been filled.
            DataGridView1_ColumnWidthChanged(-1)
        End If


        For I = 0 To DataGridView1.Rows.Count - 1
            ' Rows are resized one by one after all text is in place, so wrapped multi-line cells
            ' get their full height.
            DataGridView1.AutoResizeRow(I)
        Next

        ' The loading indicator and the wait cursor are reset only here, at the end of the method.
        Indlaser.Visible = False
        Me.Cursor = Cursors.Default
    End Sub
#End Region


End Class
