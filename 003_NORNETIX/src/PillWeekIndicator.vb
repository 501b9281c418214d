' Paints a rounded pill that contains one small box per source PictureBox, each showing a week
' number and a color for that week's state. No week data is stored: every paint re-reads each
' source's Image, taking the state from two sampled pixels and the week from the image's Tag.
' OnPaint records each box's rectangle. OnMouseMove hit-tests against those rectangles to track
' the hovered box and copies that source's tooltip text from the form's ToolTip. A click raises
' WeekClicked with the hovered source box.
Imports NORNETIX.VagtplanColors
Imports System.Drawing.Drawing2D

''' <summary>
''' Pill-container med 7 mini-ugebokse. Kliks-eventet sender det underliggende PictureBox
''' (så eksisterende FilterDate() kan genbruges uændret).
''' 
''' Farvekode per uge-status:
'''   Grå    = normal
'''   Blå    = vagtplanen vises lige nu
'''   Gul    = aktuel uge
'''   Rød    = konflikt
'''   Orange = gul + rød overlap
''' </summary>
Public Class PillWeekIndicator
    Inherits Control

    ''' <summary>
    ''' Hands the caller the source PictureBox itself rather than an index.
    ''' </summary>
    Public Event WeekClicked(sender As Object, sourceBox As PictureBox)

    Private Shared ReadOnly BoxFont As New Font("Segoe UI", 7.0F, FontStyle.Bold)

    ' Zone-farver
    Private Shared ReadOnly NormalBg As Color = ColorTranslator.FromHtml("#E8EAED")
    ''' <summary>
    ''' These are the fill colors for each week state; ConflictCurrentBg is used only when a
    ''' current-week image also shows the conflict red in its sample pixel.
    ''' </summary>
    Private Shared ReadOnly ConflictBg As Color = ColorTranslator.FromHtml("#EF5350")
    Private Shared ReadOnly CurrentBg As Color = ColorTranslator.FromHtml("#FFF176")
    Private Shared ReadOnly ViewedBg As Color = VagtplanColors.PillBlue
    Private Shared ReadOnly ConflictCurrentBg As Color = ColorTranslator.FromHtml("#FF8A65")

    ''' <summary>
    ''' Set through SetSources; the order decides each box's position from the left and which source
    ''' a click reports.
    ''' </summary>
    Private _sources() As PictureBox
    Private _isHovered As Boolean = False
    ''' <summary>
    ''' Index of the box under the mouse, or -1; OnMouseClick relies on it instead of hit-testing
    ''' the click point.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    ''' <summary>
    ''' An upper bound of 6 gives seven rectangles, written during OnPaint and read by OnMouseMove;
    ''' before the first paint they are empty and contain no point.
    ''' </summary>
    Private _boxRects(6) As RectangleF
    ''' <summary>
    ''' Belongs to the form and is only read here, to fetch each source box's tooltip text.
    ''' </summary>
    Private _formTooltip As ToolTip
    ''' <summary>
    ''' Shows the mirrored text on this control, waiting 400 ms before first showing and 200 ms when
    ''' moving between boxes.
    ''' </summary>
    Private WithEvents _ownTooltip As New ToolTip With {.InitialDelay = 400, .ReshowDelay = 200}

    ''' <summary>
    ''' Give pill'en samme ToolTip instans som det underliggende PictureBox bruger,
    ''' så pill'en kan læse tooltip pr uge-boks og vise den ved hover.
    ''' </summary>
    Public Sub SetFormTooltip(tt As ToolTip)
        _formTooltip = tt
    End Sub

    ''' <summary>
    ''' ParamArray lets callers pass the boxes in display order.
    ''' </summary>
    Public Sub SetSources(ParamArray boxes() As PictureBox)
        _sources = boxes
        Invalidate()
    End Sub

    ''' <summary>
    ''' Only repaints, because status and week numbers are read fresh from the source images in
    ''' OnPaint.
    ''' </summary>
    Public Sub RefreshFromSources()
        Invalidate()
    End Sub

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.UserPaint, True)
        BackColor = VagtplanColors.PageBg
        Font = New Font("Segoe UI", 8.5F)
        Size = New Size(190, 28)
        Cursor = Cursors.Hand
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        _isHovered = True : Invalidate() : MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _isHovered = False : _hoverIndex = -1 : Invalidate() : MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Finds the first stored rectangle that contains the pointer; the repaint and tooltip update
    ''' happen only when the hovered box changes.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Dim prevHover = _hoverIndex
        _hoverIndex = -1
        For i = 0 To _boxRects.Length - 1
            If _boxRects(i).Contains(e.Location) Then
                _hoverIndex = i
                Exit For
            End If
        Next
        If prevHover <> _hoverIndex Then
            Invalidate()
            UpdateTooltip()
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ''' <summary>
    ''' Mirror tooltip fra den underliggende PictureBox til pill'en ved hover.
    ''' PictureBox beholder sin egen SetToolTip (skjult), og pill'en viser
    ''' samme tekst ovenpå containeren.
    ''' </summary>
    Private Sub UpdateTooltip()
        ' Without the form's ToolTip or any sources, the control's own tooltip is cleared.
        If _formTooltip Is Nothing OrElse _sources Is Nothing Then
            _ownTooltip.SetToolTip(Me, "")
            Return
        End If
        If _hoverIndex >= 0 AndAlso _hoverIndex < _sources.Length Then
            ' Copies whatever text the form's ToolTip holds for that source; an empty string from
            ' either branch clears the tip.
            Dim tip = _formTooltip.GetToolTip(_sources(_hoverIndex))
            _ownTooltip.SetToolTip(Me, tip)
        Else
            _ownTooltip.SetToolTip(Me, "")
        End If
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        ' Acts only when a box is hovered, so clicks in the gaps between boxes or outside them
        ' raise nothing.
        If _hoverIndex >= 0 AndAlso _sources IsNot Nothing AndAlso _hoverIndex < _sources.Length Then
            RaiseEvent WeekClicked(Me, _sources(_hoverIndex))
        End If
        MyBase.OnMouseClick(e)
    End Sub

    ''' <summary>
    ''' Bestemmer ugens status ud fra pixel-farver i billedet.
    ''' 0 = normal, 1 = konflikt, 2 = aktuel (gul), 3 = viewed
    ''' </summary>
    Private Function GetWeekStatus(img As Image) As Integer
        ' The checks run in priority order. A near-black pixel at (1,1) means viewed, and a yellow
        ' one there means current week; only after that does a red pixel at (10,10) mean conflict.
        ' So a current week with red at (10,10) still returns 2, and OnPaint checks it again for
        ' the blend.
        If img Is Nothing Then Return 0
        ' A failed cast or GetPixel call, such as on a non-Bitmap image or one smaller than 11×11,
        ' lands in the empty Catch and gives 0.
        Try
            ' Vi læser farve fra en pixel i billedet frem for Tag for at fange badge-status
            Dim bmp = CType(img, Drawing.Bitmap)
            Dim sample = bmp.GetPixel(10, 10) ' background roughly
            Dim accent = bmp.GetPixel(1, 1) ' kant-pixel = status accent
            ' Red means R above 200 with G below 100, dark means every channel below 50, and
            ' yellow means R and G above 200 with B below 100.
            Dim isRed = sample.R > 200 AndAlso sample.G < 100
            Dim isDark = accent.R < 50 AndAlso accent.G < 50 AndAlso accent.B < 50
            Dim isYellow = accent.R > 200 AndAlso accent.G > 200 AndAlso accent.B < 100
            If isDark Then Return 3
            If isYellow Then Return 2
            If isRed Then Return 1
        Catch
        End Try
        Return 0
    End Function

    Private Function GetWeekNumber(img As Image) As String
        ' Tag must convert to an Integer in yyyymmdd form: dividing by 10000 gives the year, the
        ' middle two digits the month and the last two the day. A missing or non-numeric Tag or an
        ' impossible date yields an empty string, and the box then shows no number.
        If img Is Nothing OrElse img.Tag Is Nothing Then Return ""
        Try
            Dim udate As Integer = CInt(img.Tag)
            Dim y As Integer = udate \ 10000
            Dim m As Integer = (udate Mod 10000) \ 100
            Dim d As Integer = udate Mod 100
            Dim dt As New Date(y, m, d)
            Dim cal = New Globalization.CultureInfo("da-DK").Calendar
            ' Dates from Monday to Wednesday are moved three days forward before the da-DK
            ' calendar is asked for the week, using first-four-day-week rules with Monday as the
            ' first day; other days are used as they are.
            Return cal.GetWeekOfYear(If(dt.DayOfWeek >= DayOfWeek.Monday AndAlso dt.DayOfWeek <= DayOfWeek.Wednesday, dt.AddDays(3), dt), Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday).ToString()
        Catch
            Return ""
        End Try
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.Clear(BackColor)

        ' Pill-baggrund
        Dim r As New RectangleF(0, 0, Width - 1, Height - 1)
        ' The pill has fully round ends and turns lighter while the mouse is over it.
        Dim radius = Height / 2.0F
        Dim bg As Color = If(_isHovered, VagtplanColors.PillHoverBg, VagtplanColors.PillInactiveBg)
        Using path = RoundedRectPath(r, radius)
            Using br As New SolidBrush(bg)
                g.FillPath(br, path)
            End Using
        End Using

        ' With no sources, only the empty pill is drawn.
        If _sources Is Nothing OrElse _sources.Length = 0 Then Return

        ' Tegn mini-bokse centreret
        Dim boxCount = _sources.Length
        Dim boxW As Single = 22.0F
        Dim boxH As Single = 20.0F
        Dim gap As Single = 3.0F
        ' The boxes are centered as a group. Seven boxes take 7*22 + 6*3 = 172 px, so in the
        ' default 190×28 control they start at x = 9 and y = 4.
        Dim totalW As Single = boxCount * boxW + (boxCount - 1) * gap
        Dim startX As Single = (Width - totalW) / 2.0F
        Dim startY As Single = (Height - boxH) / 2.0F

        For i = 0 To boxCount - 1
            ' Despite its name, br holds the box rectangle; the copy stored in _boxRects drives
            ' hover hit-testing.
            Dim br As New RectangleF(startX + i * (boxW + gap), startY, boxW, boxH)
            _boxRects(i) = br

            Dim status = GetWeekStatus(_sources(i).Image)
            Dim weekNum = GetWeekNumber(_sources(i).Image)

            ' Background fill baseret på status
            Dim fillColor As Color
            Dim textColor As Color
            Dim corner As Single = 4.0F

            Select Case status
                Case 1 ' Konflikt
                    fillColor = ConflictBg
                    textColor = Color.White
                Case 2 ' Aktuel uge
                    fillColor = CurrentBg
                    textColor = ColorTranslator.FromHtml("#5D4037")
                Case 3 ' Vagtplanen vises nu
                    fillColor = ViewedBg
                    textColor = Color.White
                Case Else ' Normal
                    fillColor = NormalBg
                    textColor = VagtplanColors.TextSecondary
            End Select

            ' Orange-blend når aktuel uge også er i konflikt
            If status = 2 Then ' gul → tjek for rød-tint via pixel-sampling
                ' GetWeekStatus returns 2 before it tests for red, so the red test is repeated
                ' here to find a current week that is also in conflict. Any failure keeps the
                ' plain current-week color.
                Try
                    Dim bmp = CType(_sources(i).Image, Drawing.Bitmap)
                    Dim sample = bmp.GetPixel(10, 10) ' mid-band mix
                    If sample.R > 200 AndAlso sample.G < 100 Then
                        fillColor = ConflictCurrentBg
                        textColor = Color.White
                    End If
                Catch
                End Try
            End If

            ' Hover lightens whichever state color was chosen, including the blended one.
            If i = _hoverIndex Then
                ' Lysere hover-tint
                fillColor = ControlPaint.Light(fillColor, 0.15F)
            End If

            ' Tegn bokse med let border-radius
            Using path = RoundedRectPath(br, corner)
                Using sbr As New SolidBrush(fillColor)
                    g.FillPath(sbr, path)
                End Using
            End Using

            ' Viewed state: hvid border
            If status = 3 Then
                ' The 0.5 px inset on a box 1 px smaller keeps the stroke inside the box; the
                ' white has alpha 80, giving the viewed box a faint edge.
                Using path = RoundedRectPath(New RectangleF(br.X + 0.5F, br.Y + 0.5F, br.Width - 1, br.Height - 1), corner)
                    Using pen As New Pen(Color.FromArgb(80, Color.White), 1.0F)
                        g.DrawPath(pen, path)
                    End Using
                End Using
            End If

            ' Ugenummer i centrum af box
            If weekNum <> "" Then
                ' The week number is centered both ways in the box and is skipped when
                ' GetWeekNumber could not read the Tag.
                Dim sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                Using tbr As New SolidBrush(textColor)
                    g.DrawString(weekNum, BoxFont, tbr, br, sf)
                End Using
                sf.Dispose()
            End If

            ' Hover-outline
            If i = _hoverIndex Then
                ' The outline is drawn last, so the 1.5 px stroke sits over both the fill and the
                ' number.
                Using path = RoundedRectPath(New RectangleF(br.X + 0.5F, br.Y + 0.5F, br.Width - 1, br.Height - 1), corner)
                    Using pen As New Pen(VagtplanColors.PillBlue, 1.5F)
                        g.DrawPath(pen, path)
                    End Using
                End Using
            End If
        Next
    End Sub

End Class
