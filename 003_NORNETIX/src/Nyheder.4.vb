' Switches the Nyheder form between its views: posts, email folders and the search panel. Most
' handlers run the same steps: clear the grid and tabs, call a mode method, refill the overview
' grid with Udfyld_NyhedsoversigtDGV(False), then fill the reading pane with webbrowserudfyld(0).
' webbrowserbusy is 1 while those two calls run. The email view copies the folder tree from
' Module3 when EWS is set, otherwise from Module2. Laeserude is the reading pane type, and it
' keeps the last page text it was given so that text can be read back.
Imports System.Runtime.Serialization.Formatters.Binary
Imports Renci.SshNet
Imports Independentsoft.Exchange
Imports Independentsoft.Webdav.Exchange
Imports System.Net.Mail
Imports System.ServiceModel.Channels
Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    Public WithEvents ListViewFiler As System.Windows.Forms.ListView
    Public WithEvents EmailTreeview As System.Windows.Forms.TreeView
    Public WithEvents EmailDGV As System.Windows.Forms.DataGridView
    Public WithEvents SogEmailCombo As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Typed as Laeserude, not WebBrowser, so reads of WebBrowser1.DocumentText go through the
    ''' shadowing property and return the stored page.
    ''' </summary>
    Public WithEvents WebBrowser1 As Laeserude

    '// BeskedKnap (Besked) 
    Private Sub Besked_Click1(sender As Object, e As EventArgs) Handles BeskedKnap.Click
        ' Puts Back_Panel 2 pixels above and left of the clicked button, behind it.
        ' LasEgenKnap_Click does the same for its own button.
        Back_Panel.Location = New Point(BeskedKnap.Left - 2, BeskedKnap.Top - 2)
        Cursor = Cursors.WaitCursor
        HentPanel.Visible = False
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        EmailDGV.Refresh()
        ' The flag stays at 1 only while the grid and the pane are refilled and goes back to 0
        ' right after. Every view handler below follows this same pattern.
        webbrowserbusy = 1
        Beskedmode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default

    End Sub
    '// LasEmailKnap (Email) 

    Private Sub UlastEmail_Click(sender As Object, e As EventArgs) Handles UlastEmail.Click
        EmailTreeview.Nodes.Clear()
        ' Setting an empty string also empties the text Laeserude stores, so reads of DocumentText
        ' then return the engine's own page.
        WebBrowser1.DocumentText = ""
        SvarbeskedPanel.Visible = False
        EmailTop.Visible = False
        Email_nyhed_resize()
        ListViewFiler.Items.Clear()
        HentPanel.Visible = False
        If EWS Then
            For Each node In Module3.listfolder_treenode.Nodes
                ' Nodes are cloned because a TreeNode can belong to only one tree, and the module
                ' trees must stay as they are. Adding the originals here would throw.
                EmailTreeview.Nodes.Add(node.Clone)
            Next
        Else

            For Each node In Module2.listfolder_treenode.Nodes
                EmailTreeview.Nodes.Add(node.Clone)
            Next

        End If

        ' With no folders in the module tree, the grid, tabs and mode are left unchanged.
        If EmailTreeview.Nodes.Count <> 0 Then

            EmailTreeview.Visible = True
            EmailDGV.DataSource = Nothing
            Tab.Tag = ""
            Tab.TabPages.Clear()
            EmailDGV.Refresh()
            LasEmailmode()
            ' Clearing the selection first makes the assignment of node 0 a real change, so the
            ' tree raises its selection events for the first folder.
            EmailTreeview.SelectedNode = Nothing
            EmailTreeview.SelectedNode = EmailTreeview.Nodes(0)

        End If
    End Sub
    '// LasEgenKnap (Lasteget)
    Private Sub LasEgenKnap_Click(sender As Object, e As EventArgs) Handles LasEgenKnap.Click, LæsIEgenGruppeToolStripMenuItem.Click
        Back_Panel.Location = New Point(LasEgenKnap.Left - 2, LasEgenKnap.Top - 2)
        HentPanel.Visible = False
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        EmailDGV.Refresh()
        webbrowserbusy = 1
        LasEgenmode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub
    '// Sealle (till)
    Private Sub Sealle_Click(sender As Object, e As EventArgs) Handles SeAlleKnap.Click, LæsAltIAfdelingenToolStripMenuItem.Click
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        HentPanel.Visible = False
        EmailDGV.Refresh()
        webbrowserbusy = 1
        LasAllemode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default

    End Sub
    '// Foretrukne ( der hver person vælger hvilken afdelinger man vil se) 
    Private Sub Foretrukne_Click(sender As Object, e As EventArgs) Handles ForetrukneKnap.Click, SeForetrukneToolStripMenuItem.Click
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        HentPanel.Visible = False
        EmailDGV.Refresh()
        webbrowserbusy = 1
        Foretruknemode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub
    '// SogKnappen (Søgningknap) 
    Private Sub Sog_Click(sender As Object, e As EventArgs) Handles SogKnappen.Click, SøgIIndlægToolStripMenuItem.Click
        enmaned.Visible = False
        enmanedalt.Visible = False
        SeEgneIndlag.Visible = False
        HentPanel.Visible = False

        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()

        Dim ds As DataSet = New DataSet()
        ' Apostrophes in Lokalnogle are doubled so they stay inside the SQL string literal. Rows
        ' arrive by Afd descending, then Bet, then Sorter, and each loop below adds tabs in that
        ' order.
        ds = SQL_con("select * from Rum where Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' order by Afd desc, Bet, Sorter ", "Rum", System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name & " " & System.Reflection.MethodBase.GetCurrentMethod().Name, Nothing, False, True, "", "")
        ' Tab 0 has an empty caption and an empty Tag. Every tab added after it carries the room's
        ' Id1 in its Tag.
        Tab.TabPages.Add("")
        Tab.TabPages(0).Tag = ""
        Dim t As Integer
        For t = 0 To ds.Tables("Rum").Rows.Count - 1
            ' First pass adds the user's own rooms, where both Afd and Bet match, and the shared
            ' rooms with Afd "0".
            If (ds.Tables("Rum").Rows(t)("Afd").ToString = Logon_user.Afd AndAlso ds.Tables("Rum").Rows(t)("Bet").ToString = Logon_user.Bet.ToString) OrElse ds.Tables("Rum").Rows(t)("Afd").ToString = "0" Then
                Tab.TabPages.Add(ds.Tables("Rum").Rows(t)("Rum").ToString)
                Tab.TabPages(Tab.TabPages.Count - 1).Tag = ds.Tables("Rum").Rows(t)("Id1").ToString
            End If
        Next t

        For t = 0 To ds.Tables("Rum").Rows.Count - 1
            ' Second pass adds every other room, with BetId1toID of its Bet in brackets after the
            ' name. When Logon_user.Bet is 0, a room is added only if both Afd and Bet differ from
            ' the user's. For example, a room with the user's Afd but another Bet is skipped.
            If ((ds.Tables("Rum").Rows(t)("Afd").ToString <> Logon_user.Afd AndAlso ds.Tables("Rum").Rows(t)("Bet").ToString <> Logon_user.Bet.ToString) OrElse Logon_user.Bet <> 0) AndAlso ds.Tables("Rum").Rows(t)("Afd").ToString <> "0" AndAlso Not (ds.Tables("Rum").Rows(t)("Afd").ToString = Logon_user.Afd AndAlso ds.Tables("Rum").Rows(t)("Bet").ToString = Logon_user.Bet.ToString) Then
                Tab.TabPages.Add(ds.Tables("Rum").Rows(t)("Rum").ToString & "(" & BetId1toID(ds.Tables("Rum").Rows(t)("Bet").ToString) & ")")
                Tab.TabPages(Tab.TabPages.Count - 1).Tag = ds.Tables("Rum").Rows(t)("Id1").ToString
            End If
        Next t

        EmailDGV.Refresh()
        Sogmode()
        SogEmailCombo.DataSource = Nothing
        SogEmailCombo.Items.Clear()
        Dim sogEmailliste As New ArrayList

        Try
            If EWS Then
                Dim i As Integer
                ' The loop starts at 1, so node 0 never becomes a search choice, and it stops
                ' after index 5. With 8 folders the list gets nodes 1 to 5. With one folder or
                ' none it stays empty and the combo is not bound.
                For i = 1 To Module3.listfolder_treenode.Nodes.Count - 1
                    sogEmailliste.Add(New GroupItem(Module3.listfolder_treenode.Nodes(i).Text, Module3.listfolder_treenode.Nodes(i).Tag))
                    If i = 5 Then
                        Exit For
                    End If

                Next
            Else


                Dim i As Integer
                For i = 1 To Module2.listfolder_treenode.Nodes.Count - 1
                    sogEmailliste.Add(New GroupItem(Module2.listfolder_treenode.Nodes(i).Text, Module2.listfolder_treenode.Nodes(i).Tag))
                    If i = 5 Then
                        Exit For
                    End If

                Next
            End If

            If sogEmailliste.Count > 0 Then
                SogEmailCombo.DataSource = sogEmailliste
                ' Each GroupItem shows its FullName in the list, and its ShortName is the value
                ' read back from the combo.
                SogEmailCombo.DisplayMember = "FullName"
                SogEmailCombo.ValueMember = "ShortName"
                SogEmailCombo.SelectedIndex = 0
            End If


        Catch ex As Exception

        End Try


        ' Each SelectedIndex = 0 throws on an empty list. The first line that throws ends the
        ' whole block, so the combos after it keep their earlier selection.
        Try
            Sogrum.SelectedIndex = 0


            SogBeskedMappeCombo.SelectedIndex = 0
            SogEmailCombo.SelectedIndex = 0
        Catch ex As Exception

        End Try

        ' Sizes the list area to the form height, minus the search group panel and a 50 pixel
        ' margin. The grid inside it is 45 pixels shorter.
        Emailcontainer.Height = Me.Size.Height - Emailcontainer.Top - GroupPanelsog.Height - 50
        EmailDGV.Height = Emailcontainer.Height - 45


        Dim html As String = "<Html><Head><title>NorneTix</title></head><Body bgcolor='#FAFAEE'><table bgcolor='FFFFC0' border='0' bordercolor='#000000' width='100%' bgcolor=''><tr><td><font size='1' face='Verdana'></td></tr><tr><td></font></Body></Html>"
        ' A blank styled page goes into the reading pane and is also stored by Laeserude, so
        ' reading DocumentText back returns this html.
        WebBrowser1.DocumentText = html
        ListViewFiler.Items.Clear()
    End Sub
    '// Sogknap (Søg i søgepanelet): lister indlæg efter søgeord, datoer og kategori, eller efter den valgte fane
    Private Sub Sogknap_Click(sender As Object, e As EventArgs) Handles Sogknap.Click
        ' Tabs and mode are left as they are, so the tabs and search settings built by Sog_Click
        ' decide what gets listed.
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        webbrowserbusy = 1
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub
    '// Søgeknapknap (søg nyheder indenfor en maned)
    Private Sub SogEnManed_Click(sender As Object, e As EventArgs) Handles enmaned.Click
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        HentPanel.Visible = False
        EmailDGV.Refresh()
        webbrowserbusy = 1
        SogEnManedmode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub
    '// Søgknap (søg nyheder minus en manedid)
    Private Sub SogEnManedAlt_Click(sender As Object, e As EventArgs) Handles enmanedalt.Click
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        HentPanel.Visible = False
        EmailDGV.Refresh()
        webbrowserbusy = 1
        SogEnManedAltmode()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub

    Private Sub SeEgneIndlag_Click(sender As Object, e As EventArgs) Handles SeEgneIndlag.Click
        Cursor = Cursors.WaitCursor
        EmailDGV.DataSource = Nothing
        Tab.Tag = ""
        Tab.TabPages.Clear()
        HentPanel.Visible = False
        EmailDGV.Refresh()
        webbrowserbusy = 1
        SogEgneIndlag()
        Udfyld_NyhedsoversigtDGV(False)
        webbrowserudfyld(0)
        webbrowserbusy = 0
        Cursor = Cursors.Default
    End Sub

    Private Sub retteClick(sender As Object, e As EventArgs) Handles Rette.Click
        ' Runs the same handler as the RetteIndlæg menu item, so both paths open the same edit.
        RetteIndlægToolStripMenuItem.PerformClick()

    End Sub

    Private Sub enter_rtf1() Handles rtf1.Enter

    End Sub
End Class

''' <summary>
''' Nyheder's reading pane. A reply or forward quotes the page it shows (DocumentText); a browser
''' without an engine, as under Mono, keeps no page, so the page last given is kept and read back.
''' </summary>
Public Class Laeserude
    Inherits WebBrowser

    ''' <summary>
    ''' Holds the last page text passed to the setter. An empty value makes the getter use the base
    ''' browser instead.
    ''' </summary>
    Private Side As String = ""

    ''' <summary>
    ''' Shadows, not Overrides, so this property only applies when the control is reached through a
    ''' Laeserude reference. A reference typed as WebBrowser gets the base property.
    ''' </summary>
    Public Shadows Property DocumentText As String
        Get
            Return If(Side <> "", Side, MyBase.DocumentText)
        End Get
        Set(value As String)
            Side = value
            ' The text is still passed on to the base browser so the page is shown wherever an
            ' engine exists.
            MyBase.DocumentText = value
        End Set
    End Property
End Class
