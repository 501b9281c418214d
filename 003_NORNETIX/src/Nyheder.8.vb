' Handles composing and sending a message, and filing received messages into the user's folder
' tree. Sending validates the form, builds one new Mail row, emails each opted-in recipient with
' the local files attached, saves the row, re-reads it to learn its Id1, then uploads files and
' sends a notification. The recipient pickers share state between SkrivEndgv (checkbox in column
' 0, a Gruppe column listing member ids as "[Id]") and the SkrivEnTil list. Each message's Til
' column holds "d-" followed by "FatherId-(n)-" per recipient, where n is the folder number that
' drag-drop and folder deletion read and rewrite from tree node Tags.
Imports System.ServiceModel
Imports System.IO
Imports System.Security.Cryptography
Imports System.ServiceModel.Description
Imports System.Net.Mail
Imports Microsoft.IdentityModel.Tokens

Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    Private Sub Skrivensend_Click(sender As Object, e As EventArgs) Handles Skrivensend.Click


        ' Errors are appended to this prefix, so the message is blocked whenever the text differs
        ' from the bare "Fejl:". For example, an empty heading and no recipients gives "Fejl:", "*
        ' Ingen overskrift" and "* Ingen modtager valgt" on separate lines.
        Dim fejl As String = "Fejl:"

        If Overskrift.Text = "" Then
            fejl = fejl & vbNewLine & "* Ingen overskrift"
        End If
        If rtf1.Text = "" Then
            fejl = fejl & vbNewLine & "* Ingen tekst"
        End If
        If SkrivEnTil.Rows.Count = 0 Then
            fejl = fejl & vbNewLine & "* Ingen modtager valgt"
        End If

        If fejl <> "Fejl:" Then
            MsgBox(fejl)
            Exit Sub
        End If
        ' Disabled for the rest of the send and enabled again in the final step of this method.
        Skrivensend.Enabled = False

        Dim Nyhederdataset As New DataSet
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As Object()

        ' With this flag set, SQL_con returns an array holding the DataSet at index 0 and the
        ' adapter at index 1. The table supplies the columns for NewRow, and the adapter saves the
        ' new row later.
        ds = connect_db.SQL_con("SELECT TOP 1 * FROM Mail", "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
        Nyhederdataset = ds(0)
        da = ds(1)


        Dim I As Integer = 0


        Dim nyhederrow As DataRow
        nyhederrow = Nyhederdataset.Tables("Nyheder").NewRow
        ' This HTML is reused for the emailed body, the encoded and encrypted stored copies, and
        ' the notification text.
        Dim nyhedstekst As String = Send_besked.ConvertToHTML(rtf1, True, "image")
        nyhederrow("Overskrift") = Encoder.Encodetext(Overskrift.Text.Replace("åØå", ""))
        nyhederrow("Nyheder") = Encoder.Encodetext(nyhedstekst)
        ' Each recipient adds "FatherId-(flag)-". For example, user 12 with mark-as-read and user
        ' 7 without gives "d-12-(1)-7-(0)-".
        Dim til As String = "d-"
        Dim tilforfemail As String = ""
        While I < SkrivEnTil.Rows.Count
            Dim bruger As Object = New SingleUser()
            All_Users.GetSingelUserFromId1(bruger, SkrivEnTil.Rows(I).Cells("Id1").Value)
            ' Mail goes only to users whose SendToMail reads "True" and whose address contains
            ' "@". The others are still recorded in Til.
            If bruger.SendToMail.ToString = "True" AndAlso InStr(bruger.ExchangeEmail, "@") > 0 Then
                ' With an empty file grid, this is an empty array. Rows not marked "Lokal" = "Ja"
                ' leave Nothing slots, which the dispose loop skips.
                Dim attachments(DGVFiler.RowCount - 1) As System.Net.Mail.Attachment


                For i1 = 0 To DGVFiler.RowCount - 1
                    ' Files loop, process each file

                    If DGVFiler.Rows(i1).Cells("Lokal").Value = "Ja" Then
                        Dim fil As Attachment = New Attachment(DGVFiler.Rows(i1).Cells("Filplacering").Value)
                        attachments(i1) = fil
                    End If
                Next
                ' Attachments are created again for each recipient, because Finally disposes them
                ' after every send, even when SendEmail throws.
                Try
                    SendBesked.SendEmail(bruger.ExchangeEmail, Overskrift.Text.Replace("åØå", ""), nyhedstekst, attachments)
                Finally
                    For i2 = 0 To DGVFiler.RowCount - 1
                        If attachments(i2) IsNot Nothing Then
                            attachments(i2).Dispose()
                        End If
                    Next
                End Try

                ' Flag 1 is written only for mailed users who chose to have mailed messages set as
                ' read. Everyone else starts at 0.
                If bruger.SendToMailSetAsRead.ToString = "True" Then
                    til += bruger.FatherId & "-(1)-"
                Else
                    til += bruger.FatherId & "-(0)-"
                End If

            Else
                til += bruger.FatherId & "-(0)-"

            End If


            ' Collects the grid's Id1 values, not FatherId, for the notification call.
            tilforfemail += SkrivEnTil.Rows(I).Cells("Id1").Value & "-"
            I = I + 1

        End While

        nyhederrow("Til") = til
        nyhederrow("Dato") = DatoHelper.datotodate(Date.Now.ToShortDateString)
        nyhederrow("Overskrift_bin") = TripleDES.Encrypt(Overskrift.Text.Replace("åØå", "").ToString)
        nyhederrow("Nyheder_bin") = TripleDES.Encrypt(nyhedstekst)
        ' Fixed starting values for a new message. Setgem starts as "d-" so that later deletions
        ' can append "FatherId-".
        nyhederrow("Set1") = "d-"
        nyhederrow("Setgem") = "d-"
        nyhederrow("Rumnr") = "0"
        nyhederrow("Udlober") = 0
        nyhederrow("Andretdato") = 0
        nyhederrow("Tilfoj") = 0
        nyhederrow("Afd") = Logon_user.Afd
        nyhederrow("Bet") = Logon_user.Bet
        nyhederrow("Vis") = "-"
        nyhederrow("Oprettet") = Logon_user.FatherID

        nyhederrow("Navn") = Logon_user.Navn
        Dim minut As String = ""

        ' Only minutes are padded. At 9:05 this gives "9:05", and at 14:30 it gives "14:30".
        If Date.Now.TimeOfDay.Minutes < 10 Then
            minut = "0" & Date.Now.TimeOfDay.Minutes
        Else
            minut = Date.Now.TimeOfDay.Minutes
        End If


        nyhederrow("Tid") = Date.Now.TimeOfDay.Hours & ":" & minut
        nyhederrow("MailAfsenderSlet") = 0
        If Hoj_prioitet.Checked Then
            nyhederrow("Hoj_prioitet") = 1
        Else
            nyhederrow("Hoj_prioitet") = 0
        End If

        Nyhederdataset.Tables("Nyheder").Rows.Add(nyhederrow)

        ' The row must be saved before the lookup below, because Id1 is only known once the row
        ' exists in the database.
        connect_db.SQL_SaveDataset(Nyhederdataset, da, "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
        Dim dsLastMail As New DataSet

        ' Without the array flag, SQL_con returns the DataSet itself. The newest Mail row created
        ' by this user, by Id1, is taken as the one just saved.
        dsLastMail = connect_db.SQL_con("Select top 1 * from Mail where Oprettet = " & Logon_user.FatherID & " order by Id1 desc", "Nyheder", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")

        If dsLastMail.Tables("Nyheder").Rows.Count > 0 Then
            ' Files and notifications are keyed by the new Mail Id1.
            Vedhaft_filer.Upload_filer(dsLastMail.Tables("Nyheder").Rows(0).Item("Id1"))
        End If
        Gem_filer_fra_nyheder_og_beskeder(dsLastMail.Tables("Nyheder").Rows(0).Item("Id1"), "B")

        ' The notification body drops font and div tags but keeps their content, so "<div><font
        ' size=2>Hej</font></div>" becomes "Hej".
        NotificationCenter.SendNotification1(tilforfemail, ParameterGrouddata.AfdKode, Overskrift.Text.Replace("åØå", ""), System.Text.RegularExpressions.Regex.Replace(nyhedstekst, "</?(font|div)[^>]*>", String.Empty, System.Text.RegularExpressions.RegexOptions.IgnoreCase), "Message", DatoHelper.datotodate(Date.Today.Date), dsLastMail.Tables("Nyheder").Rows(0).Item("Id1"))
        ' Clears the recipients and the form so the next message starts empty. The PerformClick
        ' calls rerun those buttons' handlers.
        SkrivEnTil.Rows.Clear()

        Skrivalleknap.PerformClick()

        Overskrift.Text = ""
        rtf1.Text = ""
        Hoj_prioitet.Checked = False
        BeskedKnap.PerformClick()
        Skrivensend.Enabled = True


    End Sub

    ''' <summary>
    ''' Toggles the current SkrivEndgv row. A checked person is removed. A checked group removes its
    ''' listed members. An unchecked person is added. An unchecked group adds every listed member
    ''' who is not already checked.
    ''' </summary>
    Private Sub skriventilfoj_Click(sender As Object, e As EventArgs) Handles skriventilfoj.Click


        Dim i As Integer = 0

        ' Acts only when the checkbox cell of the current row is the selected cell.
        If SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells(0).Selected Then


            If SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells(0).Value = True Then
                If skriventilfoj.Focused = False Then

                    Dim dv As Integer = 0
                    SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells(0).Value = False


                    ' For a person row, remove the matching SkrivEnTil entry and uncheck every
                    ' group row whose Gruppe contains "[thatId]".
                    If SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("gruppe").Value.ToString = "" Then
                        i = 0

                        While i < SkrivEnTil.Rows.Count
                            If SkrivEnTil.Rows(i).Cells("Id1").Value.ToString = SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("Id1").Value.ToString Then

                                dv = 0
                                While dv < SkrivEndgv.Rows.Count

                                    If InStr(SkrivEndgv.Rows(dv).Cells("Gruppe").Value.ToString, "[" & SkrivEnTil.Rows(i).Cells("Id1").Value.ToString & "]") > 0 Then

                                        SkrivEndgv.Rows(dv).Cells(0).Value = False


                                    End If
                                    dv = dv + 1
                                End While

                                SkrivEnTil.Rows.RemoveAt(i)
                            End If
                            i = i + 1
                        End While

                    Else
                        ' antal and i are both lowered after RemoveAt so the row that shifts into
                        ' place is examined. With A, B, C and B removed at i=1, i returns to 1 and
                        ' finds C, and antal becomes 2.
                        Dim antal As Integer = SkrivEnTil.Rows.Count
                        While i < antal
                            If InStr(SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("Gruppe").Value.ToString, "[" & SkrivEnTil.Rows(i).Cells("Id1").Value.ToString & "]") > 0 Then

                                Dim k As Integer = 0
                                While k < SkrivEndgv.Rows.Count
                                    ' The person row gets unchecked, then so does any group row
                                    ' listing that person, so that group boxes never stay checked
                                    ' after a member is removed.
                                    If SkrivEndgv.Rows(k).Cells("Id1").Value = SkrivEnTil.Rows(i).Cells("Id1").Value.ToString Then
                                        SkrivEndgv.Rows(k).Cells(0).Value = False

                                        dv = 0
                                        While dv < SkrivEndgv.Rows.Count

                                            If InStr(SkrivEndgv.Rows(dv).Cells("Gruppe").Value.ToString, "[" & SkrivEndgv.Rows(k).Cells("Id1").Value.ToString & "]") > 0 AndAlso SkrivEndgv.Rows(k).Cells("gruppe").Value.ToString = "" Then

                                                SkrivEndgv.Rows(dv).Cells(0).Value = False

                                            End If
                                            dv = dv + 1
                                        End While

                                    End If
                                    k = k + 1
                                End While

                                SkrivEnTil.Rows.RemoveAt(i)
                                i = i - 1
                                antal = antal - 1
                            End If
                            i = i + 1
                        End While

                    End If

                End If
            Else

                ' An empty Gruppe marks a person row. It is checked and added as name plus Id1.
                If SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("gruppe").Value.ToString = "" Then
                    SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells(0).Value = True
                    SkrivEnTil.Rows.Add(SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("Navn").Value, SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("Id1").Value)

                Else

                    Dim memb As String
                    ' findInGroup returns members as "[Id]" tokens, with today's date passed as
                    ' both date arguments. Only person rows whose Id1 appears and that are still
                    ' unchecked get added, so nobody is listed twice.
                    memb = Grupper.findInGroup(SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells("Gruppe").Value.ToString, DatoHelper.datotodate(Date.Now), DatoHelper.datotodate(Date.Now))


                    While i < SkrivEndgv.Rows.Count

                        If InStr(memb, "[" & SkrivEndgv.Rows(i).Cells("Id1").Value.ToString & "]") > 0 AndAlso SkrivEndgv.Rows(i).Cells("gruppe").Value.ToString = "" Then
                            If SkrivEndgv.Rows(i).Cells(0).Value = False Then

                                SkrivEndgv.Rows(i).Cells(0).Value = True
                                SkrivEnTil.Rows.Add(SkrivEndgv.Rows(i).Cells("Navn").Value, SkrivEndgv.Rows(i).Cells("Id1").Value)

                            End If

                        End If
                        i = i + 1
                        ' Set on every pass, so after the loop the group row itself ends up
                        ' checked.
                        SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y).Cells(0).Value = True
                    End While

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected SkrivEnTil entry and unchecks both the person row with that Id1 and
    ''' every group row listing "[Id1]". Nothing happens when the list is empty.
    ''' </summary>
    Private Sub skrivenfjern_Click(sender As Object, e As EventArgs) Handles skrivenfjern.Click


        If SkrivEnTil.Rows.Count > 0 Then
            Dim k As New Integer

            k = 0
            While k < SkrivEndgv.Rows.Count
                If SkrivEndgv.Rows(k).Cells("Id1").Value = SkrivEnTil.Rows(SkrivEnTil.CurrentCellAddress.Y).Cells("Id1").Value.ToString Then
                    SkrivEndgv.Rows(k).Cells(0).Value = False
                ElseIf InStr(SkrivEndgv.Rows(k).Cells("Gruppe").Value.ToString, "[" & SkrivEnTil.Rows(SkrivEnTil.CurrentCellAddress.Y).Cells("Id1").Value.ToString & "]") > 0 Then
                    SkrivEndgv.Rows(k).Cells(0).Value = False


                End If

                k = k + 1
            End While

            SkrivEnTil.Rows.RemoveAt(SkrivEnTil.CurrentCellAddress.Y)
        End If

    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs)

        ' The selected folder's Tag becomes the current folder number in MailTag.
        MailTag.Text = TreeView11.SelectedNode.Tag
        TextBox3.Text = "Besked ulæst"
    End Sub

    ''' <summary>
    ''' Runs on a drop onto the tree, but the target is the tree's SelectedNode, not the node under
    ''' the drop point. Each EmailDGV row whose "bmp" cell is selected has its Mail row loaded,
    ''' changed and saved on its own.
    ''' </summary>
    Private Sub TreeView1_NodeMouseHover1(sender As Object, e As DragEventArgs) Handles TreeView11.DragDrop

        ' Stops the message blink when the only listed message is being moved out of folder "0".
        If EmailDGV.Rows.Count = 1 AndAlso MailTag.Text = "0" Then
            Beskedblink.Enabled = False
            BeskedKnap.BackColor = Color.Transparent
        End If


        For i1 = 0 To EmailDGV.Rows.Count - 1

            If EmailDGV.Rows(i1).Cells("bmp").Selected Then
                Dim Mailtabel As DataSet = New DataSet
                Dim da As SqlClient.SqlDataAdapter
                Dim ds As Object()
                ds = connect_db.SQL_con("Select TOP 1 * from Mail where Id1 = " & EmailDGV.Rows(i1).Cells("Id1").Value, "Mail", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, True, "", "")
                Mailtabel = ds(0)
                da = ds(1)

                If TreeView11.SelectedNode.Tag <> "4" Then ' Hvis ikke slet besked

                    Dim til As String = Mailtabel.Tables("Mail").Rows(0).Item("Til")
                    ' Locates this user's "(n)" in Til. With "d-12-(1)-7-(0)-" and FatherID 12,
                    ' InStr finds "-12-" at 2, so startd = 2+2+1 = 5. The substring from 5 is
                    ' "(1)-7-(0)-", whose ")" is at 3. Substring(5,3) is therefore "(1)", and with
                    ' Tag "2" the result is "d-12-(2)-7-(0)-".
                    Dim startd As Integer = InStr(til, "-" & Logon_user.FatherID & "-") + Logon_user.FatherID.ToString.Length + 1
                    Dim slutd As Integer = InStr(til.Substring(startd, til.Length - startd), ")")

                    til = til.Replace("-" & Logon_user.FatherID & "-" & til.Substring(startd, slutd), "-" & Logon_user.FatherID & "-(" & TreeView11.SelectedNode.Tag & ")")

                    Mailtabel.Tables("Mail").Rows(0).Item("Til") = til

                Else ' Slet besked
                    ' Folder Tag "4" does not touch Til. Instead it appends the user once to
                    ' Setgem, guarded by the "-FatherID-" check, giving for example "d-12-".
                    If InStr(Mailtabel.Tables("Mail").Rows(0).Item("Setgem"), "-" & Logon_user.FatherID & "-") = 0 Then
                        Mailtabel.Tables("Mail").Rows(0).Item("Setgem") += Logon_user.FatherID & "-"
                    End If
                End If


                connect_db.SQL_SaveDataset(Mailtabel, da, "Mail", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, True, "", "", "")
            End If
        Next

        MailTag.Text = TreeView11.SelectedNode.Tag
        If TreeView11.SelectedNode.Tag = "0" Then
            ' Last is shown only when the drop target is folder "0". It is never hidden here.
            Last.Visible = True
        End If
    End Sub

    Private Sub TreeView11_NodeMouseHover6(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView11.NodeMouseDoubleClick

        ' A left double-click starts renaming the selected node. Errors, such as having no
        ' selected node, are ignored.
        If e.Button = MouseButtons.Left Then
            Try
                TreeView11.LabelEdit() = True
                TreeView11.SelectedNode.BeginEdit()

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub TreeView11_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles TreeView11.AfterLabelEdit

        ' Label is Nothing when editing was cancelled without a change, and an empty name is
        ' ignored. In both cases the database keeps its name.
        If e.Label IsNot Nothing Then

            If e.Label.ToString <> "" Then
                ' Single and double quotes are removed before the name is put into the SQL text
                ' and onto the node, so both show the same stripped name.
                Dim test As String = e.Label.ToString.Replace("'", "").Replace("""", "")
                connect_db.SQL_command("Update MailTreeExtra Set  Overskrift = '" & test & "' where Id11 =" & Logon_user.FatherID & " and Nr = " & e.Node.Tag, "cheked besked_læst", Nothing, False, "")
                TreeView11.Nodes(e.Node.Index).Text = test

            End If
        End If
        TreeView11.LabelEdit = False

    End Sub

    ''' <summary>
    ''' Deletes the folder whose number is in the sender's Tag, but only when no Mail row has
    ''' "-FatherID-(tag)-" in Til. The tree is then cleared and rebuilt by Beskedmode.
    ''' </summary>
    Private Sub SletMappe(sender As Object, e As EventArgs)

        If connect_db.SQL_con("SELECT   top 1   Mail.Til  FROM    Mail where Mail.Til like '%-" & Logon_user.FatherID & "-(" & sender.tag & ")-%' ", "MailTreeExtra", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "").Tables("MailTreeExtra").Rows.Count = 0 Then

            connect_db.SQL_command("Delete FROM MailTreeExtra where Id11 = " & Logon_user.FatherID & " and Nr = " & sender.tag, "", Nothing, True, "")
            TreeView11.Nodes.Clear()
            DBModule.Beskedmode()
        Else
            MsgBox("Kan ikke slette mapper med beskeder i!!")

        End If
    End Sub

    ''' <summary>
    ''' Creates a folder numbered one above this user's highest Nr, or 10 if there is none, so 13
    ''' leads to 14. After reloading the tree, the new node is found by its Tag and put into label
    ''' edit, so the rename is saved through AfterLabelEdit.
    ''' </summary>
    Private Sub OpretNyBeskedMappe()
        Dim MailtreeDataset As DataSet

        MailtreeDataset = connect_db.SQL_con("Select TOP 1 * from MailTreeExtra where Id11 = " & Logon_user.FatherID & " order by Nr desc", "MailTreeExtra", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        Dim nr As Integer = 10
        If MailtreeDataset.Tables("MailTreeExtra").Rows.Count > 0 Then
            nr = CType(MailtreeDataset.Tables("MailTreeExtra").Rows(0).Item("Nr").ToString, Integer) + 1
        End If

        connect_db.SQL_command("INSERT INTO MailTreeExtra (Id11,Overskrift,Nr) VALUES(" & Logon_user.FatherID & ",'Ny mappe'," & nr & " )", "", Nothing, True, "")
        DBModule.Beskedmode()
        For i = 0 To TreeView11.Nodes.Count - 1
            If TreeView11.Nodes(i).Tag = nr Then
                TreeView11.SelectedNode = TreeView11.Nodes(i)
                TreeView11.LabelEdit = True
                TreeView11.SelectedNode.BeginEdit()
            End If
        Next
    End Sub

End Class
