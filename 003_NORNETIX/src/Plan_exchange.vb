''' <summary>
''' Shows, dismisses and records Exchange calendar conflicts on the plan forms, and builds the
''' cached appointment text that feeds them. View_exchange takes the selected list entry's tag
''' segment, looks up the matching appointment in Plan_new.Outlookaftaler and shows its text beside
''' the list. Dobbelt_click_exchange asks for confirmation, writes an accepted-error row, then
''' removes the entry from both the list items and the tag. The module flag keeps Leave_exchange
''' from hiding the list while that dialog runs. GetAppForPlan decides whether the stored week in
''' Plan_ExchangeApp is stale, refreshes it over EWS when allowed, and returns a Chr(253)-separated
''' string.
''' </summary>
Module Plan_exchange
    ''' <summary>
    ''' True only while Dobbelt_click_exchange runs; Leave_exchange does nothing while it is set, so
    ''' the list and text box stay visible during the delete dialog.
    ''' </summary>
    Dim Dobbelt_click_exchange_click As Boolean = False
    Public Sub View_exchange(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim sel_Dat() As String
        Dim hentedata() As String
        Dim sel_Id1 As String
        Dim Startdato As String
        Dim oprettet As String

        ' Only Plan_new is handled. Sender's Tag holds one "|"-separated segment per list item,
        ' each ";"-separated with the appointment index first; e.g. tag "3;2;5|7;4;1" with
        ' selectedindex 1 gives hentedata {"7","4","1"}.
        If sender.parent.name = "Plan_new" Then
            Plan_new.Exchange_Textbox.Visible = True
            hentedata = sender.tag.ToString.Split("|")(sender.selectedindex).split(";")
            ' The appointment record splits on Chr(254): field 0 is the Id1, fields 1–4 are start
            ' date, start time, end date and end time, and fields 5 and 6 are the two text parts
            ' shown below.
            sel_Dat = Plan_new.Outlookaftaler(hentedata(0)).ToString.Split(Chr(254))
            sel_Id1 = DatoHelper.Id1toNavn(sel_Dat(0))
            Startdato = sel_Dat(1) & " kl: " & sel_Dat(2) & "  Til: " & sel_Dat(3) & " kl: " & sel_Dat(4)
            Dim tst As String = sel_Dat(5)
            oprettet = sel_Dat(5) & vbNewLine & vbNewLine & sel_Dat(6)
            Plan_new.Exchange_Textbox.Text = oprettet
            ' Puts the text box level with the list's top and directly against its right edge.
            Plan_new.Exchange_Textbox.Top = Plan_new.exchange_ListBox.Top
            Plan_new.Exchange_Textbox.Left = Plan_new.exchange_ListBox.Left + Plan_new.exchange_ListBox.Width

        End If
    End Sub
    ''' <summary>
    ''' Hides Plan_new's popup list and text box and repaints its grid, unless the double-click
    ''' handler is in progress.
    ''' </summary>
    Public Sub Leave_exchange()
        If Not Dobbelt_click_exchange_click Then
            Plan_new.exchange_ListBox.Visible = False
            Plan_new.Exchange_Textbox.Visible = False
            Plan_new.DataGridView1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Same hiding for the first read-only form, without the flag check; only the visible grid is
    ''' refreshed, DataGridView2 taking precedence.
    ''' </summary>
    Public Sub Leave_exchange_read1()

        Planread1_new.exchange_ListBox.Visible = False
        Planread1_new.Exchange_Textbox.Visible = False


        If Planread1_new.DataGridView2.Visible = True Then
            Planread1_new.DataGridView2.Refresh()
        Else
            Planread1_new.DataGridView1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Identical to Leave_exchange_read1 but for the second read-only form.
    ''' </summary>
    Public Sub Leave_exchange_read2()

        Planread2_new.exchange_ListBox.Visible = False
        Planread2_new.Exchange_Textbox.Visible = False


        If Planread2_new.DataGridView2.Visible = True Then
            Planread2_new.DataGridView2.Refresh()
        Else
            Planread2_new.DataGridView1.Refresh()
        End If
    End Sub
    Public Sub Dobbelt_click_exchange(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dobbelt_click_exchange_click = True
        Try

            Dim hentedata() As String
            Dim sel_Dat() As String
            Dim sel_Id1 As String
            Dim Startdato As String
            Dim besked As String
            Dim titel As String
            hentedata = sender.tag.ToString.Split("|")(sender.selectedindex).split(";")
            sel_Dat = Plan_new.Outlookaftaler(hentedata(0)).ToString.Split(Chr(254))
            sel_Id1 = DatoHelper.Id1toNavn(sel_Dat(0))
            Startdato = sel_Dat(1) & " kl: " & sel_Dat(2) & "  Til: " & sel_Dat(3) & " kl: " & sel_Dat(4)
            Dim Exchange = sel_Dat(5)
            Dim oprettet = sel_Dat(6)
            besked = "Er du sikker på at du vil slette konflikten - Exchange? "
            titel = "Slette?"
            ' Button2 (No) is the default, so pressing Enter alone does not record the conflict.
            If MessageBox.Show(Plan_new, besked, titel, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2, MessageBoxOptions.RightAlign) = DialogResult.Yes Then
                Dim ds As DataSet = New DataSet
                ' Loads at most one existing row only to obtain the table schema and adapter; the
                ' new row is added to that table and saved through the same adapter.
                Dim objects As Object() = connect_db.SQL_con("SELECT Top 1 * FROM Ugeplan_Fejl_Accept where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plan_new.plannr, "Fejl_Accept", "Fejl22_SelectedIndexChanged", Nothing, True, True, "", "")
                ds = objects(0)
                Dim da As SqlClient.SqlDataAdapter = objects(1)
                Dim dr As DataRow = ds.Tables("Fejl_Accept").NewRow
                Dim dayPuls As String = ""
                ' hentedata(1) is the day offset 0–6 from Datestart, mapped to Danish weekday
                ' names; any other value leaves dayPuls empty.
                If hentedata(1) = 0 Then dayPuls = "Mandag"
                If hentedata(1) = 1 Then dayPuls = "Tirsdag"
                If hentedata(1) = 2 Then dayPuls = "Onsdag"
                If hentedata(1) = 3 Then dayPuls = "Torsdag"
                If hentedata(1) = 4 Then dayPuls = "Fredag"
                If hentedata(1) = 5 Then dayPuls = "Lørdag"
                If hentedata(1) = 6 Then dayPuls = "Søndag"
                ' E.g. Datestart on a Monday with offset 2 gives Wednesday; the next line drops
                ' the time part before it is stored as Dato.
                Dim startDatoDag As DateTime = Plan_new.Datestart.Value.AddDays(hentedata(1))
                Dim sg1 As DateTime = startDatoDag.Date
                dr("Lnogle") = ParameterGrouddata.Lokalnogle
                dr("Aplan") = Plan_new.plannr
                dr("Dato") = DatoHelper.datotodate(sg1)
                ' hentedata(2) is the row index in DataGridView1 whose Rum cell is written into
                ' the error text.
                Dim rk As String = Plan_new.DataGridView1.Rows(hentedata(2)).Cells("Rum").Value.ToString
                ' Longer values are cut to 49 characters here and 99 for the Exchange text before
                ' being built into Fejl.
                If rk.Length > 50 Then rk = rk.Substring(0, 49)
                If Exchange.Length > 100 Then Exchange = Exchange.Substring(0, 99)
                dr("Fejl") = "Exchange: " & dayPuls & ": " & Exchange & " i funktion " & rk & " " & DatoHelper.Id1toID(sel_Dat(0), "") & " " & sel_Dat(1) & " " & sel_Dat(2) & " " & sel_Dat(3) & " " & sel_Dat(4)
                dr("Dato_for_Accept") = DatoHelper.datotodate(Date.Now.ToShortDateString)
                dr("Id11") = Plan_funk.Logon_user.Id1
                ds.Tables("Fejl_Accept").Rows.Add(dr)
                connect_db.SQL_SaveDataset(ds, da, "Fejl_Accept", "Fejl22_SelectedIndexChanged", Nothing, True, "", "", "")

                ' The item is removed before the tag is rewritten, and both use the indexes
                ' read before removal, so items and tag stay aligned.
                Dim selIdx As Integer = sender.selectedindex
                sender.Items.RemoveAt(selIdx)

                Plan_new.exchange_textbox.visible = False
                Dim tagDele As New List(Of String)(sender.tag.ToString.Split("|"c))
                tagDele.RemoveAt(selIdx)
                sender.tag = String.Join("|", tagDele)
                Plan_new.Tjek_DGV_med_traad(-1, -1)

            End If

        Catch ex As Exception
            ' Any failure in lookup, save or list update is shown to the user; the flag is still
            ' cleared afterwards because the reset follows the Try block.
            MessageBox.Show(Plan_new, ex.Message)
        End Try
        Dobbelt_click_exchange_click = False
    End Sub
    ''' <summary>
    ''' h marks that a refresh is needed: an existing row whose SidstOpdt falls on a different day
    ''' than today, or no row at all. Both cases also require StartDate to be later than seven days
    ''' ago and a logged-on user. E.g. StartDate today with SidstOpdt yesterday sets h.
    ''' </summary>
    Public Function GetAppForPlan(ByVal StartDate As DateTime, ByVal hente_Id1 As String, ByVal Aplan As String, ByVal Plan_Readonly As Boolean)
        Dim dsk As DataSet = New DataSet
        Dim SQLstring As String = "SELECT TOP 1 * FROM Plan_ExchangeApp where Dato = " & DatoHelper.datotodate(StartDate) & "  and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Aplan
        Dim FAsdt As String = ""
        Dim FAtxt As String = ""
        Dim fejl As String = Nothing
        Dim objects = connect_db.SQL_con(SQLstring, "Exchange", "Plan_exchange - GetAppForPlan", Nothing, True, False, "", "")
        dsk = objects(0)
        Dim da As SqlClient.SqlDataAdapter = objects(1)
        Dim h As Boolean = False


        If (dsk.Tables("Exchange").Rows.Count > 0) Then
            If StartDate > DateTime.Now.AddDays(-7) AndAlso Logon_user IsNot Nothing Then
                Try
                    ' If SidstOpdt cannot be read as a Date, the exception is swallowed and h
                    ' stays False, so the cached row is used.
                    Dim SidstOpdt As Date = dsk.Tables("Exchange").Rows(0).Item("SidstOpdt")
                    If StartDate > DateTime.Now.AddDays(-7) Then
                        If SidstOpdt.ToShortDateString <> DateTime.Now.ToShortDateString() Then h = True
                    End If
                Catch ex As Exception

                End Try
            End If

        End If
        If dsk.Tables("Exchange").Rows.Count = 0 Then
            If StartDate > DateTime.Now.AddDays(-7) AndAlso Logon_user IsNot Nothing Then
                h = True
            End If
        End If

        ' Refreshes only for editable plans with EWS enabled, fetching the seven days StartDate
        ' through StartDate+6.
        If h And Plan_Readonly = False Then
            If ParameterGrouddata.EWS Then
                Dim av = Module3.Outlook_Aftaler_full_EWS(hente_Id1, DatoHelper.datotodate(StartDate.ToShortDateString), DatoHelper.datotodate(StartDate.AddDays(6).ToShortDateString))
                ' Part 0 of the EWS result becomes fejl and part 1 becomes FAtxt; a result without
                ' a Chr(253) leaves FAtxt empty and nothing is stored.
                Dim array As String() = av.ToString.Split(Chr(253))
                fejl = array(0)
                If array.Count > 1 Then

                    FAtxt = array(1)
                    ' Stored only when part 0 is non-empty; the statement updates the row for this
                    ' date, key and plan, and inserts it if no row was touched.
                    If array(0) <> "" Then
                        Try
                            SQLstring = "   UPDATE Plan_ExchangeApp SET SidstOpdt = @Timenow, ExchangeApp = @Byte where Dato = @Dato  and Lnogle = @Lnogle and Aplan = @Aplan" &
                           "   IF @@ROWCOUNT=0 " &
                       "   INSERT INTO Plan_ExchangeApp (Lnogle,Aplan,Dato,SidstOpdt,ExchangeApp) VALUES(@Lnogle, @Aplan,@Dato, @Timenow, @Byte);"
                            Using editConn As New SqlClient.SqlConnection(DatoHelper.conn(0))
                            Dim editCmd As New SqlClient.SqlCommand(SQLstring, editConn)
                            editConn.Open()
                            editCmd.Parameters.AddWithValue("@Lnogle", ParameterGrouddata.Lokalnogle)
                            editCmd.Parameters.AddWithValue("@Aplan", Aplan)
                            editCmd.Parameters.AddWithValue("@Dato", DatoHelper.datotodate(StartDate))
                            editCmd.Parameters.AddWithValue("@Timenow", DateTime.Now)
                            ' The two parts are joined with Chr(253) and encrypted together,
                            ' matching the split after decryption below.
                            editCmd.Parameters.AddWithValue("@Byte", TripleDES.Encrypt(array(0) & Chr(253) & array(1)))
                            editCmd.ExecuteNonQuery()
                            editConn.Close()
                            End Using
                        Catch ex As Exception
                        End Try
                    End If

                End If

            End If
        End If
        ' Used only when no fresh fetch set fejl: the cached row from the first query is
        ' decrypted, and FAsdt becomes "-1", Chr(255) and the stored SidstOpdt.
        If dsk.Tables("Exchange").Rows.Count > 0 Then
            If fejl Is Nothing AndAlso Logon_user IsNot Nothing Then

                ' One fixed local key returns a hard-coded string instead of decrypting the stored
                ' data.
                If ParameterGrouddata.Lokalnogle.ToLower <> "testdb999" Then
                    Dim av As String = TripleDES.Decrypt(dsk.Tables("Exchange").Rows(0).Item("ExchangeApp")).ToString()
                    Dim array As String() = av.ToString.Split(Chr(253))
                    fejl = array(0)
                    If array.Count > 1 Then
                        FAtxt = array(1)
                        FAsdt = "-1" & Chr(255) & dsk.Tables("Exchange").Rows(0).Item("SidstOpdt").ToString
                    End If
                Else
                    Return "ÿ747þ18-02-2020þ08:00þ18-02-2020þ15:30þKollegiemødeþÿ747þ19-02-2020þ08:00þ19-02-2020þ15:30þMøde med SiemensþAng. indkøb af nye autosprøjter" & Chr(253) & Chr(253) & " -1ÿ23-01-2020 07:50:17"
                End If


            End If
        End If

        ' The same fixed string is returned for plan 16 under that key, even when no row exists.
        If Aplan = 16 AndAlso ParameterGrouddata.Lokalnogle.ToLower.Trim = "testdb999" Then
            Return "ÿ747þ18-02-2020þ08:00þ18-02-2020þ15:30þKollegiemødeþÿ747þ19-02-2020þ08:00þ19-02-2020þ15:30þMøde med SiemensþAng. indkøb af nye autosprøjter" & Chr(253) & Chr(253) & " -1ÿ23-01-2020 07:50:17"
        End If

        ' Result layout is fejl, FAtxt, FAsdt joined by Chr(253); when nothing was loaded, fejl is
        ' Nothing and concatenates as empty, giving just the two separators.
        Return fejl & Chr(253) & FAtxt & Chr(253) & FAsdt
    End Function
    ''' <summary>
    ''' Passes straight through to Module3.Outlook_Aftaler_EWS with no caching in Plan_ExchangeApp.
    ''' </summary>
    Public Function GetAppForPopup(ByVal Id1 As String, ByVal Dat As String)
        Dim av As String = Module3.Outlook_Aftaler_EWS(Id1, Dat)

        Return av
    End Function

End Module
