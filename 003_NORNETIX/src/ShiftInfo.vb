''' <summary>
''' Repræsenterer en enkelt shift (en registrering) fra den aktuelle vagtplan.
''' Klassifikator-felter (IsActive, IsBF, IsPureBF, IsFEA) beriges
''' kun når shifts er loadet via ShiftDataLoader, der kræver en WorkTimeCodeClassifier.
''' </summary>
Friend Class ShiftInfo
    ''' <summary>
    ''' YYYYMMDD as an integer, so numeric order is date order.
    ''' </summary>
    Public Property DateValue As Integer         ' Integer YYYYMMDD (som i db)
    Public Property Code As String               ' Koden, fx "230"
    ''' <summary>
    ''' HHMM as an integer, so 0730 is stored as 730; unparsable times are 0.
    ''' </summary>
    Public Property StartTime As Integer         ' Starttid (fx 0730)
    Public Property EndTime As Integer           ' Sluttid (fx 1600)
    ''' <summary>
    ''' Set by the loader from start and end; above 0 and at most 24.
    ''' </summary>
    Public Property Hours As Decimal             ' Antal timer

    Public Property IsActive As Boolean          ' Aktiv registrering?
    Public Property IsBF As Boolean              ' BF-kode
    Public Property IsPureBF As Boolean          ' Ren BF-kode
    Public Property IsFEA As Boolean             ' FEA-kode
End Class
