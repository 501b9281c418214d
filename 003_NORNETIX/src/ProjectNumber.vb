Imports System.Data.SqlClient

''' <summary>
''' The department's project numbers (table ProjectNumbers, edited in Projektnr). A code's Afd part
''' holds the project number that pays for the hours; lists show the project's name instead.
''' </summary>
Public Module ProjectNumber
    Private Projekter As DataTable
    Private ProjekterLnogle As String

    Private Function Hent() As DataTable
        If Projekter Is Nothing OrElse ProjekterLnogle <> Lokalnogle Then
            Projekter = connect_db.SQL_con("SELECT ProjectNumber, ProjectName, Color, OversigtColor FROM ProjectNumbers WHERE Lnogle = @Lnogle", "Projekter", "ProjectNumber", {New SqlParameter("@Lnogle", If(Lokalnogle, ""))}).Tables("Projekter")
            ProjekterLnogle = Lokalnogle
        End If
        Return Projekter
    End Function

    ''' <summary>
    ''' Project name (lower case) to its colour, for the projects that have one.
    ''' </summary>
    Public ReadOnly Property ProjectColorLookup As Dictionary(Of String, String)
        Get
            Dim d As New Dictionary(Of String, String)
            For Each r As DataRow In Hent().Rows
                Dim Farve As String = If(r("OversigtColor").ToString <> "", r("OversigtColor").ToString, r("Color").ToString)
                If Farve <> "" AndAlso r("ProjectName").ToString <> "" Then d(r("ProjectName").ToString.ToLower) = Farve
            Next
            Return d
        End Get
    End Property

    ''' <summary>
    ''' True when the cell text names a project that has a colour.
    ''' </summary>
    Public Function CellHasProjectColor(Tekst As String) As Boolean
        Dim t As String = If(Tekst, "").ToLower
        Return ProjectColorLookup.Keys.Any(Function(k) t.Contains(k))
    End Function

    Public Function GetProjectNameByNumber(Nummer As String) As String
        For Each r As DataRow In Hent().Rows
            If r("ProjectNumber").ToString = If(Nummer, "").Trim Then Return r("ProjectName").ToString
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The project's name, or the number itself when it is no known project.
    ''' </summary>
    Public Function ReplaceProjectNumberWithName(Nummer As String) As String
        Dim Navn As String = GetProjectNameByNumber(Nummer)
        Return If(Navn = "", Nummer, Navn)
    End Function

    ''' <summary>
    ''' Checks the payer (column "Afd") of each code line: it must be empty or a project in
    ''' Projekter (the picker's list when it is filled, otherwise the department's projects). Gives
    ''' the number of the first wrong line, or "" when all are right.
    ''' </summary>
    Public Function TjekProjectCodes(Koder As DataGridView, Projekter As DataGridView) As String
        Dim Gyldige As New List(Of String)
        For Each r As DataGridViewRow In Projekter.Rows
            If r.Cells(0).Value IsNot Nothing Then Gyldige.Add(r.Cells(0).Value.ToString.Trim)
        Next
        If Gyldige.Count = 0 Then Gyldige = Hent().Rows.Cast(Of DataRow).Select(Function(p) p("ProjectNumber").ToString.Trim).ToList
        For Each r As DataGridViewRow In Koder.Rows
            Dim Betaler As String = If(r.Cells("Afd").Value, "").ToString.Trim
            If Betaler <> "" AndAlso Not Gyldige.Contains(Betaler) Then Return CStr(r.Index + 1)
        Next
        Return ""
    End Function
End Module
