''' <summary>
''' Dialog for choosing which weekdays to print, paper size, orientation, font size and minimum row
''' height. On load it restores the last choice from the stored "PrintPlan" text value, and on OK it
''' saves the choice back and copies it into the shared fields, which the caller reads after the
''' dialog closes. Cancel tells the caller whether OK was used. Load also decides which controls
''' show, based on whether the owner form is named Plan_new_OversigtLon.
''' </summary>
Public Class PrintOptions
    Public Shared Mandag As Boolean
    Public Shared Tirsdag As Boolean
    Public Shared Onsdag As Boolean
    Public Shared Torsdag As Boolean
    Public Shared Fredag As Boolean
    Public Shared Lordag As Boolean
    Public Shared Sondag As Boolean

    Public Shared Cancel As Boolean
    Public Shared FontSize As Integer
    Public Shared Landsacpe As Boolean
    Public Shared MinRowSize As Integer
    Public Shared A4_ As Boolean
    Public Shared A3_ As Boolean
    Public Shared VisNorm As Boolean

    Private Sub PrintOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Until OK is clicked the dialog counts as cancelled, so closing it with its X is a cancel.
        Cancel = True
        Try
            Dim Fields As String = Get_value_from_txt("PrintPlan")

            Man.Checked = False
            Tir.Checked = False
            Ons.Checked = False
            Tors.Checked = False
            Fre.Checked = False
            Lor.Checked = False
            Son.Checked = False
            ' Each option is a substring test anywhere in the stored comma-separated string, so
            ' token order does not matter.
            If InStr(Fields, "man") > 0 Then Man.Checked = True
            If InStr(Fields, "tir") > 0 Then Tir.Checked = True
            If InStr(Fields, "ons") > 0 Then Ons.Checked = True
            If InStr(Fields, "tors") > 0 Then Tors.Checked = True
            If InStr(Fields, "fre") > 0 Then Fre.Checked = True
            If InStr(Fields, "lor") > 0 Then Lor.Checked = True
            If InStr(Fields, "son") > 0 Then Son.Checked = True
            If InStr(Fields, "A4") > 0 Then A4.Checked = True
            If InStr(Fields, "A3") > 0 Then A3.Checked = True
            If InStr(Fields, "Landscape") > 0 Then RadioButton1.Checked = True
            If InStr(Fields, "Portrait") > 0 Then RadioButton2.Checked = True
            If InStr(Fields, "Norm") > 0 Then NormCheckbox.Checked = True
            Try
                If Fields.Length > 0 Then
                    ' InStr is 1-based, so adding 8 gives the 0-based index just past the
                    ' nine-character marker. In ",man,Fontsize:12," the marker starts at position
                    ' 6, giving index 14 and the text "12". A missing marker or too-short string
                    ' throws and falls back to 8.
                    Dim FS As String = Fields.Substring(InStr(Fields, "Fontsize:") + 8, 2)
                    If IsNumeric(FS) Then NumericUpDown1.Value = FS
                End If
            Catch ex As Exception
                NumericUpDown1.Value = 8
            End Try
            Try
                If Fields.Length > 0 Then
                    ' The same arithmetic applies with the eleven-character marker, hence +10.
                    ' Failure falls back to 10.
                    Dim FS As String = Fields.Substring(InStr(Fields, "MinRowSize:") + 10, 2)
                    If IsNumeric(FS) Then NumericUpDown2.Value = FS
                End If
            Catch ex As Exception
                NumericUpDown2.Value = 10
            End Try
        Catch ex As Exception
        End Try

        ' Other owners see only the weekday boxes. Plan_new_OversigtLon sees the row-size control
        ' instead of the weekday boxes.
        If Owner.Name <> "Plan_new_OversigtLon" Then
            Label2.Visible = False
            NumericUpDown2.Visible = False

            Man.Visible = True
            Tir.Visible = True
            Ons.Visible = True
            Tors.Visible = True
            Fre.Visible = True
            Lor.Visible = True
            Son.Visible = True
            NormCheckbox.Visible = False
        Else
            Label2.Visible = True
            NumericUpDown2.Visible = True

            Man.Visible = False
            Tir.Visible = False
            Ons.Visible = False
            Tors.Visible = False
            Fre.Visible = False
            Lor.Visible = False
            Son.Visible = False
            ' Norm is offered only when the user's Super text contains the current plan number
            ' wrapped in dashes, for example "-12-" for plan 12.
            If Logon_user IsNot Nothing AndAlso InStr(Logon_user.Super, "-" & Plan_new_OversigtLon.Plannr & "-") > 0 Then
                NormCheckbox.Visible = True
            Else
                NormCheckbox.Visible = False
            End If

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The leading comma makes the stored text start with a separator, for example
        ' ",man,fre,Landscape,Fontsize:8,".
        Dim Fields As String = ","

        If Man.Checked Then Fields += "man,"
        If Tir.Checked Then Fields += "tir,"
        If Ons.Checked Then Fields += "ons,"
        If Tors.Checked Then Fields += "tors,"
        If Fre.Checked Then Fields += "fre,"
        If Lor.Checked Then Fields += "lor,"
        If Son.Checked Then Fields += "son,"
        If RadioButton1.Checked Then Fields += "Landscape,"
        If RadioButton2.Checked Then Fields += "Portrait,"
        ' Font size and row size are always written, even when their controls are hidden.
        Fields += "Fontsize:" & NumericUpDown1.Value & ","
        Fields += "MinRowSize:" & NumericUpDown2.Value & ","

        If A4.Checked Then Fields += "A4,"
        If A3.Checked Then Fields += "A3,"
        If NormCheckbox.Checked Then Fields += "Norm,"
        Write_value_to_txt("PrintPlan", Fields)

        Mandag = Man.Checked
        Tirsdag = Tir.Checked
        Onsdag = Ons.Checked
        Torsdag = Tors.Checked
        Fredag = Fre.Checked
        Lordag = Lor.Checked
        Sondag = Son.Checked

        FontSize = NumericUpDown1.Value
        MinRowSize = NumericUpDown2.Value
        ' Landscape is the default and is turned off only when Portrait is selected, so with
        ' neither radio button checked the result is landscape.
        Landsacpe = True
        A4_ = A4.Checked
        A3_ = A3.Checked
        If RadioButton2.Checked Then Landsacpe = False

        ' Cancel is cleared only on this path.
        Cancel = False
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The shared choice fields keep their previous values here.
        Cancel = True
        Me.Close()
    End Sub

End Class
