' Static factory methods build the project's pill controls with a shared 28-pixel height and
' 3-pixel margin, and a separate helper restyles a DataGridView. Each Make method returns a new
' control with no parent, configured through an object initializer, and the caller places it in a
' container such as the panel from MakeFilterBar. The class keeps no state, so the methods can be
' called in any order.
Imports System.Drawing.Drawing2D

''' <summary>
''' Factory og re-exports for VagtplanUI kontrollerne.
''' Centraliserer oprettelse med konsistente standarder.
''' </summary>
Public Class VagtplanUI

    ''' <summary>
    ''' These two constants set the height and margin for every factory below.
    ''' </summary>
    Public Const DefaultPillHeight As Integer = 28
    Public Const DefaultPillMargin As Integer = 3

    ' === Pil-knapper ===

    Public Shared Function MakePill(text As String, w As Integer,
                                    Optional hasDD As Boolean = False) As PillButton
        ' Object-initializer values are applied after the constructor runs, so they replace
        ' constructor defaults such as PillIconButton's 60 by 28 size.
        Return New PillButton With {
            .Text = text, .Size = New Size(w, DefaultPillHeight),
            .Margin = New Padding(DefaultPillMargin), .HasDropDown = hasDD
        }
    End Function

    Public Shared Function MakeToggle(text As String, w As Integer, activeColor As Color) As PillButton
        Return New PillButton With {
            .Text = text, .Size = New Size(w, DefaultPillHeight),
            .Margin = New Padding(DefaultPillMargin), .IsToggle = True, .ActiveColor = activeColor
        }
    End Function

    ' === Søgefelt ===

    Public Shared Function MakeSearchBox(Optional placeholder As String = "Søg...",
                                          Optional w As Integer = 130) As PillSearchBox
        ' Setting PlaceholderText goes through the setter that also updates the placeholder
        ' label's text.
        Return New PillSearchBox With {
            .PlaceholderText = placeholder,
            .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin)
        }
    End Function

    ' === Nav-controls ===

    Public Shared Function MakeNumericInput(label As String, w As Integer, activeColor As Color,
                                             Optional min As Integer = 1, Optional max As Integer = 14,
                                             Optional value As Integer = 4) As PillNumericInput
        ' Initializer members are assigned in the order written, so Minimum and Maximum are set
        ' before Value; the defaults are 1, 14 and 4.
        Return New PillNumericInput With {
            .LabelText = label, .Height = DefaultPillHeight, .Margin = New Padding(DefaultPillMargin),
            .ActiveColor = activeColor, .Minimum = min, .Maximum = max, .Value = value
        }
    End Function

    Public Shared Function MakeSlider(label As String, w As Integer, activeColor As Color,
                                       Optional min As Integer = 3, Optional max As Integer = 12,
                                       Optional value As Integer = 7) As PillSlider
        ' The slider's defaults are a range of 3 to 12 with a starting value of 7.
        Return New PillSlider With {
            .LabelText = label, .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin),
            .ActiveColor = activeColor, .Minimum = min, .Maximum = max, .Value = value
        }
    End Function

    Public Shared Function MakeDateNavigator(w As Integer, activeColor As Color) As PillDateNavigator
        ' The right margin is 7 instead of 3, which leaves extra space after the navigator.
        Return New PillDateNavigator With {
            .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin, DefaultPillMargin, 7, DefaultPillMargin),
            .ActiveColor = activeColor
        }
    End Function

    ' === Dropdown ===

    Public Shared Function MakeDropdown(label As String, w As Integer, activeColor As Color,
                                         Optional ddWidth As Integer = 220) As PillDropdown
        ' DropDownWidth, 220 by default, is set independently of the pill's width w.
        Return New PillDropdown With {
            .LabelText = label, .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin),
            .ActiveColor = activeColor, .DropDownWidth = ddWidth
        }
    End Function

    ' === Filter-kontrol ===

    Public Shared Function MakeWeekIndicator(w As Integer) As PillWeekIndicator
        Return New PillWeekIndicator With {
            .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin)
        }
    End Function

    ' === Ikon-knap (stemningsrapport) ===

    Public Shared Function MakeIconButton(iconText As String, label As String, w As Integer, accentColor As Color) As PillIconButton
        ' The label goes into Text, so a non-empty label gives PillIconButton's icon-plus-label
        ' layout, and an empty one gives the centred icon.
        Return New PillIconButton With {
            .IconText = iconText, .Text = label, .Size = New Size(w, DefaultPillHeight),
            .Margin = New Padding(DefaultPillMargin), .AccentColor = accentColor
        }
    End Function

    ' === FilterBar containere ===

    Public Shared Function MakeFilterBar(Optional height As Integer = 38) As FlowLayoutPanel
        ' WrapContents False keeps all children on one row. The default height of 38 fits one
        ' pill: 4 top padding + 3 margin + 28 + 3 margin = 38.
        Return New FlowLayoutPanel With {
            .Dock = DockStyle.Top, .Height = height, .BackColor = VagtplanColors.PageBg,
            .Padding = New Padding(6, 4, 6, 0), .WrapContents = False
        }
    End Function

    ' === ProgressBar ===

    Public Shared Function MakeProgressBar(label As String, value As Single,
                                            accentColor As Color, Optional w As Integer = 300) As PillProgressBar
        Return New PillProgressBar With {
            .LabelText = label, .Value = value, .AccentColor = accentColor,
            .Size = New Size(w, DefaultPillHeight), .Margin = New Padding(DefaultPillMargin)
        }
    End Function

    ' === DataGridView styling (Level 1) ===

    ''' <summary>
    ''' Anvender modern, diskret styling på en DataGridView.
    ''' Kaldes fra formularens Load-event eller efter Designer InitializeComponent.
    ''' </summary>
    Public Shared Sub ApplyModernStyle(dgv As DataGridView)
        ' Every setting below replaces whatever the designer configured, so it has to run after
        ' InitializeComponent for its values to remain.
        dgv.BorderStyle = BorderStyle.None
        ' SingleHorizontal draws only the separators between rows.
        dgv.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dgv.GridColor = VagtplanColors.BorderColor
        dgv.BackgroundColor = Color.White

        ' Række-styling
        dgv.DefaultCellStyle.BackColor = Color.White
        dgv.DefaultCellStyle.ForeColor = VagtplanColors.TextPrimary
        dgv.DefaultCellStyle.Font = New Font("Segoe UI", 9)
        dgv.DefaultCellStyle.SelectionBackColor = ColorTranslator.FromHtml("#E3F2FD")
        dgv.DefaultCellStyle.SelectionForeColor = VagtplanColors.TextPrimary
        dgv.DefaultCellStyle.Padding = New Padding(4, 2, 4, 2)

        ' Alternating
        dgv.AlternatingRowsDefaultCellStyle.BackColor = ColorTranslator.FromHtml("#FAFAFA")

        ' Header
        dgv.ColumnHeadersDefaultCellStyle.BackColor = VagtplanColors.HeaderBg
        ' These header colours take effect only because EnableHeadersVisualStyles is set to False
        ' below.
        dgv.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgv.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 8.5!, FontStyle.Bold)
        dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgv.ColumnHeadersDefaultCellStyle.Padding = New Padding(4, 4, 4, 4)
        dgv.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        dgv.ColumnHeadersHeight = 34
        ' DisableResizing keeps the header at the fixed height of 34 pixels.
        dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

        ' Adfærd
        dgv.EnableHeadersVisualStyles = False
        dgv.RowHeadersVisible = False
        dgv.RowTemplate.Height = 30
        dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgv.MultiSelect = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        ' Together with the settings above, the grid becomes display-only: one full-row selection,
        ' no editing, and no added or deleted rows.
        dgv.ReadOnly = True
        dgv.ScrollBars = ScrollBars.Vertical
    End Sub

End Class
