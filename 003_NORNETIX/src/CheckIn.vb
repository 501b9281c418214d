Imports System.Data.SqlClient

''' <summary>
''' Check-in with a card beside a read-only plan (Owner: Planread1_new or Planread2_new). The card
''' reader (CheckInCard) hands a known card's user to CheckId1In, which adds "Id1 Chr(254) hh:mm
''' Chr(254) In Chr(255)" to today's CheckIn in Ugeplan, where the plan shows who has arrived; an
''' unknown card is offered for registration (CheckInCardNew).
''' </summary>
Public Class CheckIn
    Inherits Form
    Public Shared CheckInNewCardUID As String = ""
    Private ReadOnly Besked As New Label With {.Dock = DockStyle.Top, .Height = 40, .Text = "Hold kortet op til kortlæseren", .TextAlign = ContentAlignment.MiddleCenter}
    Private ReadOnly Ankomne As New ListBox With {.Dock = DockStyle.Fill}
    Private WithEvents Timer1 As New Timer With {.Interval = 500}
    Private Kort As CheckInCard

    Public Sub New()
        Text = "Check ind"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(260, 220)
        Controls.AddRange({Ankomne, Besked})
    End Sub

    Private Sub CheckIn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CType(Owner, Object).CheckBoxFremmodte.Checked = True
        Kort = New CheckInCard With {.Owner = Me, .ShowInTaskbar = False, .WindowState = FormWindowState.Minimized}
        Kort.Show()
        Kort.StartThread()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If CheckInNewCardUID = "" Then Return
        Timer1.Enabled = False
        CheckInCardNew.RegCard = CheckInNewCardUID
        CheckInNewCardUID = ""
        If MessageBox.Show(Me, "Vil du registere kortet?", "Ukendt kort!", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Using Ny As New CheckInCardNew
                Ny.ShowDialog(Me)
            End Using
        End If
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Checks user Id1 in on the open check-in window's plan today and lists the arrival; a second
    ''' check-in the same day is neither added nor listed.
    ''' </summary>
    Public Shared Sub CheckId1In(Id1 As String)
        Dim f As CheckIn = Application.OpenForms.OfType(Of CheckIn).FirstOrDefault
        If f Is Nothing OrElse f.Owner Is Nothing Then Return
        Dim p() As SqlParameter = {New SqlParameter("@Dato", CInt(datotodate(Today))), New SqlParameter("@Lnogle", Lokalnogle), New SqlParameter("@Aplan", CInt(CType(f.Owner, Object).plannr)), New SqlParameter("@Post", Id1 & Chr(254) & Now.ToString("HH:mm") & Chr(254) & "In" & Chr(255)), New SqlParameter("@Soeg", "%" & Chr(255) & Id1 & Chr(254) & "%"), New SqlParameter("@Sep", Chr(255))}
        If CInt(connect_db.SQL_command("UPDATE Ugeplan SET CheckIn = ISNULL(CheckIn, '') + @Post WHERE Dato = @Dato AND Lnogle = @Lnogle AND Aplan = @Aplan AND NOT (@Sep + ISNULL(CheckIn, '') LIKE @Soeg)", "CheckId1In", p)) > 0 Then
            f.BeginInvoke(Sub() f.Ankomne.Items.Insert(0, Now.ToString("HH:mm") & "  " & Id1toNavn(Id1)))
        End If
    End Sub

    Private Sub CheckIn_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Timer1.Enabled = False
        If Kort IsNot Nothing Then
            Kort.StopThread()
            Kort.Close()
        End If
    End Sub
End Class
