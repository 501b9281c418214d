''' <summary>
''' Repræsenterer en vagt-entry med alle relevante data
''' </summary>
Public Class VagtInfo
    Public Property Dato As Date
    ''' <summary>
    ''' UgeDag is stored on its own and is not derived from Dato, so whoever sets Dato must also set
    ''' UgeDag to match.
    ''' </summary>
    Public Property UgeDag As DayOfWeek
    ''' <summary>
    ''' StartTid and SlutTid start as empty strings rather than Nothing, so a new instance can take
    ''' string calls without a null check.
    ''' </summary>
    Public Property StartTid As String = ""
    Public Property SlutTid As String = ""
    Public Property Kode As String = ""
    Public Property TimerDecimal As Decimal = 0
End Class
''' <summary>
''' A new instance means no rotation: HarRotation False, CyklusLaengde 0 and Confidence 0.
''' </summary>
Public Class RotationInfo
    Public Property HarRotation As Boolean = False
    Public Property CyklusLaengde As Integer = 0
    Public Property ArbejdsWeekendFase As Integer = 0
    Public Property Confidence As Decimal = 0  ' 0.0 - 1.0
End Class

Public Class FerieOptions
    Public Property BaserPaaFremmoede As Boolean = False
    Public Property AntalMaaneder As Integer = 3  ' Antal måneder klienten vil udfylde
    Public Property SammeMoenster As Boolean = True
    Public Property FuldeVagter As Boolean = False
    Public Property WeekendMoenster As Boolean = True
    Public Property MinConfidence As Decimal = 0.7D
End Class
