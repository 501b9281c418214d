Imports System.ComponentModel

Partial Public Class Plan_new_OversigtLon
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Image.FromFile keeps the file locked while the image lives, and throws during construction
    ''' if the file is missing.
    ''' </summary>
    Dim Lock_pic As Image = Image.FromFile(My.Application.Info.DirectoryPath & "/Resources/lock.png")
    Public NormParameter As New Norm.NormParameter

    Dim stackTableBackward As New Stack(Of StakIndhold)
    Dim stackTableForward As New Stack(Of StakIndhold)

    Dim CopyUp As String = "" ' Special tabel for nedk opieret værdier pga. multible tab 
    Dim CellTagValue(1, 2) As String
    Dim TransfereNormToNextPeriode(1, 1) As String
    ''' <summary>
    ''' VB bounds are inclusive, so this holds 3001 × 181 × 3 = 1,629,543 string slots.
    ''' </summary>
    Dim AnsatParameter(3000, 180, 2) As String
    Dim ForesporgselParameter(1, 1, 20, 4) As String  ' 0,0,?,0 = Ansat medarbejder nr       ' 0,0,?,1 = Ansat medarbejder navn
    ' 0,0,?,2 =Navn på beskrivelsen    ' 0,0,?,3 =Farve
    Public CommentParameter(1, 180, 20, 6) As String
    ' 0,1,?,4 =Font som skreveti tekstfeltetet                                                                      ' 0,1,?,5 =Alignment(left,center,right)  ' 0,1,?,4 =Tekst 

    Dim Godkendt(180) As String
    Dim LastUpdate(180) As String
    Dim PlanNavn As String = ""
    Dim Load_end As String = "Nej"

    Public MTTKoder(300, 4) As String
    Dim SwitchMode As Boolean = False
    Dim CellTagSwitch1 As String = ""
    Dim CellTagSwitch2 As String = ""
    Dim MyCheckbox(600) As CheckBox
    Dim MyCheckboxTextAfter(600) As String
    Dim LoadPage As Boolean = False
    Dim OverviewAllPermission As String = ""
    Dim AddingNewLine As Boolean = False
    Dim PlanOversigtCountds3 As New DataSet
    Dim ShowOptalSaldi As String = "Optal" ' Hvis vi vil vise de optalte timer eller de 
    Dim SortNameListString As String = ""
    Dim CountSaldi As Boolean = False
    Dim TimerBringMeToFrontTick As Integer = 0
    Dim ShowTextIconFromWishplan As Boolean = False
    Dim dsWishPlanTekst As New DataSet
    Dim AfdCode As String = ""
    Dim Pasting As Boolean = False
    ''' <summary>
    ''' Starts above LastDayToSave, so the save range holds no day until both bounds have been set.
    ''' </summary>
    Dim FirstDayToSave As Integer = 30000101
    Dim LastDayToSave As Integer = 20000101
    Dim MTTKoderRetteDGVOld As New DataGridView
    Dim OpdaterDates As String = ""
    Dim NormId1ToDO As String = ""
    Dim ShowToolTip As String = ""
    Dim PrintdgvHidden As String = "-"
    Dim PrintdgvHiddenUsed As String = "-"
    Dim PrintdgvNow As String = "-"
    Dim AllowPaintPrint As Boolean = False
    Dim ShowNormPrint As Boolean = True
    Dim AlleArbejdsKonflikter As String = "" ' Denne næste tabel skal ikke bruges
    Dim AlleArbejdsKonflikterDagen(120) As String ' da den allerede behandles i Lon40.vb

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            ' When disposing is False, the call comes from the finalizer and managed components
            ' must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
