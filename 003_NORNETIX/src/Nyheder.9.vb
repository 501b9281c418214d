' Part of a Windows Forms form: it moves the selection in the SkrivEndgv grid from a text box,
' opens other forms from menu items, and on load shows up to ten Afdkat buttons filled from rows
' of the Afd table. Each button's Tag holds a row's Id1, which Afdkat1_Click uses to fetch that
' row again and open either its stored link or its stored document. A menu item collects the
' user's plan numbers and, when there is more than one, asks which to use before opening
' Plan_Personlig. For attachments, a file is picked, copied into an Upload temp folder and listed
' in DGVFiler, whose columns Opret_column_vedhaftfiler must build before any row is added.
Imports System.Data.OleDb
Imports System.Threading
Imports System.Data.SqlClient
Imports System.IO
Imports Renci.SshNet
Imports Renci.SshNet.ConnectionInfo
Imports System.Threading.Thread
Imports Microsoft.IdentityModel.Tokens
Imports Independentsoft.Exchange
Imports System.ServiceModel
Imports EasyByte
Imports Independentsoft.Webdav.Exchange
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Web.HttpUtility
Imports Microsoft.IdentityModel.JsonWebTokens


Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Enter clicks skriventilfoj and then clears the box. Up and Down move the selected cell in
    ''' SkrivEndgv by one row, but only within the range of visible rows found by the scans below.
    ''' </summary>
    Private Sub TextBox4_keydown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            skriventilfoj.PerformClick()
            TextBox4.Text = ""
        End If
        If e.KeyCode = Keys.Up Then
            ' Queues seven Right keystrokes (eight for Down) to the active control, ahead of the
            ' selection change below.
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")

            ' Scans from the top for the first visible row. j ends at 1 only when no row is
            ' visible. Example: rows 0 and 1 hidden and row 2 visible gives i = 2, j = 0. With no
            ' rows at all, the loop stops at once with i = 0.
            Dim i As Integer = 0
            Dim j As Integer = 0
            Do Until j = 1 OrElse i >= SkrivEndgv.Rows.Count OrElse SkrivEndgv.Rows(i).Visible
                i += 1
                If SkrivEndgv.Rows.Count = i Then
                    i = SkrivEndgv.Rows.Count - 1
                    j = 1
                End If
            Loop
            ' Moves up only when the current row lies below the first visible row. Example: first
            ' visible row 2 and current row 5 selects row 4. With no current cell, Y is -1 and
            ' nothing moves.
            If SkrivEndgv.CurrentCellAddress.Y > i AndAlso j = 0 Then


                ' The row above is selected only if its first cell is visible. A hidden row is not
                ' skipped, so the selection then stays where it is.
                If SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y - 1).Cells(0).Visible = True Then
                    SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y - 1).Cells(0).Selected = True
                End If
            End If
        End If
        If e.KeyCode = Keys.Down Then
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            SendKeys.Send("{RIGHT}")
            ' Mirror of the Up scan: it finds the last visible row from the bottom, and j = 1
            ' means none was found. With no rows, i starts at -1 and the loop exits on i < 0.
            Dim i As Integer = SkrivEndgv.Rows.Count - 1
            Dim j As Integer = 0
            Do Until j = 1 OrElse i < 0 OrElse SkrivEndgv.Rows(i).Visible
                i -= 1
                If i = -1 Then
                    i = 0
                    j = 1
                End If
            Loop

            ' Moves down only while the current row is above the last visible row. Cell 0 of the
            ' next row is selected directly.
            If SkrivEndgv.CurrentCellAddress.Y < i AndAlso j = 0 Then
                SkrivEndgv.Rows(SkrivEndgv.CurrentCellAddress.Y + 1).Cells(0).Selected = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the panel gets focus while visible, a Tab passes focus on to the next control. Any
    ''' exception from SendKeys is ignored.
    ''' </summary>
    Private Sub GroupPanelskriv_Enter(sender As Object, e As EventArgs) Handles GroupPanelskriv.Enter
        Try
            If GroupPanelskriv.Visible = True Then
                SendKeys.Send("{TAB}")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AdminToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AdminToolStripMenuItem.Click
        Admin.Show()
        Admin.BringToFront()
    End Sub

    Private Sub LogViewAdminToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles LogViewAdminToolStripMenuItem1.Click
        LogViewAdmin.Show()
        LogViewAdmin.BringToFront()
    End Sub

    ''' <summary>
    ''' Closes any open AfvigerSkema and AfvigerV2 so that AfvigerV2 opens anew. Fane is set after
    ''' Show, so this runs after that form's Load.
    ''' </summary>
    Private Sub News_Click(sender As Object, e As EventArgs) Handles News.Click
        If AfvigerSkema.Created = True Then
            AfvigerSkema.Close()
        End If
        If AfvigerV2.Created Then
            AfvigerV2.Close()
        End If
        AfvigerV2.Show()
        AfvigerV2.Fane.Text = "0"
    End Sub

    ''' <summary>
    ''' Without a logged-on user, the timers are stopped, Alle_Users is reset and the form closes
    ''' before any query runs.
    ''' </summary>
    Private Sub meload_opretter_katastrofeplan(sender As Object, e As EventArgs) Handles Me.Load
        If Logon_user Is Nothing Then
            LoadTimer.Enabled = False
            Timer1.Enabled = False
            Alle_Users = New All_Users(True)
            MsgBox("Der skete en fejl ved login, logger ud igen. Prøv igen!!")
            Close()
            Exit Sub
        End If
        Dim ds1 As New DataSet
        Dim tempint As Integer

        ' AND binds tighter than OR, so the query selects rows for this Lokalnogle whose Inaktiv
        ' is 0 or null, ordered by Id1. Single quotes in the key are doubled.
        ds1 = SQL_con("Select * from Afd  where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Inaktiv = 0 or Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Inaktiv is null order by Id1", "kat", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        ' Row index n maps to button Afdkat(n+1) and menu item VejledningToolStripMenuItem(n+1),
        ' for indexes 0–9 only. Later rows get no button. A row with neither Katastrofeplan nor
        ' Katastrofe_link leaves its button untouched, so positions stay fixed. Example: if row 1
        ' is empty, Afdkat2 is skipped and row 2 can still show Afdkat3.
        Do Until tempint >= ds1.Tables("kat").Rows.Count
            If tempint = 0 Then
                If ds1.Tables("kat").Rows(0).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(0).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat1.Text = ds1.Tables("kat").Rows(0).Item("Afd").ToString
                    ' Id1 goes into Tag as text. The click handler appends it to its query, and
                    ' the matching menu item gets the same tag.
                    Afdkat1.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat1.Visible = True
                    VejledningToolStripMenuItem1.Tag = Afdkat1.Tag
                    VejledningToolStripMenuItem1.Visible = True

                End If

            End If

            If tempint = 1 Then
                If ds1.Tables("kat").Rows(1).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(1).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat2.Text = ds1.Tables("kat").Rows(1).Item("Afd").ToString
                    Afdkat2.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat2.Visible = True
                    VejledningToolStripMenuItem2.Tag = Afdkat2.Tag
                    VejledningToolStripMenuItem2.Visible = True
                End If
            End If
            If tempint = 2 Then
                If ds1.Tables("kat").Rows(2).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(2).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat3.Text = ds1.Tables("kat").Rows(2).Item("Afd").ToString
                    Afdkat3.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat3.Visible = True
                    VejledningToolStripMenuItem3.Tag = Afdkat3.Tag
                    VejledningToolStripMenuItem3.Visible = True
                End If
            End If
            If tempint = 3 Then
                If ds1.Tables("kat").Rows(3).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(3).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat4.Text = ds1.Tables("kat").Rows(3).Item("Afd").ToString
                    Afdkat4.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat4.Visible = True
                    VejledningToolStripMenuItem4.Tag = Afdkat4.Tag
                    VejledningToolStripMenuItem4.Visible = True
                End If
            End If
            If tempint = 4 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat5.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat5.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat5.Visible = True
                    VejledningToolStripMenuItem5.Tag = Afdkat5.Tag
                    VejledningToolStripMenuItem5.Visible = True
                End If
            End If
            If tempint = 5 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat6.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat6.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat6.Visible = True
                    VejledningToolStripMenuItem6.Tag = Afdkat6.Tag
                    VejledningToolStripMenuItem6.Visible = True
                End If
            End If
            If tempint = 6 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat7.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat7.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat7.Visible = True
                    VejledningToolStripMenuItem7.Tag = Afdkat7.Tag
                    VejledningToolStripMenuItem7.Visible = True
                End If
            End If
            If tempint = 7 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat8.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat8.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat8.Visible = True
                    VejledningToolStripMenuItem8.Tag = Afdkat8.Tag
                    VejledningToolStripMenuItem8.Visible = True
                End If
            End If
            If tempint = 8 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat9.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat9.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat9.Visible = True
                    VejledningToolStripMenuItem9.Tag = Afdkat9.Tag
                    VejledningToolStripMenuItem9.Visible = True
                End If
            End If

            If tempint = 9 Then
                If ds1.Tables("kat").Rows(tempint).Item("Katastrofeplan").ToString <> "" OrElse ds1.Tables("kat").Rows(tempint).Item("Katastrofe_link").ToString <> "" Then
                    Afdkat10.Text = ds1.Tables("kat").Rows(tempint).Item("Afd").ToString
                    Afdkat10.Tag = ds1.Tables("kat").Rows(tempint).Item("Id1").ToString
                    Afdkat10.Visible = True
                    VejledningToolStripMenuItem10.Tag = Afdkat10.Tag
                    VejledningToolStripMenuItem10.Visible = True
                End If
            End If
            tempint += 1
        Loop

    End Sub

    ''' <summary>
    ''' Reads Id1 from the sender's Tag through late binding and loads that Afd row. An empty
    ''' Katastrofe_link means the document stored in Katastrofedoc is written to the Doc temp folder
    ''' and opened through its file association. Otherwise the link itself is passed to
    ''' Process.Start. The code reads Rows(0) without checking that a row came back.
    ''' </summary>
    Private Sub Afdkat1_Click(sender As Object, e As EventArgs) Handles Afdkat1.Click
        Dim query As String = "SELECT TOP 1 * FROM Afd where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Id1 = " & sender.tag
        ' Creating the folder up front lets the FileStream below open a path inside it.
        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(DrevC("n") + "\Nornetix\HOStemp\Doc")
        Dim MyDs As New DataSet
        MyDs = SQL_con(query, "Link", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name + " " + System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        If MyDs.Tables("Link").Rows(0).Item("Katastrofe_link").ToString = "" Then
            Dim data As DataRow = MyDs.Tables("Link").Rows(0)
            Dim fileData As Byte() = TryCast(data("Katastrofedoc"), Byte())
            If Not fileData Is Nothing Then
                ' The array length equals UBound + 1. Example: a 1024-byte array has UBound 1023.
                Dim fileDataLength As Long = UBound(fileData) + 1
                Dim docPath As String = DrevC("n") + "\Nornetix\HOStemp\Doc\" & Path.GetFileName(data("Katastrofeplan").ToString)

                ' Any old copy is removed first. A failed delete is taken to mean the document is
                ' open, and the method stops. Deleting also matters because OpenOrCreate does not
                ' truncate: a shorter new file written over a longer one would keep the old
                ' trailing bytes.
                If IO.File.Exists(docPath) Then
                    Try
                        IO.File.Delete(docPath)
                    Catch ex As Exception
                        MsgBox("Dokumentet er åbent")
                        Exit Sub
                    End Try
                End If
                Dim fs As New FileStream(docPath, FileMode.OpenOrCreate, FileAccess.Write)
                fs.Write(fileData, 0, CType(fileDataLength, Integer))
                fs.Close()
                MyDs = Nothing

                Process.Start(docPath)
            Else
                MsgBox("Der er ikke uploaded et dokument")
            End If
        Else
            Process.Start(MyDs.Tables("Link").Rows(0).Item("Katastrofe_link").ToString)
        End If
    End Sub

    Private Sub UdskrivPersonaleGrupperToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdskrivPersonaleGrupperToolStripMenuItem.Click
        UdskrivPersonale.Show()
        UdskrivPersonale.BringToFront()
    End Sub

    ''' <summary>
    ''' Tries plan numbers 0–100. A number is kept when Ansat_I_Fremtid returns "Ja" for
    ''' Logon_user.PlanAnsat and "-n-" appears in FindActivePlans' result. Any exception ends the
    ''' scan silently but keeps the numbers found so far. Example: plans 3 and 7 give "3-7-".
    ''' </summary>
    Private Sub UdskrivPersonligPlanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UdskrivPersonligPlanToolStripMenuItem.Click
        Dim massen As String = ""
        Dim activeplans As String = FindActivePlans()
        Dim svar As String
        Try

            For i As Integer = 0 To 100
                If Ansat_I_Fremtid(i, Logon_user.PlanAnsat, "", 0) = "Ja" Then
                    ' The dashes on both sides keep 1 from matching inside 12.
                    If InStr(activeplans, "-" & i & "-") > 0 Then massen += i & "-"
                End If
            Next
        Catch
        End Try
        If massen = "" Then
            MsgBox("Du er ikke oprettet på en plan!")
            Exit Sub
        End If
        ' Drops the trailing dash, so "3-7-" becomes "3-7". A dash still left means more than one
        ' plan.
        massen = massen.Substring(0, massen.Length - 1)
        If InStr(massen, "-") > 0 Then
            ' The dialog input is built as the prompt, "|160|", then an id|name pair for each
            ' matching plan in ParameterGrouddata.Planer. The same shared svar field is read back
            ' after ShowDialog as the chosen plan.
            svar = "Du er oprettet på flere planer - hvilken arbejdsplan vil du importere?|160|"
            For i As Integer = 0 To ParameterGrouddata.MaxPlaner
                ' Wrapping massen in dashes lets its first and last numbers match too.
                If InStr("-" & massen & "-", "-" & ParameterGrouddata.Planer(i, 0) & "-") > 0 Then
                    svar &= ParameterGrouddata.Planer(i, 0) & "|" & ParameterGrouddata.Planer(i, 1) & "|"
                End If
            Next
            MsgBox_custom.svar = svar
            Dim MyMsgBox_custom = New MsgBox_custom()
            MyMsgBox_custom.ShowDialog()
            massen = MsgBox_custom.svar
        End If

        ' The plan string, one number such as "3" or the dialog's answer, reaches Plan_Personlig
        ' through Tag, with this form as Owner.
        Dim Plan_Personlig2 As New Plan_Personlig With {
            .Owner = Me,
            .Tag = massen
        }
        Plan_Personlig2.Show()

    End Sub

    Private Sub GrupperToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrupperToolStripMenuItem.Click
        Grupper.Show()
    End Sub

    ''' <summary>
    ''' Opens NyhederEjLast as a modal dialog owned by this form.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim tempform As New NyhederEjLast
        tempform.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The picker opens only when the Encrypted_vedhaftninger_placering directory exists. It starts
    ''' at the root of DrevC("C"), and the chosen path goes into Filtextbox for Uploadfil_Click_1.
    ''' Cancel leaves the text box unchanged.
    ''' </summary>
    Private Sub Uploadfil_Click(sender As Object, e As EventArgs) Handles Findfil.Click
        Dim tempinfo As New IO.DirectoryInfo(Encrypted_vedhaftninger_placering)
        If tempinfo.Exists Then

            OpenFileDialog1.InitialDirectory = DrevC("C") + "\"
            OpenFileDialog1.Title = "Open a File"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "*|*"
            Dim svar As DialogResult = OpenFileDialog1.ShowDialog()
            If svar <> DialogResult.Cancel Then
                Filtextbox.Text = OpenFileDialog1.FileName
                Exit Sub
            End If
        Else
            MsgBox("Ingen kontakt til fil-server - Fejl: Ikke kontakt til Sygehus domænet")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds DGVFiler with five columns: visible Filnavn, an image column at index 3 used for
    ''' the minus icon, and hidden Filplacering, Lokal and Doc_overforsel. It also empties the
    ''' Upload temp folder, so copies staged earlier are dropped. Failures in the folder steps are
    ''' ignored.
    ''' </summary>
    Public Sub Opret_column_vedhaftfiler()

        DGVFiler.Columns.Clear()
        DGVFiler.Rows.Clear()
        DGVFiler.Columns.Add("Filnavn", "Filnavn")
        DGVFiler.Columns.Add("Filplacering", "Filplacering")
        DGVFiler.Columns.Add("Lokal", "Lokal")
        Dim btn As DataGridViewImageColumn = New DataGridViewImageColumn()
        DGVFiler.Columns.Add(btn)
        DGVFiler.Columns.Add("Doc_overforsel", "Doc_overforsel")
        DGVFiler.Columns("Filnavn").Width = "162"
        DGVFiler.Columns("Filplacering").Visible = False
        ' Index 3 is the image column, because it was the fourth column added. The string widths
        ' convert implicitly to integers.
        DGVFiler.Columns(3).Width = "30"
        DGVFiler.Columns("Lokal").Visible = False
        DGVFiler.Columns("Doc_overforsel").Visible = False
        Try
            DeleteFilesInDir(DrevC("n") + "\Nornetix\HOStemp\TempFiler\Upload\")

        Catch
        End Try
        Try
            Directory.CreateDirectory(DrevC("n") + "\Nornetix\HOStemp\TempFiler\Upload")
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Needs a path in Filtextbox. An empty grid gets its columns built first, which also clears
    ''' the Upload folder, even when the grid only became empty because its rows were removed.
    ''' </summary>
    Private Sub Uploadfil_Click_1(sender As Object, e As EventArgs) Handles Uploadfil.Click
        If Filtextbox.Text = "" Then
            MsgBox("Find filen først")
            Exit Sub
        End If
        If DGVFiler.RowCount = 0 Then Opret_column_vedhaftfiler()

        Dim tempplacering As String = ""
        Dim nyfilplacering As String = ""
        Dim tempfilnavn As String = ""

        tempplacering = Filtextbox.Text
        ' Takes the text after the last backslash by reversing the string. Example: "C:\a\b.txt"
        ' reverses to "txt.b\a\:C", the backslash is at 6, the first 5 characters are "txt.b", and
        ' reversing them gives "b.txt".
        tempfilnavn = StrReverse(tempplacering)
        Dim s = InStr(tempfilnavn, "\")
        tempfilnavn = StrReverse(tempfilnavn.Substring(0, s - 1))
        Try
            Directory.CreateDirectory(DrevC("n") + "\Nornetix\HOStemp\TempFiler\Upload\")
            nyfilplacering = DrevC("n") + "\Nornetix\HOStemp\TempFiler\Upload\" & tempfilnavn
            ' File.Copy without overwrite throws when the name is already staged. The catch
            ' reports that as a same-name attachment, and no row is added. If the source file no
            ' longer exists, nothing is copied and the text box keeps its text, but the row is
            ' still added.
            If IO.File.Exists(tempplacering) Then
                IO.File.Copy(tempplacering, nyfilplacering)
                Filtextbox.Text = ""
            End If
            ' The row holds the name, the staged path, Lokal = "Ja", the minus image loaded from
            ' Resources under the startup path, and an empty Doc_overforsel.
            DGVFiler.Rows.Add(tempfilnavn, DrevC("n") + "\Nornetix\HOStemp\TempFiler\Upload\" & tempfilnavn, "Ja", Image.FromFile(Application.StartupPath & "/Resources/minus.jpg"), "")
        Catch ex As Exception
            If InStr(ex.Message, "already exist") > 0 Then
                MsgBox("En fil af samme navn er vedhæftet")
            Else
                MsgBox(ex.Message.ToString)
            End If


        End Try

    End Sub


End Class
