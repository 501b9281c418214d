' Paints a top bar of fixed height: a background fill, an optional menu glyph, a bold title with
' an optional subtitle beneath it, a note glyph, and a round badge with initials at the right end.
' Each property setter only stores its value and invalidates. OnPaint computes every position from
' fixed offsets and the current Width, so the right-hand items follow resizes while the title and
' subtitle keep their fixed positions.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Custom-painted header bar matching the Vagtplan mobile design.
''' Teal background with hamburger icon, title/subtitle, and avatar.
''' </summary>
Public Class VagtplanHeader
    Inherits Control

    Private Shared ReadOnly TitleFont As New Font("Segoe UI", 13, FontStyle.Bold)
    Private Shared ReadOnly SubFont As New Font("Segoe UI", 8.5)
    Private Shared ReadOnly HamburgerFont As New Font("Segoe UI", 16)
    Private Shared ReadOnly AvatarFont As New Font("Segoe UI", 9, FontStyle.Bold)

    Private _title As String = "Vagtplan"
    Private _subtitle As String = ""
    Private _avatarInitials As String = "MA"
    Private _showHamburger As Boolean = True

    <Category("Appearance"), DefaultValue(True)>
    Public Property ShowHamburger As Boolean
        Get
            Return _showHamburger
        End Get
        Set(value As Boolean)
            _showHamburger = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), DefaultValue("Vagtplan")>
    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), DefaultValue("")>
    Public Property Subtitle As String
        Get
            Return _subtitle
        End Get
        Set(value As String)
            _subtitle = value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), DefaultValue("MA")>
    Public Property AvatarInitials As String
        Get
            Return _avatarInitials
        End Get
        Set(value As String)
            _avatarInitials = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
        ' The title and subtitle sit at fixed y offsets of 4 and 28, while the avatar is centred
        ' on the actual Height.
        Height = 50
        Dock = DockStyle.Top
        BackColor = VagtplanColors.HeaderBg
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Don't call MyBase.OnPaint — let our layout code fully control the output
        Dim g = e.Graphics
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' Clears to the header colour, not BackColor, so changing BackColor on this control has no
        ' visible effect.
        g.Clear(VagtplanColors.HeaderBg)

        Dim textX As Integer = 12

        ' Hamburger icon
        If _showHamburger Then
            Using brush As New SolidBrush(VagtplanColors.HeaderText)
                g.DrawString(ChrW(&H2261).ToString(), HamburgerFont, brush, 10, 10)
            End Using
            ' Showing the menu glyph moves the title and subtitle right from x 12 to 42. The
            ' subtitle is indented a further 2 pixels.
            textX = 42
        End If

        ' Title
        Using brush As New SolidBrush(VagtplanColors.HeaderText)
            g.DrawString(_title, TitleFont, brush, textX, 4)
        End Using

        ' Subtitle
        If Not String.IsNullOrEmpty(_subtitle) Then
            ' A null or empty subtitle draws nothing, leaving only the title.
            Using brush As New SolidBrush(VagtplanColors.HeaderSubtext)
                g.DrawString(_subtitle, SubFont, brush, textX + 2, 28)
            End Using
        End If

        ' Music note icon (right of center)
        Using brush As New SolidBrush(VagtplanColors.HeaderText)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' Measured from the right edge: at a width of 400 the glyph starts at x 334, 22 pixels
            ' left of the avatar at 356.
            Dim notePoint = Width - 66
            g.DrawString(ChrW(&H266A).ToString(), SubFont, brush, CType(notePoint, Single), 16)
        End Using

        ' Avatar circle
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim circleDiameter As Integer = 32
        ' Despite its name, centerX is the circle's left edge. The 32-pixel circle spans Width-44
        ' to Width-12, and circleY centres it vertically, giving (50-32)\2 = 9 at the default
        ' height.
        Dim centerX As Integer = Width - 44
        Dim circleY As Integer = (Height - circleDiameter) \ 2
        Dim avatarRect = New Rectangle(centerX, circleY, circleDiameter, circleDiameter)
        Using brush As New SolidBrush(VagtplanColors.AvatarBg)
            g.FillEllipse(brush, avatarRect)
        End Using
        ' Initials are centred in the circle but not measured or shortened, so longer text can run
        ' past its edge.
        If Not String.IsNullOrEmpty(_avatarInitials) Then
            Dim sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Using brush As New SolidBrush(Color.White)
                g.DrawString(_avatarInitials, AvatarFont, brush, avatarRect, sf)
            End Using
            sf.Dispose()
        End If
    End Sub
End Class
