' Saves a news item from this form, either by updating the item being edited or by inserting a new
' one, and mails and notifies each active user employed in a plan picked as recipient. The text of
' Tilfojelse chooses the edit or insert path. Both paths read the recipient string from
' DatoHelper.vischecked("k"), use a HashSet so each user is contacted once, and collect in Set1
' the users whose mail should count as read. They then save the row and its files, and push the
' item to the web when the server string holds "DBMSSOCN ". Afterwards the form is cleared and
' LasEgenKnap is clicked.
Imports System.Text.RegularExpressions

Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used as the Tilfoj parent of a new item when Tilfojknap is "ja" and Nyheder.Tilfoj is 0;
    ''' being Shared, one value serves every instance of the form.
    ''' </summary>
    Public Shared Id1nyhed As Integer

    ''' <summary>
    ''' Validates the inputs, then runs the edit or the insert branch, and in both cases resets the
    ''' entry fields at the end; nothing is saved or sent when validation fails.
    ''' </summary>
    Private Sub opdatere_Click(sender As Object, e As EventArgs) Handles opdatere.Click

        Dim Messbox As String
        ' Any single failing check shows the error box instead of saving. The expiry check
        ' compares converted dates, so an expiry equal to today is reported as not chosen, and a
        ' "-" from vischecked is reported as no recipient.
        If Overskrift.Text = "" OrElse rtf1.Text = "" OrElse DatoHelper.datotodate(DateTimePicker2.Value) = DatoHelper.datotodate(Date.Now) OrElse RumBox.Text = "" OrElse DatoHelper.vischecked("k") = "-" OrElse RumBox.Text = "Vælg" Then
            ' Each failed check appends its own line, so several problems appear in one box;
            ' "Vælg" and an empty category give different lines.
            Messbox = "Fejl:"
            If RumBox.Text = "Vælg" Then
                Messbox = Messbox + vbNewLine + "* Der er ikke valgt 'Kategori' - gør søgning nemmere"
            End If
            If Overskrift.Text = "" Then
                Messbox = Messbox + vbNewLine + "* Ingen overskrift"
            End If
            If rtf1.Text = "" Then
                Messbox = Messbox + vbNewLine + "* Ingen tekst"
            End If
            If RumBox.Text = "" Then
                Messbox = Messbox + vbNewLine + "* Ingen kategori valgt"
            End If
            If DatoHelper.datotodate(DateTimePicker2.Value) = DatoHelper.datotodate(Date.Now) Then
                Messbox = Messbox + vbNewLine + "* Udløbsdato ikke valgt"
            End If
            If DatoHelper.vischecked("k") = "-" Then
                Messbox = Messbox + vbNewLine + "* Der er ikke valgt modtager"
            End If
            MsgBox(Messbox)
        Else
            ' The button is disabled before the slow saving and mailing, and this handler does not
            ' enable it again.
            opdatere.Enabled = False
            ' Only the exact text "Rette i indlæg" selects the edit branch, which updates the row
            ' whose Id1 is retteid1; any other text inserts a new row.
            If Tilfojelse.Text = "Rette i indlæg" Then
                Dim da As System.Data.SqlClient.SqlDataAdapter
                Dim ds As DataSet


                ds = New DataSet
                ' The result is indexed as the dataset at 0 and the adapter at 1, and
                ' SQL_SaveDataset needs that adapter later to write the edited row back.
                Dim dataA As Object = connect_db.SQL_con("Select TOP 1 * from Nyheder where Id1 = " & retteid1 & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Nyheder", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodInfo.GetCurrentMethod.Name, Nothing, True, True, "", "")
                ds = dataA(0)
                da = dataA(1)

                ' Only rows with SendToMail "True" and an Exchange_Email containing "@" are used
                ' below; Plan_Ansat is what Ansat_I_Fremtid checks against the chosen plan.
                Dim sql As String = ("SELECT Id1,id,Plan_Ansat,SendToMailSetAsRead,SendToMail,Exchange_Email FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and aktive = 1 order by id ")
                Dim Ds1ansat As New DataSet

                Ds1ansat = connect_db.SQL_con(sql, "Bruger", "Henter alle navne under udfylder plan", Nothing, False, True, "", "")

                ' Set1 starts from the stored value, so users already marked stay marked and new
                ' Id1s are appended only if absent.
                Dim Set1 As String = ds.Tables("Nyheder").Rows(0).Item("Set1").ToString
                Dim Modtagere As New System.Collections.Generic.HashSet(Of String)

                ' Outer dashes are trimmed before splitting, e.g. "-P3-P7-" gives "P3" and "P7";
                ' only tokens containing "P" count as plans, and "P" is removed, so "3" and "7" go
                ' to Ansat_I_Fremtid.
                For Each Element2 As String In DatoHelper.vischecked("k").ToString.Trim("-").Split("-")
                    If InStr(Element2, "P") > 0 Then


                        ' Runs once per selected part, but a user who passes the checks for two of
                        ' them gets only one mail and one notification.
                        For j As Integer = 0 To Ds1ansat.Tables("Bruger").Rows.Count - 1
                            If Ds1ansat.Tables("Bruger").Rows(j).Item("SendToMail").ToString = "True" AndAlso InStr(Ds1ansat.Tables("Bruger").Rows(j).Item("Exchange_Email").ToString, "@") > 0 Then
                                ' With AndAlso, Modtagere.Add is tried only after Ansat_I_Fremtid
                                ' returns "Ja", so a user rejected for one plan can still be
                                ' reached through a later plan; Add returns False for an Id1
                                ' already added, which skips the repeat.
                                If Ansat_I_Fremtid(Element2.Replace("P", ""), Ds1ansat.Tables("Bruger").Rows(j).Item("Plan_Ansat").ToString, "", 0) = "Ja" AndAlso Modtagere.Add(Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString) Then 'Tjekker om personen er ansat
                                    ' These users' Id1 values are added to the item's Set1, e.g. "d-12-"
                                    ' becomes "d-12-40-".
                                    If Ds1ansat.Tables("Bruger").Rows(j).Item("SendToMailSetAsRead").ToString = "True" AndAlso InStr(Set1, "-" & Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString & "-") = 0 Then
                                        Set1 = Set1 + Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString + "-"
                                    End If
                                    ' One slot per DGVFiler row, but only rows whose Lokal cell is
                                    ' "Ja" get an attachment; the other slots stay Nothing and go
                                    ' to SendEmail as they are. With no rows the bound is -1,
                                    ' which gives an empty array.
                                    Dim attachments(Me.DGVFiler.RowCount - 1) As Net.Mail.Attachment
                                    Try
                                        For i = 0 To Me.DGVFiler.RowCount - 1 Step +1
                                            If Me.DGVFiler.Rows(i).Cells("Lokal").Value = "Ja" Then
                                                ' A fresh Attachment is opened for every recipient,
                                                ' because each one is disposed after that
                                                ' recipient's mail.
                                                Dim insertNewFile As New System.Net.Mail.Attachment(Me.DGVFiler.Rows(i).Cells("Filplacering").Value)
                                                attachments(i) = insertNewFile
                                            End If
                                        Next

                                        ' The mail subject is prefixed "(Nyhed - Rettet) " and its
                                        ' body is the HTML conversion of rtf1 with images.
                                        SendBesked.SendEmail(Ds1ansat.Tables("Bruger").Rows(j).Item("Exchange_Email").ToString, "(Nyhed - Rettet) " + Overskrift.Text.Replace("åØå", ""), Send_besked.ConvertToHTML(Me.rtf1, True, "image"), attachments)
                                        ' In this branch the notification gets the full HTML body
                                        ' and retteid1 as the item reference.
                                        NotificationCenter.SendNotification1(Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString, ParameterGrouddata.AfdKode, "(Nyhed - Rettet) " + Overskrift.Text.Replace("åØå", ""), Send_besked.ConvertToHTML(Me.rtf1, True, "image"), "News", CInt(DatoHelper.datotodate(Date.Today.Date)), retteid1)

                                    Finally
                                        ' The Finally disposes each attachment created so far,
                                        ' even when creating one or sending fails; the exception
                                        ' still leaves the loops.
                                        For i = 0 To Me.DGVFiler.RowCount - 1 Step +1

                                            If attachments(i) IsNot Nothing Then
                                                attachments(i).Dispose()
                                            End If
                                        Next
                                    End Try
                                End If
                            End If
                        Next
                    End If
                Next

                ' "åØå" is removed from the heading before storing. Dato, Tid, Navn and Tilfoj are
                ' not rewritten, so an edit keeps the original creation time and parent.
                ds.Tables("Nyheder").Rows(0).Item("Overskrift") = Overskrift.Text.Replace("åØå", "")
                ds.Tables("Nyheder").Rows(0).Item("Nyheder") = Send_besked.ConvertToHTML(Me.rtf1, True, "image")
                ds.Tables("Nyheder").Rows(0).Item("Rumnr") = DatoHelper.Rumtextnr(RumBox.Text)
                ds.Tables("Nyheder").Rows(0).Item("Udlober") = DatoHelper.datotodate(DateTimePicker2.Value)
                ds.Tables("Nyheder").Rows(0).Item("Andretdato") = DatoHelper.datotodate(Date.Today.Date)
                ds.Tables("Nyheder").Rows(0).Item("Vis") = DatoHelper.vischecked("k")
                ds.Tables("Nyheder").Rows(0).Item("Set1") = Set1
                ' CheckState is stored as it is, so the column gets the checkbox's state value
                ' rather than a Boolean.
                ds.Tables("Nyheder").Rows(0).Item("GivBesked") = Besked_Udløb.CheckState
                ds.Tables("Nyheder").Rows(0).Item("ShowAsPopup") = ShowAsPopup.Checked

                If Me.SendSom.Checked = True Then
                    ds.Tables("Nyheder").Rows(0).Item("Afsender") = Logon_user.Title_Afsender
                Else
                    ds.Tables("Nyheder").Rows(0).Item("Afsender") = Nothing
                End If
                If Me.Hoj_prioitet.Checked = True Then
                    ds.Tables("Nyheder").Rows(0).Item("Hoj_prioitet") = 1
                Else
                    ds.Tables("Nyheder").Rows(0).Item("Hoj_prioitet") = 0
                End If

                ' In this branch the save comes after the mails, so recipients are mailed even if
                ' the save then fails.
                connect_db.SQL_SaveDataset(ds, da, "Nyheder", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodInfo.GetCurrentMethod.Name, Nothing, True, "", "", "")
                ' The files are stored under retteid1 with kind "N", followed by the upload of
                ' attachments for the same Id1.
                Gem_filer_fra_nyheder_og_beskeder(retteid1, "N")
                Vedhaft_filer.Upload_filer(retteid1)

                ' The web push runs only when the server string contains "DBMSSOCN" followed by a
                ' space.
                If InStr(ParameterGrouddata.Serverstreng, "DBMSSOCN ") > 0 Then
                    Dim AfsendeAfd As String = ""
                    If Not ds.Tables("Nyheder").Rows(0).Item("Afsender") Is DBNull.Value Then
                        ' The sender label is the user's name plus the Afsender title when one is
                        ' stored; otherwise it is the name plus Bet and Afd, converted by
                        ' BetId1toID and AfdId1toID, in parentheses.
                        AfsendeAfd = "" & Plan_funk.Logon_user.Navn & " / " & ds.Tables("Nyheder").Rows(0).Item("Afsender")
                    Else
                        AfsendeAfd = "" & Plan_funk.Logon_user.Navn & " / (" & DatoHelper.BetId1toID(Plan_funk.Logon_user.Bet) & " / " & DatoHelper.AfdId1toID(Plan_funk.Logon_user.Afd) & ")"
                    End If

                    Nyheder_to_web.Nyheder_to_web_local(ds.Tables("Nyheder").Rows(0).Item("Id1"), ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString, ds.Tables("Nyheder").Rows(0).Item("Nyheder").ToString, ds.Tables("Nyheder").Rows(0).Item("Dato").ToString + "|" + ds.Tables("Nyheder").Rows(0).Item("Tid").ToString, ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, AfsendeAfd, ds.Tables("Nyheder").Rows(0).Item("Tilfoj").ToString)

                End If
                TilføjeIndlægToolStripMenuItem.Enabled = True
                Me.Skrivtilfoj.Enabled = True
                ' Setting this text back takes the form out of edit mode, so the next save
                ' inserts.
                Me.Tilfojelse.Text = "Tilføjelse"
            Else

                Dim da As System.Data.SqlClient.SqlDataAdapter
                Dim ds As DataSet

                ds = New DataSet
                ' One existing row is fetched only to get the table layout and the adapter; the
                ' new row is added beside it, and that row is left unchanged.
                Dim dataA As Object = connect_db.SQL_con("Select TOP 1 * from Nyheder where Lnogle = '" & ParameterGrouddata.Lokalnogle & "'", "Nyheder", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodInfo.GetCurrentMethod.Name, Nothing, True, True, "", "")
                ds = dataA(0)
                da = dataA(1)
                Dim dr As DataRow = ds.Tables("Nyheder").NewRow
                dr("Lnogle") = ParameterGrouddata.Lokalnogle
                dr("Overskrift") = Overskrift.Text.Replace("åØå", "")
                dr("Nyheder") = Send_besked.ConvertToHTML(Me.rtf1, True, "image")
                dr("Bet") = Logon_user.Bet
                dr("Afd") = Logon_user.Afd
                dr("Vis") = DatoHelper.vischecked("k")
                dr("GivBesked") = Besked_Udløb.CheckState
                dr("ShowAsPopup") = ShowAsPopup.Checked
                dr("ShowAsPopupLogComputer") = ""
                dr("Navn") = Logon_user.Navn
                dr("Dato") = DatoHelper.datotodate(Date.Now)
                ' Only the minute is zero-padded: 9:05 gives "9:05" and 14:30 gives "14:30".
                Dim tidMinut As String = Date.Now.Minute
                If tidMinut.Length = 1 Then tidMinut = "0" & tidMinut
                dr("Tid") = Date.Now.Hour & ":" & tidMinut
                dr("Oprettet") = Logon_user.FatherID
                dr("Udlober") = DatoHelper.datotodate(DateTimePicker2.Value)
                dr("Rumnr") = DatoHelper.Rumtextnr(RumBox.Text)
                ' Set1 and Setgem start as "d-"; Set1 is overwritten by the Update command after
                ' mailing.
                dr("Set1") = ("d-")
                dr("Setgem") = ("d-")
                dr("Andretdato") = 0

                ' In reply mode the parent is Nyheder.Tilfoj when it is non-zero, else Id1nyhed;
                ' outside reply mode Tilfoj is 0.
                If Me.Tilfojknap = "ja" Then
                    If Nyheder.Tilfoj = 0 Then
                        dr("Tilfoj") = Nyheder.Id1nyhed
                    Else
                        dr("Tilfoj") = Nyheder.Tilfoj
                    End If
                Else
                    dr("Tilfoj") = 0
                End If
                If Me.SendSom.Checked = True Then
                    dr("Afsender") = Logon_user.Title_Afsender
                Else
                    dr("Afsender") = Nothing
                End If
                If Me.Hoj_prioitet.Checked = True Then
                    dr("Hoj_prioitet") = 1
                Else
                    dr("Hoj_prioitet") = 0
                End If

                ds.Tables("Nyheder").Rows.Add(dr)

                connect_db.SQL_SaveDataset(ds, da, "Nyheder", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodInfo.GetCurrentMethod.Name, Nothing, True, "", "", "")
                ds.Clear()
                ' The database assigns the new Id1, so the newest row by this FatherID under this
                ' Lnogle is read back. This takes the newest such row at query time as the one
                ' just saved.
                ds = connect_db.SQL_con("Select top 1 Tilfoj,Id1,Overskrift,Nyheder,dato,Tid,Vis,Afsender from Nyheder where Oprettet = " & Logon_user.FatherID & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' order by Id1 desc", "Nyheder", Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & Reflection.MethodInfo.GetCurrentMethod.Name, Nothing, False, True, "", "")
                Gem_filer_fra_nyheder_og_beskeder(ds.Tables("Nyheder").Rows(0).Item("Id1"), "N")
                Dim sql As String = ("SELECT Id1,id,Plan_Ansat,SendToMailSetAsRead,SendToMail,Exchange_Email FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and aktive = 1 order by id ")
                Dim Ds1ansat As New DataSet


                Ds1ansat = connect_db.SQL_con(sql, "Bruger", "Henter alle navne under udfylder plan", Nothing, False, True, "", "")
                ' Set1 is rebuilt from "d-" with no presence check, because Modtagere already
                ' admits each Id1 once; users 12 and 40 give "d-12-40-".
                Dim Set1 = "d-"
                Dim Modtagere As New System.Collections.Generic.HashSet(Of String)

                For Each Element2 As String In DatoHelper.vischecked("k").Trim("-").Split("-")
                    If InStr(Element2, "P") > 0 Then


                        For j As Integer = 0 To Ds1ansat.Tables("Bruger").Rows.Count - 1
                            If Ds1ansat.Tables("Bruger").Rows(j).Item("SendToMail").ToString = "True" AndAlso InStr(Ds1ansat.Tables("Bruger").Rows(j).Item("Exchange_Email").ToString, "@") > 0 Then
                                If Ansat_I_Fremtid(Element2.Replace("P", ""), Ds1ansat.Tables("Bruger").Rows(j).Item("Plan_Ansat").ToString, "", 0) = "Ja" AndAlso Modtagere.Add(Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString) Then 'Tjekker om personen er ansat
                                    If Ds1ansat.Tables("Bruger").Rows(j).Item("SendToMailSetAsRead").ToString = "True" Then
                                        Set1 = Set1 + Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString + "-"
                                    End If

                                    Dim attachments(Me.DGVFiler.RowCount - 1) As Net.Mail.Attachment
                                    Try
                                        For i = 0 To Me.DGVFiler.RowCount - 1 Step +1
                                            If Me.DGVFiler.Rows(i).Cells("Lokal").Value = "Ja" Then
                                                Dim insertNewFile As New System.Net.Mail.Attachment(Me.DGVFiler.Rows(i).Cells("Filplacering").Value)
                                                attachments(i) = insertNewFile
                                            End If
                                        Next
                                        SendBesked.SendEmail(Ds1ansat.Tables("Bruger").Rows(j).Item("Exchange_Email").ToString, "(Nyhed) " + Overskrift.Text.Replace("åØå", ""), Send_besked.ConvertToHTML(Me.rtf1, True, "image"), attachments)
                                        ' The regex strips opening and closing font and div tags
                                        ' from the notification body only, e.g. "<div><font
                                        ' size=2>Hi</font></div>" becomes "Hi"; the mail keeps
                                        ' them.
                                        NotificationCenter.SendNotification1(Ds1ansat.Tables("Bruger").Rows(j).Item("Id1").ToString, ParameterGrouddata.AfdKode, "(Nyhed) " + Overskrift.Text.Replace("åØå", ""), Regex.Replace(Send_besked.ConvertToHTML(Me.rtf1, True, "image"), "</?(font|div)[^>]*>", String.Empty, RegexOptions.IgnoreCase), "News", CInt(DatoHelper.datotodate(Date.Today.Date)), ds.Tables("Nyheder").Rows(0).Item("Id1"))
                                    Finally
                                        For i = 0 To Me.DGVFiler.RowCount - 1 Step +1
                                            If attachments(i) IsNot Nothing Then
                                                attachments(i).Dispose()
                                            End If
                                        Next
                                    End Try
                                End If
                            End If
                        Next
                    End If
                Next

                ' Set1 is written with a separate command because the dataset was reloaded with
                ' only a few columns and has no adapter.
                connect_db.SQL_command("Update Nyheder Set  Set1 = '" & Set1 & "' where Id1 =" & ds.Tables("Nyheder").Rows(0).Item("Id1"), "Update Set1", Nothing, False, "")

                ' Attachments are uploaded under the Id1 read back above.
                If ds.Tables("Nyheder").Rows.Count > 0 Then Vedhaft_filer.Upload_filer(ds.Tables("Nyheder").Rows(0).Item("Id1"))

                If InStr(ParameterGrouddata.Serverstreng, "DBMSSOCN ") > 0 Then
                    Dim AfsendeAfd As String = ""
                    If Not ds.Tables("Nyheder").Rows(0).Item("Afsender") Is DBNull.Value Then
                        AfsendeAfd = "" & Logon_user.Navn & " / " & ds.Tables("Nyheder").Rows(0).Item("Afsender")
                    Else
                        AfsendeAfd = "" & Logon_user.Navn & " / (" & DatoHelper.BetId1toID(Logon_user.Bet) & " / " & DatoHelper.AfdId1toID(Logon_user.Afd) & ")"
                    End If
                    ' This is the same web push as in the edit branch, fed from the reloaded row.
                    Nyheder_to_web.Nyheder_to_web_local(ds.Tables("Nyheder").Rows(0).Item("Id1"), ds.Tables("Nyheder").Rows(0).Item("Overskrift").ToString, ds.Tables("Nyheder").Rows(0).Item("Nyheder").ToString, ds.Tables("Nyheder").Rows(0).Item("Dato").ToString + "|" + ds.Tables("Nyheder").Rows(0).Item("Tid").ToString, ds.Tables("Nyheder").Rows(0).Item("Vis").ToString, AfsendeAfd, ds.Tables("Nyheder").Rows(0).Item("Tilfoj").ToString)
                End If
            End If


            ' These fields are reset after either branch. The expiry returns to today, which
            ' validation rejects until another date is picked.
            Hoj_prioitet.Checked = False
            Overskrift.Clear()
            rtf1.Clear()
            DGVFiler.Rows.Clear()
            DateTimePicker2.Value = Date.Today
            ' PerformClick raises LasEgenKnap's Click as if the user had pressed it.
            LasEgenKnap.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Sogrum is hidden while Sogalle is checked and shown again when it is cleared.
    ''' </summary>
    Private Sub Sogalle_CheckedChanged(sender As Object, e As EventArgs) Handles Sogalle.CheckedChanged
        If Sogalle.Checked = True Then
            Me.Sogrum.Visible = False
        Else
            Me.Sogrum.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the clicks of both Noteknap and Noter.
    ''' </summary>
    Private Sub Noteknap_Click(sender As Object, e As EventArgs) Handles Noteknap.Click, Noter.Click
        Noteform.Show()
    End Sub

    ''' <summary>
    ''' Process.Start opens the clicked link text with the system's default handler for it.
    ''' </summary>
    Private Sub RichTextBox1_LinkClicked(sender As Object, e As LinkClickedEventArgs)
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub
End Class
