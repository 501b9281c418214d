' Combines a borderless TextBox and a placeholder Label on top of a custom-painted pill background
' with a magnifier. Focus events on the text box set _isFocused and invalidate, and OnPaint uses
' that flag for the border, the magnifier colour and whether the placeholder is shown. Text
' changes are passed on as SearchTextChanged and also trigger a repaint, which is what hides the
' placeholder once text is typed.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' Pill-formet søgefelt med lupe-ikon til venstre.
''' Tegnes i pill-stil med rounded corners og fokus-highlight.
''' </summary>
Public Class PillSearchBox
    Inherits UserControl

    ''' <summary>
    ''' WithEvents is required for the Handles clauses below.
    ''' </summary>
    Private WithEvents txtSearch As New TextBox()
    Private _isFocused As Boolean = False
    Private _placeholderText As String = "Søg..."
    Private WithEvents lblPlaceholder As New Label()

    ''' <summary>
    ''' Raised with this control as sender and the TextBox's own EventArgs.
    ''' </summary>
    Public Event SearchTextChanged As EventHandler

    Public Property PlaceholderText As String
        Get
            Return _placeholderText
        End Get
        Set(ByVal value As String)
            _placeholderText = value
            lblPlaceholder.Text = value
            Me.Invalidate()
        End Set
    End Property

    Public ReadOnly Property SearchText As String
        Get
            Return txtSearch.Text
        End Get
    End Property

    Public Sub New()
        Me.SetStyle(
            ControlStyles.UserPaint Or
            ControlStyles.ResizeRedraw Or
            ControlStyles.AllPaintingInWmPaint Or
            ControlStyles.OptimizedDoubleBuffer, True)
        Me.Size = New Size(150, 28)
        Me.BackColor = VagtplanColors.PageBg

        ' With no native border, the painted pill outline is the only frame, and the matching
        ' BackColor blends the box into the fill.
        txtSearch.BorderStyle = BorderStyle.None
        txtSearch.BackColor = VagtplanColors.SearchBg
        txtSearch.ForeColor = VagtplanColors.TextPrimary
        txtSearch.Font = New Font("Segoe UI", 8.5!)
        ' Starts at x 24 to clear the magnifier painted at x 8 to 18. The placeholder is a label
        ' over the text box at the same 24,6, so it sits where typed text appears.
        txtSearch.Location = New Point(24, 6)
        txtSearch.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.Add(txtSearch)
        lblPlaceholder.AutoSize = True
        ' The label uses the same fill colour so it covers the text box area it sits over.
        lblPlaceholder.BackColor = VagtplanColors.SearchBg
        lblPlaceholder.ForeColor = VagtplanColors.SearchPlaceholder
        lblPlaceholder.Font = txtSearch.Font
        lblPlaceholder.Location = txtSearch.Location
        lblPlaceholder.Text = _placeholderText
        Me.Controls.Add(lblPlaceholder)
        ' Bringing the label to the front puts it above the text box, so clicks land on the label;
        ' lblPlaceholder_Click passes focus on to the text box.
        lblPlaceholder.BringToFront()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Subtracting 30 allows for the 24-pixel left offset plus 6 pixels on the right: a
        ' 150-pixel control gives a 120-pixel text box.
        txtSearch.Width = Me.Width - 30
    End Sub

    Private Sub txtSearch_GotFocus(sender As Object, e As EventArgs) Handles txtSearch.GotFocus
        _isFocused = True
        Me.Invalidate()
    End Sub

    Private Sub txtSearch_LostFocus(sender As Object, e As EventArgs) Handles txtSearch.LostFocus
        _isFocused = False
        Me.Invalidate()
    End Sub

    Private Sub lblPlaceholder_Click(sender As Object, e As EventArgs) Handles lblPlaceholder.Click
        txtSearch.Focus()
    End Sub

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ' Passes Me as sender so subscribers see the search box rather than the inner TextBox.
        RaiseEvent SearchTextChanged(Me, e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        g.Clear(Me.BackColor)

        Dim r As New RectangleF(0, 0, Me.Width - 1, Me.Height - 1)
        Dim radius As Single = Me.Height / 2

        ' Baggrund
        Using path = VagtplanColors.RoundedRectPath(r, radius)
            Using brush As New SolidBrush(VagtplanColors.SearchBg)
                g.FillPath(brush, path)
            End Using
            Dim borderCol As Color = If(_isFocused, VagtplanColors.SearchFocusBorder, VagtplanColors.SearchBorder)
            ' The focused border is both recoloured and thickened, from 1 to 1.5 pixels.
            Using pen As New Pen(borderCol, If(_isFocused, 1.5F, 1.0F))
                g.DrawPath(pen, path)
            End Using
        End Using

        ' Lupe-ikon til venstre
        Dim iconCol As Color = If(_isFocused, VagtplanColors.TextPrimary, VagtplanColors.SearchPlaceholder)
        Using pen As New Pen(iconCol, 1.3F)
            Dim ic As Single = 12
            ' For a height of 28, mid = 13, so the lens circle is centred at (12, 13) with radius
            ' 4, and the handle runs from about (14.8, 15.8) to (18, 19).
            Dim mid As Single = Me.Height / 2 - 1
            Dim rr As Single = 4

            g.DrawEllipse(pen, ic - rr, mid - rr, rr * 2, rr * 2)
            Dim hd As Single = rr * 0.7F
            g.DrawLine(pen, ic + hd, mid + hd, ic + rr + 2, mid + rr + 2)
        End Using

        ' Placeholder
        lblPlaceholder.Visible = String.IsNullOrEmpty(txtSearch.Text) AndAlso Not _isFocused
    End Sub

End Class
