''' <summary>
''' Shows, on load, what a 07:00–15:00 roll-out code becomes on each payroll holiday from today to
''' one year ahead. Load builds the layout, then passes each holiday in range, with the caller's
''' user, plan and norm numbers, to UdrulModul.ChangeToHolydayCode. For each one it appends a bold
''' date line and the code as rendered by Plan_new_OversigtLon.PresentCodev2. UserID, Plannr and
''' Normnr must be set before the form is shown.
''' </summary>
Public Class HelligdageTest
    ''' <summary>
    ''' Set by the caller before the form loads; used in the label and in every holiday conversion.
    ''' </summary>
    Public UserID As Integer
    Public Plannr As Integer
    Public Normnr As Integer

    ''' <summary>
    ''' Background for a holiday line whose code, after conversion, is neither unchanged nor
    ''' contains "|710".
    ''' </summary>
    Private Shared ReadOnly DateLineDefault As Color = Color.Gold
    Private Shared ReadOnly DateLine710 As Color = Color.LightGreen

    Private header As VagtplanHeader
    Private pillClose As PillButton

    Private Sub HelligdageTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BuildUI()
        Label1.Text = "Viser hvis der udrulles med 07:00 - 15:00 100 1 år frem fra dato på: " & DatoHelper.Id1toNavn(UserID)
        ' The payroll system's holidays (SD_Holyday), read once whoever opens this first.
        ParameterGrouddata.Load_Agreements_and_SallarySort()
        For i = 0 To ParameterGrouddata.SD_Holyday.Tables(0).Rows.Count - 1
            ' Both date bounds are inclusive, so a holiday falling today or exactly one year from
            ' today is still listed.
            If DatoHelper.datotodate(Date.Now) <= ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("Date") Then
                If DatoHelper.datotodate(Date.Now.AddYears(1)) >= ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("Date") Then

                    ' Reset for every holiday so each date starts from the same code the label
                    ' describes.
                    Dim Test = "0700|1500|100"
                    UdrulModul.ChangeToHolydayCode(Test, ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("Date"), UserID, Plannr, Normnr)
                    Dim Linie1 As String = DatoHelper.datetodato(ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("Date"), "") & " " & ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("Name") & " (" & DatoHelper.Dagiugen(ParameterGrouddata.SD_Holyday.Tables(0).Rows(i).Item("DayInWeek"), True) & ")"

                    Dim visninger As String = Plan_new_OversigtLon.PresentCodev2(Me, "|" & Test, False, False, False, Nothing, False)
                    ' The highlight follows Test as it stands after the call: unchanged gives bold
                    ' text with no background, "|710" gives light green, anything else gold.
                    If Test = "0700|1500|100" Then
                        AppendHighlighted(Linie1)
                    ElseIf Test.Contains("|710") Then
                        AppendHighlighted(Linie1, DateLine710)
                    Else
                        AppendHighlighted(Linie1, DateLineDefault)
                    End If
                    RichTextBox1.AppendText(vbNewLine)
                    RichTextBox1.AppendText(visninger)
                    RichTextBox1.AppendText(vbNewLine & vbNewLine)
                End If
            End If
        Next
    End Sub

    Private Sub AppendHighlighted(text As String, Optional backColor As Color? = Nothing)
        ' The offset is taken before appending so the selection covers exactly the new text.
        Dim start = RichTextBox1.TextLength
        RichTextBox1.AppendText(text)

        RichTextBox1.Select(start, text.Length)

        If backColor.HasValue Then RichTextBox1.SelectionBackColor = backColor.Value

        RichTextBox1.SelectionColor = Color.Black
        RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Bold)

        ' Remove selection
        RichTextBox1.Select(RichTextBox1.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Positions are computed from header.Bottom and Label1.Bottom, so the header must be docked
    ''' and added before the label and text box are placed.
    ''' </summary>
    Private Sub BuildUI()
        BackColor = VagtplanColors.PageBg
        Font = New Drawing.Font("Segoe UI", 9!)
        header = New VagtplanHeader()
        header.Title = "Helligdage Test"
        header.Subtitle = "Simulering af helligdagskoder"
        header.AvatarInitials = ""
        header.ShowHamburger = False
        header.Dock = DockStyle.Top
        Controls.Add(header)
        header.BringToFront()

        Label1.Font = New Drawing.Font("Segoe UI", 9.5!)
        Label1.ForeColor = VagtplanColors.TextSecondary
        Label1.AutoSize = False
        Label1.Location = New Point(16, header.Bottom + 12)
        Label1.Size = New Size(ClientSize.Width - 32, 28)
        Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        RichTextBox1.Font = New Drawing.Font("Segoe UI", 9.5!)
        RichTextBox1.BackColor = Color.White
        RichTextBox1.ForeColor = VagtplanColors.TextPrimary
        RichTextBox1.BorderStyle = BorderStyle.FixedSingle
        RichTextBox1.Location = New Point(16, Label1.Bottom + 8)
        ' Leaves 68 px below the box for the close pill: with a 500 px client height and
        ' Label1.Bottom at 100, the box spans 108 to 440 and the pill 454 to 486.
        RichTextBox1.Size = New Size(ClientSize.Width - 32, ClientSize.Height - Label1.Bottom - 68)
        RichTextBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        Button1.Visible = False
        pillClose = VagtplanUI.MakePill("Luk", 100, False)
        pillClose.ActiveColor = VagtplanColors.PillBlue
        pillClose.Size = New Size(100, 32)
        ' Integer division centres the pill, and anchoring only to the bottom keeps it centred as
        ' the form widens.
        pillClose.Location = New Point((ClientSize.Width - pillClose.Width) \ 2, ClientSize.Height - 46)
        pillClose.Anchor = AnchorStyles.Bottom
        AddHandler pillClose.Click, AddressOf LukForm
        Controls.Add(pillClose)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Has no parameters but is still accepted as the pill's Click handler through Visual Basic's
    ''' relaxed delegate conversion.
    ''' </summary>
    Private Sub LukForm()
        Me.Close()
    End Sub

End Class
