Imports System.Runtime.InteropServices

Partial Class Plan_new
    Inherits System.Windows.Forms.Form


    <StructLayout(LayoutKind.Sequential)>
    Structure Datagridview1Structure
        Dim Koding As String(,)
        Dim Rum As String
        Dim Nr As String
        Dim Kontrol As String
        Dim Print As String
        Dim EjFjern As String
        Dim Konf As String
        Dim Konfstart As String
        Dim Konfslut As String
        Dim Aben As String
        Dim Aben2weeks As String
        Dim AbenMax As String
        Dim AndreListe As String
        Dim Bemanding As String
        Dim BeregnBemanding As String
        Dim MinFarve As String
        Dim MaxFarve As String
        Dim Fremmode_kategori As String
        Dim Foretrukne As String
        Dim Start_mode_tid As String
        Dim Slut_mode_tid As String
        Dim Adskild As String
        Dim Start_range As String
        Dim Slut_range As String
        Dim Rette_af_alle As String
        Dim Avanceret_modetider As String
        Dim AlsoInsertInFunction As String
        Dim InsertTime As String
        Dim HideFunction As String
        Dim Visible As String
        Dim Type As String
        Dim ForceAllDayInARow As String
        Dim AutoImportPerson As String
        Dim Hent As String
        Dim Hent1 As String
        Dim AutoInsertDates As String
        Dim KompetenceForThisFunctionWeek As String 'komp som kan det
        Dim OrgKompetenceForThisFunctionWeek As String 'komp som kan det
        Dim FunktionList As String
        Dim DoNotAutoFordel As String
        Dim KunPlanlagger As Boolean
        Dim CountFromFunctions As String
        Dim LookBackDays As String
        Dim Tlf As String
        Dim Beskrivelse As String
        Dim Beskrivelse_link As String
        Dim Ugeplan_Beskrivelse As String
        Dim Hent_Fra_Anden_Plan As String
        Dim Brug_Paa_Arbejdsplan As String
        Dim SharedToOtherplans As String()

    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Structure VagterTilsalgStructure
        Dim Id1 As Integer
        Dim Nr As Integer
        Dim Dat As Integer 'datogrid.columnheaders
        Dim Antal As Integer
        Dim AntalTilmeldte As Integer
        Dim PixelDownInCell As Integer
        Dim Tekst As String
        Dim Coding As String
    End Structure

End Class
