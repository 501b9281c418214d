' Looks up an employee number's employment periods, lets an administrator change one period's
' start and end, passes the changed periods to a rules engine, and exports CSV extracts from a web
' API. SøgTjnr fills DataGridView5, fetching a connection string from the licence web service when
' the requested institution is not the user's own. Clicking a row's image cell opens Panel1 and
' locks the search through LockPersonupdate. Button9 then checks for overlaps, rewrites the stored
' row, logs the change, records it in the change table and calls SendToRuleEngine, which posts
' each department's periods through Employee. The export handlers share one pattern: build request
' URIs, concatenate the responses from Plan_new.SendRequest1, and write the text to the file
' chosen in SaveFileDialog1.
Imports System.Net
Imports System.Data.SqlClient
Imports Newtonsoft.Json


Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

#Region "FUNKTIONER"


    ''' <summary>
    ''' Inst1 may hold several institution codes, because the query below matches any InstCode
    ''' contained in it. The employee number is read from TextBox4.
    ''' </summary>
    Private Sub SøgTjnr(ByVal Inst1 As String, Licensnogle As String)

        DataGridView5.Rows.Clear()

        ' The columns are rebuilt on every search, so their order is fixed: Id1 0, Tjnr 1, Inst 2,
        ' Afsnit 3, Navn 4, Fra 5, Til 6, image 7, DataBIN 8, CPRSTR 9.
        ' DataGridView5_CellContentClick tests index 7, and Button9_Click reads these columns by
        ' name.
        DataGridView5.Columns.Clear()
        DataGridView5.Columns.Add("Id1", "Id1")
        DataGridView5.Columns("Id1").Visible = False

        DataGridView5.Columns.Add("Tjnr", "Tjnr")
        DataGridView5.Columns.Add("Inst", "Inst")
        DataGridView5.Columns.Add("Afsnit", "Afsnit")
        DataGridView5.Columns.Add("Navn", "Navn")
        DataGridView5.Columns.Add("Fra", "Fra")
        DataGridView5.Columns.Add("Til", "Til")
        Dim dataGridViewImageColumn As New DataGridViewImageColumn
        DataGridView5.Columns.Add(dataGridViewImageColumn)
        ' The image column is added without a name, so it can only be reached by its index.
        DataGridView5.Columns(7).Width = 20
        DataGridView5.Columns.Add("DataBIN", "DataBIN")
        DataGridView5.Columns.Add("CPRSTR", "CPRSTR")


        ' Column 7 is hidden here and shown again a few lines below, so the image column ends up
        ' visible while DataBIN and CPRSTR stay hidden.
        DataGridView5.Columns(7).Visible = False

        DataGridView5.Columns(8).Visible = False
        DataGridView5.Columns(9).Visible = False

        Button9.Visible = True 'Save button

        DataGridView5.Columns(7).Visible = True


        ' InStr returns a position above 0 when the Windows user name contains the text anywhere.
        ' Only then are the Id field and the institution box shown.
        If InStr(System.Environment.UserName, "usr01") > 0 Then
            AndreMedarbejderId1.Visible = True
            InstBox.Visible = True

        End If


        ' Stays empty when Inst1 is the user's own institution, so SQL_con is then given no
        ' connection string of its own.
        Dim connStr1 As String = ""

        ' A connection string is fetched from the licence web service only when the institution
        ' differs from ParameterGrouddata.Inst.
        If ParameterGrouddata.Inst <> Inst1 Then

            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)

            Dim objWSAUTH As Licensnogle_webservices.LnSoapClient = New Licensnogle_webservices.LnSoapClient()
            ' TimeSpan(0, 0, 60) allows each web service call up to 60 seconds.
            objWSAUTH.InnerChannel.OperationTimeout = New System.TimeSpan(0, 0, 60)

            Dim wsauth As Licensnogle_webservices.AuthenticationHeader = New Licensnogle_webservices.AuthenticationHeader()
            wsauth.UserName = ParameterGrouddata.WsAuthUsernameExt
            wsauth.Password = ParameterGrouddata.WsAuthPasswordExt

            ' The licence key is sent encrypted and the reply is decrypted. The reply is split on
            ' spaces, so ";Connect Timeout" is first joined into one word to keep that part whole.
            ' Parts 2 to 5 are used below, so a reply with fewer than six space-separated parts
            ' throws IndexOutOfRangeException.
            Dim connStr() As String = TripleDES.Decrypt(objWSAUTH.LicencsnogleCrypt(wsauth, TripleDES.Encrypt(Licensnogle))).ToString().Replace(";Connect Timeout", ";ConnectTimeout").Trim(" "c).Split(" "c)


            ' Puts the space back into the timeout keyword in the server part and builds the
            ' connection string from the server, database, user id and password parts.
            connStr1 = If("SERVER=" & connStr(2).Replace(";ConnectTimeout", ";Connect Timeout") & "; DATABASE=" & connStr(3) & "; UID=" & connStr(4) & "; PWD=" & connStr(5) & "", "")

        End If

        ' The LIKE test is reversed: a row matches when its InstCode occurs inside Inst1. For
        ' example, Inst1 "AB-CD" matches InstCode "CD". Single quotes are doubled to keep values
        ' inside their literals. Sorting by InstCode, Tjnr and StartDate puts the periods of one
        ' number next to each other, and the loop below depends on that.
        Dim MyDataBRUGER = CType(connect_db.SQL_con("Select   CPRSTR,CPRBIN,DataBIN, Id1, Processed, Outdate, Tjnr,  InstCode, AfdCode, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet, Header,  Updated, CorrectedEndDate From Bruger_Planer_Data_SD_Production where  '" & Replace(Inst1, "'", "''") + "' LIKE '%' + InstCode + '%' and Tjnr = '" & Replace(TextBox4.Text, "'", "''") & "' order by InstCode, Tjnr, StartDate", "Bruger", "User.Vb", Nothing, False, True, connStr1, Inst1), DataSet)


        ' Counts the periods whose end is moved back below.
        Dim KorrektionAfdeling As Integer = 0

        ' The loop stops at Count - 2 so that row j + 1 always exists. With zero or one row it
        ' does not run.
        For j = 0 To MyDataBRUGER.Tables(0).Rows.Count - 2

            Dim InstDK As String = MyDataBRUGER.Tables(0).Rows(j)("InstCode").ToString
            Dim TjnrDK As String = MyDataBRUGER.Tables(0).Rows(j)("Tjnr").ToString
            ' EndDate and StartDate hold whole numbers that datetodato turns into dates. A value
            ' that is not numeric makes CType throw.
            Dim Slut As Integer = CType(MyDataBRUGER.Tables(0).Rows(j)("EndDate").ToString, Integer)

            ' When a period ends on or after the start of the next period for the same institution
            ' and number, it is cut to end the day before. For example, an end of 15 March
            ' followed by a start of 1 March becomes an end on the last day of February.
            If InstDK = MyDataBRUGER.Tables(0).Rows(j + 1)("InstCode").ToString AndAlso TjnrDK = MyDataBRUGER.Tables(0).Rows(j + 1)("Tjnr").ToString AndAlso Slut >= CType(MyDataBRUGER.Tables(0).Rows(j + 1)("StartDate").ToString, Integer) Then

                Dim Slutfornyet As Integer = datotodate(datetodato(MyDataBRUGER.Tables(0).Rows(j + 1)("StartDate").ToString).AddDays(-1))
                ' The correction is made only in the in-memory table. The grid shows the corrected
                ' end, but nothing is written back to the database here.
                MyDataBRUGER.Tables(0).Rows(j)("EndDate") = datotodate(datetodato(MyDataBRUGER.Tables(0).Rows(j + 1)("StartDate").ToString).AddDays(-1))
                KorrektionAfdeling = KorrektionAfdeling + 1
            End If

        Next

        For i = 0 To MyDataBRUGER.Tables("Bruger").Rows.Count - 1
            Dim my As New PersonStructure.ai
            ' The encrypted DataBin is decrypted and parsed only to get the employee's name.
            my = PersonStructure.UdfyldStructure(TripleDES.Decrypt(CType(MyDataBRUGER.Tables("Bruger").Rows(i)("DataBin"), Byte())))

            ' The decrypted text goes into the hidden DataBIN column, which Button9_Click parses
            ' again. The dates are written as short date strings in the current culture and are
            ' converted back from those strings later. The icon is loaded from file for every row,
            ' so a missing file throws.
            DataGridView5.Rows.Add(MyDataBRUGER.Tables("Bruger").Rows(i)("Id1"), MyDataBRUGER.Tables("Bruger").Rows(i)("Tjnr"), MyDataBRUGER.Tables("Bruger").Rows(i)("InstCode"), MyDataBRUGER.Tables("Bruger").Rows(i)("AfdCode"), my.Navn, datetodato(MyDataBRUGER.Tables("Bruger").Rows(i)("StartDate")).ToShortDateString, datetodato(MyDataBRUGER.Tables("Bruger").Rows(i)("EndDate")).ToShortDateString, System.Drawing.Image.FromFile(Application.StartupPath & "/Resources/txt.jpg"), TripleDES.Decrypt(CType(MyDataBRUGER.Tables("Bruger").Rows(i)("DataBin"), Byte())), MyDataBRUGER.Tables("Bruger").Rows(i)("CPRSTR"))

        Next

        ' Button9_Click refuses to save when this value differs from ParameterGrouddata.Inst.
        InstBox.Text = Inst1
    End Sub

    Private Sub TextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        ' Pressing Enter in the number box does the same as clicking Button5.
        If e.KeyValue = Keys.Enter Then
            Button5.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Exports one extract per institution code in InstCSV.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Dim client As WebClient = New WebClient()
        Dim username As String = ""
        Dim password As String = ""
        Dim up As String = username + ":" + password
        Dim b As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(up)
        Dim upBase64 As String = Convert.ToBase64String(b)
        Dim authorization As String = "Basic " & upBase64
        client.Headers.Add("Authorization", authorization)

        ' Dashes are trimmed from both ends before splitting, so "-A-B-" gives the codes A and B.
        ' An empty box gives a single empty code.
        Dim dk() As String = InstCSV.Text.Trim("-"c).Split("-"c)
        Dim fordeling As String = ""

        For i = 0 To dk.Length - 1
            Dim myuri As New Uri("https://login.staffing.example/extractapi/api/Extract/udtraek/planlaeggere/" & dk(i))

            ' Each response is followed by CRLF, so the file contains the responses in the order
            ' the codes were given.
            fordeling = fordeling & Plan_new.SendRequest1(myuri, "text/plain", "GET") & vbCrLf
        Next

        ' The suggested name uses the trimmed codes and today's date as formatted by datotodate.
        SaveFileDialog1.FileName = "Bruger_Adgang_" & InstCSV.Text.Trim("-"c) & "_" & datotodate(Date.Now) & ".csv"
        SaveFileDialog1.Filter = "TXT Files (*.csv*)|*.csv"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            ' The first call clears the file, so choosing an existing file replaces its
            ' contents.
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, "", False)
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, fordeling, True)

        End If

    End Sub

    ''' <summary>
    ''' Works like Button6_Click, but uses the salary-approver extract and the codes in
    ''' InstCSV_Godkender.
    ''' </summary>
    Private Sub Button10Longodkender_Click(sender As Object, e As EventArgs)
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Dim client As WebClient = New WebClient()
        Dim username As String = ""
        Dim password As String = ""
        Dim up As String = username + ":" + password
        Dim b As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(up)
        Dim upBase64 As String = Convert.ToBase64String(b)
        Dim authorization As String = "Basic " & upBase64
        client.Headers.Add("Authorization", authorization)

        Dim dk() As String = InstCSV_Godkender.Text.Trim("-"c).Split("-"c)
        Dim fordeling As String = ""

        For i = 0 To dk.Length - 1
            Dim myuri As New Uri("https://login.staffing.example/extractapi/api/Extract/udtraek/salaryapprovers/" & dk(i))

            fordeling = fordeling & Plan_new.SendRequest1(myuri, "text/plain", "GET") & vbCrLf
        Next

        SaveFileDialog1.FileName = "Loengodkender_" & InstCSV_Godkender.Text.Trim("-"c) & "_" & datotodate(Date.Now) & ".csv"
        SaveFileDialog1.Filter = "TXT Files (*.csv*)|*.csv"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, "", False)
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, fordeling, True)

        End If

    End Sub

    ''' <summary>
    ''' Exports one report for the selected institution and date range.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' The start must not be after the end and must be no earlier than the end minus one month
        ' minus two days. For example, with an end of 15 May the earliest start is 13 April. The
        ' values compared include each picker's time of day.
        If DateTimePickerStart.Value <= DateTimePickerEnd.Value AndAlso DateTimePickerStart.Value >= DateTimePickerEnd.Value.AddMonths(-1).AddDays(-2) Then
        Else
            MsgBox("Fejl i dato - kan højest trække 1 md. ud!")
            Exit Sub
        End If

        ' In VB, a Nothing item compares equal to "", so having nothing selected also ends up
        ' here.
        If ComboInst.SelectedItem = "" Then
            MsgBox("Der skal vælges Inst!")
            Exit Sub
        End If

        If ComboboxCase.SelectedItem = "" Then
            MsgBox("Der skal vælges rapport!")
            Exit Sub
        End If

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12


        Dim client As WebClient = New WebClient()
        Dim username As String = ""
        Dim password As String = ""
        Dim up As String = username + ":" + password
        Dim b As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(up)
        Dim upBase64 As String = Convert.ToBase64String(b)
        Dim authorization As String = "Basic " & upBase64
        client.Headers.Add("Authorization", authorization)

        ' Spaces are removed and the text is lower-cased to form the path segment, so "A B"
        ' becomes "ab".
        Dim rapport As String = ComboboxCase.SelectedItem.Replace(" ", "").ToLower
        ' The dates are held as culture-formatted strings and passed back to datotodate for the
        ' URI.
        Dim fra As String = DateTimePickerStart.Value
        Dim til As String = DateTimePickerEnd.Value
        Dim fordeling As String = ""

        ' The path is the lower-cased institution, then the report, then the from and to dates.
        Dim myuri As New Uri("https://login.staffing.example/extractapi/api/Extract/rapport/" & ComboInst.SelectedItem.ToLower & "/" & rapport & "/" & datotodate(fra) & "/" & datotodate(til) & "")

        fordeling = fordeling & Plan_new.SendRequest1(myuri, "text/plain", "GET") & vbCrLf

        'write fordeling:

        SaveFileDialog1.FileName = "" & rapport & "_" & rapport.Trim("-") & "_" & datotodate(Date.Now) & ".csv"
        SaveFileDialog1.Filter = "TXT Files (*.csv*)|*.csv"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, "", False)
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, fordeling, True)


        End If

    End Sub

    ''' <summary>
    ''' Uses the same one-month date rule as Button7_Click but takes no institution or report
    ''' choice. The extract is for ParameterGrouddata.TopInst.
    ''' </summary>
    Private Sub PerformanceButton_Click(sender As Object, e As EventArgs) Handles PerformanceButton.Click

        If PerformanceDateStart.Value <= PerformanceDateEnd.Value AndAlso PerformanceDateStart.Value >= PerformanceDateEnd.Value.AddMonths(-1).AddDays(-2) Then
        Else
            MsgBox("Fejl i dato - kan højest trække 1 md. ud!")
            Exit Sub
        End If

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12


        Dim client As WebClient = New WebClient()
        Dim username As String = ""
        Dim password As String = ""
        Dim up As String = username + ":" + password
        Dim b As Byte() = System.Text.ASCIIEncoding.ASCII.GetBytes(up)
        Dim upBase64 As String = Convert.ToBase64String(b)
        Dim authorization As String = "Basic " & upBase64
        client.Headers.Add("Authorization", authorization)

        Dim fra As String = PerformanceDateStart.Value
        Dim til As String = PerformanceDateEnd.Value
        Dim fordeling As String = ""

        ' Only the version-2 performance extract for the top institution is requested, over the
        ' chosen range.
        Dim myuri As New Uri("https://login.staffing.example/extractapi/api/Extract/performance/v2/" & ParameterGrouddata.TopInst & "/" & datotodate(fra) & "/" & datotodate(til) & "")

        fordeling = fordeling & Plan_new.SendRequest1(myuri, "text/plain", "GET") & vbCrLf

        'write fordeling:

        SaveFileDialog1.FileName = "Performance_From_" & datotodate(fra) & "_To_" & datotodate(til) & "_" & datotodate(Date.Now) & ".csv"
        SaveFileDialog1.Filter = "TXT Files (*.csv*)|*.csv"

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, "", False)
            My.Computer.FileSystem.WriteAllText(SaveFileDialog1.FileName, fordeling, True)


        End If

    End Sub


    Private Sub DataGridView5_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView5.CellContentClick
        ' Only the image cell, column 7, opens the edit panel.
        If e.ColumnIndex = 7 Then

            Panel1.Visible = True

            ' The short date strings stored by SøgTjnr are converted back to dates using the
            ' current culture.
            DateTimePickerAnsatFra.Value = DataGridView5.Rows(e.RowIndex).Cells("Fra").Value.ToString
            DateTimePickerAnsatTil.Value = DataGridView5.Rows(e.RowIndex).Cells("Til").Value.ToString
            ' Id1 is used by Button9_Click to find the database row to update.
            AndreMedarbejderId1.Text = DataGridView5.Rows(e.RowIndex).Cells("Id1").Value.ToString
            ' The grid is locked so that CurrentRow keeps pointing at this row until Button9 or
            ' Button10 unlocks it.
            LockPersonupdate()

        End If
    End Sub

    ''' <summary>
    ''' Saves the edited period to the row opened from DataGridView5.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        If DateTimePickerAnsatFra.Value > DateTimePickerAnsatTil.Value Then
            MsgBox("'Ansat fra' kan ikke være senere end 'Ansat til'")
            Exit Sub
        End If

        ' The current row is skipped. A change is rejected if the new start or the new end falls
        ' inside another row's period, or the new period encloses it, with both bounds
        ' inclusive. The reported line is 1-based.
        For a = 0 To DataGridView5.Rows.Count - 1
            ' CurrentRow is the row opened from the panel, because the grid stays disabled while
            ' the panel is open.
            If DataGridView5.CurrentRow.Index <> a Then
                ' The cells hold date strings, which VB converts to Date for these comparisons.
                ' For example, another row running 1 January to 31 March and a new period of 15
                ' March to 30 June is rejected because the new start falls inside it.
                If DateTimePickerAnsatFra.Value >= DataGridView5.Rows(a).Cells("Fra").Value.ToString AndAlso DateTimePickerAnsatFra.Value <= DataGridView5.Rows(a).Cells("Til").Value.ToString OrElse DateTimePickerAnsatTil.Value >= DataGridView5.Rows(a).Cells("Fra").Value.ToString AndAlso DateTimePickerAnsatTil.Value <= DataGridView5.Rows(a).Cells("Til").Value.ToString OrElse DateTimePickerAnsatFra.Value <= DataGridView5.Rows(a).Cells("Fra").Value.ToString AndAlso DateTimePickerAnsatTil.Value >= DataGridView5.Rows(a).Cells("Til").Value.ToString Then
                    MsgBox("Der er overlap af perioder, i linje: " & a + 1)
                    Exit Sub
                End If
            End If
        Next

        Dim my As New PersonStructure.ai

        ' Parses the decrypted person text from the hidden DataBIN column to get the stored dates.
        my = PersonStructure.UdfyldStructure(DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("DataBIN").Value)
        ' Nothing is saved unless the start or end differs, compared as datotodate values.
        If my.Startdato <> datotodate(DateTimePickerAnsatFra.Value) OrElse my.Slutdato <> datotodate(DateTimePickerAnsatTil.Value) Then

            Dim conStr As String = ""

            ' conStr is empty, so a save is allowed only for the user's own institution, and
            ' InstBox holds the institution last searched.
            If ParameterGrouddata.Inst <> InstBox.Text Then
                MsgBox("Fejl - kan ikke gemme! - Prøv forfra")
                Exit Sub
            End If

            ' The old dates are kept for the change table.
            Dim MyStartdato As Integer = my.Startdato
            Dim MySlutdato As Integer = my.Slutdato

            my.Startdato = datotodate(DateTimePickerAnsatFra.Value)
            my.Slutdato = datotodate(DateTimePickerAnsatTil.Value)

            ' The new text is stored both encrypted (DataBIN) and in plain form (Data).
            Dim WriteTekst As String = PersonStructure.MakePersonStructureString(my)


            Dim mydataset = New DataSet()
            ' The row is found by Id1, employee number and department. Rows(0) below needs at
            ' least one match, and with none it throws.
            Dim SQLStr As String = "SELECT * from Bruger_Planer_Data_SD_Production  where Id1 = '" & Replace(AndreMedarbejderId1.Text, "'", "''") & "' and Tjnr = '" & Replace(DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("Tjnr").Value.ToString, "'", "''") & "' and AfdCode = '" & Replace(DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("Afsnit").Value.ToString, "'", "''") & "'"

            ' With these arguments SQL_con returns an array holding the DataSet and its adapter,
            ' so the edited row can be saved through the same adapter.
            Dim SQLreturnvalues As Object() = connect_db.SQL_con(SQLStr, "Plan", "Plan_funk", Nothing, True, True, conStr, InstBox.Text)

            mydataset = CType(SQLreturnvalues(0), DataSet)

            Dim MydataAdapterPKN As SqlDataAdapter = CType(SQLreturnvalues(1), SqlDataAdapter)

            mydataset.Tables("Plan").Rows(0)("DataBIN") = TripleDES.Encrypt(WriteTekst)
            mydataset.Tables("Plan").Rows(0)("Data") = WriteTekst
            mydataset.Tables("Plan").Rows(0)("StartDate") = my.Startdato
            mydataset.Tables("Plan").Rows(0)("Enddate") = my.Slutdato
            ' Set to False here, and set back to True by SendToRuleEngine once the periods have
            ' been posted.
            mydataset.Tables("Plan").Rows(0)("sendToRuleEngine") = "False"

            ' The institution, number and CPR are taken from the database row and not from the
            ' grid.
            Dim Inst As String = mydataset.Tables("Plan").Rows(0)("InstCode").ToString
            Dim TJnr As String = mydataset.Tables("Plan").Rows(0)("Tjnr").ToString
            Dim CPR = mydataset.Tables("Plan").Rows(0)("CPRSTR").ToString


            connect_db.SQL_SaveDataset(mydataset, MydataAdapterPKN, "Plan", "Fordel_efter_koder", Nothing, True, conStr, InstBox.Text, SQLStr)

            ' Needs a current cell in DataGridView2, whose id column names the plan under which
            ' the change is logged.
            FullLog("AdminpanelAfd", DataGridView2.Rows(DataGridView2.CurrentCell.RowIndex).Cells("id").Value.ToString, "Id1='" & AndreMedarbejderId1.Text & "', Tjnr='" & DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("Tjnr").Value.ToString & "', DatoFra='" & datotodate(DateTimePickerAnsatFra.Value) & "', DatoTil='" & datotodate(DateTimePickerAnsatTil.Value) & "'", "", Lnogle)

            'Insert to Change table Bruger_Planer_Data_SD_Production_Change

            connect_db.SQL_command("INSERT INTO Bruger_Planer_Data_SD_Production_Change (Tjnr,CPRSTR,InstCode,AfdCode,StartDateNew,StartDateOld, EndDateNew,EndDateOld,Deleted,Username,Domain,Dato,Tid) VALUES('" & Replace(DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("Tjnr").Value.ToString, "'", "''") & "','" & Replace(CPR, "'", "''") & "','" & Replace(Inst, "'", "''") & "','" & Replace(DataGridView5.Rows(DataGridView5.CurrentRow.Index).Cells("Afsnit").Value.ToString, "'", "''") & "','" & my.Startdato & "','" & MyStartdato & "','" & my.Slutdato & "','" & MySlutdato & "','" & "False" & "','" & Replace(System.Environment.UserName, "'", "''") & "','" & Replace(System.Environment.UserDomainName.ToString, "'", "''") & "','" & datotodate(Date.Now.ToShortDateString) & "','" & Date.Now.TimeOfDay.ToString.Substring(0, 8) & "')", "", Nothing, True, "")

            ' Opdater plan-motorbetjning:
            SendToRuleEngine(Inst, TJnr, CPR, False)

            ' Reached only after the save, the log, the change row and the rules engine call have
            ' all completed without an exception.
            MsgBox("Gemt")
        Else
            MsgBox("Ikke gemt, da der ikke var nogle ændringer.")
        End If

        ' The early exits above leave the panel open so the dates can be corrected and saved
        ' again.
        UnLockPersonupdate()
    End Sub

    ''' <summary>
    ''' Posts one department's periods for an employee. The response is kept but not examined.
    ''' </summary>
    Private Sub Employee(TopInst As String, Inst As String, Afsnit As String, employeeid As String, Records As List(Of Data))
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim myuri As New Uri("https://rules.staffing.example/rulesengine/api/rulesengine/v1/employees/add")

        'POST
        Dim body As Object = JsonConvert.SerializeObject(New Person() With {.topInstitutionId = TopInst, .institutionId = Inst, .departmentId = Afsnit, .employeeId = employeeid, .records = Records})

        ' The JSON text is sent as UTF-8 bytes.
        Dim resultHTTP = Helper.SendRequest(myuri, System.Text.Encoding.UTF8.GetBytes(body), "application/json", "POST")
    End Sub

#End Region


    ''' <summary>
    ''' Closes the panel without saving.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        UnLockPersonupdate()
    End Sub

    ''' <summary>
    ''' One employment period of an employee as the rules engine's employees/add call takes it.
    ''' </summary>
    Private Class Data
        ''' <summary>
        ''' All values are strings, and the field names are written to the JSON exactly as declared.
        ''' </summary>
        Public startDate, endDate, employmentFraction, calculationRule, salaryType As String
    End Class

    ''' <summary>
    ''' While a period is open in Panel1 the search and the list are locked, so the row being
    ''' edited stays the current one.
    ''' </summary>
    Private Sub LockPersonupdate()
        DataGridView5.Enabled = False
        TextBox4.Enabled = False
        Button5.Enabled = False
    End Sub

    ''' <summary>
    ''' Closes Panel1 and unlocks the search and the list.
    ''' </summary>
    Private Sub UnLockPersonupdate()
        Panel1.Visible = False
        DataGridView5.Enabled = True
        TextBox4.Enabled = True
        Button5.Enabled = True
    End Sub

    ''' <summary>
    ''' Sends the employee's periods of institution Inst (Bruger_Planer_Data_SD_Production) to the
    ''' rules engine, one call per department, and marks them sent (sendToRuleEngine).
    ''' </summary>
    Private Sub SendToRuleEngine(Inst As String, Tjnr As String, CPR As String, Deleted As Boolean)
        ' The query is parameterised and returns every period of this employee in the institution,
        ' ordered by start date.
        Dim ds As DataSet = connect_db.SQL_con("SELECT AfdCode, StartDate, EndDate, Ansat_decimal, Beregningsregel, M_T_Lonnet FROM Bruger_Planer_Data_SD_Production WHERE InstCode = @Inst AND Tjnr = @Tjnr AND CPRSTR = @CPR ORDER BY StartDate", "Perioder", "SendToRuleEngine",
                                               {New SqlParameter("@Inst", Inst), New SqlParameter("@Tjnr", Tjnr), New SqlParameter("@CPR", CPR)}, False, True, "", InstBox.Text)
        ' Makes one Employee call for each distinct department, carrying all of that department's
        ' periods.
        For Each Afsnit As String In ds.Tables("Perioder").Rows.Cast(Of DataRow).Select(Function(r) r("AfdCode").ToString).Distinct
            Dim Records As New List(Of Data)
            ' Single quotes are doubled because the filter is a DataTable expression.
            For Each r As DataRow In ds.Tables("Perioder").Select("AfdCode = '" & Afsnit.Replace("'", "''") & "'")
                Records.Add(New Data With {.startDate = Helper.ConvertDatToRuleEngineDat(r("StartDate")), .endDate = Helper.ConvertDatToRuleEngineDat(r("EndDate")), .employmentFraction = r("Ansat_decimal").ToString, .calculationRule = r("Beregningsregel").ToString, .salaryType = r("M_T_Lonnet").ToString})
            Next
            ' The employee number Tjnr is sent as the employee id.
            Employee(ParameterGrouddata.TopInst, Inst, Afsnit, Tjnr, Records)
        Next
        ' Runs only after every department has been posted, so an exception in any call leaves the
        ' flag unset. It updates every row with this institution and number.
        connect_db.SQL_command("UPDATE Bruger_Planer_Data_SD_Production SET sendToRuleEngine = 'True' WHERE InstCode = @Inst AND Tjnr = @Tjnr", "SendToRuleEngine", {New SqlParameter("@Inst", Inst), New SqlParameter("@Tjnr", Tjnr)}, True, "")
    End Sub

    ''' <summary>
    ''' Lists the plans of licence Licensnogle in DataGridView2, read under that key (Lnogle) and
    ''' connection (Conn2) as Datagridview3_Fill reads them.
    ''' </summary>
    Private Sub UdfyldDGV2(Licensnogle As String)
        ' Lnogle is set first, because HasTemplatePlans and the log in Button9_Click read it.
        Lnogle = Licensnogle
        Dim ds As New DataSet
        ' Falls back to DatoHelper.conn(0) when Conn2 is empty.
        Using da As New SqlDataAdapter("Select id, Navn from [Plan] where Lnogle = @Lnogle order by id", If(String.IsNullOrEmpty(Conn2), DatoHelper.conn(0), Conn2))
            ' Prefixing "" turns Nothing into an empty string, so the parameter always has a
            ' value.
            da.SelectCommand.Parameters.AddWithValue("@Lnogle", "" & Licensnogle)
            da.Fill(ds, "Plans")
        End Using
        DataGridView2.DataSource = ds.Tables("Plans")
    End Sub

    ''' <summary>
    ''' Whether the logged-on user may create plans: an administrator (SuperUser "admin"). It is
    ''' worked out once per window.
    ''' </summary>
    Private Function HasCreatePlansPermission() As Boolean
        If Not _createPlansChecked Then
            ' A user without Logon_user set gets False. Otherwise the answer is True when
            ' SuperUser contains "admin" in any case.
            _canCreatePlans = Logon_user IsNot Nothing AndAlso InStr(Logon_user.SuperUser.ToLower, "admin") > 0
            _createPlansChecked = True
        End If
        Return _canCreatePlans
    End Function

    ''' <summary>
    ''' Whether the licence has functions with a template (Ugeplanadmin.Skabelon) to build from.
    ''' </summary>
    Private Function HasTemplatePlans() As Boolean
        ' TOP 1 is enough, because only the existence of a row is tested.
        Dim ds As DataSet = connect_db.SQL_con("SELECT TOP 1 adminId1 FROM Ugeplanadmin WHERE Lnogle = @Lnogle AND Skabelon <> ''", "Skabelon", "HasTemplatePlans", {New SqlParameter("@Lnogle", "" & Lnogle)})
        Return ds.Tables("Skabelon").Rows.Count > 0
    End Function

    ''' <summary>
    ''' The organisation tree (table Org) in TreeView2: each row is a path of codes Kode2 to Kode8.
    ''' Empty levels are closed up first (MoveTree), then each code becomes a node under the one
    ''' before it, shown with its description (Kode2's is Beskriv1).
    ''' </summary>
    Private Sub LoadOrgFromDB()
        Dim dsOrg As DataSet = connect_db.SQL_con("SELECT * FROM Org", "Org", "LoadOrgFromDB")
        TreeView2.Nodes.Clear()
        For r As Integer = 0 To dsOrg.Tables("Org").Rows.Count - 1
            ' The pass over Kode2 to Kode7 is repeated six times for each row before the nodes are
            ' built.
            For n As Integer = 1 To 6
                For k As Integer = 2 To 7
                    MoveTree(dsOrg, r, "Kode" & k)
                Next
            Next
            Dim Noder As TreeNodeCollection = TreeView2.Nodes
            For k As Integer = 2 To 8
                Dim Kode As String = dsOrg.Tables("Org").Rows(r)("Kode" & k).ToString.Trim
                ' Building stops at the first empty code, so deeper levels of that row are
                ' ignored.
                If Kode = "" Then Exit For
                ' Nodes are keyed by code, so rows that share leading codes share nodes. For
                ' example, rows A-B and A-C give one node A with children B and C. Only the first
                ' description seen for each key is shown.
                If Not Noder.ContainsKey(Kode) Then Noder.Add(Kode, Kode & " " & dsOrg.Tables("Org").Rows(r)("Beskriv" & If(k = 2, 1, k)).ToString)
                ' Moves one level down, so the next code is added under this one.
                Noder = Noder(Kode).Nodes
            Next
        Next
    End Sub

    ''' <summary>
    ''' "AI" (shown where the server has Sasha set): the AI planning assistant is an outside service
    ''' that this installation has no address for, so the user is told so.
    ''' </summary>
    Public Sub AI_Click() Handles AI.Click
        ' Shows only an information message and does nothing else.
        MsgBox("AI-assistenten er ikke tilgængelig i denne installation.", MsgBoxStyle.Information)
    End Sub
End Class
