' Measures how long three planning forms take to load and manages the admin grid of license
' entries. SpeedTest reads timing rows for the date picked in DateTimePicker1 and the time window
' in Fra/Til, which SlutTid_StartTid_LostFocus normalises. It computes a trimmed average per form
' and client type and writes it to labels twice: once unfiltered and once for the license selected
' in DataGridView1. UdfyldDGV rebuilds that grid and the institution combo boxes from AllLicens,
' then starts BackgroundWorker1. GetLicensKey fetches encrypted license records from a web
' service. MoveTree closes a gap in an organisation row's Kode levels.
Imports System.Net
Imports System.Security.Cryptography
Imports Independentsoft.Exchange
Imports System.DirectoryServices

Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs 12 queries (2 passes × 2 client types × 3 forms) on one connection. DataGridView1 must
    ''' have a current row, or reading CurrentRow.Index throws before any query runs.
    ''' </summary>
    Private Sub SpeedTest()
        Using SqlConnection1 As New SqlClient.SqlConnection
        ' The connection string is stored encrypted and decrypted at run time. The Using block
        ' closes the connection after all queries.
        SqlConnection1.ConnectionString = TripleDES.Decrypt(ConnectPersonWithImport.StringToByteArray("<ENCRYPTED_CONNECTION_STRING>"))
        SqlConnection1.Open()
        LoadAfd.Text = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Afdeling").Value

        ' Time values are compared as HHMMSS integers. The defaults 0 and 240000 cover the whole
        ' day.
        Dim Minimum, Maximum As Integer
        Minimum = 0000
        Maximum = 24 * 10000

        ' A four-digit entry gets "00" seconds appended and is converted implicitly to Integer.
        ' For example, "08:30" becomes "0830" and then 83000. Any other input keeps the default
        ' bound.
        If IsNumeric(Fra.Text.Replace(":", "")) = True AndAlso Fra.Text.Replace(":", "").Length = 4 Then Minimum = Fra.Text.Replace(":", "") & "00"

        If IsNumeric(Til.Text.Replace(":", "")) = True AndAlso Til.Text.Replace(":", "").Length = 4 Then Maximum = Til.Text.Replace(":", "") & "00"

        ' A Til of "00:00" yields 0, which is read as end of day rather than an empty window.
        If Maximum = 0 Then Maximum = 24 * 10000


        ' Pass 1 averages over every license and colours the H/HC labels. Pass 2 narrows to the
        ' selected license key and fills the LH/LHC labels.
        For gennemloeb = 1 To 2
            ' 1 label1 og label3 
            ' 2 label2 og label4

            For CitrixLoadOrPc As Integer = 1 To 2

                ' CON is used for the PC labels and ICA for the Citrix labels.
                Dim LaveCitrix As String = ""
                If CitrixLoadOrPc = 2 Then
                    LaveCitrix = "ICA"
                End If
                If CitrixLoadOrPc = 1 Then
                    LaveCitrix = "CON"
                End If
                For Plan = 1 To 3
                    Dim formNavn As String = ""

                    If Plan = 1 Then

                        formNavn = "Plan_new"
                    End If
                    If Plan = 2 Then

                        formNavn = "Plan_new_OversigtLon"
                    End If
                    If Plan = 3 Then

                        formNavn = "Plan_Wish_Planner"

                    End If
                    Dim DsSpeed As New DataSet
                    Dim StrLic As String = ""
                    Dim LicParam As String = Nothing
                    Dim AplanParam As String = Nothing
                    If gennemloeb = 2 Then
                        If DataGridView1.CurrentRow.Index > -1 Then
                            StrLic = " and Lnogle = @Lnogle"
                            LicParam = Convert.ToString(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Licensnogle").Value)
                            ' The plan filter is added only when CheckBox1 is ticked and
                            ' DataGridView2 has a current row. Without that, pass 2 covers every
                            ' plan of the license.
                            If CheckBox1.Checked = True AndAlso DataGridView2.CurrentRow IsNot Nothing AndAlso DataGridView2.CurrentRow.Index > -1 Then
                                StrLic += " and Aplan = @Aplan"
                                AplanParam = Convert.ToString(DataGridView2.Rows(DataGridView2.CurrentRow.Index).Cells("id").Value)
                            End If
                        End If
                    End If

                    ' The date, client type and form name are part of the query text. The license
                    ' key and plan id, when present, go in as @Lnogle and @Aplan parameters.
                    Dim SQL = "select Time, LoadForm,LoadNorm, LoadWorkRules,LoadAvCount  FROM HastigshedsTest  WHERE  Dat = " & DatoHelper.datotodate(DateTimePicker1.Value) & " and Citrix = '" & LaveCitrix & "' and Form = '" & formNavn & "' " & StrLic

                    Dim da As New SqlClient.SqlDataAdapter(SQL, SqlConnection1)
                    If LicParam IsNot Nothing Then da.SelectCommand.Parameters.AddWithValue("@Lnogle", LicParam)
                    If AplanParam IsNot Nothing Then da.SelectCommand.Parameters.AddWithValue("@Aplan", AplanParam)

                    da.Fill(DsSpeed, "Speed")

                    ' Sized for every fetched row. Only rows inside the time window are stored,
                    ' counted by Counti, and the array is shrunk to that count afterwards.
                    Dim All(0 To DsSpeed.Tables("Speed").Rows.Count - 1) As Decimal

                    Dim Counti As Integer = 0

                    For Ro = 0 To DsSpeed.Tables("Speed").Rows.Count - 1
                        ' The row's value is the largest of its four load columns. Empty strings
                        ' are skipped, and because the running maximum starts at 0, negative or
                        ' all-empty rows count as 0.
                        Dim stoersteLoad As Decimal = 0
                        ' Both bounds are inclusive. With Fra "08:30" and Til "09:00", rows with
                        ' Time 83000 through 90000 are kept.
                        If DsSpeed.Tables("Speed").Rows(Ro)("Time") >= Minimum AndAlso DsSpeed.Tables("Speed").Rows(Ro)("Time") <= Maximum Then
                            If DsSpeed.Tables("Speed").Rows(Ro)("LoadForm") <> "" AndAlso CDec(DsSpeed.Tables("Speed").Rows(Ro)("LoadForm")) > stoersteLoad Then stoersteLoad = DsSpeed.Tables("Speed").Rows(Ro)("LoadForm")
                            If DsSpeed.Tables("Speed").Rows(Ro)("LoadNorm") <> "" AndAlso CDec(DsSpeed.Tables("Speed").Rows(Ro)("LoadNorm")) > stoersteLoad Then stoersteLoad = DsSpeed.Tables("Speed").Rows(Ro)("LoadNorm")
                            If DsSpeed.Tables("Speed").Rows(Ro)("LoadWorkRules") <> "" AndAlso CDec(DsSpeed.Tables("Speed").Rows(Ro)("LoadWorkRules")) > stoersteLoad Then stoersteLoad = DsSpeed.Tables("Speed").Rows(Ro)("LoadWorkRules")
                            If DsSpeed.Tables("Speed").Rows(Ro)("LoadAvCount") <> "" AndAlso CDec(DsSpeed.Tables("Speed").Rows(Ro)("LoadAvCount")) > stoersteLoad Then stoersteLoad = DsSpeed.Tables("Speed").Rows(Ro)("LoadAvCount")

                            All(Counti) = stoersteLoad
                            Counti += 1
                        End If
                    Next
                    ' When no row qualifies, ReDim to -1 leaves an empty array, so the loops below
                    ' do nothing.
                    ReDim Preserve All(Counti - 1)

                    ' Sorting lets the loop below drop the extreme 1% at each end. With 250
                    ' samples, CInt(2.5) gives 2 under banker's rounding, so indexes 2..247 are
                    ' averaged: 246 values. Under 50 samples, nothing is trimmed.
                    Array.Sort(All)
                    Dim Ialt As Decimal = 0
                    Dim intervallet As Integer = CInt(All.Length * 0.01)
                    Dim IntervaletCount As Integer = 0
                    For Ro = intervallet To All.Length - 1 - intervallet
                        IntervaletCount += 1
                        Ialt += All(Ro)
                    Next
                    ' Avoids division by zero when nothing was in range. The label then shows
                    ' 0.0000, and in pass 1 it turns green.
                    If IntervaletCount = 0 Then IntervaletCount = 1
                    If gennemloeb = 1 Then

                        If Plan = 1 AndAlso CitrixLoadOrPc = 1 Then
                            H1.Text = "PC Load ugeplan    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            ' The formatted string is converted back to a number for the
                            ' comparison. Averages under 20 seconds show green and anything else
                            ' red.
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                H1.BackColor = Color.LightGreen
                            Else
                                H1.BackColor = Color.Red
                            End If

                        End If
                        If Plan = 2 AndAlso CitrixLoadOrPc = 1 Then
                            H2.Text = "PC Load Oversigt    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                H2.BackColor = Color.LightGreen
                            Else
                                H2.BackColor = Color.Red
                            End If

                        End If
                        If Plan = 3 AndAlso CitrixLoadOrPc = 1 Then
                            H3.Text = "PC Load Ønskeplan: " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                H3.BackColor = Color.LightGreen
                            Else
                                H3.BackColor = Color.Red
                            End If
                        End If

                        If Plan = 1 AndAlso CitrixLoadOrPc = 2 Then
                            HC1.Text = "Citrix Load ugeplan    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                HC1.BackColor = Color.LightGreen
                            Else
                                HC1.BackColor = Color.Red
                            End If
                        End If
                        If Plan = 2 AndAlso CitrixLoadOrPc = 2 Then
                            HC2.Text = "Citrix Load Oversigt    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                HC2.BackColor = Color.LightGreen
                            Else
                                HC2.BackColor = Color.Red
                            End If
                        End If
                        If Plan = 3 AndAlso CitrixLoadOrPc = 2 Then
                            HC3.Text = "Citrix Load Ønskeplan: " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                            If FormatNumber(Ialt / IntervaletCount, 4) < 20 Then
                                HC3.BackColor = Color.LightGreen
                            Else
                                HC3.BackColor = Color.Red
                            End If
                        End If

                    Else

                        ' Pass 2 only updates text and leaves the label colours unchanged.
                        If Plan = 1 AndAlso CitrixLoadOrPc = 1 Then
                            LH1.Text = "PC Load ugeplan    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If
                        If Plan = 2 AndAlso CitrixLoadOrPc = 1 Then
                            LH2.Text = "PC Load Oversigt    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If
                        If Plan = 3 AndAlso CitrixLoadOrPc = 1 Then
                            LH3.Text = "PC Load Ønskeplan: " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If

                        If Plan = 1 AndAlso CitrixLoadOrPc = 2 Then
                            LHC1.Text = "Citrix Load ugeplan    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If
                        If Plan = 2 AndAlso CitrixLoadOrPc = 2 Then
                            LHC2.Text = "Citrix Load Oversigt    : " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If
                        If Plan = 3 AndAlso CitrixLoadOrPc = 2 Then
                            LHC3.Text = "Citrix Load Ønskeplan: " & FormatNumber(Ialt / IntervaletCount, 4) & " sec"
                        End If
                    End If

                Next
            Next
        Next
        End Using
    End Sub

    ''' <summary>
    ''' Left-pads short entries with zeros to four characters. For example, "830" becomes "0000830"
    ''' and then "0830". When both fields reduce to four characters without colons, both are passed
    ''' to DatoHelper.FormaterTid.
    ''' </summary>
    Private Sub SlutTid_StartTid_LostFocus()

        ' A value that already contains a colon, such as "08:30", is not padded here, but it still
        ' qualifies for the formatting below.
        If Fra.Text.Length < 4 Then
            Fra.Text = "0000" & Fra.Text
            Fra.Text = Fra.Text.Substring(Fra.Text.Length - 4, 4)
        End If
        If Til.Text.Length < 4 Then
            Til.Text = "0000" & Til.Text
            Til.Text = Til.Text.Substring(Til.Text.Length - 4, 4)
        End If

        If Fra.Text.Replace(":", "").Length = 4 AndAlso Til.Text.Replace(":", "").Length = 4 Then

            Til.Text = DatoHelper.FormaterTid(Til.Text)
            Fra.Text = DatoHelper.FormaterTid(Fra.Text)

        End If

    End Sub


    ''' <summary>
    ''' Rebuilds DataGridView1 from scratch, then fills the three institution combo boxes. Grid
    ''' columns are added in a fixed order because Rows.Add fills cells by position.
    ''' </summary>
    Private Sub UdfyldDGV()

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        DataGridView1.Columns.Add("Licensnogle", "Licensnogle")
        DataGridView1.Columns.Add("Afdeling", "Afdeling")
        DataGridView1.Columns.Add("Inst", "Inst")
        DataGridView1.Columns.Add("Webkode", "Webkode")
        DataGridView1.Columns.Add("AllCode", "AllCode")
        DataGridView1.Columns.Add("AllTjnr", "AllTjnr")
        DataGridView1.Columns.Add("Info", "Info")
        DataGridView1.Columns.Item("Licensnogle").Visible = True
        DataGridView1.Columns.Item("AllCode").Visible = False
        DataGridView1.Columns.Item("AllTjnr").Visible = False
        DataGridView1.Columns.Item("Licensnogle").Width = 30
        DataGridView1.Columns.Item("Afdeling").Width = 160
        DataGridView1.Columns.Item("Inst").Width = 30
        DataGridView1.Columns.Item("Webkode").Width = 80
        DataGridView1.Columns.Item("Info").Width = 40

        ' Comma-wrapped list of ids already added. Searching for ",id," stops "1" from matching
        ' inside "12".
        Dim AllLicenseId As String = ","
        LoadOrgFromDB()

        ' The blank first entry is a placeholder. After the loop, it is replaced by all
        ' institutions joined with "-".
        InstCSV.Items.Add("")
        InstCSV_Godkender.Items.Add("")
        ComboInst.Items.Add("")
        Dim Instni As String = ""

        For i = 0 To Me.AllLicens.Length - 1

            If Me.AllLicens(i) = "" Then Continue For

            ' Fields are separated by Chr(255). At least four fields are expected (id, department,
            ' institution, web codes), and a fifth, when present, fills Info.
            Dim Licel() As String = Me.AllLicens(i).Split(Chr(255))


            If InStr(AllLicenseId, "," & Licel(0) & ",") = 0 Then 'Filtrer på id

                Dim StartMode As String = ""

                ' The fifth value, StartMode, lands in the hidden AllCode column, since it is the
                ' fifth column added. Web codes are upper-cased with "|" turned into ",".
                DataGridView1.Rows.Add(Licel(0), Licel(1), Licel(2), Licel(3).ToUpper.Replace("|", ","), StartMode)
                If Licel.Length >= 5 Then
                    DataGridView1.Rows.Item(DataGridView1.Rows.Count - 1).Cells("Info").Value = Licel(4)

                End If
                AllLicenseId &= Licel(0) & ","

                ' An institution is added only once, tracked in the dash-delimited Instni. Names
                ' containing "test" or a comma are kept out of the combo boxes.
                If InStr("-" & Instni & "-", "-" & Licel(2) & "-") = 0 AndAlso InStr(Licel(2).ToLower, "test") = 0 AndAlso InStr(Licel(2).ToLower, ",") = 0 Then
                    InstCSV.Items.Add(Licel(2))
                    InstCSV_Godkender.Items.Add(Licel(2))
                    ComboInst.Items.Add(Licel(2))

                    Instni &= Licel(2) & "-"
                End If
                ' Unlike the combo lists, AllInst gets an entry for every unique license, so an
                ' institution can appear in it more than once.
                AllInst &= Licel(2) & ","

            End If
        Next
        InstCSV.Items.Item(0) = Instni.Trim("-"c)
        InstCSV.SelectedIndex = 0

        InstCSV_Godkender.Items.Item(0) = Instni.Trim("-"c)
        InstCSV_Godkender.SelectedIndex = 0

        ComboInst.SelectedIndex = 0

        ' Progress is set to 20 before the worker starts, and the worker is allowed to report
        ' further progress.
        BackgroundWorker1.WorkerReportsProgress = True
        ProgressBar1.Value = 20
        BackgroundWorker1.RunWorkerAsync()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Returns the decrypted response split on Chr(254), one license record per element. An empty
    ''' response gives a single empty element, which UdfyldDGV's empty check skips.
    ''' </summary>
    Public Function GetLicensKey() As Array
        Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Dim ws As New DN2Lkey.DN2LkeySoapClient
        Dim wsAuth As New DN2Lkey.AuthenticationHeader
        wsAuth.UserName = ParameterGrouddata.WsAuthUsername
        wsAuth.Password = ParameterGrouddata.WsAuthPassword
        Dim Domaene As String = Environment.UserDomainName.ToString()

        ' The user name is stripped of any "domain\" prefix and lower-cased before being sent.
        Dim Bruger As String = System.Environment.UserName.Replace(System.Environment.UserDomainName & "\", "").ToLower

        ' On this one domain, the domain sent to the service is replaced by a value decrypted from
        ' the older license service. If the logon check answers "OK", the user name is replaced by
        ' a fixed account.
        If Domaene.ToLower = "branetor" Then
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim wsOLD As New Licensnogle_webservices.LnSoapClient
            Dim wsAuthOLD As New Licensnogle_webservices.AuthenticationHeader
            wsAuthOLD.UserName = ParameterGrouddata.WsAuthUsernameExt
            wsAuthOLD.Password = ParameterGrouddata.WsAuthPasswordExt
            Domaene = TripleDES.Decrypt(wsOLD.WebDomainCrypt(wsAuthOLD, TripleDES.Encrypt(ParameterGrouddata.Ln)))
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim wsBruger As New Bruger_data.Bruger_dataSoapClient
            wsBruger.InnerChannel.OperationTimeout = New TimeSpan(0, 0, 10)
            If wsBruger.UserLogonA(Bruger, TripleDES.Encrypt("<SERVICE_PASSWORD>"), TripleDES.Encrypt("<SERVICE_PASSWORD>")) = "OK" Then 'Beskyttelse af AD passwords mod Hackere.

                Bruger = "<ADMIN_ACCOUNT>"

            End If
        End If

        ' The time-window and plan-filter controls used by SpeedTest are shown only on this
        ' domain.
        If Environment.UserDomainName.ToString.ToLower = "branetor" Then
            CheckBox1.Visible = True
            Label5.Visible = True
            Label6.Visible = True
            Fra.Visible = True
            Til.Visible = True

        End If
        ' The timeout is raised to 2 minutes 18 seconds for the key lookup. The request is user
        ' and domain joined by Chr(255), encrypted by TripleDES.
        ws.InnerChannel.OperationTimeout = New TimeSpan(0, 2, 18)
        Dim Alleid() As String = TripleDES.Decrypt(ws.Admin2AllKeys(wsAuth, TripleDES.Encrypt(Bruger & Chr(255) & Domaene))).Split(Chr(254))

        Return Alleid

    End Function

    ''' <summary>
    ''' For the given level N (Kode2 to Kode7), if level N is blank or whitespace and level N+1 is
    ''' not, it moves N+1's code and description up into level N and clears N+1. The row in dsOrg is
    ''' changed in place. Any other Kode value does nothing.
    ''' </summary>
    Private Shared Sub MoveTree(ByRef dsOrg As DataSet, ByVal RowIndex As Integer, ByVal Kode As String)
        If Kode = "Kode2" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode3").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode2").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode2") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode3").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv1") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv3").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode3") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv3") = ""
        End If
        ' Example: Kode3 "" and Kode4 "A" become Kode3 "A" and Kode4 "". Only one step moves per
        ' call. With Kode3 and Kode4 both blank, a Kode3 call moves nothing until Kode4 has been
        ' filled from Kode5.
        If Kode = "Kode3" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode4").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode3").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode3") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode4").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv3") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv4").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode4") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv4") = ""
        End If
        If Kode = "Kode4" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode5").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode4").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode4") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode5").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv4") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv5").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode5") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv5") = ""
        End If
        If Kode = "Kode5" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode6").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode5").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode5") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode6").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv5") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv6").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode6") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv6") = ""
        End If
        If Kode = "Kode6" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode7").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode6").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode6") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode7").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv6") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv7").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode7") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv7") = ""
        End If
        If Kode = "Kode7" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode8").ToString.Trim <> "" AndAlso dsOrg.Tables("Org").Rows(RowIndex).Item("Kode7").ToString.Trim = "" Then
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode7") = dsOrg.Tables("Org").Rows(RowIndex).Item("Kode8").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv7") = dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv8").ToString
            dsOrg.Tables("Org").Rows(RowIndex).Item("Kode8") = ""
            dsOrg.Tables("Org").Rows(RowIndex).Item("Beskriv8") = ""
        End If
    End Sub

End Class
