' Stores per-user settings as one text field of key=value entries separated by character 255, in a
' row keyed by user and Lokalnogle. Both methods take the user from Logon_user.Bruger, or from the
' Windows account name when Logon_user is unset. They try Bruger_planer through the user's Id1 and
' fall back to Bruger_a_Fiktive by name. Reading returns the first matching value, while writing
' adds or replaces an entry and saves through the adapter SQL_con returns. Both do nothing when Ln
' is empty and swallow every exception.
Imports System.Data.SqlClient

Module Write_to_file_txt
    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a quoted SQL literal; Nothing becomes an
    ''' empty string.
    ''' </summary>
    Private Function SqlValue(value As String) As String
        Return If(value, "").Replace("'", "''")
    End Function

    Public Function Get_value_from_txt(parameter As String)
        Try

            If Ln Is Nothing OrElse Ln = "" Then
                Return ""
            End If

            Dim ds As New DataSet
            Dim Ds_User As New DataSet

            Dim User As String = ""
            If Logon_user IsNot Nothing Then
                User = Logon_user.Bruger
            Else
                User = Environment.UserName
            End If

            Ds_User = SQL_con($"SELECT * FROM Bruger_a where Bruger = '{SqlValue(User)}'", "dsUser", "dsUser get", Nothing, False, False, "", "")
            ' The planer lookup runs only when exactly one Bruger_a row matches. Zero or several
            ' matches leave ds without a Parametre table, which sends the next check to the
            ' fictive-user table.
            If Ds_User.Tables("dsUser") IsNot Nothing AndAlso Ds_User.Tables("dsUser").Rows.Count = 1 Then
                ds = SQL_con($"SELECT * FROM Bruger_planer where UserID = '{SqlValue(Ds_User.Tables("dsUser").Rows(0).Item("Id1").ToString)}' and Lnogle = '{SqlValue(Lokalnogle)}'", "Parametre", "Parametre get", Nothing, False, False, "", "")
            End If
            If ds.Tables("Parametre") Is Nothing OrElse ds.Tables("Parametre").Rows.Count = 0 Then
                ds = SQL_con($"SELECT * FROM Bruger_a_Fiktive where Brugernavn = '{SqlValue(User)}' and Lnogle = '{SqlValue(Lokalnogle)}'", "Parametre", "Parametre get", Nothing, False, False, "", "")
            End If

            If ds.Tables("Parametre") IsNot Nothing AndAlso ds.Tables("Parametre").Rows.Count > 0 Then
                Dim str As String = ds.Tables("Parametre").Rows(0).Item("Parametre").ToString
                ' Example: stored text a=1ÿb=2 read with parameter b splits into a=1 and b=2 and
                ' returns 2; a missing key falls through to an empty result.
                Dim strMul() As String = str.Split(Chr(255))
                For i As Integer = 0 To strMul.Length - 1

                    ' The first entry starting with "key=" wins. All text after that first "="
                    ' is returned.
                    If strMul(i).StartsWith(parameter & "=", StringComparison.Ordinal) Then
                        Return strMul(i).Substring(parameter.Length + 1)
                    End If
                Next

            Else
                Return ""
            End If

        Catch ex As Exception
            ' A database error returns the same empty string as a missing key.
            Return ""
        End Try

        Return ""
    End Function
    Public Sub Write_value_to_txt(parameter As String, value As String)
        Try
            If Ln Is Nothing OrElse Ln = "" Then
                Return
            End If


            Dim ds As New DataSet
            Dim Ds_User As New DataSet
            Dim dataadapter As SqlDataAdapter
            Dim User As String = ""
            If Logon_user IsNot Nothing Then
                User = Logon_user.Bruger
            Else
                User = Environment.UserName
            End If

            Ds_User = SQL_con($"SELECT * FROM Bruger_a where Bruger = '{SqlValue(User)}'", "dsUser", "dsUser get", Nothing, False, False, "", "")
            If Ds_User.Tables("dsUser").Rows.Count = 1 Then
                ' Passing True makes SQL_con return an array holding the DataSet and its adapter,
                ' and the adapter is kept for the save at the end.
                Dim o As Object() = SQL_con($"SELECT * FROM Bruger_planer where UserID = '{SqlValue(Ds_User.Tables("dsUser").Rows(0).Item("Id1").ToString)}' and Lnogle = '{SqlValue(Lokalnogle)}'", "Parametre", "Parametre get", Nothing, True, False, "", "")
                ds = o(0)
                dataadapter = o(1)
            End If
            If ds.Tables("Parametre") Is Nothing OrElse ds.Tables("Parametre").Rows.Count = 0 Then
                Dim o As Object() = SQL_con($"SELECT * FROM Bruger_a_Fiktive where Brugernavn = '{SqlValue(User)}' and Lnogle = '{SqlValue(Lokalnogle)}'", "Parametre", "Parametre get", Nothing, True, False, "", "")
                ds = o(0)
                dataadapter = o(1)
                ' With no fictive row yet, a blank one is created for this user and Lokalnogle so
                ' row 0 exists to edit. An existing fictive row only gets its Dato refreshed.
                If ds.Tables("Parametre").Rows.Count = 0 Then
                    Dim newRow As DataRow = ds.Tables("Parametre").NewRow()
                    newRow("Brugernavn") = User
                    newRow("Parametre") = ""
                    newRow("Dato") = datotodate(Date.Now)
                    newRow("Lnogle") = Lokalnogle
                    ds.Tables("Parametre").Rows.Add(newRow)
                Else
                    ds.Tables("Parametre").Rows(0).Item("Dato") = datotodate(Date.Now)
                End If
            End If

            Dim original_txt As String = ""
            original_txt = ds.Tables("Parametre").Rows(0).Item("Parametre").ToString

            ' Wrapping both sides in the separator matches whole entries only. An identical
            ' key=value already stored leaves the text untouched, though the save below still
            ' runs.
            If InStr("ÿ" + original_txt + "ÿ", "ÿ" & parameter & "=" & value & "ÿ") = 0 Then
                ' Example: from a=1ÿb=2, writing c=3 finds no entry starting with c=, giving
                ' a=1ÿb=2ÿc=3. Writing b=3 finds b= and takes the rewrite branch.
                If InStr(Chr(255) & original_txt, Chr(255) & parameter & "=") = 0 Then
                    Dim temp As String = original_txt
                    If temp <> "" Then
                        temp = temp & Chr(255)
                    End If
                    temp = temp & parameter & "=" & value
                    ds.Tables("Parametre").Rows(0).Item("Parametre") = temp
                Else
                    ' Every entry starting with "key=" is overwritten, empty entries are dropped, and
                    ' the trailing separator is trimmed.
                    Dim str() As String = original_txt.Split(Chr(255))
                    Dim temp As String = ""

                    For i As Integer = 0 To str.Count - 1

                        If str(i).StartsWith(parameter & "=", StringComparison.Ordinal) Then
                            str(i) = parameter & "=" & value
                        End If
                        If str(i) <> "" Then
                            temp = temp & str(i) & Chr(255)
                        End If
                    Next
                    ' Rewriting a=1ÿb=2 with b=3 builds a=1ÿb=3ÿ, and the trim leaves a=1ÿb=3.
                    ds.Tables("Parametre").Rows(0).Item("Parametre") = temp.Trim(Chr(255))

                End If
            End If
            ' Errors here or anywhere above are caught and ignored, so a caller cannot tell
            ' whether the value was stored.
            SQL_SaveDataset(ds, dataadapter, "Parametre", "Parametre save", Nothing, False, "", "", "")

        Catch ex As Exception
        End Try
    End Sub
End Module
