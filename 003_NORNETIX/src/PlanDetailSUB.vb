''' <summary>
''' Renders one person's day as a horizontal timeline bitmap. Work shifts are decoded from a
''' pipe-separated code string, and plan functions assigned to the person are read from the Plan
''' table. Both are serialized into one entry string, with fields split by Chr(254) and entries by
''' Chr(255), then scaled by minutes onto the image width. The time window comes either from the
''' entries' own extent or from fixed HH:MM bounds. Drawing runs in two passes, so the first can
''' count the stacked function rows before the bitmap height is fixed. It also edits blank dates in
''' the Plan table and writes into the last row of PlanDetail.DGVAll, so that row must already
''' exist.
''' </summary>
Public Class PlanDetailSUB
    ''' <summary>
    ''' Dat is compared as a yyyymmdd number. Width sets the scale, while the bitmap itself is Width
    ''' minus 20 pixels wide.
    ''' </summary>
    Public Shared Function MakeDaysGraphicsForPerson(Id1 As Integer, Dat As Integer, Plannr As Integer, Width As Integer, ds As DataSet, ds1 As DataSet, TimeFra As String, TimeTil As String) As Bitmap
        Dim drawFormat As New StringFormat
        drawFormat.Alignment = StringAlignment.Near


        ' From index 2 onward the fields are read as triples: start HHMM, end HHMM and a label;
        ' the first two fields are skipped.
        Dim userworks() As String = Plan_funk.Hent_Brugers_koder_i_dag(Id1, ds1.Tables("Ugeplan").Rows(0).Item("Koder_I_Nornetix").ToString()).ToString.Split("|")
        Dim AllAnimationspoints As String = ""
        Dim bm, bw As Date
        Dim by As Date

        For x As Integer = 2 To userworks.Count - 1 Step 3
            If IsNumeric(userworks(x)) And IsNumeric(userworks(x + 1)) Then
                ' Both operands are strings, so this is a text comparison; for four-digit HHMM
                ' values it orders like the numbers, e.g. "0800" < "1600".
                If userworks(x) < userworks(x + 1) Then

                    bm = DatoHelper.datetodato(Dat, "") & " " & userworks(x).Substring(0, 2) & ":" & userworks(x).Substring(2, 2)

                    ' An end of 2400 is rewritten to 0000 on the next day, so the Date conversion
                    ' gets a valid clock time.
                    If userworks(x + 1) <> "2400" Then
                        bw = DatoHelper.datetodato(Dat, "") & " " & userworks(x + 1).Substring(0, 2) & ":" & userworks(x + 1).Substring(2, 2) & ":00"
                    Else
                        userworks(x + 1) = "0000"
                        by = DatoHelper.datetodato(Dat, "")
                        bw = by.AddDays(1) & " " & userworks(x + 1).Substring(0, 2) & ":" & userworks(x + 1).Substring(2, 2)

                    End If

                    ' Each entry holds kind, start, end, label and colour; work shifts are always
                    ' light blue and never take part in row stacking.
                    AllAnimationspoints += "Arb" & Chr(254) & bm & Chr(254) & bw & Chr(254) & userworks(x) & "-" & userworks(x + 1) & " " & userworks(x + 2) & Chr(254) & "lightblue" & Chr(255)
                Else 'setting the chart from 20xx to 15xx the next day

                    ' An end not after the start is taken as crossing midnight, e.g. 2000-0700
                    ' ends at 07:00 the next day; equal times also land here and span a full day.
                    Dim cb, cc As Date
                    cb = DatoHelper.datetodato(Dat, "") & " " & userworks(x).Substring(0, 2) & ":" & userworks(x).Substring(2, 2)

                    by = DatoHelper.datetodato(Dat, "")
                    cc = by.AddDays(1) & " " & userworks(x + 1).Substring(0, 2) & ":" & userworks(x + 1).Substring(2, 2)

                    AllAnimationspoints += "Arb" & Chr(254) & cb & Chr(254) & cc & Chr(254) & userworks(x) & "-" & userworks(x + 1) & " " & userworks(x + 2) & Chr(254) & "lightblue" & Chr(255)

                End If
            End If
        Next


        ' Blank validity dates are replaced by 20000101 and 30000101 so the range test treats them
        ' as open-ended; the replacements stay in the caller's DataSet.
        For i As Integer = 0 To ds.Tables("Plan").Rows.Count - 1
            'lav data til funktioner.
            If ds.Tables("Plan").Rows(i).Item("Funktions_Start").ToString = "" Then ds.Tables("Plan").Rows(i).Item("Funktions_Start") = "20000101"
            If ds.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString = "" Then ds.Tables("Plan").Rows(i).Item("Funktions_Slut") = "30000101"
            ' The string fields are compared with the Integer Dat, so they are converted and
            ' compared as yyyymmdd numbers.
            If ds.Tables("Plan").Rows(i).Item("Funktions_Start").ToString <= Dat AndAlso ds.Tables("Plan").Rows(i).Item("Funktions_Slut").ToString >= Dat Then
                If ds.Tables("Plan").Rows(i).Item("Hent_Fra_Anden_Plan").ToString <> "True" Then
                    ' A function belongs to the person when the week-plan column named "r" plus
                    ' its Nr contains the id in square brackets, e.g. "[17]"; rows marked as
                    ' fetched from another plan are skipped.
                    If InStr(ds1.Tables("Ugeplan").Rows(0).Item("r" & ds.Tables("Plan").Rows(i).Item("Nr").ToString).ToString, "[" & Id1 & "]") > 0 Then
                        'Funktioner selv
                        PlanDetail.DGVAll.Rows(PlanDetail.DGVAll.Rows.Count - 1).Cells("Functions").Value += ds.Tables("Plan").Rows(i).Item("Nr").ToString & ","

                        'Funkttionernes prikker
                        If IsNumeric(ds.Tables("Plan").Rows(i).Item("Start").ToString) AndAlso IsNumeric(ds.Tables("Plan").Rows(i).Item("Slut").ToString) Then
                            ' Same midnight rule as for shifts: a start not before the end moves
                            ' the end to the next day. Start and Slut need at least four
                            ' characters for the Substring calls.
                            If CInt(ds.Tables("Plan").Rows(i).Item("Start").ToString) < CInt(ds.Tables("Plan").Rows(i).Item("Slut").ToString) Then

                                Dim funkStart, funkSlut As Date
                                funkStart = DatoHelper.datetodato(Dat, "") & " " & ds.Tables("Plan").Rows(i).Item("Start").ToString.Substring(0, 2) & ":" & ds.Tables("Plan").Rows(i).Item("Start").ToString.Substring(2, 2)
                                funkSlut = DatoHelper.datetodato(Dat, "") & " " & ds.Tables("Plan").Rows(i).Item("Slut").ToString.Substring(0, 2) & ":" & ds.Tables("Plan").Rows(i).Item("Slut").ToString.Substring(2, 2)
                                AllAnimationspoints += "Funk" & Chr(254) & funkStart & Chr(254) & funkSlut & Chr(254) & ds.Tables("Plan").Rows(i).Item("Navn").ToString & Chr(254) & ds.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString & Chr(255)
                            Else
                                Dim funkStart, funkSlut As Date
                                funkStart = DatoHelper.datetodato(Dat, "") & " " & ds.Tables("Plan").Rows(i).Item("Start").ToString.Substring(0, 2) & ":" & ds.Tables("Plan").Rows(i).Item("Start").ToString.Substring(2, 2)
                                by = DatoHelper.datetodato(Dat, "")
                                funkSlut = by.AddDays(1) & " " & ds.Tables("Plan").Rows(i).Item("Slut").ToString.Substring(0, 2) & ":" & ds.Tables("Plan").Rows(i).Item("Slut").ToString.Substring(2, 2)
                                AllAnimationspoints += "Funk" & Chr(254) & funkStart & Chr(254) & funkSlut & Chr(254) & ds.Tables("Plan").Rows(i).Item("Navn").ToString & Chr(254) & ds.Tables("Plan").Rows(i).Item("Farve_baggrund_funktion").ToString & Chr(255)

                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Trimming the trailing Chr(255) avoids an empty last entry; with no entries at all one
        ' empty element remains, which the loops below skip.
        Dim MyOptionAnimationsPoints() As String = AllAnimationspoints.Trim(Chr(255)).Split(Chr(255))

        Dim MyEarliest As Date
        by = DatoHelper.datetodato(Dat, "")
        ' The extent search starts inverted (earliest at the next day's last second, latest at
        ' Dat's midnight), so the first valid entry replaces both bounds.
        MyEarliest = by.AddDays(1) & " 23:59:59"

        Dim MySlutest As Date
        MySlutest = DatoHelper.datetodato(Dat, "") & " 00:00:00"


        ' Without two five-character HH:MM bounds, the window is the span of all entries;
        ' otherwise it is fixed, and a From not before Til puts Til on the next day, e.g. 22:00 to
        ' 06:00.
        If TimeFra.Length <> 5 OrElse TimeTil.Length <> 5 Then
            For x As Integer = 0 To MyOptionAnimationsPoints.Count - 1
                If MyOptionAnimationsPoints(x) <> "" Then
                    Dim pointParts() As String = MyOptionAnimationsPoints(x).Split(Chr(254))
                    If IsDate(pointParts(1)) And IsDate(pointParts(2)) Then
                        Dim nextstart As Date = pointParts(1)
                        Dim nextslut As Date = pointParts(2)

                        If nextstart < MyEarliest Then MyEarliest = nextstart
                        If nextslut > MySlutest Then MySlutest = nextslut
                    End If
                End If
            Next
        Else
            If CInt(TimeFra.Replace(":", "")) < CInt(TimeTil.Replace(":", "")) Then
                MyEarliest = DatoHelper.datetodato(Dat, "") & " " & TimeFra.ToString & ":00"
                MySlutest = DatoHelper.datetodato(Dat, "") & " " & TimeTil.ToString & ":59"

            Else
                MyEarliest = DatoHelper.datetodato(Dat, "") & " " & TimeFra.ToString & ":00"
                by = DatoHelper.datetodato(Dat, "")
                MySlutest = by.AddDays(1) & " " & TimeTil.ToString & ":59"

            End If
        End If

        Dim TSTimeInaGraphicaly As TimeSpan = MySlutest.Subtract(MyEarliest)
        Dim TimeInaGraphicaly As Integer = TSTimeInaGraphicaly.TotalMinutes
        ' The scale is pixels per minute times 100, kept whole; e.g. 08:00:00 to 16:00:59 is 481
        ' minutes, and Width 1440 gives about 299, i.e. about 2.99 pixels per minute.
        Dim MyScale As Long = (Width / TimeInaGraphicaly) * 100

        ' A window of more than 100 minutes per pixel rounds the scale to 0; forcing 1 keeps every
        ' position from collapsing to x = 0.
        If MyScale = 0 Then MyScale = 1

        Dim MyBitmap As Bitmap
        MyBitmap = Nothing
        Dim grf As Graphics
        grf = Nothing
        Dim MyMinimumHight As Integer = 30


        ' Pass 0 only measures rows to find the height; pass 1 stores that height in the grid,
        ' creates the bitmap and draws. The row table is rebuilt empty each pass, so both passes
        ' place entries identically.
        For y As Integer = 0 To 1
            If y = 1 Then
                PlanDetail.DGVAll.Rows(PlanDetail.DGVAll.Rows.Count - 1).Cells("Height").Value = MyMinimumHight

                MyBitmap = Nothing
                MyBitmap = New Bitmap(Width - 20, MyMinimumHight)
                grf = Nothing
                grf = Graphics.FromImage(MyBitmap)
                grf.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
            End If


            ' Indexed by entry position: column 0 start, 1 end, 2 assigned row; only function
            ' entries are recorded.
            Dim AllreadySameDate As String(,) = New String(100, 4) {}


            For i As Integer = 0 To MyOptionAnimationsPoints.Count - 1
                If MyOptionAnimationsPoints(i) <> "" Then
                    Dim splitted() As String = MyOptionAnimationsPoints(i).Split(Chr(254))
                    by = CDate(splitted(1))
                    Dim TSTimeInagraphicalyfromstart As TimeSpan = by.Subtract(MyEarliest)
                    by = CDate(splitted(2))
                    Dim TSTimeInagraphicalyfromend As TimeSpan = by.Subtract(MyEarliest)
                    ' The x position is minutes after the window start times the scale, e.g. 10:30
                    ' in a window from 08:00 is 150 minutes, about 448 pixels at scale 299.
                    Dim fromtime As Integer = TSTimeInagraphicalyfromstart.TotalMinutes * (MyScale / 100)
                    Dim totime As Integer = TSTimeInagraphicalyfromend.TotalMinutes * (MyScale / 100)


                    Dim OneRowForThisWork As Integer = 0


                    Dim onerowofeach As Single = 1
                    Dim fontsizeofstextofeach As Single = 12
                    If splitted(0) = "Funk" Then

                        Dim cnt As Integer
                        ' Scanning back from the highest index, the first recorded function that
                        ' ends after this one starts gives a candidate row one below its own.
                        For cnt = 99 To 0 Step -1
                            If IsDate(AllreadySameDate(cnt, 0)) And IsDate(AllreadySameDate(cnt, 1)) Then 'bMay be there are some areadysame
                                If CDate(splitted(1)) < CDate(AllreadySameDate(cnt, 1)) Then 'then they have the same

                                    OneRowForThisWork = CInt(AllreadySameDate(cnt, 2)) + 1
                                    ' If that overlapping function sits in row 0, this entry goes
                                    ' straight to row 1 without further checks.
                                    If OneRowForThisWork <= 1 Then
                                        Exit For
                                    End If

                                    ' Otherwise the lowest row whose recorded functions all miss
                                    ' this interval is used; if none is free, the candidate row
                                    ' stays.
                                    For rc As Integer = 0 To OneRowForThisWork - 1
                                        Dim RowIsFree As Boolean = True
                                        For sp As Integer = 99 To 0 Step -1
                                            If IsDate(AllreadySameDate(sp, 0)) AndAlso IsDate(AllreadySameDate(sp, 1)) AndAlso rc = CDbl(AllreadySameDate(sp, 2)) AndAlso CDate(splitted(1)) < CDate(AllreadySameDate(sp, 1)) AndAlso CDate(splitted(2)) > CDate(AllreadySameDate(sp, 0)) Then
                                                RowIsFree = False
                                            End If
                                        Next
                                        If RowIsFree Then
                                            OneRowForThisWork = rc
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            End If
                        Next

                        AllreadySameDate(i, 0) = splitted(1)
                        AllreadySameDate(i, 1) = splitted(2)
                        AllreadySameDate(i, 2) = OneRowForThisWork

                        ' Function bars start 18 pixels down, below the shifts drawn at y 1, and
                        ' rows are 25 pixels apart with 20-pixel bars.
                        onerowofeach = 18 + (OneRowForThisWork * 25)
                        fontsizeofstextofeach = 20
                    End If

                    ' Height grows to fit the lowest bar plus 38 pixels for the hour labels, e.g.
                    ' row 2 gives 18 + 50 + 38 = 106; it never drops below 30.
                    If onerowofeach + 18 + 20 > MyMinimumHight Then
                        MyMinimumHight = onerowofeach + 18 + 20
                    End If

                    If y = 1 Then
                        Dim xx As Single = 600
                        Dim yy As Single = 20
                        Dim MyRectangleF As RectangleF
                        MyRectangleF = New RectangleF(fromtime, onerowofeach, xx, yy)

                        ' White, WhiteSmoke and blank colours are drawn gray; other values go
                        ' through ColorTranslator.FromHtml, which accepts colour names or #rrggbb.
                        If splitted(4) = "WhiteSmoke" Or splitted(4) = "White" Or splitted(4) = "" Then splitted(4) = "gray"

                        Using barBrush As New SolidBrush(ColorTranslator.FromHtml(splitted(4)))
                            ' The bar runs from start to end pixel, 12 high for shifts and 20 for
                            ' functions; the label box is a fixed 600 by 20 from the bar's left
                            ' edge.
                            grf.FillRectangle(barBrush, fromtime, onerowofeach, totime - fromtime, fontsizeofstextofeach)
                        End Using

                        Using labelFont As New Font("Ariel", 8, FontStyle.Regular)
                            grf.DrawString(splitted(3).Replace(Chr(13) & Chr(10), " "), labelFont, Brushes.Black, MyRectangleF, drawFormat)
                        End Using

                    End If
                End If

            Next

        Next

        ' Marks are gathered as "x|label" pairs for 08, 12, 15, 18, midnight and 07 the next day,
        ' skipping any before the window start; marks past the window end fall outside the bitmap.
        Dim HourMarks As String = ""

        Dim Mark08 As Date = DatoHelper.datetodato(Dat, "") & " 08:00:00"
        Dim TSMark08 As TimeSpan = Mark08.Subtract(MyEarliest)
        If TSMark08.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark08.TotalMinutes * (MyScale / 100)) & "|8,"
        End If

        Dim Mark12 As Date = DatoHelper.datetodato(Dat, "") & " 12:00:00"
        Dim TSMark12 As TimeSpan = Mark12.Subtract(MyEarliest)
        If TSMark12.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark12.TotalMinutes * (MyScale / 100)) & "|12,"
        End If

        Dim Mark15 As Date = DatoHelper.datetodato(Dat, "") & " 15:00:00"
        Dim TSMark15 As TimeSpan = Mark15.Subtract(MyEarliest)
        If TSMark15.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark15.TotalMinutes * (MyScale / 100)) & "|15,"
        End If

        Dim Mark18 As Date = DatoHelper.datetodato(Dat, "") & " 18:00:00"
        Dim TSMark18 As TimeSpan = Mark18.Subtract(MyEarliest)
        If TSMark18.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark18.TotalMinutes * (MyScale / 100)) & "|18,"
        End If

        by = DatoHelper.datetodato(Dat, "")
        Dim Mark24 As Date = by.AddDays(1) & " 00:00:00"
        Dim TSMark24 As TimeSpan = Mark24.Subtract(MyEarliest)
        If TSMark24.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark24.TotalMinutes * (MyScale / 100)) & "|24,"
        End If

        by = DatoHelper.datetodato(Dat, "")
        Dim Mark07 As Date = by.AddDays(1) & " 07:00:00"
        Dim TSMark07 As TimeSpan = Mark07.Subtract(MyEarliest)
        If TSMark07.TotalMinutes >= 0 Then
            HourMarks = HourMarks & CInt(TSMark07.TotalMinutes * (MyScale / 100)) & "|7,"
        End If

        Dim AllHourMarks() As String = HourMarks.Trim(",").Split(",")
        For t As Integer = 0 To AllHourMarks.Count - 1
            If AllHourMarks(t) <> "" Then
                Dim mark() As String = AllHourMarks(t).Split("|")
                ' Each mark is a 2-pixel red line of full height, with its label starting 14
                ' pixels to its left in the bottom 18 pixels.
                grf.FillRectangle(Brushes.Red, CInt(mark(0)), 0, 2, MyMinimumHight)
                Dim mx As Single = CInt(mark(0)) - 14
                Dim my As Single = MyMinimumHight - 18
                Dim mw As Single = 40
                Dim mh As Single = 20
                Dim MarkRectangleF As New RectangleF(mx, my, mw, mh)
                Using markFont As New Font("Ariel", 8, FontStyle.Bold)
                    grf.DrawString(mark(1), markFont, Brushes.Black, MarkRectangleF, drawFormat)
                End Using
            End If
        Next

        ' Only the Graphics is released here; the returned bitmap is left for the caller to
        ' dispose.
        grf.Dispose()
        Return MyBitmap

    End Function
End Class
