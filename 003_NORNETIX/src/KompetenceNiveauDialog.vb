' Lets the user pick one competence row from a DataTable with "Nr" and "KompNavn" columns, plus a
' count. The constructor binds the table and applies the defaults, and the OK handler copies the
' choice into the three public properties for the caller to read.
Partial Public Class KompetenceNiveauDialog

#Region "Properties"
    ''' <summary>
    ''' These three properties are only assigned when OK is clicked with a selection, so otherwise
    ''' they keep their defaults (Nothing, Nothing and 0).
    ''' </summary>
    Public Property SelectedKompetenceId As String
    Public Property SelectedKompetenceNavn As String
    Public Property SelectedAntal As Integer
#End Region

#Region "Variables"
    Private _kompetencerData As DataTable
#End Region

#Region "Constructor"
    Public Sub New(kompetencerData As DataTable, Optional defaultKompId As String = "", Optional defaultAntal As Integer = 1)
        InitializeComponent()

        _kompetencerData = kompetencerData

        ' Fyld dropdown med kompetencer
        If kompetencerData IsNot Nothing AndAlso kompetencerData.Rows.Count > 0 Then
            ComboBox_Kompetence.DisplayMember = "KompNavn"
            ComboBox_Kompetence.ValueMember = "Nr"
            ' Display and value members are set before DataSource, so the bound items show
            ' KompNavn and SelectedValue yields Nr.
            ComboBox_Kompetence.DataSource = kompetencerData

            ' Sæt default valg
            If Not String.IsNullOrEmpty(defaultKompId) Then
                ComboBox_Kompetence.SelectedValue = defaultKompId
            End If
        End If

        ' Sæt default antal
        NumericUpDown_Antal.Value = defaultAntal
    End Sub
#End Region

#Region "Control Events"
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        If ComboBox_Kompetence.SelectedValue IsNot Nothing Then
            Me.SelectedKompetenceId = ComboBox_Kompetence.SelectedValue.ToString()

            ' Hent kompetencenavn fra DataRow
            If ComboBox_Kompetence.SelectedItem IsNot Nothing Then
                ' Binding a DataTable makes each item a DataRowView, so the cast gives the
                ' underlying row.
                Dim selectedRow As DataRow = CType(ComboBox_Kompetence.SelectedItem, DataRowView).Row
                Me.SelectedKompetenceNavn = selectedRow("KompNavn").ToString()
            End If

            ' NumericUpDown.Value is a Decimal, and Convert.ToInt32 rounds any fraction to the
            ' nearest integer.
            Me.SelectedAntal = Convert.ToInt32(NumericUpDown_Antal.Value)
        End If
    End Sub
#End Region
End Class
