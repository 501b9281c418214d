' Supports a weekly plan overview form by deciding whether salary balances may be shown, reopening
' the form's default instance with its state kept, masking codes and checking a user's competences
' for functions, building the right-click function menu, and loading the day, request, comment and
' function rows from SQL. GetDsUgeplan is the central loader: it fills sender.DsUgeplanAdmin
' through HentFunktioner, makes sure the day rows exist, and loads linked plans and wish-plan
' marks. ShowMenu, FindKursusFerieFriNr and TjekKompetence then read that function table. Every
' query is keyed by ParameterGrouddata.Lokalnogle. Shared employees' requests and functions are
' read through connections to other departments' databases.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Web

Module Plan_new_Oversigt_Funk

    ''' <summary>
    ''' Returns True only when a top institution is set, the salary service reports a from-date
    ''' below 99990101, and the caller qualifies. Any other path returns False. The function has no
    ''' As clause, so callers receive an Object holding the Boolean.
    ''' </summary>
    Public Function SaldiVisible(Plannr As Integer, SenderName As String)
        If ParameterGrouddata.TopInst <> "" Then

            Dim ds As New DataSet
            Dim instServiceNr As String
            Dim afdCode As String
            ' The plan row must exist. If no row matches, Rows(0) throws before any service call
            ' is made.
            ds = SQL_con("Select Inst,AfdCode,ShowSaldi,ClosedForWishForPersonalWeeksForward, Navn, OverviewPermission,ShowOnlyAcceptPlans from [plan] where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and id = " & Plannr,
                         "Plan", "Plan_new_Oversigt Plan_new_Oversigt_Load_first")
            afdCode = ds.Tables("Plan").Rows(0).Item("AfdCode").ToString
            instServiceNr = ds.Tables("Plan").Rows(0).Item("Inst").ToString
            ' The service queries the global institution unless the plan names its own in Inst.
            ' Further institutions are appended below from the department codes.
            Dim fromInst = ParameterGrouddata.Inst

            If instServiceNr <> "" Then
                fromInst = instServiceNr
            End If

            ' Forces TLS 1.2 on the process-wide ServicePointManager before the SOAP client makes
            ' its call.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            With New Bruger_data.Bruger_dataSoapClient
                Dim auth As New Bruger_data.AuthenticationHeader
                auth.UserName = ParameterGrouddata.WsAuthUsername
                auth.Password = ParameterGrouddata.WsAuthPassword
                ' AfdCode holds comma-separated entries, and an entry of the form "inst#code"
                ' carries its own institution. For example, "A#10,20" is rewritten to "A#10" →
                ' "10", which gives "10,20". "A" is then appended to fromInst if it is not already
                ' one of its comma-separated items.
                Dim AfdCodes = afdCode.Trim(",").Split(",")
                For a1 As Integer = 0 To AfdCodes.Length - 1
                    Dim AfdOpt = AfdCodes(a1).Split("#")
                    If AfdOpt.Length = 2 Then
                        ' Replace changes every occurrence of the entry text in afdCode, not only
                        ' the one at this position.
                        afdCode = afdCode.Replace(AfdCodes(a1), AfdOpt(1))
                        If InStr("," & fromInst & ",", "," & AfdOpt(0) & ",") = 0 Then
                            If AfdOpt(0) <> "" Then fromInst = fromInst & "," & AfdOpt(0)
                        End If
                    End If
                Next
                ' Doubled commas in the institution list are collapsed to one. Surrounding commas
                ' are trimmed from the department list before both are sent.
                Dim iDaysalDate As Integer = .SallaryFromDate(auth, ParameterGrouddata.TopInst, fromInst.Replace(",,", ","), afdCode.Trim(","))
                ' A returned value of 99990101 or higher is treated as "no salary date", which
                ' hides the balances.
                If iDaysalDate < 99990101 Then
                    If iDaysalDate <= datotodate(Date.Now) OrElse True Then
                        ' AndAlso binds tighter than OrElse, so each clause is its own
                        ' null-guarded test. The clauses are: the user name contains "admin" at a
                        ' position after its first character; Super contains "-plan-"; Super
                        ' contains "-plan(Ø)-"; or the call comes from "Plan_wish".
                        If Not Logon_user Is Nothing AndAlso Logon_user.Bruger.ToLower.IndexOf("admin") > 0 OrElse Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "-") > 0 OrElse Not Logon_user Is Nothing AndAlso InStr(Logon_user.Super, "-" & Plannr & "(Ø)-") > 0 OrElse SenderName = "Plan_wish" Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Else
                    Return False
                End If
            End With
        Else
                Return False
        End If

    End Function


    Public Sub OpenOverview(sender As Object, e As EventArgs)
        ' The sender's Tag holds "plan|agreement". Index 0 becomes Plannr and index 1 becomes
        ' Overenskomst.
        Dim IndPut() As String = sender.tag.ToString.Split("|")
        ' Disposing the default form instance makes the next access create a fresh one, so the
        ' properties below are set on a new form before Show.
        Plan_new_OversigtLon.Dispose()
        Plan_new_OversigtLon.Overenskomst = IndPut(1)
        Plan_new_OversigtLon.Plannr = IndPut(0)
        Plan_new_OversigtLon.Dat = datotodate(FindFirstDateInWeek(Date.Now))
        Plan_new_OversigtLon.Show()
        Plan_new_OversigtLon.BringToFront()
    End Sub
    Public Sub FunktionScreen(sender As Object, e As EventArgs)
        Dim Screen As New ShowLayout
        ' The layout window receives whatever the sender's Tag holds as its plan index.
        Screen.PlanIndex = sender.tag
        Screen.Show()
        Screen.BringToFront()
    End Sub
    ''' <summary>
    ''' Rebuilds the overview for another plan or agreement taken from the sender's Tag. Before the
    ''' old instance is disposed, it saves the start date, the MD checkbox, the scroll column, the
    ''' selected group and the window bounds, then applies them to the new instance.
    ''' </summary>
    Public Sub OpenOverview2(sender As Object, e As EventArgs)

        Plan_new_OversigtLon.Cursor = Cursors.WaitCursor
        Dim IndPut() As String = sender.tag.ToString.Split("|")
        ' The first grid column's Tag holds the integer date the grid starts at. It is reused as
        ' the new form's Dat.
        Dim dat As Integer = Plan_new_OversigtLon.DataGridView1.Columns.Item(0).Tag
        Dim wed As Boolean
        wed = Plan_new_OversigtLon.MD.Checked
        Dim dd As Integer
        dd = Plan_new_OversigtLon.DataGridView1.FirstDisplayedScrollingColumnIndex

        Dim Gruppe() As String
        ' The selected group value has the form "-g1-g2-". Only the first group, g1, is looked for
        ' again after the reload.
        Gruppe = Plan_new_OversigtLon.ComboBoxGrupper.SelectedValue.ToString.Trim("-").Split("-")

        Dim w = Plan_new_OversigtLon.Width
        Dim h = Plan_new_OversigtLon.Height
        Dim t = Plan_new_OversigtLon.Top
        Dim l = Plan_new_OversigtLon.Left
        Plan_new_OversigtLon.Dispose()
        Plan_new_OversigtLon.Overenskomst = IndPut(1)
        Plan_new_OversigtLon.Plannr = IndPut(0)
        Plan_new_OversigtLon.Dat = dat
        Plan_new_OversigtLon.MD.Checked = wed
        Plan_new_OversigtLon.WTop = t
        Plan_new_OversigtLon.WLeft = l
        Plan_new_OversigtLon.WHeight = h
        Plan_new_OversigtLon.WWidth = w
        Plan_new_OversigtLon.Show()
        ' The first GroupItem whose ShortName contains "-g1-" is selected. Selecting it ends the
        ' method at this point.
        For x As Integer = 0 To Plan_new_OversigtLon.ComboBoxGrupper.Items.Count - 1
            If InStr(CType(Plan_new_OversigtLon.ComboBoxGrupper.Items(x), GroupItem).ShortName.ToString, "-" & Gruppe(0) & "-") > 0 Then
                Plan_new_OversigtLon.ComboBoxGrupper.SelectedIndex = x
                Exit Sub
            End If
        Next
        ' FirstDisplayedScrollingColumnIndex is -1 or 0 when no column was scrolled. Only a
        ' positive offset is restored.
        If dd > 0 Then
            Plan_new_OversigtLon.DataGridView1.FirstDisplayedScrollingColumnIndex = dd
        End If
        Plan_new_OversigtLon.BringToFront()
        Plan_new_OversigtLon.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Masks selected codes in a "|"-separated string unless ShowPlanAllow is True, in which case
    ''' the string is returned as it stands. Elements at indexes 3, 6, 9 and so on are the ones
    ''' checked. For "a|b|c|K|e|f|G", only K and G are tested.
    ''' </summary>
    Public Function FindShortCode(Code As String, ShowPlanAllow As Boolean)
        Dim temp As String
        temp = ""
        If ShowPlanAllow = False Then
            ' A category-"2" code stays visible only if its short explanation contains one of
            ' these words, compared without regard to case. All other category-"2" codes are
            ' replaced by "###".
            Dim IKkeVisesHvisTomme() As String = "Kursus|*|/|bf|afsp|fri|sovedag|sh-dag|møde|Tj.fri iht overenskomst|Ferie|vet".Split("|")
            Dim Bemanding() As String
            Bemanding = Code.Split("|")
            For x As Integer = 0 To Bemanding.Length - 1

                Dim findarbejdstid As Boolean = False
                If x > 0 Then
                    ' x / 3 = Int(x / 3) is true exactly when x is a multiple of 3. Together with
                    ' x > 0, this selects the checked positions.
                    If x / 3 = Int(x / 3) Then
                        findarbejdstid = True
                    End If
                End If
                If findarbejdstid = True Then
                    Dim SkalUdskrives As Boolean = False
                    If MTTKode2Kat(Bemanding(x)) = "2" Then
                        For a1 As Integer = 0 To IKkeVisesHvisTomme.Length - 1
                            If InStr(MTTKode2KortForklaring(Bemanding(x)).ToLower, IKkeVisesHvisTomme(a1).ToLower) > 0 Then SkalUdskrives = True
                        Next
                        If SkalUdskrives = False Then Bemanding(x) = "###"
                    End If
                    ' Category-"3" codes are always masked.
                    If MTTKode2Kat(Bemanding(x)) = "3" Then Bemanding(x) = "###"
                End If
                temp = temp & Bemanding(x) & "|"
            Next x
        Else
            temp = Code
        End If
        ' TrimEnd removes every trailing "|", including those that came from empty trailing
        ' elements.
        Return temp.TrimEnd("|")
    End Function

    ''' <summary>
    ''' Reports whether a time of day, given as "hmm" or "hhmm" digits, is still less than one hour
    ''' in the past. For example, "930" means 09:30, so from 10:30 onward the function returns
    ''' False.
    ''' </summary>
    Public Function UgedagOptaget(Time As String) As Boolean
        ' Empty or zero input counts as not occupied. Non-numeric text makes CDbl throw.
        If Time = "" OrElse CDbl(Time) = 0 Then
            Return False
        End If
        Dim Minuts As String
        Dim hours As String
        Dim Tid As DateTime
        Minuts = ""
        hours = ""
        ' With fewer than three characters, Tid keeps its default of year 1, so the test below
        ' returns False.
        If Time.Length >= 3 Then
            If Time.Length = 4 Then
                Minuts = Time.Substring(2, 2)
                hours = Time.Substring(0, 2)
            Else
                Minuts = Time.Substring(1, 2)
                hours = "0" & Time.Substring(0, 1)
            End If
            ' The string is converted to a Date through the current culture's date format.
            Tid = Date.Now.ToShortDateString & " " & hours & ":" & Minuts & ":00"
        End If
        If Tid.AddHours(1) <= Date.Now Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the Nr of the first function in the form's Plan1 table whose Fremmode_kategori is
    ''' "2", or 0 if there is none. That table is filled when GetDsUgeplan runs with the overview
    ''' form as sender.
    ''' </summary>
    Public Function FindKursusFerieFriNr()
        Dim Result As Integer = 0
        For y As Integer = 0 To Plan_new_OversigtLon.DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
            If Plan_new_OversigtLon.DsUgeplanAdmin.Tables("Plan1").Rows(y)("Fremmode_kategori").ToString = "2" Then
                Result = Plan_new_OversigtLon.DsUgeplanAdmin.Tables("Plan1").Rows(y)("Nr").ToString
                Exit For
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Checks the user's competences only for Type 1 and Type 3; every other type returns True. The
    ''' required codes are built from FunkCOdes into a "-"-separated list. Each one must be found in
    ''' the user's Kompetence_alle with a date interval that covers Dat, or else be the special
    ''' function from FindKursusFerieFriNr. Any exception returns False.
    ''' </summary>
    Public Function TjekKompetence(Plannr As String, Type As String, FunkCOdes As String, Id1 As String, Dat As Integer) As Boolean
        If CDbl(Type) = 1 Or CDbl(Type) = 3 Then
            Dim KompForAfd = "-"
            If CDbl(Type) = 1 Then
                Dim ArFunk() As String
                ' Type 1 keeps only the first character-254 piece of each character-253 part,
                ' after "ÿ" has been removed.
                ArFunk = FunkCOdes.ToString.Split(Chr(253))
                Dim tempfu As String = ""
                For i = 0 To ArFunk.Count - 1
                    Dim kompDele() As String
                    kompDele = ArFunk(i).Replace("ÿ", "").Split(Chr(254))
                    tempfu = tempfu & kompDele(0) & "-"
                Next
                KompForAfd = tempfu
            End If
            If CDbl(Type) = 3 Then
                Dim ArFunk() As String
                ArFunk = FunkCOdes.Split(Chr(253))
                For i = 0 To ArFunk.Count - 1
                    Dim kompDele() As String
                    ' Type 3 cuts each part at "¨" and keeps every non-empty character-254 piece.
                    kompDele = ArFunk(i).Split("¨")(0).Replace("ÿ", "").Split(Chr(254))
                    For a As Integer = 0 To kompDele.Length - 1
                        If kompDele(a) <> "" Then
                            KompForAfd = KompForAfd & kompDele(a) & "-"
                        End If
                    Next
                Next
            End If
            Dim Fkomp() As String
            ' An empty FunkCOdes still yields one blank code. That code passes the test below but
            ' finds no interval, so the function returns False.
            Fkomp = KompForAfd.Trim("-").Split("-")
            Dim Sus As Object = New SingleUser()
            GetSingelUserFromId1(Sus, Id1)
            Dim acol() As String
            acol = Sus.Kompetence_alle.trim("-").ToString.Split("-")
            Dim ComStringAll As String = "-" & Sus.Kompetence_alle & "-"
            Dim Success As Boolean = False
            Try
                For p = 0 To Fkomp.Count - 1
                    ' AndAlso binds first, so a code passes if any of these hold: it is numeric
                    ' and "-plan:code," appears in the string; the first code is numeric and
                    ' equals FindKursusFerieFriNr; or the code is blank. Any other code returns
                    ' False at once.
                    If IsNumeric(Fkomp(p)) AndAlso InStr(ComStringAll, "-" & Plannr & ":" & Fkomp(p) & ",") > 0 OrElse
                        (IsNumeric(Fkomp(0)) AndAlso FindKursusFerieFriNr() = Fkomp(0)) OrElse
                        Fkomp(p).Trim = "" Then 'Kontrollere at brugeren har den kompetence. Hvis funktionen kræver kompetetncer
                        ' Success is reset for each required code, so every code needs its own
                        ' covering interval. The value returned reflects the last code checked.
                        Success = False
                        Dim Komp = ComStringAll.Trim("-").Split("-")
                        For p1 = 0 To Komp.Length - 1
                            Dim Data1() As String
                            Data1 = Komp(p1).Split(",")
                            If Data1(0) = Plannr & ":" & Fkomp(p) Then
                                Dim dates = Data1(1).Split(":")
                                ' The interval text is read in groups of three, and only the first
                                ' two values of each group (from and to) are used. For example,
                                ' "100:200:x:300:400:y" accepts a Dat of 150 or 350.
                                For p2 = 0 To dates.Length - 1 Step 3
                                    If Dat >= dates(p2) AndAlso Dat <= dates(p2 + 1) Then
                                        Success = True
                                    End If
                                Next
                            End If
                        Next
                        If IsNumeric(Fkomp(0)) AndAlso FindKursusFerieFriNr() = Fkomp(0) Then
                            Success = True
                        End If
                        If Success = True Then
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
                Return Success
            Catch ex As Exception
                Return False
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Looks through "-"-separated entries for this plan and function. An entry
    ''' "plan:nr,from:to,from:to" matches when dat lies inside any of its intervals, bounds
    ''' included. An entry "plan|nr" matches with no date check. For example, "-5:12,100:200-" with
    ''' plan 5, function 12 and dat 150 returns True.
    ''' </summary>
    Public Function HasKompForFunkThatDate(Plannr As String, Nr As String, KompString As String, dat As Integer) As Boolean

        Dim KompList = KompString.Split("-")
        For H As Integer = 0 To KompList.Count - 1
            Dim DatesForOtherAFD = KompList(H).Split(",")
            If DatesForOtherAFD(0) = Plannr & ":" & Nr Then
                For d As Integer = 1 To DatesForOtherAFD.Length - 1
                    Dim datInterval = DatesForOtherAFD(d).Split(":")
                    If dat <= datInterval(1) AndAlso dat >= datInterval(0) Then
                        Return True
                    End If
                Next
            End If
            If DatesForOtherAFD(0) = Plannr & "|" & Nr Then
                Return True
            End If

        Next
        Return False
    End Function
    ''' <summary>
    ''' Builds the cell's context menu with one submenu entry for each function the user may fill on
    ''' the column's date. Each entry is labelled with the room balance, and its sub-items are
    ''' "Behold arbejdstid" plus the favourite codes.
    ''' </summary>
    Public Sub ShowMenu(ByVal sender As Object, Id1 As Integer, Col As Integer, Row As Integer, ShowFunction As Boolean)

        Dim Sus As Object = New SingleUser()
        GetSingelUserFromId1(Sus, Id1)
        Dim acol() As String
        acol = Sus.Kompetence_alle.trim("-").ToString.Split("-")
        Dim ComStringAll As String = "-" & Sus.Kompetence_alle & "-"
        Dim ComStringDep As String = "-" & Sus.Kompetence & "-"
        ' A cell that is already selected keeps the current multi-selection. Otherwise the
        ' selection is reduced to this cell.
        If sender.DataGridView1.Rows(Row).Cells(Col).Selected = False Then
            sender.DataGridView1.ClearSelection()
            sender.DataGridView1.Rows(Row).Cells(Col).Selected = True
        End If
        sender.DataGridView1.CurrentCell = sender.DataGridView1(Col, Row)

        Dim X As Integer = sender.MousePosition.X - sender.Left
        ' The menu position is the mouse position relative to the form, raised by 50 pixels.
        Dim y As Integer = sender.MousePosition.Y - 50 - sender.Top

        sender.contextMenuForColumn1.items.clear()

        Dim fz As Integer
        If ShowFunction Then
            ' Holding Shift switches the label to "Tilføj" and, further down, tags each item with
            ' "|Tilføj".
            If My.Computer.Keyboard.ShiftKeyDown = False Then
                sender.contextMenuForColumn1.Items.Add("Indsæt funktion >>")
            Else
                sender.contextMenuForColumn1.Items.Add("Tilføj funktion >>")
            End If
            ' The column's Tag is its integer date. GetDsUgeplan reloads the function table for
            ' that date and ensures a day row exists for it.
            fz = sender.DataGridView1.Columns(sender.DataGridView1.CurrentCell.ColumnIndex).Tag
            GetDsUgeplan(sender, fz, 1, sender.plannr)
            sender.contextMenuForColumn1.Show(sender, New Point(X, y))
            sender.contextMenuForColumn1.refresh()

            ' The array has room for at most 101 function entries.
            Dim nload(100) As ToolStripMenuItem
            Dim i As Integer = 0
            Dim dsl As DataSet = GetDsUgeplan(sender, fz, 1, sender.Plannr)
            ' Without a day row for the date, the user is told the week does not exist and no
            ' functions are listed.
            If dsl.Tables("Ugeplan").Rows.Count = 0 Then : MsgBox("Ugen er ikke oprettet") : Exit Sub : End If
                ' Lists only functions whose Funktions_Start..Funktions_Slut range includes the
                ' date. The user also needs competence for the function in either the
                ' all-departments string or the own-department string.
                For x1 = 0 To sender.DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
                    Dim st As Integer = sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Funktions_Start")
                    Dim stop1 As Integer = sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Funktions_Slut")
                    If fz >= st AndAlso fz <= stop1 Then
                        If HasKompForFunkThatDate(CStr(sender.Plannr), sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Nr").ToString, ComStringAll, fz) = False Then
                            If HasKompForFunkThatDate(CStr(sender.Plannr), sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Nr").ToString, ComStringDep, fz) = False Then
                                Continue For
                            End If
                        End If
                        Dim Bemanding As String = ""
                        ' Even week numbers take Bemanding1 and odd ones take Bemanding2.
                        ' Substring drops the first and last characters, so "-1-2-3-" becomes
                        ' "1-2-3". The stored value therefore needs at least two characters.
                        If Int(Date2Weeknumber(datetodato(fz))) / 2 = Int(Date2Weeknumber(datetodato(fz)) / 2) Then
                            Bemanding = sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Bemanding1").ToString.Substring(1, sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Bemanding1").ToString.Length - 2)
                        Else
                            Bemanding = sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Bemanding2").ToString.Substring(1, sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Bemanding2").ToString.Length - 2)
                        End If
                        sender.Helligdage(Col, 1) = ""
                        ' Marks this column as a whole holiday when the date appears in any
                        ' holiday list whose type is "Hel".
                        For h As Integer = 0 To Helligdagemax
                            If InStr("," & Helligdage(h, 1) & ",", fz) > 0 Then
                                If Helligdage(h, 2) = "Hel" Then
                                    sender.Helligdage(Col, 1) = "Hel"
                                End If
                            End If
                        Next
                        Dim NumInRoom() As String = NumberInRoomSettings(Bemanding, fz, sender.Helligdage, sender.TaelSomAndenDag)
                        ' DayOfWeek - 1 maps Monday to 0 and Sunday to -1, which is moved to 6.
                        ' This gives the Monday-first index into the staffing list.
                        Dim x2 As Integer = datetodato(fz).DayOfWeek - 1
                        If x2 = -1 Then
                            x2 = 6
                        End If
                        Dim NumInRoomofWeekDay As Double = CDbl(NumInRoom(x2))
                        ' The required count is the planned count for the weekday plus the extras
                        ' found in the day's r<Nr> cell.
                        Dim AntalMandFundet As Integer = NumInRoomofWeekDay + AntalEkstra_I_Funktion(dsl.Tables("Ugeplan").Rows(0).Item("r" & sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Nr").ToString).ToString)

                        ' Functions with no planned staffing on this weekday get no menu entry.
                        If CDbl(NumInRoom(x2)) > 0 Then

                            Dim AntalIrum As Integer = AntalIrumDenneDag(dsl.Tables("Ugeplan").Rows(0).Item("r" & sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Nr").ToString).ToString, "", sender.plannr, fz)

                            nload(i) = New ToolStripMenuItem(sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Navn").ToString)
                            Dim pictureMenu = New MenuStrip()
                            Dim Fruit = New ToolStripMenuItem("Fruit", Nothing, Nothing, "Fruit")
                            pictureMenu.Items.Add(Fruit)

                            Dim td = New ToolStripMenuItem("Behold arbejdstid")
                            nload(i).DropDownItems.Add(td)

                            ' Loads the codes valid on the date for the plan, ordered by name and
                            ' by descending Antal. The Fav list ensures each code name is added at
                            ' most once.
                            Dim K As String = "select * from Ugeplan_Koder where Aplan = " & Plan_new.plannr & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' " _
                           & " and " & fz & " >= DateFrom " _
                           & " and " & fz & " <= DateTo " _
                           & "order by KoderNavn,Antal desc"
                            Dim dsk As New DataSet
                            dsk = SQL_con(K, "Koder", "MTTKoder_indsat_Load")
                            Dim Fav As String = ","
                            For x1k = 0 To dsk.Tables("Koder").Rows.Count - 1
                                If InStr(Fav, "," & dsk.Tables("Koder").Rows(x1k).Item("KoderNavn") & ",") = 0 Then
                                    ' A code is offered only if its name appears anywhere in the
                                    ' function's Foretrukne text.
                                    If InStr(sender.DsUgeplanAdmin.Tables("Plan1").Rows(x1).Item("Foretrukne").ToString, dsk.Tables("Koder").Rows(x1k).Item("KoderNavn")) > 0 Then
                                        Fav += dsk.Tables("Koder").Rows(x1k).Item("KoderNavn") & ","
                                        Dim td1 = New ToolStripMenuItem(dsk.Tables("Koder").Rows(x1k).Item("KoderNavn").ToString)
                                        nload(i).DropDownItems.Add(td1)
                                    End If
                                End If
                            Next x1k


                            ' Shows a dot image when more people are required than are present in
                            ' the room.
                            If AntalMandFundet > AntalIrum Then
                                nload(i).Image = Image.FromFile(Application.StartupPath & "/Resources/dot.jpg")
                            End If
                            If Not (AntalMandFundet = 0 AndAlso AntalIrum = 0) Then
                                Dim roomNum As String
                                ' The suffix is the present count minus the required count. For
                                ' example, 3 present and 2 required gives "(+1)", 1 present and 2
                                ' required gives "(-1)", and equal counts give "(OK)".
                                If AntalIrum <> AntalMandFundet Then
                                    roomNum = AntalIrum - AntalMandFundet
                                    If CInt(roomNum) > 0 Then roomNum = "+" & roomNum
                                    nload(i).Text = nload(i).Text & "    (" & roomNum & ")"
                                Else
                                    nload(i).Text = nload(i).Text & "    (OK)"
                                End If
                            End If
                            If My.Computer.Keyboard.ShiftKeyDown = False Then
                                ' The Tag holds the function's row index in Plan1, which lets the
                                ' click handler find the function.
                                nload(i).Tag = x1
                            Else
                                nload(i).Tag = x1 & "|Tilføj"
                            End If
                            i += 1
                        End If

                    End If
            Next

            ' Empty slots are removed from the back so that AddRange receives only the items
            ' actually built.
            For i = nload.Length - 1 To 0 Step -1
                If nload(i) Is Nothing Then nload = nload.Take(i).Concat(nload.Skip(i + 1)).ToArray
            Next

            sender.contextMenuForColumn1.Items(0).DropDownItems.AddRange(nload)
            sender.contextMenuForColumn1.Items(0).AutoSize = True
        End If

        sender.contextMenuForColumn1.refresh()

    End Sub
    ''' <summary>
    ''' Returns the seven weekday staffing counts, Monday first, with the given date's entry
    ''' possibly replaced. The replacement happens only when the list has more than six entries.
    ''' </summary>
    Public Function NumberInRoomSettings(Bemanding As String, Dat As Integer, Helligdage As String(,), TaelSomAndenDag As String) As Array
        Dim Bemanding1() As String
        Bemanding1 = Bemanding.Split("-")
        Dim d As Date = datetodato(Dat)
        Dim x2 As Integer = d.DayOfWeek - 1
        If x2 = -1 Then
            x2 = 6
        End If
        If Bemanding1.Length > 6 Then

            ' When the date is listed in TaelSomAndenDag ("-date;n-"), the entry whose date
            ' matches exactly takes Antal_Fordel_til_rum(n + 1, Bemanding). For example, "-500;2-"
            ' with date 500 uses index 3. This takes precedence over the holiday rule.
            If InStr(TaelSomAndenDag, Dat) > 0 Then
                Dim Kopi As String() = TaelSomAndenDag.Trim("-").Split("-")
                For z = 0 To Kopi.Length - 1
                    Dim Kopi2() As String = Kopi(z).Split(";")
                    If CDbl(Kopi2(0)) = Dat Then
                        Bemanding1(x2) = Antal_Fordel_til_rum(CInt(CDbl(Kopi2(1)) + 1), Bemanding)
                    End If
                Next

            Else
                ' On a whole holiday, the weekday's count is replaced by the Sunday value at index
                ' 6.
                If Helligdage(x2, 1) = "Hel" Then
                    Bemanding1(x2) = Bemanding1(6)
                End If
            End If


        End If
        Return Bemanding1
    End Function
    ''' <summary>
    ''' Loads the day rows from dat through dat + days, creating any missing row among the first
    ''' days dates. It also refreshes sender.DsUgeplanAdmin and sender.dsandenplan and, for the
    ''' overview form, marks wish-plan columns.
    ''' </summary>
    Public Function GetDsUgeplan(ByVal sender As Object, dat As Integer, days As Integer, Plannr As String) As DataSet

        Dim p As Date = datetodato(dat) : sender.DsUgeplanAdmin = HentFunktioner(Plannr, dat, datotodate(p.AddDays(days)))
        Dim strQ As String = "" : strQ = "SELECT TOP " & days + 1 & " * FROM Ugeplan where Dato >= " & dat &
                                                    " and Dato <= " & datotodate(p.AddDays(days)) &
                                                    " and Lnogle = '" & ParameterGrouddata.Lokalnogle &
                                                    "' and Aplan = " & Plannr &
                                                    " order by Dato"
        Dim ds11 As New DataSet
        ds11 = SQL_con(strQ, "Ugeplan", "Plan_new_oversigt")

        'Der skal altid være et helt sæt hvis en dag ligger i planenm
        Dim SatIndNyeLinier As Boolean = False
        ' The loop covers dat through dat + days - 1, while the query reaches dat + days. With
        ' days = 1, for example, rows for two dates can be returned but only dat is guaranteed
        ' one.
        For x As Integer = 0 To days - 1
            Dim CheckDat As Date = datetodato(dat)
            Dim Dato As Integer = datotodate(CheckDat.AddDays(x))
            Dim DatoFindes As Boolean = False
            For z = 0 To ds11.Tables("Ugeplan").Rows.Count - 1
                If CInt(ds11.Tables("Ugeplan").Rows(z).Item("Dato")) = Dato Then DatoFindes = True
                ' Rows arrive ordered by Dato, so the scan stops as soon as the date is found or
                ' passed.
                If DatoFindes = True OrElse CInt(ds11.Tables("Ugeplan").Rows(z).Item("Dato")) > Dato Then Exit For
            Next
            If DatoFindes = False Then

                ' IF NOT EXISTS keeps a second caller from inserting a duplicate day row for the
                ' same date and plan.
                SQL_command("IF NOT EXISTS (SELECT * FROM Ugeplan " &
                           "       WHERE Dato = " & Dato &
                           "   AND Lnogle = '" & ParameterGrouddata.Lokalnogle &
                           "'  AND Aplan = " & Plannr &
                           ") INSERT INTO Ugeplan (Dato,Lnogle,Aplan,Log_Function,log,CheckIn) VALUES(" & Dato & ",'" & ParameterGrouddata.Lokalnogle & "'," & Plannr & ",'','','') ")
                SatIndNyeLinier = True
                DatoFindes = True
            End If
        Next x
        ' After any insert, the rows are read again so the returned set includes the new ones.
        If SatIndNyeLinier Then
            ds11.Clear()
            ds11 = SQL_con(strQ, "Ugeplan", "Plan_new_oversigt")

        End If

        sender.dsandenplan.Clear()
        Dim P1 As String = FindActivePlans()

        Dim P2 As String = ""
        For x3 = 0 To sender.DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
            Dim Hent As Boolean
            ' A function's Hent value adds a query for another plan only when it is numeric and
            ' listed as "-n-" in FindActivePlans. Each plan is added once.
            If InStr(P1, "-" & sender.DsUgeplanAdmin.Tables("Plan1").Rows(x3).Item("Hent").ToString & "-") > 0 Then
                If IsNumeric(sender.DsUgeplanAdmin.Tables("Plan1").Rows(x3).Item("Hent").ToString) = True Then
                    Hent = True
                Else
                    Hent = False
                End If
            Else
                Hent = False
            End If
            If Hent = True And InStr(P2, "Aplan = " & sender.DsUgeplanAdmin.Tables("Plan1").Rows(x3).Item("Hent").ToString & " ") = 0 Then
                If P2 <> "" Then P2 = P2 & " or "
                P2 = P2 & " " & " dato >= " & dat & " and dato <= " & datotodate(p.AddDays(days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & sender.DsUgeplanAdmin.Tables("Plan1").Rows(x3).Item("Hent").ToString & " "
            End If
        Next
        Dim Str1
        If P2 = "" Then
            ' With no linked plans, "TOP 0" still returns the Ugeplan columns, so callers receive
            ' an empty table rather than no table.
            Str1 = "SELECT  Top 0 * FROM Ugeplan "
        Else
            Str1 = "SELECT  * FROM Ugeplan where " & P2 & " order by dato"
        End If
        sender.dsandenplan = SQL_con(CStr(Str1), "AndenPlan", "Plan_new andenplan")

        If sender.name = "Plan_new_OversigtLon" Then
            ' Wish-plan days whose Lock does not contain "-1000-" are matched to grid columns by
            ' the date in the column Tag. Matching columns are flagged and given a brown header.
            Dim strQ_WishPlan As String = "SELECT  TOP " & days + 1 & " Dato, Lock FROM WishPlan where Dato >= " & dat & " and Dato <= " & datotodate(p.AddDays(days)) &
            " and Lnogle = '" & ParameterGrouddata.Lokalnogle &
            "' and Aplan = " & Plannr &
            " and Lock not like '%-1000-%' order by Dato"
            Dim ds_WishPlan As New DataSet
            ds_WishPlan = SQL_con(strQ_WishPlan, "WishPlan", "Plan_new_oversigt")
            ' Flags 0 to 179 are cleared first, so only this load's matches stay marked.
            For q As Integer = 0 To 179
                Plan_new_OversigtLon.WishPlanPlanned(q) = False
            Next


            For x3 As Integer = 0 To ds_WishPlan.Tables("WIshPlan").Rows.Count - 1


                For c1 As Integer = 0 To Plan_new_OversigtLon.DataGridView1.ColumnCount - 1
                    If Plan_new_OversigtLon.DataGridView1.Columns(c1).Tag = ds_WishPlan.Tables("WIshPlan").Rows(x3).Item("Dato") Then
                        Plan_new_OversigtLon.WishPlanPlanned(c1) = True
                        Plan_new_OversigtLon.DataGridView1.Columns(c1).HeaderCell.Style.BackColor = System.Drawing.Color.Brown
                        Exit For
                    End If
                Next

            Next

        End If

        Return ds11
    End Function


    ''' <summary>
    ''' Removes every comma-delimited entry containing "VIKAR_KODE" from the code string. It then
    ''' removes the codes of each employee whose plan was imported on Dat. Removal replaces
    ''' ",entry," with ",", so an entry is removed only when it has a comma on both sides.
    ''' </summary>
    Public Function RemoveVIKAR_KODE_Oversigt(Nornetix_kodes As String, Dat As Integer)
        Dim NornetixKoderuden As String
        NornetixKoderuden = Nornetix_kodes
        If InStr(Nornetix_kodes, "VIKAR_KODE") > 0 Then
            Dim koderne() As String
            koderne = Nornetix_kodes.Trim(",").Split(",")
            For x As Integer = 0 To koderne.Count - 1
                If InStr(koderne(x), "VIKAR_KODE") > 0 Then
                    NornetixKoderuden = NornetixKoderuden.Replace("," & koderne(x) & ",", ",")
                End If
            Next
        End If

        ' Employee rows are 1, 4, 7 and so on. Each row's DefaultCellStyle.Tag carries its
        ' ReturnStruct.
        For i1 As Integer = 1 To Plan_new_OversigtLon.DataGridView1.Rows.Count - 1 Step 3
            Dim Rs As New Norm.ReturnStruct
            Rs = (CType(Plan_new_OversigtLon.DataGridView1.Rows.Item(i1).DefaultCellStyle.Tag, Norm.ReturnStruct))
            If Plan_funk.Importeret_denne_dag(Plan_new_OversigtLon.plannr, Rs.PlanAnsat, Dat) = "Ja" Then

                ' The "[Id1]" test runs against the original string, and the user's codes are then
                ' removed from the working copy.
                If InStr(Nornetix_kodes, "[" & Rs.Id1 & "]") > 0 Then
                    Dim Hent As String = Hent_Brugers_koder_i_dag(Rs.Id1, Nornetix_kodes)
                    NornetixKoderuden = NornetixKoderuden.Replace(Hent, "")
                End If
            End If
        Next

        Return NornetixKoderuden
    End Function
    ''' <summary>
    ''' Collects requests for the period from this plan, then adds matching requests held by the
    ''' other departments of shared employees. Each added row is tagged with its connection, plan
    ''' and remote user.
    ''' </summary>
    Public Function GetDsForesporgsel(ByVal sender As Object, dat As Integer, Days As Integer, Plannr As String) As DataSet
        Dim p As Date = datetodato(dat)
        ' SQL evaluates AND before OR, which gives two branches: one-day requests dated inside the
        ' window, and multi-day requests starting up to 42 days earlier.
        Dim StrQ As String = "" : StrQ = "SELECT  * FROM Ugeplan_Forspoergsel where Dato >= " & dat &
                                                    " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & " and Days = 1 or  Dato >= " & datotodate(p.AddDays(-42)) & " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & " and Days > 1 order by Dato"
        Dim ds11 As New DataSet
        ds11 = SQL_con(StrQ, "Foresporgsel", "GetDsForesporgsel")
        ds11.Tables("Foresporgsel").Columns.Add("FromConn")
        ds11.Tables("Foresporgsel").Columns.Add("Fromplan")
        ds11.Tables("Foresporgsel").Columns.Add("FromId1")
        For i As Integer = ds11.Tables("Foresporgsel").Rows.Count - 1 To 0 Step -1
            If ds11.Tables("Foresporgsel").Rows(i).Item("Days").ToString <> "1" Then
                ' A multi-day request is kept only if its last day, Dato + Days - 1, is on or
                ' after the start. For example, a request starting 10 days before the start with
                ' Days 11 ends on the start day and is kept, while Days 5 is removed.
                If datetodato(ds11.Tables("Foresporgsel").Rows(i).Item("Dato")).AddDays(ds11.Tables("Foresporgsel").Rows(i).Item("Days") - 1) >= p Then
                Else
                    ds11.Tables("Foresporgsel").Rows.RemoveAt(i)
                End If
            End If
        Next
        ds11.AcceptChanges()
        For x1 As Integer = 1 To Plan_new_OversigtLon.DataGridView1.Rows.Count - 1 Step 3
            Dim Rs As New Norm.ReturnStruct
            Rs = Plan_new_OversigtLon.DataGridView1.Rows(x1).DefaultCellStyle.Tag

            ' From the first part of FromDepLnogle or ToDepLnogle (FromDepLnogle is used when it
            ' is not blank), each "|" entry has the form "key/plan/remote Id1".
            If Not Rs.SingleUser Is Nothing AndAlso Rs.SingleUser.FromDepLnogle.ToString <> "" OrElse Not Rs.SingleUser Is Nothing AndAlso Rs.SingleUser.ToDepLnogle.ToString <> "" Then
                Dim DepLicens() As String = Rs.SingleUser.FromDepLnogle.ToString.Split("|")
                If DepLicens(0) = "" Then DepLicens = Rs.SingleUser.ToDepLnogle.ToString.Split("|")
                For i As Integer = 0 To DepLicens.Length - 1
                    Dim DepLicensID() As String
                    DepLicensID = DepLicens(i).ToString.Split("/")
                    Dim Dep = DepLicensID(0)
                    System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
                    Dim lic As New Licensnogle_webservices.LnSoapClient
                    lic.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 60)
                    Dim auth1 As New Licensnogle_webservices.AuthenticationHeader
                    auth1.UserName = ParameterGrouddata.WsAuthUsernameExt
                    auth1.Password = ParameterGrouddata.WsAuthPasswordExt
                    ' The licence service's reply is decrypted and split on spaces. ";Connect
                    ' Timeout" is joined temporarily so that its space does not split the server
                    ' element. Elements 2 to 5 supply the server, database, user and password.
                    Dim ar() As String = TripleDES.Decrypt(lic.LicencsnogleCrypt(auth1, TripleDES.Encrypt(Dep))).ToString.Replace(";Connect Timeout", ";ConnectTimeout").Trim(" ").Split(" ")

                    Dim NewSqlConnection As String = ""
                    NewSqlConnection = "SERVER=" & ar(2).Replace(";ConnectTimeout", ";Connect Timeout") & "; DATABASE=" & ar(3) & "; UID=" & ar(4) & "; PWD=" & ar(5) & ""

                    ' The remote department's Lnogle is looked up by licence key. Rows(0) throws
                    ' if that database has no such department.
                    Dim LNogle As String = FillFromConnection(NewSqlConnection, "select Top 1 * from Admin_afd where LicensNogle = @LicensNogle ", "Afd",
                                                              New SqlParameter("@LicensNogle", DepLicensID(0))).Tables("Afd").Rows(0).Item("Lnogle").ToString

                    StrQ = "" : StrQ = "SELECT  * FROM Ugeplan_Forspoergsel where Dato >= " & dat &
                            " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = @Lnogle and Aplan = @Aplan and Days = 1 and Id11 = @Id11  or  Dato >= " & datotodate(p.AddDays(-42)) & " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = @Lnogle and Aplan = @Aplan and Days > 1  and Id11 = @Id11 order by Dato"

                    Dim ds1 As New DataSet
                    ds1 = FillFromConnection(NewSqlConnection, StrQ, "Foresporgsel",
                                             New SqlParameter("@Lnogle", LNogle),
                                             New SqlParameter("@Aplan", DepLicensID(1)),
                                             New SqlParameter("@Id11", DepLicensID(2)))
                    For u As Integer = ds1.Tables("Foresporgsel").Rows.Count - 1 To 0 Step -1
                        If ds1.Tables("Foresporgsel").Rows(u).Item("Days").ToString <> "1" Then
                            If datetodato(ds1.Tables("Foresporgsel").Rows(u).Item("Dato")).AddDays(ds1.Tables("Foresporgsel").Rows(u).Item("Days") - 1) >= p Then
                            Else
                                ds1.Tables("Foresporgsel").Rows.RemoveAt(u)
                            End If
                        End If
                    Next
                    ds1.AcceptChanges()

                    ds1.Tables("Foresporgsel").Columns.Add("FromConn")
                    ds1.Tables("Foresporgsel").Columns.Add("Fromplan")
                    ds1.Tables("Foresporgsel").Columns.Add("FromId1")
                    For p1 = 0 To ds1.Tables("Foresporgsel").Rows.Count - 1
                        ' Id11 is overwritten with the local user's Id1 before the comparison, so
                        ' a remote row equal to one already loaded is found as a duplicate.
                        ds1.Tables("Foresporgsel").Rows(p1).Item("Id11") = Rs.SingleUser.Id1
                        ds1.Tables("Foresporgsel").Rows(p1).Item("FromConn") = NewSqlConnection
                        ds1.Tables("Foresporgsel").Rows(p1).Item("Fromplan") = DepLicensID(1)
                        ds1.Tables("Foresporgsel").Rows(p1).Item("FromId1") = DepLicensID(2)
                        Dim dr As DataRow
                        dr = ds1.Tables("Foresporgsel").Rows(p1)
                        Dim findes As Boolean = False
                        ' Duplicates are detected by comparing ItemArray positions 1 to 13 as
                        ' text. Column 0 is not compared.
                        For h As Integer = 0 To ds11.Tables("Foresporgsel").Rows.Count - 1
                            If ds11.Tables("Foresporgsel").Rows(h).ItemArray(1).ToString = dr.ItemArray(1).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(2).ToString = dr.ItemArray(2).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(3).ToString = dr.ItemArray(3).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(4).ToString = dr.ItemArray(4).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(5).ToString = dr.ItemArray(5).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(6).ToString = dr.ItemArray(6).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(7).ToString = dr.ItemArray(7).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(8).ToString = dr.ItemArray(8).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(9).ToString = dr.ItemArray(9).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(10).ToString = dr.ItemArray(10).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(11).ToString = dr.ItemArray(11).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(12).ToString = dr.ItemArray(12).ToString AndAlso
                            ds11.Tables("Foresporgsel").Rows(h).ItemArray(13).ToString = dr.ItemArray(13).ToString Then
                                findes = True
                                Exit For
                            End If
                        Next
                        If findes = False Then
                            ds11.Tables("Foresporgsel").Rows.Add(dr.ItemArray)
                        End If
                    Next
                Next
            End If
        Next x1
        ' Only the DefaultView is sorted. The Rows collection keeps the local rows first, with
        ' remote rows appended after them.
        ds11.Tables("Foresporgsel").DefaultView.Sort = "Dato asc"
        ds11.AcceptChanges()
        Return ds11
    End Function

    Public Function GetDsComment(ByVal sender As Object, dat As Integer, Days As Integer, Plannr As String) As DataSet
        Dim p As Date = datetodato(dat)
        ' Returns comments dated inside the window, together with longer comments that start by
        ' the window's end and have an EndDato on or after its start.
        Dim StrQ As String = "" : StrQ = "SELECT  * FROM Ugeplan_Comment where Dato >= " & dat &
                                                    " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & " or EndDato >= " & dat & " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "  order by Dato"
        Return SQL_con(StrQ, "Comment", "GetDsCommnet")

    End Function

    Public Function GetDsCommentSallary(ByVal sender As Object, dat As Integer, Days As Integer, Plannr As String) As DataSet
        Dim p As Date = datetodato(dat)
        ' Returns the salary-change texts dated inside the window, in a table named "Comment".
        Dim StrQ As String = "" : StrQ = "SELECT  * FROM Ugeplan_MTT_andringer_Tekst where Dato >= " & dat &
                                                    " and Dato <= " & datotodate(p.AddDays(Days)) & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "   order by Dato"
        Return SQL_con(StrQ, "Comment", "GetDsCommnet")

    End Function

    Public Function HentFunktioner(Plan As String, FromDate As Integer, Todate As Integer)
        ' Returns functions whose Funktions_Start..Funktions_Slut span overlaps the window, plus
        ' every function with no start, in a table named "Plan1" ordered by Gruppenr.
        Dim StrQ As String = "" : StrQ = "SELECT * FROM Ugeplanadmin where Aplan = " & Plan & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Funktions_Slut >= " & FromDate & " and Funktions_Start <= " & Todate & " or Aplan = " & Plan & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'  and Funktions_Start is null order by Gruppenr "
        Dim ds1 As New DataSet
        ds1 = SQL_con(StrQ, "Plan1", "HentFunktioner2")
        Return ds1
    End Function

    ''' <summary>
    ''' Runs a parameterized query against any connection string. Using blocks close and dispose the
    ''' connection, command and adapter even if Fill throws.
    ''' </summary>
    Private Function FillFromConnection(ConnString As String, Query As String, TableName As String, ParamArray Parameters() As SqlParameter) As DataSet
        Dim ds As New DataSet
        Using con As New SqlConnection(ConnString)
            Using cmd As New SqlCommand(Query, con)
                cmd.Parameters.AddRange(Parameters)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(ds, TableName)
                End Using
            End Using
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' Returns the connection stored beside the matching key, or "" if there is none. The scan
    ''' stops at the first row whose key equals Nothing, and in VB an empty string also compares
    ''' equal to Nothing.
    ''' </summary>
    Private Function FindConForDep(LicensAndConn As Object(,), Licens As String)
        Dim ConnString As String = ""
        For i1 As Integer = 0 To 999
            If LicensAndConn(i1, 0) = Nothing Then
                Exit For
            End If
            If LicensAndConn(i1, 0) = Licens Then
                Return LicensAndConn(i1, 1)
            End If
        Next
        Return ConnString
    End Function

    ''' <summary>
    ''' The functions a shared employee has in the other departments named in FromDep and ToDep
    ''' ("key/x/remote UserID" entries, "|" between), read through their connections in depKeys
    ''' (key, connection). Entry n holds (n,0,0) the date, (n,0,1) the function, (n,0,2) the plan
    ''' and (n,0,3) the department key.
    ''' </summary>
    Public Function GetFunktionForSharedEmployees(depKeys(,) As Object, FromDep As String, ToDep As String, FraDato As Integer, TilDato As Integer, Fra(,) As Object, Til(,) As Object, ShowCodeAndPay As Boolean) As Object(,,)
        Dim Fund As New List(Of Object())
        ' Entries without three "/" parts are skipped, including the empty entries that blank
        ' FromDep or ToDep produce.
        For Each Del As String In (FromDep & "|" & ToDep).Split("|"c)
            Dim d() As String = Del.Split("/"c)
            If d.Length < 3 Then Continue For
            Dim Forbindelse As String = Nothing
            For k As Integer = 0 To depKeys.GetLength(0) - 1
                ' When several rows share a key, the last one wins. A key with no connection is
                ' skipped.
                If depKeys(k, 0) IsNot Nothing AndAlso depKeys(k, 0).ToString = d(0) Then Forbindelse = depKeys(k, 1).ToString
            Next
            If Forbindelse Is Nothing Then Continue For
            Dim Funktioner As DataSet = SQL_conV2("SELECT Aplan, Nr, Navn FROM Ugeplanadmin WHERE Lnogle = @Lnogle", "Funk", "GetFunktionForSharedEmployees", {New SqlParameter("@Lnogle", d(0))}, False, False, Forbindelse)
            Dim Uger As DataSet = SQL_conV2("SELECT * FROM Ugeplan WHERE Lnogle = @Lnogle AND Dato >= @Fra AND Dato <= @Til", "Uge", "GetFunktionForSharedEmployees", {New SqlParameter("@Lnogle", d(0)), New SqlParameter("@Fra", FraDato), New SqlParameter("@Til", TilDato)}, False, False, Forbindelse)
            If Funktioner Is Nothing OrElse Uger Is Nothing Then Continue For
            For Each u As DataRow In Uger.Tables("Uge").Rows
                For Each f As DataRow In Funktioner.Tables("Funk").Select("Aplan = " & CInt(u("Aplan")))
                    Dim Kol As String = "r" & f("Nr").ToString
                    ' An employee holds a function on a day when that day's r<Nr> column for the
                    ' function's plan contains "[remote Id1]".
                    If Uger.Tables("Uge").Columns.Contains(Kol) AndAlso InStr(u(Kol).ToString, "[" & d(2) & "]") > 0 Then Fund.Add({u("Dato").ToString, f("Navn").ToString, "Plan " & u("Aplan").ToString, d(0)})
                Next
            Next
        Next
        ' The array always has at least one entry. With no matches it holds one entry of Nothing
        ' values, so callers cannot use its length as the match count.
        Dim Res(Math.Max(Fund.Count, 1) - 1, 0, 3) As Object
        For i As Integer = 0 To Fund.Count - 1
            For j As Integer = 0 To 3
                Res(i, 0, j) = Fund(i)(j)
            Next
        Next
        Return Res
    End Function
End Module
