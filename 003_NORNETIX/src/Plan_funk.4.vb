' Removes a person from the plan functions they hold on one date, unless Mode_kat contains ",0,".
' The candidate functions come from the calling form: a loaded week-plan row, a freshly queried
' Ugeplan row, the weekly grid of Plan_new, or the tagged cells of the OversigtLon/Lon grid. Each
' branch that matches adds to the same two strings, the function Nr followed by a dash and a name
' for display, so more than one branch can contribute. After one confirmation, which
' RemoveWithoutAsk skips, RemoveFromFunction is called once per Nr, and failures are listed in a
' message.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports Independentsoft.Exchange
Imports System.Net.Mail
Imports GemBoxNew
Imports Renci.SshNet
Imports System.Data.OleDb
Imports Independentsoft.Exchange.Task
Imports NORNETIX.CryptLib
Imports Newtonsoft
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.ServiceModel.Channels
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Permissions
Imports Independentsoft.Exchange.ExtendedProperties
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports Independentsoft.Exchange.ExtendedProperties.TaggedProperty
Imports System.Web
Imports Microsoft.IdentityModel
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.ServiceModel.Dispatcher
Imports Microsoft.IdentityModel.Tokens.CryptoProviderFactory

Partial Module Plan_funk



    ''' <summary>
    ''' Id1 is matched as a substring of stored cell text, so it must carry the same brackets as
    ''' that text. DSUgeplan and DSAdmin are only read by the UdrulLukkePerioder branch, which needs
    ''' both of them.
    ''' </summary>
    Sub RemoveIfCodeNotFit(ByVal sender As Object, ByVal Mode_kat As String, ByVal Dat As Integer, ByVal Id1 As String, ByVal plannr As Integer, ByRef RemovedFunction As String, ByVal ShowCodeAndPay As Boolean, Optional ByVal RemoveWithoutAsk As Boolean = False, Optional ByVal FromForm As String = "", Optional ByVal DSUgeplan As DataSet = Nothing, Optional ByVal DSAdmin As DataSet = Nothing)
        ' The whole routine does nothing when ",0," occurs in Mode_kat; for example, ",1,0,3,"
        ' skips it.
        If InStr(Mode_kat, ",0,") = 0 Then
            Dim RemoveOkUser As String = ""
            Dim fullname As String = ""
            If sender.name = "UdrulLukkePerioder" Then
                Dim row As DataRow = Nothing
                ' The first row whose Dato equals Dat is used. If no row matches, this branch
                ' collects nothing.
                For Each r As DataRow In DSUgeplan.Tables("Plan1").Rows
                    If CInt(r("Dato")) = Dat Then
                        row = r
                        Exit For
                    End If

                Next
                If Not IsNothing(row) Then
                    For i As Integer = 0 To DSAdmin.Tables("Plan1").Rows.Count - 1

                        ' Only functions in attendance category "0" are candidates. The person's
                        ' presence is read from column r plus the function Nr of the day's row, so
                        ' Nr 5 checks column r5.
                        If DSAdmin.Tables("Plan1").Rows(i)("Fremmode_kategori") = "0" Then
                            'Hvis brugeren er en fremmøde medarbejder, så check om han skal slettes
                            If InStr(row.Item("r" & DSAdmin.Tables("Plan1").Rows(i)("Nr")).ToString, Id1) > 0 Then
                                RemoveOkUser += DSAdmin.Tables("Plan1").Rows(i)("Nr") & "-"
                                fullname += DSAdmin.Tables("Plan1").Rows(i)("Navn") & Chr(10) & Chr(13)
                            End If
                        End If


                    Next
                End If
            End If
            If FromForm = "Vagtsedler" Then

                Dim Ds_admin As DataSet = Plan_new_OversigtLon.HentFunktioner(plannr)
                ' Single quotes in Lokalnogle are doubled to keep the SQL literal valid, while Dat
                ' and plannr are integers and are inserted as numbers.
                Dim tjkdato As String = "SELECT TOP 1 * FROM Ugeplan where Dato  = " & Dat & " and Lnogle = '" & Replace(Lokalnogle, "'", "''") & "' and Aplan = " & plannr & " order by Dato"

                Dim dsuge As New DataSet
                dsuge = SQL_con(tjkdato, "Plan1", "plan_new_Oversigt ugeplanadmin", Nothing, False, True, "", "")

                'Hvis brugeren er en fremmøde medarbejder, så check om han skal slettes
                For i As Integer = 0 To Ds_admin.Tables("Plan1").Rows.Count - 1

                    If Ds_admin.Tables("Plan1").Rows(i)("Fremmode_kategori") = "0" Then

                        ' An empty query result means the date has no plan row, so every function
                        ' is skipped.
                        If dsuge.Tables("Plan1").Rows.Count > 0 AndAlso InStr(dsuge.Tables("Plan1").Rows(0).Item("r" & Ds_admin.Tables("Plan1").Rows(i)("Nr")).ToString, Id1) > 0 Then
                            RemoveOkUser += Ds_admin.Tables("Plan1").Rows(i)("Nr") & "-"
                            fullname += Ds_admin.Tables("Plan1").Rows(i)("Navn") & Chr(10) & Chr(13)
                        End If
                    End If


                Next
            End If


            If sender.name = "Plan_new" Then
                Dim dato As Date
                Dim DgvRow As Integer

                dato = datetodato(CStr(Dat), "")
                ' DayOfWeek reports Sunday as 0, so it is moved to 7 to make Monday to Sunday run
                ' 1 to 7. Doubling that value picks the grid column for the day; Wednesday (3)
                ' reads column 6.
                DgvRow = CInt(dato.DayOfWeek)
                If DgvRow = 0 Then DgvRow = 7
                DgvRow = DgvRow * 2
                For r = 0 To sender.DataGridView1.Rows.Count - 1
                    If InStr(sender.DataGridView1.Rows(r).Cells(DgvRow).Value.ToString, Id1) > 0 Or True Then
                        ' Grid row r is paired with entry r of dgv1st, so both must stay in the
                        ' same order.
                        If sender.dgv1st(r).Fremmode_kategori = "0" Then
                            If InStr(sender.DataGridView1.Rows(r).Cells(DgvRow).Value.ToString, Id1) > 0 Then
                                RemoveOkUser += sender.DGV1ST(r).Nr & "-"
                                fullname += sender.DGV1ST(r).Rum & Chr(10) & Chr(13)
                            End If
                        End If
                    End If
                Next
            End If


            ' AndAlso binds tighter than OrElse, so this branch runs for either form name only
            ' when FromForm is empty.
            If sender.name = "Plan_new_OversigtLon" AndAlso FromForm = "" OrElse sender.name = "Lon" AndAlso FromForm = "" Then
                Dim c As Object
                Dim c2 As Object
                Dim DgvClm As Integer = -1
                Dim DgvRow As Integer = -1
                For c = 0 To sender.DataGridView1.Columns.Count - 1
                    ' Each column carries its date in Tag, and each row carries the person id
                    ' without brackets in its header Tag. Header tags equal to Chr(255) are
                    ' excluded.
                    If sender.DataGridView1.Columns(c).Tag.ToString = Dat.ToString Then
                        DgvClm = c
                        Exit For
                    End If
                Next
                For c2 = 0 To sender.DataGridView1.Rows.Count - 1
                    If sender.DataGridView1.Rows(c2).HeaderCell.Tag = Id1.Replace("[", "").Replace("]", "") Then
                        If sender.DataGridView1.Rows(c2).HeaderCell.Tag <> Chr(255) Then
                            DgvRow = c2
                            Exit For
                        End If
                    End If
                Next
                ' The cell Tag holds entries separated by Chr(255), and each entry starts with a
                ' function Nr followed by Chr(254).
                Dim arr() As String = CStr(sender.DataGridView1.Rows(DgvRow).Cells(DgvClm).Tag).Split(Chr(255))
                Dim s2 As Object
                For s2 = 0 To sender.DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
                    Dim startDato As Integer = sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Funktions_Start")
                    Dim slutdato As Integer = sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Funktions_Slut")
                    ' Only functions whose Funktions_Start to Funktions_Slut range includes Dat
                    ' are tested, and functions in categories "2" and "3" are never collected.
                    If Dat >= startDato AndAlso Dat <= slutdato Then
                        For s3 As Integer = 0 To arr.Length - 1
                            Dim idrow As String = arr(s3).Split(Chr(254))(0)
                            If idrow = sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Nr").ToString Then
                                'Hvis det er den person man leder efter
                                If sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Fremmode_kategori").ToString <> "2" Then
                                    If sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Fremmode_kategori").ToString <> "3" Then
                                        RemoveOkUser += sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Nr").ToString & "-"
                                        fullname += sender.DsUgeplanAdmin.Tables("Plan1").Rows(s2).Item("Navn").ToString & Chr(10) & Chr(13)
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next

            End If
            fullname = fullname.Trim(Chr(10)).Trim(Chr(13))
            If RemoveOkUser <> "" Then
                Dim DoRemove As Boolean = False
                If RemoveWithoutAsk = False Then
                    ' The question lists each collected name on its own line, and answering No
                    ' leaves every function unchanged.
                    Dim lukuge = MessageBox.Show(sender, "Vil du fjerne personen fra den/disse funktioner?  " & Chr(10) & Chr(13) & Chr(10) & Chr(13) & fullname & " ", "Fjern person?", MessageBoxButtons.YesNo)
                    If lukuge = DialogResult.Yes Then
                        DoRemove = True
                    End If
                Else
                    DoRemove = True
                End If
                If DoRemove Then
                    Dim NotRemoved As String = ""
                    ' Trimming the trailing dash before splitting avoids an empty entry, so "4-9-"
                    ' gives "4" and "9". Brackets are also stripped from Id1 before the call.
                    For Each x In RemoveOkUser.Trim("-").Split("-")

                        If RemoveFromFunction(plannr, Id1.Trim("[").Trim("]"), Dat, x, ShowCodeAndPay, False, True, False) = False Then
                            ' A failed removal is reported using the name that Nr2RumSpckomp gives
                            ' for the function Nr.
                            NotRemoved += Nr2RumSpckomp(plannr, x) & Chr(13)
                        Else
                            ' RemovedFunction grows by one pipe for each successful removal, and
                            ' this ByRef string is the only result handed back to the caller.
                            RemovedFunction &= "|"
                        End If
                    Next
                    If NotRemoved <> "" Then
                        ' The list of failures is shown only when the user was asked; calls with
                        ' RemoveWithoutAsk set drop it silently.
                        If RemoveWithoutAsk = False Then
                            MsgBox("Kunne ikke fjerne fra følgende funktioner, pga tekst efter person" & Chr(13) & Chr(13) & NotRemoved)
                        End If
                    End If
                End If
            End If
        End If
    End Sub


End Module
