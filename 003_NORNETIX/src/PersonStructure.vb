''' <summary>
''' Converts one fixed-width person record between its string form and a structure of string fields.
''' UdfyldStructure cuts the record at fixed offsets into an ai value, a caller may then edit its
''' fields, and MakePersonStructureString joins them back in the same order. Both functions are
''' Shared and keep no state, so they can be called in any order. The round trip is exact only when
''' each field keeps its slot length, since neither direction pads or trims.
''' </summary>
Public Class PersonStructure
    ''' <summary>
    ''' Fields are kept in record order; MakePersonStructureString concatenates them in this same
    ''' order, so reordering or inserting a field changes the written layout.
    ''' </summary>
    Public Structure ai
        ''' <summary>
        ''' Characters 0 to 3 of the record; every field keeps exactly the characters of its slot,
        ''' padding included, because UdfyldStructure does no trimming.
        ''' </summary>
        Dim StartString As String
        Dim Tjnummer As String
        Dim Afdelingkode As String
        ''' <summary>
        ''' Slot 13 to 42 (30 characters), but stored with apostrophes removed, so it can be shorter
        ''' than its slot.
        ''' </summary>
        Dim Navn As String
        Dim Adresse As String
        Dim Postnr As String
        Dim Postdistrikt As String
        Dim Telefonnummer As String
        Dim Måneds_timelønnet As String
        Dim Tjenestekode As String
        Dim Beskæftigelsesdecimal As String
        Dim Ansættelsesdato As String
        Dim CPR_nummer As String
        Dim Stilling As String
        Dim Stillingskode As String
        Dim Udbetalingsafspadseringskoden As String
        Dim Startdato As String
        Dim Slutdato As String
        Dim Beregningsregel As String
        ''' <summary>
        ''' The trailing numbers 0 to 10 count the eleven rule fields in order; the first nine are
        ''' one character each at offsets 188 to 196, then come 5 characters at 197 and 2 at 202.
        ''' </summary>
        Dim Regel_aftentimer As String '0
        Dim Regel_aftentimer_811 As String '1
        Dim Regel_nattimer As String '2
        Dim Regel_nattimer_811 As String '3
        Dim Regel_lørdagstimer As String '4
        Dim Regel_søndagstimer As String ' 5
        Dim Regel_særlig_aften_nat As String '6
        Dim Regel_SH_timer As String '7
        Dim Regel_SH_tillæg As String '8
        Dim Regel_Str197_5 As String '9
        Dim Kode_for_SH_regel As String '10
        Dim Afviklingsperiode As String
        Dim Tillad_udbetaling As String
        ''' <summary>
        ''' Holds everything from offset 207 to the end, of any length, and is empty when the record
        ''' is exactly 207 characters, so longer records keep their tail through a round trip.
        ''' </summary>
        Dim EndString As String

    End Structure
    ''' <summary>
    ''' Splits one fixed-width record into fields. PersonDat must be at least 207 characters long,
    ''' or Substring throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function UdfyldStructure(ByVal PersonDat As String) As PersonStructure.ai


        ' Each offset is the previous offset plus the previous length. For example, Afdelingkode
        ' starts at 9 = 4 + 5, and Tillad_udbetaling ends at 206 + 1 = 207.
        Dim PStructure As New PersonStructure.ai With {
            .StartString = PersonDat.Substring(0, 4),
            .Tjnummer = PersonDat.Substring(4, 5),
            .Afdelingkode = PersonDat.Substring(9, 4),
            .Navn = PersonDat.Substring(13, 30).Replace("'", ""),
            .Adresse = PersonDat.Substring(43, 30),
            .Postnr = PersonDat.Substring(73, 4),
            .Postdistrikt = PersonDat.Substring(77, 15),
            .Telefonnummer = PersonDat.Substring(92, 8),
            .Måneds_timelønnet = PersonDat.Substring(100, 1),
            .Tjenestekode = PersonDat.Substring(101, 1),
            .Beskæftigelsesdecimal = PersonDat.Substring(102, 5),
            .Ansættelsesdato = PersonDat.Substring(107, 8),
            .CPR_nummer = PersonDat.Substring(115, 10),
            .Stilling = PersonDat.Substring(125, 22),
            .Stillingskode = PersonDat.Substring(147, 4),
            .Udbetalingsafspadseringskoden = PersonDat.Substring(151, 1),
            .Startdato = PersonDat.Substring(152, 8),
            .Slutdato = PersonDat.Substring(160, 8),
            .Beregningsregel = PersonDat.Substring(168, 20),
            .Regel_aftentimer = PersonDat.Substring(188, 1),
            .Regel_aftentimer_811 = PersonDat.Substring(189, 1),
            .Regel_nattimer = PersonDat.Substring(190, 1),
            .Regel_nattimer_811 = PersonDat.Substring(191, 1),
            .Regel_lørdagstimer = PersonDat.Substring(192, 1),
            .Regel_søndagstimer = PersonDat.Substring(193, 1),
            .Regel_særlig_aften_nat = PersonDat.Substring(194, 1),
            .Regel_SH_timer = PersonDat.Substring(195, 1),
            .Regel_SH_tillæg = PersonDat.Substring(196, 1),
            .Regel_Str197_5 = PersonDat.Substring(197, 5),
            .Kode_for_SH_regel = PersonDat.Substring(202, 2),
            .Afviklingsperiode = PersonDat.Substring(204, 2),
            .Tillad_udbetaling = PersonDat.Substring(206, 1),
            .EndString = PersonDat.Substring(207, PersonDat.Length - 207)
        }
        ' Because ai is a Structure, the caller receives its own copy of the fields.
        Return PStructure

    End Function
    ''' <summary>
    ''' Rebuilds the record by plain concatenation with no padding. The result keeps the fixed-width
    ''' layout only while every field still has its original slot length.
    ''' </summary>
    Public Shared Function MakePersonStructureString(ByVal PStructure As PersonStructure.ai) As String
        Dim tempStr As String
        tempStr = ""
        ' A field left as Nothing, as in a default ai, adds no characters under VB's & operator,
        ' which shifts every later field left by that slot's length.
        tempStr &= PStructure.StartString
        tempStr &= PStructure.Tjnummer
        tempStr &= PStructure.Afdelingkode
        ' If UdfyldStructure removed apostrophes from Navn, every later field shifts left: one
        ' removed apostrophe puts Adresse at 42 instead of 43 and makes the result one character
        ' shorter.
        tempStr &= PStructure.Navn
        tempStr &= PStructure.Adresse
        tempStr &= PStructure.Postnr
        tempStr &= PStructure.Postdistrikt
        tempStr &= PStructure.Telefonnummer
        tempStr &= PStructure.Måneds_timelønnet
        tempStr &= PStructure.Tjenestekode
        tempStr &= PStructure.Beskæftigelsesdecimal
        tempStr &= PStructure.Ansættelsesdato
        tempStr &= PStructure.CPR_nummer
        tempStr &= PStructure.Stilling
        tempStr &= PStructure.Stillingskode
        tempStr &= PStructure.Udbetalingsafspadseringskoden
        tempStr &= PStructure.Startdato
        tempStr &= PStructure.Slutdato
        tempStr &= PStructure.Beregningsregel
        tempStr &= PStructure.Regel_aftentimer
        tempStr &= PStructure.Regel_aftentimer_811
        tempStr &= PStructure.Regel_nattimer
        tempStr &= PStructure.Regel_nattimer_811
        tempStr &= PStructure.Regel_lørdagstimer
        tempStr &= PStructure.Regel_søndagstimer
        tempStr &= PStructure.Regel_særlig_aften_nat
        tempStr &= PStructure.Regel_SH_timer
        tempStr &= PStructure.Regel_SH_tillæg
        tempStr &= PStructure.Regel_Str197_5
        tempStr &= PStructure.Kode_for_SH_regel
        tempStr &= PStructure.Afviklingsperiode
        tempStr &= PStructure.Tillad_udbetaling
        ' Appended last, so with every slot at full length the result is 207 characters plus the
        ' length of EndString.
        tempStr &= PStructure.EndString


        ' For a record with no apostrophes in Navn, parsing it with UdfyldStructure and passing
        ' the unedited result here gives back the original string.
        Return tempStr

    End Function

End Class
