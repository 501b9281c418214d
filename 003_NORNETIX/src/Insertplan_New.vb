''' <summary>
''' Imports a plan's stored week text into the week plan, one week at a time, starting 120 weeks
''' before the current week. The load handler finds the first and last week named in the plan text
''' and shows the update dialog. It then calls HentDataFraTxt for each week, which cuts that week's
''' block into RichTextBox1, fills the shared navn table with the plan's users and their per-day
''' service numbers, and clicks Indsat so Indsat_Click_Ver2 writes the week. Indsat_Click_Ver2
''' matches each employee line to a user through navn and rebuilds the Koder_I_MTT, Koder_I_Nornetix
''' and Log columns of the seven Ugeplan rows before saving them. Konverter_Til_Koder and
''' Udfyld_Enkelte_Dag turn one raw line of codes into a user-keyed day string, asking the operator
''' to correct bad lines and adding a line to Rapport. ForsteDag, SidsteDag and navn carry the
''' current week between these steps, so each week's HentDataFraTxt must run before its insert.
''' </summary>
Public Class Insertplan_New

    ''' <summary>
    ''' Per-user table filled by HentDataFraTxt: (r,0,0) holds the UserID, and for day index d from
    ''' Monday (2) to Sunday (8), (r,d,0) and (r,d,1) hold the first two parts of that day's entry
    ''' and (r,d,2) the service number, or 0 when there is none. Only rows 0 to 2000 fit.
    ''' </summary>
    Public Shared navn(2000, 9, 2) As String
    Public Shared koder(300, 5) As String
    Public Shared g As Integer = 0
    Public Shared start As Integer = 0
    Private constring As String
    Private navne As String
    ''' <summary>
    ''' Number of filled rows in navn; every search over navn stops here, and ending at this value
    ''' means no row matched.
    ''' </summary>
    Public Shared Maxnavnid1 As Integer
    ''' <summary>
    ''' Read from Plan_new's date pickers when this form object is created.
    ''' </summary>
    Dim dato As String = Plan_new.Datestart.Value
    Dim dato1 As String = Plan_new.Dateslut.Value
    Public Shared Maxkoderid1 As Integer
    Private tekst2() As String
    Public Shared tekst1() As String
    Dim orgtekst As String
    Private Fejlstop As String
    Private Plandato As String
    ''' <summary>
    ''' The image is loaded when the form is created, and Image.FromFile throws if the file is
    ''' absent. Scaled copies of it fill the image cell of each week row.
    ''' </summary>
    Private FileName As String = Application.StartupPath & "/Resources/dot.jpg"
    Private img As Image = Image.FromFile(FileName)
    Private bmp As Bitmap
    ''' <summary>
    ''' Index of the latest row in Ugedgv; it starts at -1 because HentDataFraTxt increments it
    ''' before adding a row, so the first row is 0. Indsat_Click_Ver2 changes that row's image.
    ''' </summary>
    Private rakke As Integer = -1
    ''' <summary>
    ''' Report text, one line per employee line, built by Udfyld_Enkelte_Dag and cleared by
    ''' Indsat_Click_Ver2.
    ''' </summary>
    Private Rapport As String
    ''' <summary>
    ''' Raised once per written day in Indsat_Click_Ver2 and once per accepted line in
    ''' Udfyld_Enkelte_Dag; still zero at the end of loading means the critical nothing-inserted
    ''' message is shown.
    ''' </summary>
    Dim Antal_Indsat_Pa_Planen As Integer = 0

    ''' <summary>
    ''' Monday of the first and Sunday of the last week whose number appears in the plan text, set
    ''' by the load handler before the update dialog opens.
    ''' </summary>
    Public Shared Udfyld_start As Date
    Public Shared Udfyld_slut As Date
    ''' <summary>
    ''' Monday and Sunday, without time, of the week being processed. HentDataFraTxt and
    ''' Indsat_Click_Ver2 read them, so the load loop sets them before each call.
    ''' </summary>
    Public Shared ForsteDag As Date
    Public Shared SidsteDag As Date
    Public Shared uge As Integer
    Public Shared aar As Integer

    Public Declare Function GetInputState Lib "user32" () As Integer

    ''' <summary>
    ''' Turns one space-separated line into a |-separated string whose field 0 is the first token,
    ''' then passes it to Udfyld_Enkelte_Dag and returns that result. The second token always opens
    ''' field 1; each later token either joins the current field or opens a new one. Example: "12345
    ''' X 0700 1500 * Y" gives "12345|X 0700 1500|*|Y ", and "12345 X Y" gives "12345|X_Y ".
    ''' </summary>
    Private Function Konverter_Til_Koder(Koder As String)
        Dim Returnstring As String = ""
        Dim arr1() As String
        'Lav undtagelse til kode som deles op - arbejdsdag 7:00-17:00 c 947-947-947-947-947. pgl. optælling af DAGE som ikke blev indsat korrekt
        ' For at få udbetalt den korrekte løn der burde været brugt, Slettes også fra Ansatte koder
        arr1 = Koder.Replace("  ", " ").Split(" ")
        For i = 0 To arr1.Count - 1
            If i > 1 Then
                ' *, / and # always open a new field.
                If arr1(i) = "*" Or
                    arr1(i) = "/" Or
                        arr1(i) = "#" Then
                    ' The trailing space is trimmed so the separator sits right after the previous
                    ' token.
                    Returnstring = Returnstring.Trim(" ")
                    Returnstring += "|"
                Else
                    ' A word is a token that is not numeric and not FSH, FH or VET, or a number
                    ' that is not 3 to 5 digits long; And binds tighter than Or here. Numbers of 3
                    ' to 5 digits and FSH, FH and VET never open a field and stay in the current
                    ' one.
                    If Not IsNumeric(arr1(i)) And InStr("," & arr1(i) & ",", ",FSH,") = 0 And InStr("," & arr1(i) & ",", ",FH,") = 0 And InStr("," & arr1(i) & ",", ",VET,") = 0 Or
                            ((arr1(i).Length <> 5 And arr1(i).Length <> 4 And arr1(i).Length <> 3) And
                            IsNumeric(arr1(i)) And InStr("," & arr1(i) & ",", ",FSH,") = 0 And InStr("," & arr1(i) & ",", ",VET,") = 0 And InStr("," & arr1(i) & ",", ",FH,") = 0) Then
                        ' A word after another word is joined with _ so the two stay in one field;
                        ' a word after anything else, including *, / or #, opens a new field.
                        If (Not IsNumeric(arr1(i - 1))) And arr1(i - 1) <> "*" And arr1(i - 1) <> "/" And arr1(i - 1) <> "#" And InStr("," & arr1(i - 1) & ",", ",FSH,") = 0 And InStr("," & arr1(i - 1) & ",", ",FH,") = 0 And InStr("," & arr1(i - 1) & ",", ",VET,") = 0 Or
                           ((arr1(i - 1).Length <> 5 And arr1(i - 1).Length <> 4 And arr1(i - 1).Length <> 3) And
                            IsNumeric(arr1(i - 1)) And arr1(i - 1) <> "*" And arr1(i - 1) <> "/" And arr1(i - 1) <> "#" And InStr("," & arr1(i - 1) & ",", ",FSH,") = 0 And InStr("," & arr1(i - 1) & ",", ",FH,") = 0 And InStr("," & arr1(i - 1) & ",", ",VET,") = 0) Then
                            If Returnstring.Substring(Returnstring.Length - 1, 1) = " " Then
                                Returnstring = Returnstring.Substring(0, Returnstring.Length - 1)
                            End If
                            Returnstring += "_"
                        Else
                            If Returnstring.Substring(Returnstring.Length - 1, 1) = " " Then
                                Returnstring = Returnstring.Substring(0, Returnstring.Length - 1)
                            End If
                            Returnstring += "|"
                        End If
                    End If
                End If
            End If
            ' 2 tegn kode start med | altså i plan.txt , alvovia NORNETIX skal det være med i listen over koder
            If i = 1 Then Returnstring += "|"
            ' Sidste | er sidste tegn da vi kun skal bruge at splitte ved |
            If i = 0 Then
                ' Tokens after the first carry a trailing space, which the next separator step
                ' removes.
                Returnstring += arr1(i)
            Else
                Returnstring += arr1(i) & " "
            End If


        Next
        ' Fjern | fra sidste position , hvis der er mere en 1 koden og denne er indsat.
        If Returnstring.Substring(Returnstring.Length - 2, 2) = "| " Then
            Returnstring = Returnstring.Substring(0, Returnstring.Length - 2)
        End If
        ' Eksempel Koden indeholde 947,947,947 og der skal være en | eller _ imellem sidste.
        Return Udfyld_Enkelte_Dag(Returnstring)
    End Function
    Private Function sammenflet_2_koder(kode1 As String, kode2 As String)
        Dim ar1() As String = kode1.Split(" ")
        Dim ar2() As String = kode2.Split(" ")
        Dim returnkode As String = ""
        For i = 0 To ar1.Count - 1
            If i = 0 Then
                returnkode = ar1(i).Replace(":", ";") & ":" & ar2(i).Replace(":", ";") & " "
            End If
            If i > 0 Then
                returnkode = returnkode & ar1(i) & " "
            End If
        Next
        For i = 1 To ar2.Count - 1
            returnkode = returnkode & ar2(i) & " "
        Next
        If returnkode.Length > 0 Then returnkode = returnkode.Trim()
        Return returnkode
    End Function


    ''' <summary>
    ''' Takes "servicenumber|day1|...|day7", finds the user whose service number on any day of the
    ''' week matches field 0 in navn, and returns "UserID|d1|...|d7¤" with each day as a comma list.
    ''' Unknown numbers and users with no employed day only add a report line and leave the result
    ''' Nothing. It relies on navn and Maxnavnid1 from HentDataFraTxt for the same week.
    ''' </summary>
    Private Function Udfyld_Enkelte_Dag(Hele_Ugen As String)
        Dim Ansatnr As String = ""
        Dim arr3() As String = Hele_Ugen.Split("|")
        ' 2 sidste koder kan være FH ( fridag hverdag ) og FSH ( fridag søn/hellig dag ) skal ikke skrives i PDfkoder database
        ' Denne kode skal ikke udlæse fejl men skal fjerne de to EKKO kategorier og kun skrive de andre koder i den tabel
        ' Brug . til at samle koder i en givet kategori til et variable, for at se om der er korrekt koder ..
        ' Da der kun kan være EN BRUGER pr. Dag og vagtkategori i brugerkoder tablen.
        Dim r1 As Integer
        Dim r As String

        ' A field from index 2 on that starts with @ belongs to the field before it: it is merged
        ' with sammenflet_2_koder and the array shrinks by one. The For limit is fixed when the
        ' loop starts, so the guard below stops it once the array is shorter, and i is stepped
        ' back to test the field that moved into place.
        For i = 2 To arr3.Count - 1
            If i > arr3.Count - 1 Then Exit For
            If arr3(i).Length > 0 Then
                If arr3(i).Substring(0, 1) = "@" Then
                    arr3(i - 1) = sammenflet_2_koder(arr3(i - 1), arr3(i))
                    For ii = i To arr3.Count - 2
                        arr3(ii) = arr3(ii + 1)
                    Next
                    arr3(arr3.Count - 1).Remove(0)
                    ' The array is copied and rebuilt one element shorter, which drops the last
                    ' slot after the shift.
                    Dim newarr(0 To arr3.Count - 1) As String
                    newarr = arr3.Clone
                    ReDim arr3(0 To newarr.Count - 1 - 1)
                    For ii = 0 To arr3.Count - 1
                        arr3(ii) = newarr(ii)
                    Next
                    i = i - 1
                End If
            End If
        Next


        ' Searches all seven day service numbers. When nothing matches, the loop ends with r1
        ' equal to Maxnavnid1, which the next test uses.
        For r1 = 0 To Maxnavnid1 - 1
            If navn(r1, 2, 2) = arr3(0) Or
                navn(r1, 3, 2) = arr3(0) Or
                    navn(r1, 4, 2) = arr3(0) Or
                        navn(r1, 5, 2) = arr3(0) Or
                            navn(r1, 6, 2) = arr3(0) Or
                                navn(r1, 7, 2) = arr3(0) Or
                                    navn(r1, 8, 2) = arr3(0) Then
                Ansatnr = navn(r1, 0, 0)
                Exit For
            End If
        Next
        If r1 = Maxnavnid1 Then
            Rapport += arr3(0) & " Tj.nr. ikke kendt" & vbCrLf
        Else
            ' All seven day flags at 0 mean the user has no employed day in this week.
            If navn(r1, 2, 0) = 0 And
               navn(r1, 3, 0) = 0 And
               navn(r1, 4, 0) = 0 And
               navn(r1, 5, 0) = 0 And
               navn(r1, 6, 0) = 0 And
               navn(r1, 7, 0) = 0 And
               navn(r1, 8, 0) = 0 Then
                Rapport += arr3(0) & " (" & Id1toID(navn(r1, 0, 0), "") & ") ikke ansat i denne uge" & vbCrLf
            Else
                ' A line with fewer than eight fields may have left out the days on which the user
                ' is not employed. If the shortfall equals the number of days flagged 0, the given
                ' fields go to the flagged days and blank fields fill the rest. Example: flags
                ' 1,1,1,1,1,0,0 and "tj|a|b|c|d|e" give "tj|a|b|c|d|e||", eight fields.
                If arr3.Count < 8 Then
                    Dim t1 As Integer = 0
                    Dim t2 As Integer = 0
                    Do Until t1 = 7
                        If navn(r1, t1 + 2, 0) = 0 Then
                            t2 += 1
                        End If
                        t1 += 1
                    Loop
                    If arr3.Count + t2 = 8 Then ' Indsæt manglende kolonne(r) fordi den pågældende ansat ikke arbejder på forskellige dage siden hen
                        Dim Korrektur As String = arr3(0) & "|"
                        Dim tt As Integer = 1
                        For tt2 = 0 To 6
                            If navn(r1, 2 + tt2, 0) = 1 Then
                                Korrektur += arr3(tt) & "|"
                                tt += 1
                            Else
                                Korrektur += "|"
                            End If
                        Next
                        Korrektur = Korrektur.Substring(0, Korrektur.Length - 1)
                        arr3 = Korrektur.Split("|")
                    End If
                End If
                ' Valider hver kode i undermenuerne skal der være en kode ( MÅ IKKE være en blank kode )
                ' kan dog være * eller / som fridag koder Kommenter denne kode og sæt den ind, vis den senere voldte fejl.
                r = "Nej"
                ' r becomes Ja when any day is a single token other than *, /, 000 or an empty
                ' field, or is #. Such a day, or a field count other than eight, sends the line to
                ' the operator.
                For i = 1 To arr3.Count - 1
                    If (InStr(arr3(i), " ") = 0 And arr3(i) <> "*" And arr3(i) <> "/" And arr3(i) <> "000" And arr3(i) <> "") Or
                        arr3(i) = "#" Then  ' Arbejdsdage med ferie i bunden har altid *og/ , så problemet opstår ikke 
                        r = "Ja"
                    End If
                Next
                ' Kode der har problemer med korrekt antal dage skal indsættes for at de kan laves af operatør
                If arr3.Count <> 8 Or r = "Ja" Then
                    Dim kode3 As String = ""
                    For i = 0 To arr3.Count - 1
                        kode3 = kode3 & arr3(i) & ","
                    Next
                    ' The dialog gets the fields joined by commas through its shared koder and
                    ' hands the edited text back the same way. TopMost is off while the dialog is
                    ' open and turned back on afterwards.
                    Indsatplanenkelt_new.koder = kode3.Substring(0, kode3.Length - 1)
                    Me.TopMost = False
                    Dim frm As New Indsatplanenkelt_new
                    frm.ShowDialog()
                    Me.TopMost = True
                    ' If the operator aborted, the newest PDFplaner row for this plan and today
                    ' records the failing codes, this form closes and Plan_new stops the insert.
                    If Plan_new.Afbryd_indsattelse = 1 Then
                        SQL_command("Update PDFplaner Set IndsatTj = ' Ikke korrekt antal dage " & Indsatplanenkelt_new.koder.Replace("'", "''") & "' where Dato = " & datotodate(Date.Now.ToShortDateString) & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Id1 IN ( SELECT TOP(1) Id1 FROM PDFplaner ORDER BY Id1 DESC) ", "Indsatplan_Update_from_to KnapEnkeltePersoner_Click", Nothing, True, "")
                        Me.Close()
                        Plan_new.Indsatplan_Abort()
                    End If
                    ' The edited text must still split into eight comma fields; otherwise a report
                    ' line is written and the function returns Nothing.
                    arr3 = Indsatplanenkelt_new.koder.Split(",")
                    If arr3.Count > 0 Then
                        If arr3.Count <> 8 Then
                            Rapport += arr3(0) & " Ikke korrekt antal dage - tjek den overførte PDF, for blanke dage." & vbCrLf
                            Exit Function
                        End If
                    End If
                End If
                Ansatnr += "|"
                Dim arr2() As String
                ' Each day's space-separated tokens are rewritten as a comma list and the days are
                ' joined with |. Four-character tokens are added as they are, three-character
                ' tokens get the padding rules below, and one-, two- or five-character tokens
                ' after the first are dropped.
                For i = 1 To 7
                    arr2 = arr3(i).Split(" ")
                    For j = 0 To arr2.Count - 1
                        ' Lav undtagelse fra kode for ferie / og søn/hellig dag *
                        If arr2(j) = "*" And arr2.Count = 1 Or arr2(j) = "/" And arr2.Count = 1 Then
                            Ansatnr = Ansatnr & arr2(j) & ",,," & arr2(j)
                            Exit For
                        End If
                        ' An empty token ends the day with ",,,". An empty day splits into one
                        ' empty token and so becomes ",,,", and a double space ends a day early at
                        ' that point.
                        If arr2(j) = "" Then
                            Ansatnr &= ",,,"
                            Exit For
                        End If
                        If j = 0 Then Ansatnr = Ansatnr & arr2(j)
                        If j > 0 Then
                            If arr2(j).Length = 4 Then Ansatnr = Ansatnr & "," & arr2(j)
                            If arr2(j).Length = 3 Then
                                ' True for a 000 that directly follows two 4-digit numbers, as in
                                ' "X 0700 1500 000"; such a 000 is added like an ordinary code,
                                ' without padding and without a trailing comma.
                                Dim er000EfterTider As Boolean = False
                                If j > 2 Then
                                    If arr2(j) = "000" AndAlso arr2(j - 1).Length = 4 AndAlso IsNumeric(arr2(j - 1)) AndAlso arr2(j - 2).Length = 4 AndAlso
                                    IsNumeric(arr2(j - 2)) Then er000EfterTider = True
                                End If
                                ' True when the previous token was such a 000; a code after it
                                ' then gets ",," in front.
                                Dim forrige000EfterTider As Boolean = False
                                If j > 3 Then
                                    If arr2(j - 1) = "000" AndAlso arr2(j - 2).Length = 4 AndAlso IsNumeric(arr2(j - 2)) AndAlso arr2(j - 3).Length = 4 AndAlso
                                    IsNumeric(arr2(j - 3)) Then forrige000EfterTider = True
                                End If
                                If er000EfterTider = False Then
                                    ' Padding: a code other than 888, 777 and 000 gets two empty
                                    ' slots when it is the second token or follows another such
                                    ' code. Example: "X 947" gives "X,,,947", while "947 0700 1500
                                    ' 948" gives "947,0700,1500,948".
                                    If InStr(",888,777,000,", "," & arr2(j) & ",") = 0 Then
                                        If j = 1 Then Ansatnr &= ",,"
                                        If j > 1 Then
                                            If arr2(j - 1).Length = 3 AndAlso InStr(",888,777,000,", "," & arr2(j - 1) & ",") = 0 Then
                                                Ansatnr &= ",,"
                                            ElseIf arr2(j - 1).Length = 3 AndAlso (InStr(",000,", "," & arr2(j - 1) & ",") > 0) AndAlso forrige000EfterTider <> False Then
                                                Ansatnr &= ",,"
                                            End If
                                        End If
                                    End If
                                End If
                                ' 888, 777 and 000 are closed with a trailing comma unless the 000
                                ' follows two times. Example: "0700 1500 888" gives
                                ' "0700,1500,888,".
                                If InStr(",888,777,000,", "," & arr2(j) & ",") > 0 AndAlso er000EfterTider = False Then
                                    Ansatnr = Ansatnr & "," & arr2(j) & ","
                                Else
                                    Ansatnr = Ansatnr & "," & arr2(j)
                                End If
                            End If
                        End If
                    Next
                    Ansatnr &= "|"
                Next

                ' The last | is removed. The result is split again only to check each day's item
                ' count.
                Ansatnr = Ansatnr.Substring(0, Ansatnr.Length - 1)
                arr3 = Ansatnr.Split("|")
                ' Each day must split into 3k+1 comma items, 4 up to 52. Any other count shows the
                ' day number, then the input and the output, in two message boxes, but the line is
                ' still accepted.
                For i = 1 To arr3.Count - 1
                    Dim arr4a() As String = arr3(i).Split(",")
                    If arr4a.Count <> 4 And arr4a.Count <> 7 And arr4a.Count <> 10 And
                        arr4a.Count <> 13 And arr4a.Count <> 16 And arr4a.Count <> 19 And
                            arr4a.Count <> 22 And arr4a.Count <> 25 And arr4a.Count <> 28 And
                                arr4a.Count <> 31 And arr4a.Count <> 34 And arr4a.Count <> 37 And
                                    arr4a.Count <> 40 And arr4a.Count <> 43 And arr4a.Count <> 46 And
                                        arr4a.Count <> 49 And arr4a.Count <> 52 Then
                        MsgBox("Fejl i dag:" & i)
                        MsgBox(Hele_Ugen & Environment.NewLine & Ansatnr)
                    End If
                Next
                ' An accepted line adds an OK report line, ends with ¤ and counts one more in
                ' Antal_Indsat_Pa_Planen.
                Rapport += Id1toID(arr3(0), "") & " (OK)" & vbCrLf
                Ansatnr += "¤"
                Antal_Indsat_Pa_Planen += 1
                Udfyld_Enkelte_Dag = Ansatnr
            End If
        End If
    End Function
    ''' <summary>
    ''' HentDataFraTxt clicks Indsat once per week, so this handler runs the insert for the week
    ''' just loaded.
    ''' </summary>
    Private Sub Indsat_Click(sender As Object, e As EventArgs) Handles Indsat.Click
        Indsat_Click_Ver2()
    End Sub
    ''' <summary>
    ''' Prepares one week. It returns Nothing when the insert was aborted, "Uge er ikke udskrevet"
    ''' when "uge &lt;week&gt;, &lt;year&gt;" is not in the plan text, and "" once the week has been
    ''' handed to Indsat_Click_Ver2. The previous-week arguments set where the week's text begins.
    ''' The load loop reads the return value to find the first imported week and where to stop.
    ''' </summary>
    Function HentDataFraTxt(uge As String, aar As String, forrigeuge As String, forrigeaar As String, nasteuge As String, nasteaar As String)
        Dim r, r1 As Integer

        If Plan_new.Afbryd_indsattelse = 1 Then
            Return Nothing
        End If

        ugelabel.Text = uge
        aarlabel.Text = aar
        Dim A As String = ""
        Dim ds As New DataSet
        ' Plan text and Plandato come from row 0 of this plan's row set, read without a check, so
        ' the plan row must exist.
        ds = SQL_con("SELECT id, Plantxt, Fjernforste, Fjernsidste, Fjernalle, Plandato FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & Plan_new.plannr, "Plan", "HentDataFraTxt", Nothing, False, True, "", "")
        Plandato = ds.Tables("Plan").Rows(0).Item("Plandato").ToString
        A = ds.Tables("Plan").Rows(0).Item("Plantxt").ToString

        If InStr(A, "uge " & uge & ", " & aar) = 0 Then
            Return "Uge er ikke udskrevet"
        End If
        ' The week's block runs from the last occurrence of the previous week's header, or from
        ' the start of the text when that header is absent, up to just before the last occurrence
        ' of this week's header; the word uge is appended after it.
        r1 = A.LastIndexOf("uge " & forrigeuge & ", " & forrigeaar)
        If r1 = -1 Then r1 = 0
        r = A.LastIndexOf("uge " & uge & ", " & aar)
        A = A.Substring(r1, r - r1) & "uge"
        ' Each week adds a grid row with the small image in column 1 and a Rapport button.
        rakke += 1
        Ugedgv.Rows.Add("Uge: " & uge & ", " & aar, bmp, "Rapport")

        Dim img1 As New Bitmap(img, 20, 20)
        Ugedgv.Rows(rakke).Cells(1).Value = img1
        ' RichTextBox1 holds the block that Indsat_Click_Ver2 reads line by line.
        RichTextBox1.Text = A
        RichTextBox1.Text += vbCrLf
        ' Hent alle brugere i Plan(nr)
        r = 0
        ' Users of the plan: Plan_Ansat must contain ",<plan>|" and the user must be active. When
        ' TilIndsaettelse names users, the filter is repeated once per id, joined with or and
        ' narrowed by UserId; "5, 9" gives "<filter> and UserId = 5 or <filter> and UserId = 9".
        ' Integer.Parse throws on an entry that is not a whole number.
        Dim Where1 As String = " Lnogle = '" & Lokalnogle & "' and  Plan_Ansat like '%," & Plan_new.plannr & "|%' And Aktive = 1 "
        Dim Where2 As String = Where1
        If Indsatplan_Update_from_to.TilIndsaettelse.ToString <> "" Then ' Særlige ansatte skal opdateres i planen
            Dim WorkArr As String() = Indsatplan_Update_from_to.TilIndsaettelse.Split(",")
            For ii = 0 To WorkArr.Count - 1
                If Where2 <> Where1 Then
                    Where2 += " or " & Where1
                End If
                Where2 += " and UserId = " & Integer.Parse(WorkArr(ii).Trim())
            Next
        End If
        Dim ds_b As New DataSet
        ds_b = SQL_con("SELECT Plan_Ansat,UserID FROM Bruger_planer where " & Where2, "Bruger", "HentDataFraTxt", Nothing, False, True, "", "")
        ' Udfyld alle navne i navn array igennem brugere level 1
        Maxnavnid1 = ds_b.Tables("Bruger").Rows.Count
        Do Until r = Maxnavnid1
            navn(r, 0, 0) = ds_b.Tables("Bruger").Rows(r).Item("UserID")
            Dim Enkeltbruger As Object = New SingleUser
            ' Ansat_Vikar_7_dage returns seven comma-separated day entries from Monday, each read
            ' below as three |-separated parts.
            Dim ansatDage() As String = Ansat_Vikar_7_dage(ForsteDag, ds_b.Tables("Bruger").Rows(r).Item("Plan_Ansat").ToString, Plan_new.plannr, Enkeltbruger).ToString.Split(",")  ' FRIDAG AKA ønskeledig
            ' Til lokalplan udskriv
            r1 = 0
            For r1 = 0 To 6
                ' A day already imported for this user's plan assignment becomes "0|0|0". It then
                ' counts as not employed and has no service number, so Indsat_Click_Ver2 skips it.
                If Importeret_denne_dag(Plan_new.plannr, ds_b.Tables("Bruger").Rows(r).Item("Plan_Ansat").ToString, datotodate(ForsteDag.AddDays(r1))) = "Ja" Then
                    ansatDage(r1) = "0|0|0"
                End If
                Dim workArr() As String = ansatDage(r1).Split("|")
                navn(r, 2 + r1, 0) = workArr(0)
                navn(r, 2 + r1, 1) = workArr(1)
                navn(r, 2 + r1, 1) = workArr(1)
                ' The service number is kept when the part contains "Tj: ", with that prefix
                ' removed, or is a 5-digit number; otherwise the day holds 0. Example: "1|1|Tj:
                ' 12345" stores 1, 1 and 12345.
                If InStr(workArr(2), "Tj: ") > 0 OrElse (IsNumeric(workArr(2)) AndAlso (workArr(2).Length = 5)) Then
                    navn(r, 2 + r1, 2) = workArr(2).Replace("Tj: ", "")
                Else
                    navn(r, 2 + r1, 2) = 0
                End If

            Next
            navne = navne & "[" & ds_b.Tables("Bruger").Rows(r).Item("UserID") & "]" & ","
            r += 1
        Loop
        ' Udfyld alle koder   
        r = 0

        ' Indsat is clicked only after navn is filled, so the insert sees this week's users;
        ' control returns here once the week has been written.
        Indsat.PerformClick()
        Return ""
    End Function
    ''' <summary>
    ''' Runs the whole import. The form is made visible first and refreshed inside the loop, so
    ''' progress shows while this handler is still running.
    ''' </summary>
    Private Sub Insertplan_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Visible = True

        bmp = New Bitmap(img, 10, 20)

        ' Column 1 holds the progress image and column 2 the Rapport button; the hidden nr column
        ' comes last.
        Dim buttonColumn As New DataGridViewImageColumn
        Ugedgv.Columns.Add("Uge", "Uge")

        Ugedgv.Columns.Add(buttonColumn)

        Dim buttonColumn2 As New DataGridViewButtonColumn

        Ugedgv.Columns.Add(buttonColumn2)
        Ugedgv.Columns.Add("nr", "nr")
        Ugedgv.Columns("nr").Visible = False
        Ugedgv.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Dim A1 As String = ""
        Dim A2 As String = ""

        Dim c As Integer = 0
        Dim uge20 As Integer
        Dim aar20 As Integer
        Dim Forgelaensteller As Integer = 0
        ' Find hvilken plan der skal vises for databasen med succesiv plan nr største tal er nyeste plan. 
        ' Ryk datoen op fordi der ellers kommer forkert dato stempel på databasen plan.
        Dim Datoydremindste As Integer
        Dim Datoydremindste_plus2 As Integer
        Dim Datoydremindste_plus3 As Integer
        Dim ForsteDag2 As Date
        Dim comboBoxX1 As String
        Dim comboBoxY1 As String
        Dim Plantxt As String
        Dim Forste_udfyld As Date
        Dim Sidste_udfyld As Date

        Dim dato As Date = Date.Now
        ' DayOfWeek counts Sunday as 0; it is turned into days since Monday, so Sunday gives 6 and
        ' Wednesday 2.
        Dim dayOfWeek1 As Integer = CInt(dato.DayOfWeek)

        If dayOfWeek1 = 0 Then
            dayOfWeek1 = 6
        Else
            dayOfWeek1 += -1
        End If

        dato = Date.Now
        ' Going back those days plus 840 gives the Monday 120 weeks before the current week; both
        ' loops below start there.
        dato = dato.AddDays(-dayOfWeek1 - 840)
        ForsteDag = CDate(dato.ToShortDateString)
        dato = ForsteDag.AddDays(6)
        SidsteDag = CDate(dato.ToShortDateString)
        uge = Date2Weeknumber(ForsteDag)
        comboBoxX1 = ""
        comboBoxY1 = ""
        Forgelaensteller = 0
        Datoydremindste = Date2Weeknumber(ForsteDag.AddDays(-7))
        Datoydremindste_plus2 = "20" & FindYearOfWeek(ForsteDag.AddDays(-7), Datoydremindste)
        Datoydremindste_plus3 = Date2Weeknumber(ForsteDag.AddDays(7))
        aar20 = "20" & FindYearOfWeek(ForsteDag.AddDays(7), Datoydremindste_plus3)
        uge20 = 0
        ForsteDag2 = ForsteDag.AddYears(1)

        'Find første uge og sidste uge og sæt opdateringsinterval Udfyld_start - Udfyld_slut
        'Hent data fra plan toptext

        Dim conn As New SqlClient.SqlConnection
        ' The plan text read here is also put into the update dialog's shared koder, so it is
        ' already set when the dialog opens.
        conn.ConnectionString = DatoHelper.conn(0)
        conn.Open()
        Dim dataSet As New DataSet
        Dim SqlString As String = "SELECT Plantxt FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & Plan_new.plannr
        Dim dataAdapter As New SqlClient.SqlDataAdapter(SqlString, conn)
        dataAdapter.Fill(dataSet, "Koder")
        Plantxt = dataSet.Tables("Koder").Rows(0).Item("Plantxt").ToString
        Indsatplan_Update_from_to.koder = Plantxt
        conn.Close()

        Dim enste_teller = 0
        Forste_udfyld = CDate("01-01-1900")
        ' Scans 460 weeks from that Monday for " <week>, 20<year>" in the plan text; the leading
        ' space keeps week 2 from matching inside week 12. The first hit replaces the 1900 marker
        ' in Forste_udfyld, and each hit moves Sidste_udfyld.
        Do Until enste_teller = 460
            Dim searchstring As String = " " & Date2Weeknumber(ForsteDag.AddDays(enste_teller * 7)) & ", " & "20" & FindYearOfWeek(ForsteDag.AddDays(enste_teller * 7), Date2Weeknumber(ForsteDag.AddDays(enste_teller * 7)))
            Dim searchdato As String = ForsteDag.AddDays(enste_teller * 7)
            If InStr(Plantxt, searchstring) > 0 Then
                If Forste_udfyld = CDate("01-01-1900") Then Forste_udfyld = ForsteDag.AddDays(enste_teller * 7)
                Sidste_udfyld = ForsteDag.AddDays(enste_teller * 7)
            End If
            enste_teller += 1
        Loop

        ' Udfyld_start is the first week found, on its Monday, and Udfyld_slut the Sunday of the
        ' last week found, both without a time part.
        Udfyld_start = Forste_udfyld.ToShortDateString    ' Nulstil tiden af første dag
        dato = Sidste_udfyld.AddDays(6)
        Udfyld_slut = CDate(dato.ToShortDateString)
        ' Fortsæt udvlg af dato til udfyld_start udfyld_slut

        '--------------- Brugeren vælger Alle brugere overført eller en brugergruppe--------------------------------------
        Dim frm As New Indsatplan_Update_from_to
        frm.ShowDialog()
        ' Cancelling the dialog closes the form before any week is processed.
        If Indsatplan_Update_from_to.Afbryd = "Ja" Then
            Me.Close()
            Exit Sub
        End If


        aar = ForsteDag.Year
        c = 0
        ' Week c starts c weeks after the first Monday. The loop covers at most 461 weeks.
        Do
            My.Application.DoEvents()
            Me.Refresh()

            dato = Date.Now
            dato = dato.AddDays(-dayOfWeek1 - 840 + c * 7)
            ForsteDag = CDate(dato.ToShortDateString)
            dato = ForsteDag.AddDays(6)
            SidsteDag = CDate(dato.ToShortDateString)

            ' Previous week's number and year. When that week is week 1, the year comes from its
            ' Sunday (ForsteDag - 1) instead of its Monday, so a week 1 that starts in December
            ' gets the year of its January days.
            Datoydremindste = Date2Weeknumber(ForsteDag.AddDays(-7))
            dato = ForsteDag.AddDays(-7)
            Datoydremindste_plus2 = dato.Year
            If Datoydremindste = "1" Then
                dato = ForsteDag.AddDays(-1)
                Datoydremindste_plus2 = dato.Year
            End If
            ' Next week's number and year, taken from that week's Sunday (ForsteDag + 13) when it
            ' is week 1.
            Datoydremindste_plus3 = Date2Weeknumber(ForsteDag.AddDays(7))
            dato = ForsteDag.AddDays(7)
            aar20 = dato.Year
            If Datoydremindste_plus3 = "1" Then
                dato = ForsteDag.AddDays(13)
                aar20 = dato.Year
            End If
            dato = Date.Now
            dato = dato.AddDays(-dayOfWeek1 - 840 + c * 7)
            uge = Date2Weeknumber(CDate(dato.ToShortDateString))
            aar = "20" & FindYearOfWeek(ForsteDag, uge)
            'uge hentes her fra forrige pdf
            A1 = HentDataFraTxt(uge, aar, Datoydremindste, Datoydremindste_plus2, Datoydremindste_plus3, aar20) & vbCrLf
            A2 += A1
            ' The first processed week is kept as the start of the range in the final message.
            If A1 = vbCrLf AndAlso Forgelaensteller = 0 Then
                Forgelaensteller = 1
                comboBoxX1 = uge & ", " & aar
            End If
            ' The first missing week after a processed one ends the loop (c becomes 461, then 462)
            ' and records the previous week as the end of the range. Example: weeks 10 to 14
            ' processed and week 15 missing give "10, <year>" and "14, <year>". If the loop runs
            ' out instead, comboBoxY1 stays empty and no range message is shown.
            If A1 = "Uge er ikke udskrevet" & vbCrLf AndAlso Forgelaensteller = 1 Then
                c = 461
                comboBoxY1 = Datoydremindste & ", " & Datoydremindste_plus2
            End If
            c += 1
        Loop While c <= 460

        ' Er der er NE vare indtastet ?
        If Antal_Indsat_Pa_Planen > 0 Then
            If comboBoxY1 <> "" Then
                MsgBox("Planen er opdateret fra " & comboBoxX1 & " og frem til " & comboBoxY1)
            End If
        Else
            MsgBox("Der blev IKKE indsat noget. Kontrollere om du har overført med Tj.nr, Vagtkoder og Tjeneste linier", MsgBoxStyle.Critical)
        End If
        ' Plan_new is enabled again and its OK button clicked before this form closes.
        Plan_new.Enabled = True
        Plan_new.OK.PerformClick()
        Me.Close()
        Exit Sub
    End Sub

    Private Sub Ugedgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Ugedgv.CellContentClick

    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' Toggles the form between 495 and 950 pixels wide; any other width goes to 495.
        If Me.Width = 495 Then
            Me.Width = 950
        Else
            Me.Width = 495
        End If
    End Sub
    Private Sub BGWorker_Koder_DoWork(e As String)

    End Sub


    ''' <summary>
    ''' Writes the week in RichTextBox1 to the seven Ugeplan rows from ForsteDag to SidsteDag and
    ''' saves them with one adapter update. It then deletes norm codes, distributes codes for the
    ''' users touched and refreshes Plan_new. Any exception is reported and recorded in the newest
    ''' PDFplaner row.
    ''' </summary>
    Private Sub Indsat_Click_Ver2()

        '*********************************************************************************************
        'OPDATER UGEPLAN FRA TABEL vedhæftet planen (Ugerplan.txt)
        '********************************************************************************************* 
        '  ============================================================================================================== 
        'Der er vedhæftet en ugeplan og der skal fordeles
        'Opdater Ugeplan database ved at fjerne og indsætte kode i Ugeplan database
        '  ==============================================================================================================     
        Dim Koderplanalle As String = ""
        Dim conn As New SqlClient.SqlConnection
        Dim conn2 As New SqlClient.SqlConnection
        Try
            ' An insert that was already aborted only records Afbrudt in the newest PDFplaner row
            ' for this plan and today.
            If Plan_new.Afbryd_indsattelse = 1 Then
                SQL_command("Update PDFplaner Set IndsatTj = 'Afbrudt' where Dato = " & datotodate(Date.Now.ToShortDateString) & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Id1 IN ( SELECT TOP(1) Id1 FROM PDFplaner ORDER BY Id1 DESC) ", "Indsatplan_Update_from_to KnapEnkeltePersoner_Click", Nothing, True, "")
                Exit Sub
            End If
            ' Comma-delimited list of code prefixes. For each Ugeplanadmin row of category 4 valid
            ' on ForsteDag, every Tilhorende_koder entry longer than one character that ends in *
            ' adds its text before the *. Example: "947*, 948, 95*" adds ",947,95,".
            Dim Koder_Skal_Tjekkes As String = ","
            'Total antal èrsverk oplysning og genindlæs data bilæggende format.
            Dim sSQL2 As String = "select * from Ugeplanadmin where Aplan = " & Plan_new.plannr & "" & " and Lnogle = '" & Lokalnogle & "' and Fremmode_kategori = 4" & " and Funktions_Start <= " & datotodate(ForsteDag) & " and (Funktions_Slut >= " & datotodate(ForsteDag) & " or Funktions_Slut is null or Funktions_Slut = '')"
            Dim dsKoder As New DataSet
            dsKoder = SQL_con(sSQL2, "Koder", "Ugeplan ForvalgMTTkoder_SelectedIndexChanged", Nothing, False, True, "", "")

            For z = 0 To dsKoder.Tables("Koder").Rows.Count - 1
                Dim Koder_Der_Skal_Tjekkes() As String = dsKoder.Tables("Koder").Rows(z).Item("Tilhorende_koder").ToString.Split(",")  ' FRIDAG AKA ønskeledig
                For zz = 0 To Koder_Der_Skal_Tjekkes.Length - 1
                    Koder_Der_Skal_Tjekkes(zz) = Koder_Der_Skal_Tjekkes(zz).Trim
                    If Koder_Der_Skal_Tjekkes(zz).Length > 1 Then
                        If Koder_Der_Skal_Tjekkes(zz).Substring(Koder_Der_Skal_Tjekkes(zz).Length - 1, 1) = "*" Then
                            Koder_Skal_Tjekkes += Koder_Der_Skal_Tjekkes(zz).Substring(0, Koder_Der_Skal_Tjekkes(zz).Length - 1) & ","
                        End If
                    End If
                Next
            Next

            Dim stoppur As System.Diagnostics.Stopwatch = New System.Diagnostics.Stopwatch()
            'Start time
            stoppur.Start()
            ' The week row's image is narrowed to 1 pixel while the week is written and widened to
            ' 145 once it is saved.
            Dim img2 As New Bitmap(img, 1, 20)
            Ugedgv.Rows(rakke).Cells(1).Value = img2
            orgtekst = RichTextBox1.Text ' Hele ugeplanen 7 dage
            g = 0
            conn.ConnectionString = DatoHelper.conn(0)
            conn.Open()
            Dim ds As New DataSet
            ' TOP 7 by date gives one row per day. The command builder lets da.Update write back
            ' changed and new rows, and the loops below read exactly seven rows.
            Dim SqlString As String = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & datotodate(ForsteDag) & " And Dato <= " & datotodate(SidsteDag) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr & " order by Dato"
            Dim da As New SqlClient.SqlDataAdapter(SqlString, conn)
            da.Fill(ds, "Ugeplan")
            Dim cb As New SqlClient.SqlCommandBuilder(da)
            Dim Currentindex = 0
            ' A week with no rows gets seven new rows, Monday to Sunday, with empty user and log
            ' fields; da.Update inserts them.
            If ds.Tables("Ugeplan").Rows.Count = 0 Then
                Do Until Currentindex = 7
                    Dim SomeRow As DataRow = ds.Tables("Ugeplan").NewRow()
                    SomeRow("Dato") = datotodate(ForsteDag.AddDays(Currentindex))
                    SomeRow("Lnogle") = Lokalnogle
                    SomeRow("Aplan") = Plan_new.plannr
                    SomeRow("Bruger") = ""
                    SomeRow("Bruger_navn") = ""
                    SomeRow("Log") = ""
                    SomeRow("Log_Function") = ""
                    SomeRow("CheckIn") = ""
                    SomeRow("Bruger_Logtid") = 0
                    ds.Tables("Ugeplan").Rows.Add(SomeRow)
                    Currentindex += 1
                Loop
            End If
            Dim Workstring_MTT_koder(0 To 6) As String
            Dim Workstring_Nornetix_koder(0 To 6) As String
            Dim Workstring_Nornetix_Log(0 To 6) As String
            Currentindex = 0
            ' Working copies of each day's two code columns. An empty Koder_I_Nornetix starts as
            ' "," so entries can be looked up as ",[id]|".
            Do Until Currentindex = 7
                Workstring_MTT_koder(Currentindex) = ds.Tables("Ugeplan").Rows(Currentindex).Item("Koder_I_MTT").ToString
                Workstring_Nornetix_koder(Currentindex) = ds.Tables("Ugeplan").Rows(Currentindex).Item("Koder_I_Nornetix").ToString
                If Workstring_Nornetix_koder(Currentindex) = "" Then Workstring_Nornetix_koder(Currentindex) = ","
                Currentindex += 1
            Loop
            conn2.ConnectionString = DatoHelper.conn(0)
            conn2.Open()
            Dim ds2 As New DataSet
            Dim Enstel As Integer = 0
            ' Only lines containing "|" are employee lines. Their first field is a service number
            ' and fields 1 to 7 are Monday to Sunday. The plan text keeps CRLF, which a text box may
            ' hand back as it is, so the CR is dropped and Sunday's codes do not end in it.
            Dim arr1() As String = RichTextBox1.Text.Replace(vbCr, "").Split(vbLf)
            Dim maximal_enstel As Integer = arr1.Count
            Do Until Enstel = maximal_enstel
                If InStr(arr1(Enstel), "|") > 0 Then
                    For u5 = 1 To 7
                        'Dagsplan(std0)-(UserID3)-M|Kp(Kl1-start/Kl2-slut,Cat,Fra/Til-koder)  +,(Kl1-start/Kl2-slut,Cat,Fra/Til-koder)
                        Dim arr2() As String = arr1(Enstel).Split("|")
                        Dim Ansat_id1 As Integer = 0
                        Dim a As Integer = 0
                        ' Same search as in Udfyld_Enkelte_Dag: the first user whose service
                        ' number on any day equals field 0.
                        Do Until a = Maxnavnid1
                            If navn(a, 2, 2) = arr2(0) Or
                                navn(a, 3, 2) = arr2(0) Or
                                    navn(a, 4, 2) = arr2(0) Or
                                        navn(a, 5, 2) = arr2(0) Or
                                            navn(a, 6, 2) = arr2(0) Or
                                                navn(a, 7, 2) = arr2(0) Or
                                                    navn(a, 8, 2) = arr2(0) Then
                                Ansat_id1 = navn(a, 0, 0)
                                Exit Do
                            End If
                            a += 1
                        Loop
                        ' A day is handled only when the user is employed that day (flag 1) and
                        ' that day's own service number is the line's number. Ansat_id1 stays 0
                        ' for an unknown number, so such lines are skipped.
                        If Ansat_id1 > 0 AndAlso navn(a, 1 + u5, 0) = "1" AndAlso navn(a, 1 + u5, 2) = arr2(0) Then ' just to make sure that the Ansatid den rigtige !!!
                            ' With both day flags at 1, a "/,,,/" day is emptied, so the user's
                            ' codes for that day are removed further down instead of / being
                            ' stored.
                            If navn(a, 1 + u5, 0) = "1" AndAlso navn(a, 1 + u5, 1) = "1" AndAlso arr2(u5) = "/,,,/" Then
                                arr2(u5) = ""
                                ' Der ankommer "/,,,/ for en fremmødenormal eller undefineret
                                ' der IKKE kan slette på denne Id. Linjen BØR IKKE være udfyldt, ( tænk på fastlønnede, og ansatte der ikke kan slette på sig selv !!!!! )
                            End If
                            ' Filter nu kun arbejdstid og skriv denne i korrekt vagttype koden
                            If navn(a, 1 + u5, 0) = "1" AndAlso navn(a, 1 + u5, 1) = "1" AndAlso InStr(arr2(u5), ",") > 0 AndAlso Koder_Skal_Tjekkes.Trim(",") <> "" Then
                                ' Prefix filter: a comma-list day is kept only if it starts with
                                ' one of the prefixes in Koder_Skal_Tjekkes. With prefix 947,
                                ' "947,0700,1500,948" is kept, and a day not starting with a
                                ' listed prefix is emptied.
                                Dim String_Array() As String = Koder_Skal_Tjekkes.Trim(",").Split(",")
                                Dim skip As Boolean = False
                                For i = 0 To String_Array.Count - 1
                                    If arr2(u5).ToString.IndexOf(String_Array(i)) = 0 Then
                                        skip = True
                                        Exit For
                                    End If
                                Next
                                If skip = False Then
                                    arr2(u5) = ""
                                End If
                            End If
                            ' Every non-empty day counts, and each user with one is added once to
                            ' Koderplanalle as ",[id]" for Fordel_efter_koder at the end.
                            If arr2(u5) <> "" Then Antal_Indsat_Pa_Planen += 1
                            If arr2(u5) <> "" And InStr(Koderplanalle, "[" & Ansat_id1 & "]") = 0 Then Koderplanalle = Koderplanalle & ",[" & Ansat_id1 & "]"
                            ' With OnlyMttListeUpdate set, only Koder_I_MTT changes. User codes,
                            ' Koder_I_Nornetix and the log are left alone.
                            If Indsatplan_Update_from_to.OnlyMttListeUpdate = False Then
                                ' The day's codes go to the user code store with commas turned
                                ' into |; an emptied day is passed as an empty string.
                                SaveCodeToUserCodeDBV2(Plan_new.plannr, Ansat_id1, ds.Tables("Ugeplan").Rows(u5 - 1).Item("Dato"), arr2(u5).Replace(",", "|"), "", False, False, True, False)
                                ' From UserCodeTableFromDate onwards the day is only logged here.
                                ' Koder_I_Nornetix is maintained, and written back below, only for
                                ' earlier dates.
                                If UserCodeTableFromDate <= ds.Tables("Ugeplan").Rows(u5 - 1).Item("Dato") Then
                                    ' A log entry holds the user id, the ID text with the codes,
                                    ' Import, the time and the logged-on user. Its fields are
                                    ' split by Chr(254) and each entry ends with Chr(255).
                                    Workstring_Nornetix_Log(u5 - 1) += Ansat_id1 & Chr(254) & Id1toID(Ansat_id1, "") & " | " & arr2(u5).Replace(",", " ") & Chr(254) & "Import" & Chr(254) & Date.Now & Chr(254) & Logon_user.Id1 & Chr(255)
                                Else
                                    If arr2(u5) <> "" Then
                                        ' The first entry for this user on the day is appended as
                                        ' "[id]|codes," and logged. The lookup needs ",[id]|",
                                        ' which the column's leading comma also gives the first
                                        ' entry.
                                        If InStr(Workstring_Nornetix_koder(u5 - 1), ",[" & Ansat_id1 & "]|") = 0 Then
                                            Workstring_Nornetix_koder(u5 - 1) &= "[" & Ansat_id1 & "]|" & arr2(u5).Replace(",", "|") & ","
                                            Workstring_Nornetix_Log(u5 - 1) += Ansat_id1 & Chr(254) & Id1toID(Ansat_id1, "") & " | " & arr2(u5).Replace(",", " ") & Chr(254) & "Import" & Chr(254) & Date.Now & Chr(254) & Logon_user.Id1 & Chr(255)
                                        End If
                                    End If
                                    ' -----------------------------------------------------------------------------------
                                    ' BRUGERENS OPRINDELIGE KODER idligere tager först.......  Find koderne for ANSATID
                                    ' ------------------------------------------------------------------------------------ 
                                    Dim pos = InStr(Workstring_MTT_koder(u5 - 1), "[" & Ansat_id1 & "]|")
                                    ' pos is 1-based, so Substring(pos - 1, pos2 - pos) takes the
                                    ' user's whole MTT entry up to its closing comma, e.g.
                                    ' "[12]|947|0700|1500" from ",[12]|947|0700|1500,[13]|...".
                                    ' Unless the Nornetix text already holds exactly the new
                                    ' entry, the old MTT entry and the user's current entry are
                                    ' removed, and the new one is appended and logged.
                                    If pos > 0 Then
                                        Dim pos2 = InStr(pos, Workstring_MTT_koder(u5 - 1), ",")
                                        Dim Koder_for_Brugeren_i_MTT As String = Workstring_MTT_koder(u5 - 1).Substring(pos - 1, pos2 - pos)
                                        If arr2(u5) <> "" Then
                                            If InStr(Workstring_Nornetix_koder(u5 - 1), ",[" & Ansat_id1 & "]|" & arr2(u5).Replace(",", "|") & ",") = 0 Then
                                                Workstring_Nornetix_koder(u5 - 1) = Workstring_Nornetix_koder(u5 - 1).Replace("," & Koder_for_Brugeren_i_MTT & ",", ",")
                                                ' Fjern eventuel MTT kode som er sammensforrmet præcis up
                                                Dim _hent_Brugers_koder_i_dag As String = Hent_Brugers_koder_i_dag(Ansat_id1, Workstring_Nornetix_koder(u5 - 1))
                                                If InStr("[" & Ansat_id1 & "]", Ansat_id1) > 0 Then
                                                    Workstring_Nornetix_koder(u5 - 1) = Workstring_Nornetix_koder(u5 - 1).Replace("," & _hent_Brugers_koder_i_dag & ",", ",")
                                                End If
                                                Workstring_Nornetix_koder(u5 - 1) = Workstring_Nornetix_koder(u5 - 1) & "[" & Ansat_id1 & "]|" & arr2(u5).Replace(",", "|") & ","
                                                Workstring_Nornetix_Log(u5 - 1) += Ansat_id1 & Chr(254) & Id1toID(Ansat_id1, "") & " | " & arr2(u5).Replace(",", " ") & Chr(254) & "Import" & Chr(254) & Date.Now & Chr(254) & Logon_user.Id1 & Chr(255)
                                            End If
                                        Else
                                            ' An emptied day on a user with both flags at 1
                                            ' removes the user's entry and any leftover "[id]"
                                            ' from the Nornetix text.
                                            If navn(a, 1 + u5, 0) = "1" AndAlso navn(a, 1 + u5, 1) = "1" Then
                                                Dim _hent_Brugers_koder_i_dag As String = Hent_Brugers_koder_i_dag(Ansat_id1, Workstring_Nornetix_koder(u5 - 1))
                                                Workstring_Nornetix_koder(u5 - 1) = Workstring_Nornetix_koder(u5 - 1).Replace("," & _hent_Brugers_koder_i_dag & ",", ",")
                                                Workstring_Nornetix_koder(u5 - 1) = Workstring_Nornetix_koder(u5 - 1).Replace("[" & Ansat_id1 & "]", "")
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            Try
                                ' Koder_I_MTT gets the same leading comma as Koder_I_Nornetix.
                                If Workstring_MTT_koder(u5 - 1).Length > 0 AndAlso Workstring_MTT_koder(u5 - 1).Substring(0, 1) <> "," Then Workstring_MTT_koder(u5 - 1) = "," & Workstring_MTT_koder(u5 - 1)
                            Catch ex As Exception
                            End Try
                            ' An empty MTT text becomes "," for the same lookup reason.
                            If Workstring_MTT_koder(u5 - 1).ToString = "" Then
                                Workstring_MTT_koder(u5 - 1) = ","
                            End If
                            '--------------- Fjern koden i MTT koderne ikke Ud for for timer der er ULØNNEDE ( MAN SKAL IKKE OPTJENE LØN )
                            If arr2(u5) <> "" Then
                                If InStr(Workstring_MTT_koder(u5 - 1), "[" & Ansat_id1 & "]") > 0 Then
                                    Workstring_MTT_koder(u5 - 1) = Workstring_MTT_koder(u5 - 1).Replace(Hent_Brugers_koder_i_dag("[" & Ansat_id1 & "]", Workstring_MTT_koder(u5 - 1)), "")
                                    Workstring_MTT_koder(u5 - 1) = Workstring_MTT_koder(u5 - 1).Replace("[" & Ansat_id1 & "]", "")
                                    Workstring_MTT_koder(u5 - 1) &= "[" & Ansat_id1 & "]|" & arr2(u5).Replace(",", "|") & ","
                                Else
                                    Workstring_MTT_koder(u5 - 1) &= "[" & Ansat_id1 & "]|" & arr2(u5).Replace(",", "|") & ","
                                End If
                            Else
                                ' An empty day on a user with both flags at 1 only removes the
                                ' entry.
                                If navn(a, 1 + u5, 0) = "1" AndAlso navn(a, 1 + u5, 1) = "1" Then
                                    Workstring_MTT_koder(u5 - 1) = Workstring_MTT_koder(u5 - 1).Replace(Hent_Brugers_koder_i_dag("[" & Ansat_id1 & "]", Workstring_MTT_koder(u5 - 1)), "")
                                    Workstring_MTT_koder(u5 - 1) = Workstring_MTT_koder(u5 - 1).Replace("[" & Ansat_id1 & "]", "")
                                End If
                            End If
                        End If
                    Next
                End If
                Enstel += 1
                ' The grid and form are repainted after each line of text.
                Ugedgv.Refresh()
                Me.Refresh()
            Loop
            ' Koder_I_MTT is written for every day. Unless only MTT is updated, Koder_I_Nornetix
            ' is written only for dates before UserCodeTableFromDate, the same dates where it was
            ' maintained above, and the collected log is appended to Log.
            Currentindex = 0
            Rapport = ""
            Do Until Currentindex = 7
                ds.Tables("Ugeplan").Rows(Currentindex).Item("Koder_I_MTT") = Workstring_MTT_koder(Currentindex)
                If Indsatplan_Update_from_to.OnlyMttListeUpdate = False Then
                    Try
                        If Workstring_Nornetix_koder(Currentindex).Length > 0 AndAlso
                        Workstring_Nornetix_koder(Currentindex).Substring(0, 1) <> "," Then Workstring_Nornetix_koder(Currentindex) = "," & Workstring_Nornetix_koder(Currentindex)
                    Catch
                    End Try
                    If UserCodeTableFromDate > ds.Tables("Ugeplan").Rows(Currentindex).Item("Dato") Then
                        ds.Tables("Ugeplan").Rows(Currentindex).Item("Koder_I_Nornetix") = Workstring_Nornetix_koder(Currentindex).ToString
                    End If
                    If Workstring_Nornetix_Log(Currentindex) = Nothing Then Workstring_Nornetix_Log(Currentindex) = ""
                    ds.Tables("Ugeplan").Rows(Currentindex).Item("Log") += Workstring_Nornetix_Log(Currentindex).ToString

                End If
                Currentindex += 1
            Loop

            Try
                BGWorker_Koder_DoWork(Plan_new.plannr & "," & Workstring_MTT_koder(0) & Workstring_MTT_koder(1) & Workstring_MTT_koder(2) & Workstring_MTT_koder(3) & Workstring_MTT_koder(4) & Workstring_MTT_koder(5) & Workstring_MTT_koder(6))
            Catch ex As Exception
            End Try

            constring = DatoHelper.conn(0)
            Dim dc As New DataSet
            SqlString = "SELECT TOP 1 * FROM [plan] where Lnogle = '" & Lokalnogle & "' and id = " & Plan_new.plannr
            Dim DA2 As New SqlClient.SqlDataAdapter(SqlString, conn)
            DA2.Fill(dc, "Plan")
            ' Row 0 (Monday) gets the plan's Plandato in PDFplan, then da.Update saves all seven
            ' rows in one call, inserting new rows and updating loaded ones.
            ds.Tables("Ugeplan").Rows(0).Item("PDFplan") = dc.Tables("Plan").Rows(0).Item("Plandato")
            da.Update(ds, "Ugeplan")

            ' An abort raised during this week is recorded only after the save, so the week's rows
            ' are already written.
            If Plan_new.Afbryd_indsattelse = 1 Then
                SQL_command("Update PDFplaner Set IndsatTj = 'Afbrudt ved manglende koder' where Dato = " & datotodate(Date.Now.ToShortDateString) & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Id1 IN ( SELECT TOP(1) Id1 FROM PDFplaner ORDER BY Id1 DESC) ", "Indsatplan_Update_from_to KnapEnkeltePersoner_Click", Nothing, True, "")
                Exit Sub
            End If
            img2 = New Bitmap(img, 145, 20)
            Ugedgv.Rows(rakke).Cells(1).Value = img2
            conn.Close()
            stoppur.Stop()
            stoppur.Reset()
            ' Slet overhængende Normretnings koder.
            Dim ff As Integer = datotodate(ForsteDag)
            Dim tt As Integer = datotodate(SidsteDag)
            If GetNormDB = True Then DeleteNorm(0, ff, tt, Plan_new.plannr, "", "", True, False, False, False)
            If Indsatplan_Update_from_to.OnlyMttListeUpdate = False AndAlso Koderplanalle <> "" Then Fordel_efter_koder(Plan_new.plannr, ff, tt, 0, Koderplanalle, "Import", False, False, False, False, False, "", "", False)
            Try
                ' Selecting the first cell throws on an empty grid; any error here is ignored.
                Plan_new.DataGridView1.Rows(0).Cells(0).Selected = True
            Catch
            End Try
            ' The Bruger, Bruger_navn and Bruger_Logtid columns of the week's rows are reset.
            SQL_command("Update Ugeplan Set Bruger = '', Bruger_navn = '', Bruger_Logtid = '0' where Dato >=" & datotodate(ForsteDag.AddDays(0)) & " and Dato <=" & datotodate(ForsteDag.AddDays(6)) & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plan_new.plannr, "", Nothing, True, "")
            ' Plan_new is pointed at the imported week: calendar selection, header text and
            ' Ugedato.
            Plan_new.MonthCalendar1.SelectionStart = ForsteDag
            Plan_new.MonthCalendar1.SelectionEnd = SidsteDag
            Plan_new.nyplan = 0
            Plan_new.Datotop.Text = "Uge:" & Date2Weeknumber(ForsteDag) & " - " & ForsteDag
            Plan_new.Ugedato = Plan_new.Datomandag(Plan_new.MonthCalendar1.SelectionStart.Date)
            ' The planner grid and week HTML are only rebuilt when user codes were written. The week
            ' already shown is not loaded again by Datomandag, so the grid reads the imported week anew
            ' before the week's text is written from it.
            If Indsatplan_Update_from_to.OnlyMttListeUpdate = False Then
                Plan_new.RefreshPlan()
                Plan_new.Udfyld_Datagridview2_Koder()
                PlanerHtml_new.SkrivUgeHtml_New(Nothing, False)
            End If

        Catch ex As Exception
            ' A failure shows the message, records it in the newest PDFplaner row for this plan
            ' and today, and sets the update dialog's Afbryd to Ja. The load loop does not check
            ' Afbryd again and moves on to the next week.
            MsgBox(ex.Message)
            MsgBox("Der er sket en fejl og ugen er ikke opdateret korrekt - Prøv igen")
            SQL_command("Update PDFplaner Set IndsatTj = 'Der er sket en fejl og ugen er ikke opdateret korrekt - Prøv igen' where Dato = " & datotodate(Date.Now.ToShortDateString) & " and Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Id1 IN ( SELECT TOP(1) Id1 FROM PDFplaner ORDER BY Id1 DESC) ", "Indsatplan_Update_from_to KnapEnkeltePersoner_Click", Nothing, True, "")
            Indsatplan_Update_from_to.Afbryd = "Ja"
        Finally
            ' Both connections close here on every path, including the early Exit Sub returns
            ' inside the Try block.
            conn.Close()
            conn2.Close()
        End Try
    End Sub
End Class
