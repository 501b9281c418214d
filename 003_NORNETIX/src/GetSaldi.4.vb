' Builds and posts balance-calculation requests to a rules-engine web API, and exports a balance
' grid to a semicolon-separated CSV file. calculateBalance fills a CB object from its arguments,
' turns the yyyymmdd integer date into an ISO date string, serializes it to JSON and hands the
' UTF-8 bytes to the shared request helper, returning its result. dgvSaldiBigSaveFile uses the
' grid's Tag and period columns to name the file. It then writes a header row, one quoted row per
' grid row and a final totals row, adding up each column while the rows are written.
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography.Pkcs
Imports System.ServiceModel.Security
Imports System.Text
Imports System.Windows.Forms.DataVisualization.Charting
Imports Independentsoft

Partial Module GetSaldi
    Public Class ArgumentType
        Public Type As String
        Public Id1 As String
        Public TopInst As String
        Public Inst As String
        Public AfdCode As String
        Public EmployeeId As String
        Public Dat As Integer
        Public DGV As DataGridView
        Public Sender As Object
    End Class
    ''' <summary>
    ''' The field names are serialized as they stand, so they become the JSON property names the
    ''' endpoint receives; renaming a field changes the request body.
    ''' </summary>
    Public Class CB
        Public topInstitutionId As String
        Public institutionId As String
        Public departmentId As String
        Public employeeId As String
        Public calculationDate As String
    End Class
    Public Function calculateBalance(Type As String, TopInst As String, Inst As String, AfdCode As String, employeeid As String, Dat As Integer)
        ' Sets TLS 1.2 for the whole process before the request is sent, so every later
        ' ServicePointManager connection uses it too.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        Dim Url As New Uri("https://service.sd.dk/sydabex-nornetix-rulesengine/api/rulesengine/v1/accounts/calculatevacationbalance")

        ' Only the exact string "Afsp" selects the general balance endpoint; any other Type,
        ' including Nothing, uses the vacation-balance endpoint.
        If Type = "Afsp" Then
            Url = New Uri("https://service.sd.dk/sydabex-nornetix-rulesengine/api/rulesengine/v1/accounts/calculateBalance")
        Else
            Url = New Uri("https://service.sd.dk/sydabex-nornetix-rulesengine/api/rulesengine/v1/accounts/calculatevacationbalance")
        End If

        Dim sendThis As New CB()


        sendThis.topInstitutionId = TopInst
        sendThis.institutionId = Inst
        sendThis.departmentId = AfdCode
        sendThis.employeeId = employeeid
        ' Dat must have at least eight digits in yyyymmdd form: 20130619 gives "2013-06-19", while
        ' a shorter value makes Substring throw ArgumentOutOfRangeException.
        sendThis.calculationDate = Dat.ToString.Substring(0, 4) + "-" + Dat.ToString.Substring(4, 2) + "-" + Dat.ToString.Substring(6, 2) '"2013-06-19"


        Dim serialized As Object = Newtonsoft.Json.JsonConvert.SerializeObject(sendThis)

        Dim bytes As Object = System.Text.Encoding.UTF8.GetBytes(serialized)

        Return NORNETIX.Helper.SendRequest(Url, bytes, "application/json", "POST")
    End Function

    Public Sub dgvSaldiBigSaveFile(dgvSaldiBig As DataGridView, Plannavn As String)

        Dim StDato As String = ""

        ' For these tags, the file-name suffix is the first non-empty value in the first
        ' period-like column that has one, with slashes turned into underscores; for any other tag
        ' the suffix stays empty.
        If dgvSaldiBig.Tag = "OmsorgSenior" OrElse dgvSaldiBig.Tag = "6Ferie" OrElse dgvSaldiBig.Tag = "Ferie" OrElse dgvSaldiBig.Tag = "SHF" OrElse dgvSaldiBig.Tag = "Afsp" Then
            For Each col As DataGridViewColumn In dgvSaldiBig.Columns
                If col.HeaderText = "År" OrElse col.HeaderText = "Ferieår" OrElse col.HeaderText = "Periode" OrElse col.HeaderText = "Udgang md" Then
                    For i As Integer = 0 To dgvSaldiBig.Rows.Count - 1
                        If dgvSaldiBig.Rows(i).Cells(col.Index).Value IsNot Nothing AndAlso dgvSaldiBig.Rows(i).Cells(col.Index).Value.ToString <> "" Then
                            StDato = dgvSaldiBig.Rows(i).Cells(col.Index).Value.ToString.Replace("/", "_")
                            Exit For
                        End If
                    Next
                End If

                If StDato <> "" Then Exit For
            Next

        End If


        Dim Openfilename As New SaveFileDialog()

        Openfilename.FileName = "Saldi_" + Plannavn.ToString.Replace("/", "_") + "_" + dgvSaldiBig.Tag.ToString.Replace("/", "_") + "_" + StDato.ToString.Replace("/", "_")

        Openfilename.Filter = "TXT Files (*.csv*)|*.csv"

        If Openfilename.ShowDialog() = DialogResult.OK Then

            Dim FilNavn As String = Openfilename.FileName

            Dim filename As System.IO.StreamWriter
            ' False means a file already at the chosen path is overwritten, not appended to.
            filename = My.Computer.FileSystem.OpenTextFileWriter(FilNavn, False)

            Dim Søge As String = ""
            For Each col As DataGridViewColumn In dgvSaldiBig.Columns
                If col.HeaderText = "Id1" Then
                    Søge += """" + "Navn" + """" + ";"
                Else
                    Søge += """" + col.HeaderText + """" + ";"
                End If
            Next
            ' Drops the trailing semicolon left by the loop; with no columns the length would be
            ' negative and Substring would throw.
            Søge = Søge.Substring(0, Søge.Length - 1)
            Søge += Environment.NewLine
            Dim SummerIalt(dgvSaldiBig.Columns.Count - 1) As Decimal
            Dim HarTal(dgvSaldiBig.Columns.Count - 1) As Boolean

            For i2 As Int32 = 0 To dgvSaldiBig.Columns.Count - 1
                ' A column with no numeric cell gets a blank total instead of 0.
                SummerIalt(i2) = -1
            Next

            For Each row As DataGridViewRow In dgvSaldiBig.Rows
                For Each Cel As DataGridViewCell In row.Cells
                    If Cel.ColumnIndex = 0 Then
                        If Cel.Value IsNot Nothing Then
                            ' The first column holds an Id1 value, which is written as the name
                            ' DatoHelper.Id1toNavn returns for it, matching the header relabelled
                            ' Navn.
                            Søge &= """" & DatoHelper.Id1toNavn(Cel.Value.ToString) & """;"
                        Else
                            Søge += """" + """" + ";"
                        End If
                    Else
                        If Cel.Value IsNot Nothing Then
                            Søge += """" + Cel.Value.ToString + """" + ";"
                        Else
                            Søge += """" + """" + ";"
                        End If
                    End If

                    ' The first numeric cell in a column marks that column and replaces the -1
                    ' placeholder with 0 before adding, so cells 1.5 and 2 give a total of 3.5.
                    ' IsNumeric follows the current culture.
                    If Cel.Value IsNot Nothing AndAlso IsNumeric(Cel.Value.ToString) Then
                        If Not HarTal(Cel.ColumnIndex) Then
                            SummerIalt(Cel.ColumnIndex) = 0
                            HarTal(Cel.ColumnIndex) = True
                        End If
                        SummerIalt(Cel.ColumnIndex) += Cel.Value
                    End If
                Next
                Søge = Søge.Substring(0, Søge.Length - 1)
                Søge += Environment.NewLine
            Next
            Søge += Environment.NewLine

            For Each col As DataGridViewColumn In dgvSaldiBig.Columns
                ' The commas around the header make only whole-header matches count, so "År"
                ' matches ",År," and gets a blank total even when numeric. Column 0 gets the Ialt:
                ' label instead.
                If InStr(",Oms Opg.,År,Ferieår,", "," + col.HeaderText + ",") = 0 Then
                    If col.Index = 0 OrElse Not HarTal(col.Index) Then
                        If col.Index = 0 Then
                            Søge += """" + "Ialt:" + """" + ";"
                        Else
                            Søge += """" + """" + ";"
                        End If
                    Else
                        ' FormatNumber rounds to two decimals, so a total of 3.5 is written as
                        ' "3.50" using the current culture's separators.
                        Søge += """" + FormatNumber(SummerIalt(col.Index), 2).ToString + """" + ";"
                    End If
                Else
                    Søge += """" + """" + ";"
                End If
            Next

            filename.Write(Søge)

            filename.Close()

        End If

    End Sub

End Module
