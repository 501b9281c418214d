' Holds the fields of the Windows Forms window Nyheder: the controls that event handlers attach
' to, plus the working state those handlers share. Values marked Shared, such as Tilfoj, maxnavne
' and ds_Nyheder, have one copy for every open instance of the form, while all other fields belong
' to one window. Work runs on two kinds of threads. The four WinForms timers and the controls live
' on the UI thread, while t2 and t3 run the Module2 and Module3 folder reads in the background.
' Bitmaps, fonts and cursors are kept in fields so they can be reused instead of created again.
Imports System.IO
Imports System.IO.Compression
Imports Independentsoft.Exchange
Imports Independentsoft.Webdav.Exchange
Imports EasyByte
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Threading
Imports System.ComponentModel
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Nyheder
    Inherits System.Windows.Forms.Form

    Dim Tilfojknap As String

    ''' <summary>
    ''' Shared makes this one integer common to every Nyheder instance, and other classes can read
    ''' it as Nyheder.Tilfoj without holding a form; it starts at 0 until some code assigns it.
    ''' </summary>
    Public Shared Tilfoj As Integer
    Private Maxid1 As Integer
    ''' <summary>
    ''' Also Shared, so a value written by one window is the value every other window and class
    ''' reads; like every unassigned Integer it starts at 0.
    ''' </summary>
    Public Shared maxnavne As Integer

    ''' <summary>
    ''' An unassigned Boolean field starts as False, so a check on this flag is True only after code
    ''' has set it during the life of this window.
    ''' </summary>
    Private OpenOnce As Boolean
    Private sortdate As String
    ''' <summary>
    ''' Unlike the Shared counters above, this is per-window state. It is Public, so code outside
    ''' the form can read or change it, and it starts at 0.
    ''' </summary>
    Public webbrowserbusy As Integer

    ''' <summary>
    ''' A single DataSet reference is shared by all instances, so it is Nothing until the first
    ''' assignment, and any code that reads a table from it before then gets a
    ''' NullReferenceException. If one window replaces it, every other open window sees the new
    ''' DataSet at once. DataSet does not lock its tables, so writes from more than one thread would
    ''' need outside synchronisation.
    ''' </summary>
    Public Shared ds_Nyheder As DataSet

    ''' <summary>
    ''' These per-window working values start at 0 or Nothing when the form is created and keep
    ''' whatever was last assigned for as long as the window lives.
    ''' </summary>
    Private retteid1 As Integer
    Private Rowid1 As Integer
    Private pprinter As String
    Private tim As Integer

    ''' <summary>
    ''' The mail folder lists of the WebDAV (Module2) and EWS (Module3) servers, read in the
    ''' background. A Thread object can be started only once, so each form reads them once. Code
    ''' running on these threads must reach form controls through Invoke or BeginInvoke.
    ''' </summary>
    Private t2 As New Thread(AddressOf Module2.ListFolder) With {.IsBackground = True}
    ''' <summary>
    ''' Both threads are created, but not started, when the form is constructed, so ListFolder does
    ''' not run until Start is called. Because IsBackground is True, a read that is still running
    ''' does not keep the process alive once the last foreground thread ends.
    ''' </summary>
    Private t3 As New Thread(AddressOf Module3.ListFolder) With {.IsBackground = True}

    ''' <summary>
    ''' A per-window integer counter that starts at 0. It is not tied to any particular timer by its
    ''' type.
    ''' </summary>
    Private timertick As Integer

    ''' <summary>
    ''' Bitmap wraps unmanaged GDI+ memory and implements IDisposable. Each image stored in these
    ''' fields holds that memory until it is disposed or collected, and every field is Nothing until
    ''' assigned.
    ''' </summary>
    Private bmp_Minus As Bitmap
    Private bmp_Ok As Bitmap
    Private bmp_104_email As Bitmap
    Private bmp_103_email As Bitmap
    Private bmp_102_email As Bitmap
    Private bmp_EmailsmallClosed As Bitmap
    Private bmp_Emailsmall As Bitmap
    Private bmp_ArkivKalender As Bitmap
    Private bmp_Arkiv As Bitmap
    Private bmp_Opgave As Bitmap
    Private bmp_Notes As Bitmap
    Private bmp_Post As Bitmap
    Private bmp_Star As Bitmap
    Private bmp_Flueben As Bitmap
    Private bmp_1_1 As Bitmap
    Private bmp_2_4 As Bitmap
    Private bmp_Person As Bitmap
    Private bmp_vedhaftninger As Bitmap
    Private bmp_Flag As Bitmap
    Private bmp_udraab As Bitmap

    Private tap_navne1 As String

    ''' <summary>
    ''' Font is IDisposable, like Bitmap, and lastFontSize is a Single that starts at 0.0. A zero
    ''' size is not a valid size for a new Font, so the default cannot be passed straight to the
    ''' Font constructor.
    ''' </summary>
    Private lastFontFamily As String
    Private lastFontSize As Single
    Private changeFont As Boolean
    Private oldFont As Font
    Private newFont As Font

    ''' <summary>
    ''' Typed as Object, so calls to members of whatever is stored here are resolved by late binding
    ''' at run time. This compiles only with Option Strict Off, and a misspelt member fails at run
    ''' time rather than at compile time.
    ''' </summary>
    Private contextMenuForColumn1 As Object

    ''' <summary>
    ''' Rectangle is a structure, so it is never Nothing and starts as Rectangle.Empty (0,0,0,0). A
    ''' rectangle with width 0 and height 0 contains no point, because Contains needs X &lt;= x &lt;
    ''' X + Width. For example, Contains(0, 0) on the default returns False.
    ''' </summary>
    Private dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' Cursor implements IDisposable. A cursor created from a file or stream and held here keeps
    ''' its handle until it is disposed.
    ''' </summary>
    Private MyNoDropCursor As Cursor
    Private MyNormalCursor As Cursor
    ''' <summary>
    ''' Both indices default to 0, and 0 is also the first valid item index in a list. A fresh value
    ''' therefore cannot be told apart from "item 0" unless code first sets the field to a value
    ''' such as -1.
    ''' </summary>
    Private indexOfItemUnderMouseToDrag As Integer
    Private indexOfItemUnderMouseToDrop As Integer
    ''' <summary>
    ''' Starts as False; together with the rectangle and indices above, it makes up the per-window
    ''' drag-and-drop bookkeeping.
    ''' </summary>
    Private dragDrop_aktive As Boolean
    Private Emailtreeview_view_folder As String

    ''' <summary>
    ''' Point is a structure with the default (0,0), so an offset that has never been set leaves
    ''' coordinates unchanged when added.
    ''' </summary>
    Private screenOffset As Point

    ''' <summary>
    ''' Components added to this container are disposed together with it when the container itself
    ''' is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods attach to these controls through Handles clauses. If one of these
    ''' fields is assigned a new object, the Handles handlers are detached from the old object and
    ''' attached to the new one automatically.
    ''' </summary>
    Friend WithEvents Sogknap As System.Windows.Forms.Button
    Friend WithEvents Sogeord As System.Windows.Forms.Label
    Friend WithEvents Sogbox As System.Windows.Forms.TextBox
    Friend WithEvents Sogdateslut As System.Windows.Forms.DateTimePicker
    Friend WithEvents Sogdatestart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Foretruknebox As CheckBox
    Friend WithEvents Tlf As System.Windows.Forms.Button
    Friend WithEvents Udlobsdato As System.Windows.Forms.Label
    Friend WithEvents opdatere As System.Windows.Forms.Button
    Friend WithEvents Printer As System.Windows.Forms.Button
    Friend WithEvents Labelrum As System.Windows.Forms.Label
    Friend WithEvents RumBox As System.Windows.Forms.ComboBox
    Friend WithEvents Labeloverskrift As System.Windows.Forms.Label
    Friend WithEvents Overskrift As System.Windows.Forms.TextBox
    Friend WithEvents Skriv As System.Windows.Forms.Button
    Friend WithEvents SogKnappen As System.Windows.Forms.Button
    Friend WithEvents LasEgenKnap As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ForetrukneKnap As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Nyheder_Afd_combo As System.Windows.Forms.ComboBox
    Friend WithEvents Last As System.Windows.Forms.CheckBox
    Friend WithEvents Logud As System.Windows.Forms.Button
    Friend WithEvents Sogrum As System.Windows.Forms.ComboBox
    Friend WithEvents Sogrumlabel As System.Windows.Forms.Label
    Friend WithEvents Sogalle As System.Windows.Forms.CheckBox
    Friend WithEvents Sogallechk As System.Windows.Forms.Label
    Friend WithEvents Sogstartlabel As System.Windows.Forms.Label
    Friend WithEvents Sogslutlabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Sixteen check boxes, a1b1 through a4b4, are declared in these groups and in a later group.
    ''' Declaring a2b4 before a2b3 has no effect on position or tab order, which come from the
    ''' controls' own properties.
    ''' </summary>
    Friend WithEvents a1b1 As System.Windows.Forms.CheckBox
    Friend WithEvents a1b2 As System.Windows.Forms.CheckBox
    Friend WithEvents a1b3 As System.Windows.Forms.CheckBox
    Friend WithEvents a1b4 As System.Windows.Forms.CheckBox
    Friend WithEvents a2b1 As System.Windows.Forms.CheckBox
    Friend WithEvents a2b2 As System.Windows.Forms.CheckBox
    Friend WithEvents a2b4 As System.Windows.Forms.CheckBox
    Friend WithEvents a2b3 As System.Windows.Forms.CheckBox
    Friend WithEvents a3b1 As System.Windows.Forms.CheckBox
    Friend WithEvents a3b2 As System.Windows.Forms.CheckBox
    Friend WithEvents a3b3 As System.Windows.Forms.CheckBox
    Friend WithEvents a3b4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Afd1 to Afd3 here, and Afd4 further down, make four check boxes in total, matching the four
    ''' labels Bet1 to Bet4.
    ''' </summary>
    Friend WithEvents Afd1 As System.Windows.Forms.CheckBox
    Friend WithEvents Afd2 As System.Windows.Forms.CheckBox
    Friend WithEvents Afd3 As System.Windows.Forms.CheckBox
    Friend WithEvents Skrivtilfoj As System.Windows.Forms.Button
    Friend WithEvents Undervisning As System.Windows.Forms.Button
    Friend WithEvents Tilfojelse As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread through the message loop. Tick
    ''' handlers for this timer, and for Timeout, Beskedblink, LoadTimer and Update_Egne_Nyheder,
    ''' may touch controls directly, unlike code running on t2 or t3.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AfslutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    ''' <summary>
    ''' PrintForm comes from the Microsoft.VisualBasic.PowerPacks library, so that assembly must be
    ''' referenced for this field to compile.
    ''' </summary>
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents RedigereToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EgneDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Log As System.Windows.Forms.Label
    Friend WithEvents SeAlleKnap As System.Windows.Forms.Button
    Friend WithEvents ProgrammerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents TelefonbogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VagtsedlerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndervisningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlejeplanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LæsIEgenGruppeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LæsAltIAfdelingenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeForetrukneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NytIndlægToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetteIndlægToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TilføjeIndlægToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Rette As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timeout As System.Windows.Forms.Timer
    Friend WithEvents Timeroutbutton As System.Windows.Forms.Button
    Friend WithEvents KatestofeplanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TlfnrToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents enmanedalt As System.Windows.Forms.Button
    Friend WithEvents enmaned As System.Windows.Forms.Button
    Friend WithEvents VagterTilSalgToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Skrivenknap As Button
    Friend WithEvents Skrivalleknap As Button
    Friend WithEvents Skrivensend As Button
    ''' <summary>
    ''' Two DataGridView controls. Together with DGVFiler they are the grid controls of the form.
    ''' </summary>
    Friend WithEvents SkrivEndgv As DataGridView
    Friend WithEvents SkrivEnTil As DataGridView
    Friend WithEvents BeskedKnap As Button
    Friend WithEvents SkrivEnfjern As Button
    Friend WithEvents skriventilfoj As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents MailKat As TextBox
    Friend WithEvents MailTag As TextBox
    Friend WithEvents Noteknap As Button
    Friend WithEvents Noter As ToolStripMenuItem
    Friend WithEvents Beskedblink As System.Windows.Forms.Timer
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents AdminToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents News As Button
    ''' <summary>
    ''' Afdkat1 to Afdkat10 are ten menu items spread across several declaration groups; the
    ''' numbering says nothing about their order in the menu.
    ''' </summary>
    Friend WithEvents Afdkat1 As ToolStripMenuItem
    Friend WithEvents Afdkat2 As ToolStripMenuItem
    Friend WithEvents Afdkat3 As ToolStripMenuItem
    Friend WithEvents LoadTimer As System.Windows.Forms.Timer
    Friend WithEvents UdskrivToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UdskrivPersonaleGrupperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UdskrivPersonligPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Afdkat4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Afd4 As System.Windows.Forms.CheckBox
    Friend WithEvents Bet4 As System.Windows.Forms.Label
    Friend WithEvents Bet3 As System.Windows.Forms.Label
    Friend WithEvents Bet2 As System.Windows.Forms.Label
    Friend WithEvents Bet1 As System.Windows.Forms.Label
    Friend WithEvents a4b1 As System.Windows.Forms.CheckBox
    Friend WithEvents a4b2 As System.Windows.Forms.CheckBox
    Friend WithEvents a4b3 As System.Windows.Forms.CheckBox
    Friend WithEvents a4b4 As System.Windows.Forms.CheckBox
    Friend WithEvents GrupperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoNyhed As System.Windows.Forms.Button
    Friend WithEvents SendSom As System.Windows.Forms.CheckBox
    Friend WithEvents Besked_Udløb As CheckBox
    Friend WithEvents Knappanel1 As Panel
    Friend WithEvents Knappanel2 As Panel
    Friend WithEvents SkrivNyhederPanel As Panel
    Friend WithEvents GroupPanelskriv As Panel
    Friend WithEvents SkrivEnPanel As Panel
    Friend WithEvents KnapPanel3 As Panel
    Friend WithEvents GroupPanelsog As Panel
    Friend WithEvents SeEgneIndlag As Button
    Friend WithEvents Update_Egne_Nyheder As System.Windows.Forms.Timer
    Friend WithEvents SøgIIndlægToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Findfil As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Filtextbox As TextBox
    Friend WithEvents Uploadfil As Button
    Friend WithEvents DGVFiler As DataGridView
    Friend WithEvents Vedhaft_Panel_View As Panel
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Vedhaft_Panel_Upload As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents Label8 As Label
    Friend WithEvents GenvejeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpstartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ArbejdsplanerOversigtToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' A SplitContainer owns two panels. Controls placed in either panel are children of that panel
    ''' rather than of the form.
    ''' </summary>
    Friend WithEvents Emailcontainer As SplitContainer
    Friend WithEvents Mailpanel1 As Panel
    Friend WithEvents SvarKnap1 As Button
    Friend WithEvents SletmailKnap1 As Button
    Friend WithEvents NyBeskedKnap1 As Button
    Friend WithEvents SvarAlleKnap1 As Button
    Friend WithEvents Waitlabel As Label
    Friend WithEvents EmailTop As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents VedhaftLabel As Label
    ''' <summary>
    ''' ListView item access and changes must happen on the UI thread. Results built by the t2 or t3
    ''' readers can reach this list only through Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents EmailListView As ListView
    Friend WithEvents TilLabel As Label
    Friend WithEvents FraLabel As Label
    Friend WithEvents EmneLabel As Label
    Friend WithEvents UlastEmail As Button
    Friend WithEvents SeAltUlast As Button
    Friend WithEvents EmailPanel As Panel
    Friend WithEvents Afslaa_Kalender As Button
    Friend WithEvents Accepter_Kalender As Button
    Friend WithEvents Email_Address As Label
    Friend WithEvents cmbsize As System.Windows.Forms.ComboBox
    Friend WithEvents cmbfont As System.Windows.Forms.ComboBox
    Friend WithEvents toolStrip1 As ToolStrip
    Friend WithEvents toolStripSeparator2 As ToolStripSeparator
    Friend WithEvents colourToolStripButton As ToolStripButton
    Friend WithEvents toolStripSeparator As ToolStripSeparator
    Friend WithEvents SogEmailPanel As Panel
    Friend WithEvents Lokalebooking_menu As ToolStripMenuItem
    Friend WithEvents OversigtToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' BeredTlf1 to BeredTlf10 are ten menu items. Numbers 1 to 5 appear here and 6 to 10 further
    ''' down.
    ''' </summary>
    Friend WithEvents BeredTlf1 As ToolStripMenuItem
    Friend WithEvents BeredTlf2 As ToolStripMenuItem
    Friend WithEvents BeredTlf3 As ToolStripMenuItem
    Friend WithEvents BeredTlf4 As ToolStripMenuItem
    Friend WithEvents SamletTlfBredskabsplan As ToolStripMenuItem
    Friend WithEvents BeredTlf5 As ToolStripMenuItem
    Friend WithEvents CcLabel As Label
    Friend WithEvents ForespørgselOmFrihedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckedListBoxAfdelinger As CheckedListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents ÆndreAfsnitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HjælpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualForBrugerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ArbejdsplanerMenu As MenuStrip
    Friend WithEvents Label13 As Label
    Friend WithEvents LabelSignatur As Label
    Friend WithEvents Afdkat5 As ToolStripMenuItem
    Friend WithEvents Afdkat6 As ToolStripMenuItem
    Friend WithEvents Afdkat7 As ToolStripMenuItem
    Friend WithEvents Afdkat8 As ToolStripMenuItem
    Friend WithEvents Afdkat9 As ToolStripMenuItem
    Friend WithEvents Afdkat10 As ToolStripMenuItem
    Friend WithEvents BeredTlf6 As ToolStripMenuItem
    Friend WithEvents BeredTlf7 As ToolStripMenuItem
    Friend WithEvents BeredTlf8 As ToolStripMenuItem
    Friend WithEvents BeredTlf9 As ToolStripMenuItem
    Friend WithEvents BeredTlf10 As ToolStripMenuItem
    Friend WithEvents ShowAsPopup As CheckBox
    Friend WithEvents LogViewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogViewAdminToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its menu-item-style name, this field is a ToolStripSeparator, so it draws a divider
    ''' line rather than a clickable entry with text.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArbejdstidsreglerToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' VejledningToolStripMenuItem1 to VejledningToolStripMenuItem10 are ten items separate from
    ''' the unnumbered VejledningToolStripMenuItem declared earlier.
    ''' </summary>
    Friend WithEvents VejledningToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem5 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem6 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem9 As ToolStripMenuItem
    Friend WithEvents VejledningToolStripMenuItem10 As ToolStripMenuItem
    Friend WithEvents ØnskerTilPlanlægningToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PreferToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Distinct from TestToolStripMenuItem above. The trailing 1 is the only thing that tells the
    ''' two fields apart, so handlers must name the right one.
    ''' </summary>
    Friend WithEvents TestToolStripMenuItem1 As ToolStripMenuItem
End Class
