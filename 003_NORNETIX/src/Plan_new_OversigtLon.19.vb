' Part of the Plan_new_OversigtLon form: builds a compact "burger" context menu that mirrors
' existing menu items through clones whose clicks are forwarded to the originals with
' PerformClick, and styles every drop-down with a shared renderer. Styling is applied recursively
' at build time and again when a submenu opens, so items added later are covered too. The file
' also stores the activity view choice when a radio button changes, opens the wish planner, and
' downloads the program's manual to a local file and opens it. Two nested classes only carry
' fields.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Net.Mail
Imports Independentsoft.Webdav.Exchange
Imports System.Security
Imports System.Net
Imports System.IO
Imports System.Configuration.Install.Installer
Imports NORNETIX.CustomMessageBox
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Windows.Forms.ToolStripDropDownMenu
Imports System.Data.SqlClient
Imports NORNETIX.Calendar
Imports System.Web
Imports Independentsoft
Imports System.DirectoryServices
Imports System.Security.AccessControl
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Dynamic  ' This enables dynamic objects
Imports Microsoft.IdentityModel.Tokens
Imports Newtonsoft.Json.Linq
Imports DotNetIdentityPractice.Services
Imports Renci.SshNet.Common
Imports DotNetIdentityPractice.IS4SecondToManyAuthClient
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds fields only, with no logic of its own, so several related values can be passed around
    ''' as a single object.
    ''' </summary>
    Public Class ArgumentType
        Public Dat As Integer
        Public Id1s As String
        Public CalculateId1 As String
        Public NormPeriodeClass As Norm
        Public CalculatePersonVariable As Norm.ReturnStruct
        Public rowInDGV As Integer
        Public sqlIsert As String
        Public CounttoDate As Integer
        Public DSNormFromDB As DataSet
        Public DSNormFromDBFoundIds As String
        Public FromAnOtherLnogleAndPlan As String
        Public PersonNorm As Norm.ReturnStruct

    End Class
    ''' <summary>
    ''' Plannr is handed over before Show so the wish planner opens on the same plan; BringToFront
    ''' raises it if it is already open.
    ''' </summary>
    Private Sub ØnskeplanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ØnskeplanToolStripMenuItem.Click
        Plan_Wish_Planner.plannr = Plannr
        Plan_Wish_Planner.Show()
        Plan_Wish_Planner.BringToFront()
    End Sub
    ''' <summary>
    ''' A second field-only carrier, pairing a person's norm and a result with two grids and an id.
    ''' </summary>
    Public Class ArgumentTypeUserCode
        Public PersonNorm As Norm.ReturnStruct
        Public Result As Object
        Public DGV As DataGridView
        Public DGV1 As DataGridView
        Public Id1 As Integer
    End Class

    Private Sub SogBox_TextChanged(sender As Object, e As EventArgs) Handles SogBox.TextChanged

    End Sub


    ''' <summary>
    ''' One handler serves three radio buttons. CheckedChanged fires both for the button being
    ''' cleared and for the one being set, so each branch also tests Checked and acts only once, for
    ''' the newly selected button.
    ''' </summary>
    Private Sub RadioButtonAktiviteter_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAktiviteter.CheckedChanged, RadioButtonVagtkoder.CheckedChanged, RadioButtonKont.CheckedChanged
        ' pillTyper may not exist yet; it is visible only while the function box is checked and
        ' Aktiviteter is selected.
        If Not IsNothing(pillTyper) Then
            pillTyper.Visible = FunktionCheckBox.Checked AndAlso RadioButtonAktiviteter.Checked
        End If

        ' sender is typed Object, so .name is resolved late at run time; the saved value under
        ' "AktivitetesOversigt" records which view was chosen, and the function view is rebuilt
        ' only when the function box is checked.
        If sender.name = "RadioButtonAktiviteter" Then
            If RadioButtonAktiviteter.Checked = True Then
                Write_value_to_txt("AktivitetesOversigt", "Aktiviteter")
                If FunktionCheckBox.Checked = True Then
                    FunktionCheckBox_CheckedChanged()
                End If
            End If
        End If
        If sender.name = "RadioButtonKont" Then
            If RadioButtonKont.Checked = True Then
                Write_value_to_txt("AktivitetesOversigt", "Kontering")
                If FunktionCheckBox.Checked = True Then
                    FunktionCheckBox_CheckedChanged()
                End If
            End If
        End If

        If sender.name = "RadioButtonVagtkoder" Then
            If RadioButtonVagtkoder.Checked = True Then
                Write_value_to_txt("AktivitetesOversigt", "Vagtkoder")
                If FunktionCheckBox.Checked = True Then
                    FunktionCheckBox_CheckedChanged()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Sets the renderer, font and padding, and hides the image and check margins when the
    ''' drop-down is a ToolStripDropDownMenu. It then recurses into submenus that already have items
    ''' and hooks DropDownOpening so submenus filled later get the same styling.
    ''' </summary>
    Private Sub ApplyModernRenderer(dd As ToolStripDropDown, renderer As System.Windows.Forms.ToolStripRenderer)
        dd.Renderer = renderer
        dd.Font = New Font("Segoe UI", 9.5F)
        dd.Padding = New Padding(2, 4, 2, 4)
        Dim dropDownMenu = TryCast(dd, ToolStripDropDownMenu)
        If dropDownMenu IsNot Nothing Then
            dropDownMenu.ShowImageMargin = False
            dropDownMenu.ShowCheckMargin = False
        End If
        ' The rounded clip is built on Opened because only then does the drop-down have its final
        ' width and height; the path is disposed once the Region has been made from it.
        AddHandler dd.Opened, Sub(s, ev)
                                  Dim d = CType(s, ToolStripDropDown)
                                  Using path = VagtplanColors.RoundedRectPath(New RectangleF(0, 0, d.Width, d.Height), 6)
                                      d.Region = New Region(path)
                                  End Using
                              End Sub
        For Each item As ToolStripItem In dd.Items
            Dim mi = TryCast(item, ToolStripMenuItem)
            If mi IsNot Nothing AndAlso mi.HasDropDownItems Then
                ApplyModernRenderer(mi.DropDown, renderer)
            End If
            If mi IsNot Nothing Then
                AddHandler mi.DropDownOpening, Sub(s, ev)
                                                   Dim ddItem = CType(s, ToolStripMenuItem)
                                                   ' The renderer check stops styling from being
                                                   ' reapplied to a submenu that already has it, so its
                                                   ' handlers are not added again on every opening.
                                                   If ddItem.HasDropDownItems AndAlso Not ddItem.DropDown.Renderer Is renderer Then
                                                       ApplyModernRenderer(ddItem.DropDown, renderer)
                                                   End If
                                               End Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the whole menu on each call, so states copied from the originals, such
    ''' as Enabled, reflect the moment of building. The order is: always-present items, then an
    ''' admin block, then the overview submenu and the export item. SuspendLayout and ResumeLayout
    ''' batch the additions.
    ''' </summary>
    Private Sub BuildBurgerMenu(menu As ContextMenuStrip, renderer As ToolStripProfessionalRenderer)
        menu.Items.Clear()
        menu.SuspendLayout()

        ' --- Direct: Kopier ---
        Dim burgerKopier As New ToolStripMenuItem("Kopier")
        burgerKopier.ShortcutKeyDisplayString = "Ctrl+C"
        AddHandler burgerKopier.Click, Sub(s, e) KopierToolStripMenuItem.PerformClick()
        menu.Items.Add(burgerKopier)

        ' --- Direct: Indsæt ---
        Dim burgerPaste As New ToolStripMenuItem("Indsæt")
        ' A snapshot of the paste item's Enabled state; the menu must be rebuilt to pick up a
        ' later change.
        burgerPaste.Enabled = PasteToolStripMenuItem.Enabled
        burgerPaste.ShortcutKeyDisplayString = "Ctrl+V"
        AddHandler burgerPaste.Click, Sub(s, e) PasteToolStripMenuItem.PerformClick()
        menu.Items.Add(burgerPaste)

        ' --- Direct: Sorter rækkefølge ---
        Dim burgerSorter As New ToolStripMenuItem("Sorter rækkefølge...")
        AddHandler burgerSorter.Click, Sub(s, e) SorterRækkefølgeToolStripMenuItem.PerformClick()
        menu.Items.Add(burgerSorter)

        ' --- Direct: Genberegn normtimer ---
        Dim burgerGenberegn As New ToolStripMenuItem("Genberegn normtimer")
        AddHandler burgerGenberegn.Click, Sub(s, e) GenberegnNormtimerToolStripMenuItem.PerformClick()
        menu.Items.Add(burgerGenberegn)

        ' --- Admin-only items ---
        If Planrediger.Available Then
            menu.Items.Add(New ToolStripSeparator())

            ' Manual
            Dim burgerManual As New ToolStripMenuItem("Manual")
            AddHandler burgerManual.Click, Sub(s, e) OpenManualHelpFile(Me, ClosedUgeplan)
            menu.Items.Add(burgerManual)

            ' Build compact "Admin..." submenu from self-gated original items
            Dim adminOriginals As New HashSet(Of ToolStripMenuItem) From {
                GenereltToolStripMenuItem,
                NormPerioderAdminToolStripMenuItem,
                OverføreNormtimerToolStripMenuItem,
                ProjektNrAdminToolStripMenuItem,
                NormperiodeOpgørelseToolStripMenuItem,
                RapporterToolStripMenuItem
            }

            ' These originals are cloned straight onto the top level, in array order, again only
            ' when Available.
            Dim topLevelOriginals As ToolStripMenuItem() = {OpretFiktivMedarbejderToolStripMenuItem, PersonUpdateFromSDToolStripMenuItem,
                              RedigerDataToolStripMenuItem, VagtkoderToolStripMenuItem, RulleplanToolStripMenuItem,
                              ForespørgselOmFrihedToolStripMenuItem, VagtsedlerToolStripMenuItem,
                              GodkendTilLønToolStripMenuItem1, ØnskeplanToolStripMenuItem, PrintToolStripMenuItem1}

            ' "Åbn ugeplan" is offered only when creating a fictive employee is available and the
            ' week plan is not closed.
            If OpretFiktivMedarbejderToolStripMenuItem.Available AndAlso
               Not ClosedUgeplan Then
                Dim burgerAabUgeplan As New ToolStripMenuItem("Åbn ugeplan")
                ' Any open Plan_new is closed first, with errors ignored, so the form reopens with
                ' this plan number; planDat is taken from the first column's Tag only when the
                ' grid has columns.
                AddHandler burgerAabUgeplan.Click, Sub(s, e)
                                                       Try
                                                           If Plan_new.Created Then Plan_new.Close()
                                                       Catch
                                                       End Try
                                                       Plan_new.plannr = Plannr
                                                       If DataGridView1.Columns.Count > 0 Then
                                                           Plan_new.planDat = DataGridView1.Columns(0).Tag
                                                       End If
                                                       Plan_new.Show()
                                                   End Sub
                menu.Items.Add(burgerAabUgeplan)
            End If

            ' Top-level Available admin items (keep direct access)
            For Each orig In topLevelOriginals
                If orig.Available Then
                    Dim cloned = CloneBurgerItem(orig)
                    ' The print clone gets an extra "Print oversigt" child that forwards to the
                    ' other print item.
                    If orig Is PrintToolStripMenuItem1 Then
                        Dim printOver = New ToolStripMenuItem("Print oversigt")
                        AddHandler printOver.Click, Sub(s, e) PrintToolStripMenuItem.PerformClick()
                        cloned.DropDownItems.Add(printOver)
                    End If
                    menu.Items.Add(cloned)
                End If
            Next
            Console.WriteLine("DEBUG AI: Planrediger.Available=" & Planrediger.Available & " adminOriginals.Count=" & adminOriginals.Count)
            Dim burgerAdmin As New ToolStripMenuItem("Admin...")
            For Each orig In adminOriginals
                If orig.Available Then
                    burgerAdmin.DropDownItems.Add(CloneBurgerItem(orig))
                End If
            Next
            ' The renderer is applied after the submenu is filled, so the recursion reaches its
            ' cloned nested items.
            ApplyModernRenderer(burgerAdmin.DropDown, renderer)
            menu.Items.Add(burgerAdmin)

            ' --- Admin-only: Autoplan + AI ---
            If AutoPlan Then
                Dim burgerAutoplan As New ToolStripMenuItem("Autoplan")
                AddHandler burgerAutoplan.Click, Sub(s2, e2)
                                                     AutoStart.Plannr = Plannr
                                                     AutoStart.Show()
                                                 End Sub
                menu.Items.Add(burgerAutoplan)
            End If
            If ParameterGrouddata.Sasha Then
                Dim burgerAISasha As New ToolStripMenuItem("AI - EG SASHA")
                AddHandler burgerAISasha.Click, Sub(s2, e2) AdminPanel.AI_Click()
                menu.Items.Add(burgerAISasha)
            End If
        End If

        menu.Items.Add(New ToolStripSeparator())

        ' --- Direct: Åbn oversigt ---
        Dim burgerOpenOversigt As New ToolStripMenuItem("Åbn oversigt")
        ' Copies Redigermenu's items except those already offered directly or excluded. For
        ' separators and other non-menu items TryCast gives Nothing and the TypeOf test fails, so
        ' they are skipped. Copying into local ties each handler to its own item.
        For Each item As ToolStripItem In Redigermenu.DropDownItems
            Dim mi = TryCast(item, ToolStripMenuItem)
            If TypeOf mi Is ToolStripMenuItem AndAlso mi IsNot KopierToolStripMenuItem AndAlso mi IsNot PasteToolStripMenuItem AndAlso mi IsNot Planrediger AndAlso mi IsNot SorterRækkefølgeToolStripMenuItem AndAlso mi IsNot UniTestConvertToolStripMenuItem AndAlso mi IsNot GenberegnNormtimerToolStripMenuItem AndAlso mi.Available Then
                Dim local = mi
                Dim child As New ToolStripMenuItem(local.Text)
                child.Tag = local.Tag
                child.ShortcutKeyDisplayString = local.ShortcutKeyDisplayString
                AddHandler child.Click, Sub(s, e) local.PerformClick()
                burgerOpenOversigt.DropDownItems.Add(child)
            End If
        Next
        ApplyModernRenderer(burgerOpenOversigt.DropDown, renderer)
        menu.Items.Add(burgerOpenOversigt)

        menu.Items.Add(New ToolStripSeparator())

        ' --- Direct: Exporter til udklipsholder ---
        Dim burgerExport As New ToolStripMenuItem("Exporter til udklipsholder")
        AddHandler burgerExport.Click, Sub(s, e) TilUdklipsholderToolStripMenuItem.PerformClick()
        menu.Items.Add(burgerExport)

        menu.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Recursively copies Text, Enabled and Tag. Only leaf clones forward their clicks; a parent
    ''' clone just holds cloned children. Separators are recreated and other item kinds are dropped.
    ''' For example, an original with two menu children and a separator yields a clone with three
    ''' entries, of which two are clickable.
    ''' </summary>
    Private Function CloneBurgerItem(original As ToolStripMenuItem) As ToolStripMenuItem
        Dim clone As New ToolStripMenuItem(original.Text)
        clone.Enabled = original.Enabled
        clone.Tag = original.Tag
        If original.DropDownItems.Count > 0 Then
            For Each subItem As ToolStripItem In original.DropDownItems
                If TypeOf subItem Is ToolStripMenuItem Then
                    clone.DropDownItems.Add(CloneBurgerItem(CType(subItem, ToolStripMenuItem)))
                ElseIf TypeOf subItem Is ToolStripSeparator Then
                    clone.DropDownItems.Add(New ToolStripSeparator())
                End If
            Next
        Else
            ' The captured copy makes each clone's handler click exactly the original it was made
            ' from.
            Dim local = original
            AddHandler clone.Click, Sub(s, e) local.PerformClick()
        End If
        Return clone
    End Function

    ''' <summary>
    ''' The program's manual for its version, from the update service, opened as Help.chm; Side
    ''' shows the wait cursor, Lukket picks the manual for closed week plans.
    ''' </summary>
    Friend Shared Sub OpenManualHelpFile(Side As Form, Lukket As Boolean)
        ' The manual is requested for the running assembly's file version, and the closed-plan
        ' variant is fetched when Lukket is True.
        Dim fvi As FileVersionInfo
        Dim dir_path As [String]
        Try
            Side.Cursor = Cursors.WaitCursor
            fvi = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Dim version As [String] = fvi.FileVersion.ToString()
            ' This sets TLS 1.2 for the whole process, not only for this call.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim NorneTixWs As Updates.UpdatesSoapClient = New Updates.UpdatesSoapClient
            Dim Arg1 As String = version
            Dim DS As DataSet
            If Lukket = False Then
                DS = NorneTixWs.GetManualNorneTix(Arg1, "<service-key>")
            Else
                DS = NorneTixWs.GetManualNorneTixClosedUgeplan(Arg1, "<service-key>")
            End If

            ' Reads the first row of the "Plan" table. A DBNull value also converts to an empty
            ' string, so a missing manual leads to the "not uploaded" message.
            If DS.Tables("Plan").Rows(0)("Manual").ToString <> "" Then


                Dim data As Byte() = CType(DS.Tables("Plan").Rows(0)("Manual"), Byte())
                ' UBound returns the last index, so ub1 + 1 is the length: a 1024-byte array gives
                ' 1023, and 1024 bytes are written.
                Dim ub1 As Long = UBound(data)
                Dim Fs As FileStream
                dir_path = DrevC("n") & "\Nornetix\HOStemp"
                System.IO.Directory.CreateDirectory(dir_path)

                ' A previous Help.chm is deleted first; if deletion fails, the file is taken to be
                ' open in the viewer, so the cursor is reset and the method returns without
                ' writing.
                If File.Exists((DrevC("n") & "\Nornetix\HOStemp\Help.chm")) Then
                    Try
                        File.Delete((DrevC("n") & "\Nornetix\HOStemp\Help.chm"))
                    Catch ex As System.Exception
                        Side.Cursor = Cursors.Default
                        MsgBox("Hjælp er åben")
                        Exit Sub
                    End Try
                End If
                ' Because the old file was just removed, OpenOrCreate always makes a fresh file
                ' and no stale bytes from a longer earlier copy remain.
                Fs = New FileStream(DrevC("n") & "\Nornetix\HOStemp\Help.chm", FileMode.OpenOrCreate, FileAccess.Write)
                Fs.Write(data, 0, CType(ub1 + 1, Integer))
                Fs.Close()
                Dim FilePath As String = (DrevC("n") & "\Nornetix\HOStemp\Help.chm")
                ' Starting the .chm path opens it with whatever program the shell associates with
                ' that file type.
                Process.Start(FilePath)
            Else
                MsgBox("Der er ikke uploaded en hjælpfil.")
            End If
            Side.Cursor = Cursors.Default
            ' DS.Reset is reached only on the paths that do not exit early.
            DS.Reset()
        Catch ex As System.Exception
            ' Any other failure is shown as the full exception text, and the cursor is restored.
            MsgBox(ex.ToString)
            Side.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Both picture boxes share LeaveArrow as their mouse-leave behavior.
    ''' </summary>
    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox1.MouseLeave
        LeaveArrow()
    End Sub

    Private Sub PictureBox2_MouseLeave(sender As Object, e As EventArgs) Handles PictureBox2.MouseLeave
        LeaveArrow()
    End Sub

End Class
