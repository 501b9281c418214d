' Pastes a copied block of plan entries into a range of day columns and employee rows of the
' overview grid. Each target cell is saved through GemKoder (codes) or GemFunktioner (functions),
' and then its text, tooltip, tag and colour are redrawn. The copied string holds a type character
' and day entries separated by Chr(253), and these entries are reused in a cycle across the target
' columns. Before anything is written, the method checks wish-plan periods, employment and locks,
' and when required it reserves the dates with BlockDates; ReleaseDates frees them on both the
' normal path and the abort path. While the paste runs, the shared Pasting flag is set, and
' afterwards the open Plan_new and Planread forms and the norm hour recount are updated.
Imports System.Linq
Imports System.Data.SqlClient
Imports Renci.SshNet.Messages

Partial Public Class Plan_new_OversigtLon
    Inherits Form

    ''' <summary>
    ''' Returns 0 when the paste is refused up front. After a full run it returns the save result of
    ''' the last processed cell. It returns Nothing when a wish-plan period blocks it, when no cell
    ''' is current, when an exception occurs, or when a step leaves the Try early. Copy must be at
    ''' least two characters long: the first character is the copy type and the second is skipped.
    ''' Rowlast is the row that is checked for employment and locks and that gets the optional
    ''' second text part.
    ''' </summary>
    Public Function PasteCeller(ByVal Copy As String, ByVal StartCol As Integer, ByVal EndCol As Integer, ByVal RowFirst As Integer, ByVal Rowlast As Integer, Optional ByVal Delete As Boolean = False, Optional ByVal BackForwardReturn As String = "", Optional ByVal PakkeInsert As Boolean = False, Optional ByVal SendMessagesToUser As String = "", Optional ByVal ByttetFra As Integer = -1, Optional ByVal ByttetFraDate As Integer = 0, Optional ByVal RemoveWithoutAsk As Boolean = False, Optional KommentarTilAendring As String = "", Optional ByVal CovertHolyday As Boolean = True) As Object
        ' Every "A?" marker is removed before the type character and the entries are read, so the
        ' index arithmetic below works on the stripped string.
        Copy = Copy.Replace("A?", "")
        ' A single wish-plan column anywhere in the range stops the whole paste before any cell is
        ' touched or any date is blocked.
        For i1 = StartCol To EndCol
            If WishPlanPlanned(i1) Then
                MsgBox("Perioden er oprettet i Ønskeplan - kan ikke redigeres her.")
                Exit Function
            End If
        Next
        ' Without a current cell, the message-date logic further down has no column to read, so
        ' the paste is refused here.
        If DataGridView1.CurrentCell Is Nothing Then
            DataGridView1.ClearSelection()
            MsgBox("Du kunne ikke indsætte, prøv igen!")
        Else

            ' Pasted and NormId collect whether any pasted cell sits on a norm-period boundary,
            ' and which norm it was, for the recount after the loop.
            Dim Pasted As Boolean = False
            Dim NormId As Integer = 0

            Me.Cursor = Cursors.WaitCursor
            Try
                ' Reached with the wait cursor already set, and it returns before BlockDates is
                ' called.
                If Copy.Length < 2 Then
                    Return 0
                End If
                ' Only Rowlast is checked, per column, for employment (AnsatParameter slot 0 empty
                ' or "0") and for a lock (CellTagValue empty or "----"). The other rows in
                ' RowFirst..Rowlast are not checked here.
                For i = StartCol To EndCol
                    If AnsatParameter(Rowlast, i, 0) Is Nothing OrElse AnsatParameter(Rowlast, i, 0) = "0" Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Kan ikke indsætte i en dag, hvor personen ikke er ansat")
                        Return 0
                    End If
                    If CellTagValue(Rowlast, i) Is Nothing OrElse CellTagValue(Rowlast, i) = "----" Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Kan ikke indsætte i en dag, hvor planen er låst")
                        Return 0
                    End If
                Next


                ' When several users may not edit the same week, the whole date span from the
                ' start column tag to the end column tag is reserved. A "Fejl" result aborts
                ' before anything is written, and in that case nothing has to be released.
                If Not AllowAnotherUserSameWeek Then
                    If BlockDates(DataGridView1.Columns(StartCol).Tag, DataGridView1.Columns(EndCol).Tag) = "Fejl" Then
                        MsgBox("En eller flere af dagene er optaget af anden bruger")

                        Me.Cursor = Cursors.Default
                        Return 0
                    End If
                End If
                Dim Koder As String = ""
                ' Copy type "2" pastes codes into every row, "3" pastes codes only into Rowlast
                ' and functions into the rows above it, and "1" pastes functions only. For
                ' example, "2" followed by a separator and "A¨B" gives CopyType "2" and sOriginal
                ' "A¨B".
                Dim CopyType As String = Copy.Substring(0, 1)
                Dim sOriginal As String = Copy.Substring(2, Copy.Length - 2)
                Dim ToBeReturn As Integer = 0
                ' Each Chr(253)-separated element is one day's entry. An element may contain "¨"
                ' to give a different text for Rowlast than for the rows above it.
                Dim Arr As String() = sOriginal.Split(CChar(Chr(253)))
                Dim ArrCount As Integer = Arr.Length
                Dim SendMessageToUser As Boolean
                SendMessageToUser = False

                ' An explicit "True" or "False" from the caller overrides the automatic decision.
                ' Any other value, including the default empty string, falls through to the date
                ' rule.
                If SendMessagesToUser = "True" OrElse SendMessagesToUser = "False" Then
                    SendMessageToUser = CBool(SendMessagesToUser)
                Else
                    ' The date rule uses only the column of the current cell, not each pasted
                    ' column. Ts is the number of whole days from today at midnight to that date.
                    Dim d1 As DateTime = datetodato(DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Tag, "")
                    Dim Ts As TimeSpan = d1.Date.Subtract(CDate(DateTime.Now.ToShortDateString & " " & d1.Date.ToShortTimeString))
                    ' AndAlso binds tighter than OrElse. Mail is sent either when the day lies 1
                    ' to Send_besked_til_bruger_ved_andring_dage_for days ahead and the
                    ' accepted-only setting is off, or when that setting is on and the column has
                    ' a Godkendt value. For example, a date 3 days ahead with a limit of 7 and the
                    ' setting off sends mail; today (0 days ahead) never does under the first
                    ' rule.
                    If Ts.Days <= Send_besked_til_bruger_ved_andring_dage_for AndAlso Ts.Days > 0 AndAlso SendMessageOnlyAccepted = False OrElse SendMessageOnlyAccepted AndAlso Godkendt(DataGridView1.CurrentCell.ColumnIndex) <> "" Then
                        SendMessageToUser = True
                    End If
                End If


                ' Pasting stays True until one of the two cleanup blocks resets it.
                If StartCol > -1 AndAlso EndCol > -1 Then
                    Dim ArrIntex As Integer = 0
                    Dim First As Boolean = True
                    Pasting = True

                    For i = StartCol To EndCol
                        ' First is only set back to True on the start column. So only the single
                        ' cell at RowFirst in StartCol takes the "first" save path, unless
                        ' PakkeInsert disables that path altogether.
                        If i = StartCol Then
                            First = True
                        End If
                        ' The entries repeat cyclically. Two copied days pasted over five columns
                        ' use entries 0, 1, 0, 1, 0.
                        If ArrIntex >= ArrCount Then
                            ArrIntex = 0
                        End If

                        ' For types 1 and 3 only the RowFirst cell's value is emptied. The
                        ' function branch below appends to existing cell values, so this is the
                        ' only cell that starts out blank.
                        If CopyType = 1 OrElse CopyType = 3 Then
                            DataGridView1.Rows(RowFirst).Cells(i).Value = ""
                        End If
                        ' Linje_(0) is the text for the rows above Rowlast, and an optional
                        ' Linje_(1) is the text for Rowlast.
                        Dim Linje_ As String() = Arr(ArrIntex).Split(CChar("¨"))

                        For i2 = RowFirst To Rowlast
                            ' The grid is refreshed once per row, so the user sees the cells
                            ' change during a long paste.
                            DataGridView1.Refresh()
                            'write as normal

                            If CopyType <> 1 AndAlso AnsatParameter(i2, i, 1) = 2 Then
                                ' Exit Try leaves all remaining rows and columns unsaved and jumps
                                ' to the cleanup after the Try block. The function then returns
                                ' Nothing, and the other forms are not updated.
                                Exit Try
                            End If

                            ' The "~" and "¨" separators are stripped from the shared text. The
                            ' Rowlast text taken from Linje_(1) is used as it is.
                            Dim TekstPastet As String = Linje_(0).Replace("~", "").Replace("¨", "")
                            If i2 = Rowlast AndAlso Linje_.Length = 2 Then
                                TekstPastet = Linje_(1)
                            End If
                            If i2 = Rowlast Then
                                ' A text that is blank, or made up only of "|" characters, is
                                ' skipped because there is no code to convert.
                                If CovertHolyday AndAlso Not TekstPastet.Trim() = "" AndAlso Not TekstPastet.Trim("|"c) = "" Then

                                    ' The text is split at the first "|" into a type prefix and a
                                    ' code part. Only the code part goes through
                                    ' ChangeToHolydayCode, and the text is then rebuilt as prefix
                                    ' "|" code. A text without "|" makes Substring throw, and the
                                    ' original text is kept.
                                    Try
                                        Dim Qtype As String = TekstPastet.Substring(0, TekstPastet.IndexOf("|"))
                                        Dim s1 As String = ""
                                        s1 = TekstPastet.Substring(TekstPastet.IndexOf("|") + 1, TekstPastet.Length - 1 - TekstPastet.IndexOf("|"))
                                        ChangeToHolydayCode(s1, DataGridView1.Columns(i).Tag, DataGridView1.Rows(i2).HeaderCell.Tag, Plannr, 0)
                                        TekstPastet = Qtype & "|" & s1
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                            ' The employee id is wrapped in brackets for the save calls and the
                            ' Koder string; the brackets are removed again for the mail.
                            Dim MedarbejderID As String = "[" & DataGridView1.Rows(i2).HeaderCell.Tag & "]"
                            ToBeReturn = 0
                            ' This is the "first" path: it passes False as GemKoder's and
                            ' GemFunktioner's sixth argument. GemKoder is given RemoveWithoutAsk
                            ' here, while GemFunktioner gets False.
                            If First AndAlso Not PakkeInsert Then
                                First = False
                                ' Again AndAlso binds first. This is true for every row of type 2
                                ' and only for Rowlast of type 3, which decides between a code
                                ' save and a function save.
                                If CopyType = 2 OrElse CopyType = 3 AndAlso i2 = Rowlast Then
                                    ' Old and new texts are rendered the same way, so unchanged
                                    ' entries are detected by their displayed form rather than by
                                    ' the raw tag.
                                    Dim TekstTilGemning_Old As String = PresentCodev2(Me, DataGridView1.Rows(i2).Cells(i).Tag, False, ShowCodeAndPay, False, DataGridViewProject, False)
                                    Dim TekstTilGemning As String = PresentCodev2(Me, TekstPastet, False, ShowCodeAndPay, False, DataGridViewProject, False)
                                    Dim ExtraText As String = ""
                                    ' Swap note: the swap date is ByttetFraDate shifted by
                                    ' StartCol minus the current column. For example, the third
                                    ' column (i = StartCol + 2) gets ByttetFraDate minus two days.
                                    If ByttetFra > -1 Then
                                        If Not TekstTilGemning_Old = TekstTilGemning Then
                                            Dim AdjustedDate As DateTime = datetodato(ByttetFraDate, "")
                                            Dim d2 As DateTime = AdjustedDate.AddDays(StartCol - i)
                                            ExtraText = "Byttet fra " & Id1toNavn(ByttetFra) & " - " & d2.ToShortDateString
                                        End If
                                    End If

                                    ' -3 marks "nothing saved" when the new text equals the
                                    ' current tag, ignoring case. The check after the loop treats
                                    ' -3 as a silent no-op rather than an error.
                                    Dim GemResult As Object = -3
                                    If Not DataGridView1.Rows(i2).Cells(i).Tag.ToString.ToUpper = TekstPastet.ToUpper() Then GemResult = GemKoder(Plannr, MedarbejderID, DataGridView1.Rows(i2).Cells(i).Tag, TekstPastet, DataGridView1.Columns(i).Tag, False, BackForwardReturn, ExtraText, RemoveWithoutAsk, "")
                                    ' An "Error" string from GemKoder aborts the whole paste
                                    ' through Exit Try.
                                    If Not IsNumeric(GemResult) AndAlso GemResult = "Error" Then
                                        Exit Try
                                    End If
                                    ToBeReturn = GemResult
                                    ' The mail goes only when the rendered text actually changed,
                                    ' so pasting an identical shift sends nothing.
                                    If SendMessageToUser AndAlso Not TekstTilGemning_Old = TekstTilGemning Then
                                        Send_mail_til_bruger(MedarbejderID.Replace("[", "").Replace("]", ""), "NorneTix" & vbNewLine & vbNewLine & "<strong>Din arbejdstid er ændret d. " & datetodato(DataGridView1.Columns(i).Tag, "") & " fra:</strong> " & vbNewLine & TekstTilGemning_Old & vbNewLine & vbNewLine & "<strong>Til:</strong> " & vbNewLine & TekstTilGemning, KommentarTilAendring, "Din arbejdstid er ændret d. " & datetodato(DataGridView1.Columns(i).Tag, ""), False)
                                    End If
                                Else
                                    ToBeReturn = GemFunktioner(MedarbejderID, DataGridView1.Rows(i2).Cells(i).Tag, TekstPastet, DataGridView1.Columns(i).Tag, False, BackForwardReturn, False)
                                End If
                            Else
                                ' This is the path for every cell after the first, or for every
                                ' cell when PakkeInsert is set. It always calls GemKoder and
                                ' passes True as the sixth argument. GemKoder gets False for the
                                ' removal flag here, while GemFunktioner gets the caller's
                                ' RemoveWithoutAsk.
                                If CopyType = 2 OrElse CopyType = 3 AndAlso i2 = Rowlast Then
                                    Dim TekstTilGemning_Old As String = PresentCodev2(Me, DataGridView1.Rows(i2).Cells(i).Tag, False, ShowCodeAndPay, False, DataGridViewProject, False)
                                    Dim TekstTilGemning As String = PresentCodev2(Me, TekstPastet, False, ShowCodeAndPay, False, DataGridViewProject, False)
                                    Dim ExtraText As String = ""
                                    If ByttetFra > -1 Then
                                        If Not TekstTilGemning_Old = TekstTilGemning Then
                                            Dim AdjustedDate As DateTime = datetodato(ByttetFraDate, "")
                                            Dim d2 As DateTime = AdjustedDate.AddDays(StartCol - i)
                                            ExtraText = "Byttet fra " & Id1toNavn(ByttetFra) & " - " & d2.ToShortDateString
                                        End If
                                    End If
                                    Dim GemResult As Object = GemKoder(Plannr, MedarbejderID, DataGridView1.Rows(i2).Cells(i).Tag, TekstPastet, DataGridView1.Columns(i).Tag, True, BackForwardReturn, ExtraText, False, "")
                                    If Not IsNumeric(GemResult) AndAlso GemResult = "Error" Then
                                        Exit Try
                                    End If
                                    ToBeReturn = GemResult
                                    If SendMessageToUser AndAlso Not TekstTilGemning_Old = TekstTilGemning Then
                                        Send_mail_til_bruger(MedarbejderID.Replace("[", "").Replace("]", ""), "NorneTix" & vbNewLine & vbNewLine & "<strong>Din arbejdstid er ændret d. " & datetodato(DataGridView1.Columns(i).Tag, "") & " fra:</strong> " & vbNewLine & TekstTilGemning_Old & vbNewLine & vbNewLine & "<strong>Til:</strong> " & vbNewLine & TekstTilGemning, KommentarTilAendring, "Din arbejdstid er ændret d. " & datetodato(DataGridView1.Columns(i).Tag, ""), False)
                                    End If
                                Else
                                    ToBeReturn = GemFunktioner(MedarbejderID, DataGridView1.Rows(i2).Cells(i).Tag, TekstPastet, DataGridView1.Columns(i).Tag, True, BackForwardReturn, RemoveWithoutAsk)
                                End If
                            End If

                            ' A cell counts as saved when the result is 1 or -2, or when it is a
                            ' type 2 paste on or after UserCodeTableFromDate with result 0. A
                            ' first-cell result of -3 never passes and drops to the silent branch.
                            If ToBeReturn = 1 OrElse ToBeReturn = -2 OrElse ParameterGrouddata.UserCodeTableFromDate <= DataGridView1.Columns(i).Tag AndAlso CopyType = 2 AndAlso ToBeReturn = 0 Then
                                ' Koder collects one record per saved cell: "¨1~" for codes or
                                ' "¨2~" for functions, then date, bracketed id and text.
                                ' Plan_new.UpdateFromOversigt receives it after the loop.
                                If CopyType = 2 OrElse CopyType = 3 AndAlso i2 = Rowlast Then
                                    Koder += "¨1~" & DataGridView1.Columns(i).Tag & "~" & MedarbejderID & "~" & TekstPastet
                                Else
                                    Koder += "¨2~" & DataGridView1.Columns(i).Tag & "~" & MedarbejderID & "~" & TekstPastet
                                End If

                                ' With Delete set, the saved cell is blanked on screen instead of
                                ' being redrawn with the new text.
                                If Not Delete Then
                                    If CopyType = 2 OrElse CopyType = 3 AndAlso i2 = Rowlast Then
                                        ' The display uses the visible-shift-code setting and the
                                        ' last flag True, unlike the comparison renders above, so
                                        ' the cell text may differ from the mail text.
                                        Dim TekstTilGemning As String = PresentCodev2(Me, TekstPastet, False, ShowCodeAndPay, VisVagtkoder.Checked, DataGridViewProject, True)
                                        DataGridView1.Rows(i2).Cells(i).Value = TekstTilGemning
                                        DataGridView1.Rows(i2).Cells(i).ToolTipText = TekstTilGemning
                                        DataGridView1.Rows(i2).Cells(i).Tag = TekstPastet
                                        ' aa1 is the stored CellTagValue from its first "|"
                                        ' onward, and aa12 is the same slice of the new tag. Any
                                        ' failure, such as a missing "|", leaves the slice empty.
                                        Dim aa1 As String = ""
                                        Try
                                            If Not CellTagValue(i2, i) = "" Then
                                                aa1 = CellTagValue(i2, i).ToString.Substring(CellTagValue(i2, i).ToString.IndexOf("|"), CellTagValue(i2, i).ToString.Length - CellTagValue(i2, i).ToString.IndexOf("|"))
                                            End If
                                        Catch ex As Exception

                                        End Try
                                        Dim aa12 As String = ""
                                        Try
                                            If Not DataGridView1.Rows(i2).Cells(i).Tag.ToString = "" Then
                                                aa12 = DataGridView1.Rows(i2).Cells(i).Tag.ToString.Substring(DataGridView1.Rows(i2).Cells(i).Tag.ToString.IndexOf("|"), DataGridView1.Rows(i2).Cells(i).Tag.ToString.Length - DataGridView1.Rows(i2).Cells(i).Tag.ToString.IndexOf("|"))
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        ' In an open week plan the cell turns green when the part
                                        ' after "|" changed, and grey otherwise.
                                        If ClosedUgeplan = False Then
                                            If Not aa1 = aa12 Then
                                                DataGridView1.Rows(i2).Cells(i).Style.BackColor = Color.MediumSpringGreen
                                            Else
                                                DataGridView1.Rows(i2).Cells(i).Style.BackColor = Color.Gainsboro
                                            End If
                                        Else
                                            ' In a closed week plan, the colour comes from the
                                            ' MTTKoderColor row whose text matches the display
                                            ' text (without " *") and whose column 3 value is
                                            ' largest. For example, matches with 4 and 8 take the
                                            ' colour of the 8. With the strict > comparison, the
                                            ' earlier row wins a tie.
                                            Dim bestAppointmentLength As Integer = -1
                                            For ia1 As Integer = 0 To MaxMTTKoderColor
                                                If MTTKoderColor(ia1, 1) = TekstTilGemning.Replace(" *", "") Then
                                                    If MTTKoderColor(ia1, 3) > bestAppointmentLength Then
                                                        bestAppointmentLength = MTTKoderColor(ia1, 3)
                                                        DataGridView1.Rows(i2).Cells(i).Style.BackColor = System.Drawing.ColorTranslator.FromHtml(MTTKoderColor(ia1, 4))
                                                    End If
                                                End If
                                            Next ia1
                                        End If
                                    Else
                                        ' A function text is a Chr(255) list of items. Each item
                                        ' is "Nr" optionally followed by Chr(254) and a number
                                        ' that is appended after the name.
                                        Dim arrC() As String = TekstPastet.Split(CChar(Chr(255)))

                                        For count = 0 To arrC.Count - 1
                                            Dim itemFunk As String() = CStr(arrC(count)).Split(CChar(Chr(254)))
                                            Dim Nav As String = ""
                                            ' The name is the first Plan1 row with the same Nr
                                            ' whose Funktions_Start..Funktions_Slut range contains
                                            ' the column tag. The bounds are compared as strings,
                                            ' so tags and bounds must share a sortable format.
                                            ' Without a match the name is empty.
                                            For func = 0 To DsUgeplanAdmin.Tables("Plan1").Rows.Count - 1
                                                If itemFunk(0) = DsUgeplanAdmin.Tables("Plan1").Rows(func).Item("Nr") AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(func).Item("Funktions_Start").ToString <= DataGridView1.Columns(i).Tag AndAlso DsUgeplanAdmin.Tables("Plan1").Rows(func).Item("Funktions_Slut").ToString >= DataGridView1.Columns(i).Tag Then
                                                    Nav = DsUgeplanAdmin.Tables("Plan1").Rows(func).Item("Navn").ToString
                                                    Exit For
                                                End If
                                            Next
                                            Dim NavNr As String = ""
                                            If itemFunk.Length = 2 AndAlso Not itemFunk(1).Trim = "" Then
                                                NavNr = " " & itemFunk(1).Trim
                                            End If
                                            ' Names are stacked on separate lines, and the new
                                            ' name is appended to whatever value the cell already
                                            ' had.
                                            If Not DataGridView1.Rows(i2).Cells(i).Value Is Nothing AndAlso Not DataGridView1.Rows(i2).Cells(i).Value.ToString.Trim = "" Then
                                                DataGridView1.Rows(i2).Cells(i).Value += vbCrLf
                                            End If
                                            DataGridView1.Rows(i2).Cells(i).Value += Nav & NavNr

                                            If Not DataGridView1.Rows(i2).Cells(i).ToolTipText Is Nothing AndAlso Not DataGridView1.Rows(i2).Cells(i).ToolTipText.Trim = "" Then
                                                DataGridView1.Rows(i2).Cells(i).ToolTipText &= vbCrLf
                                            End If
                                            ' The tooltip always ends up equal to the whole cell
                                            ' value.
                                            DataGridView1.Rows(i2).Cells(i).ToolTipText = DataGridView1.Rows(i2).Cells(i).Value

                                            DataGridView1.Rows(i2).Cells(i).Tag = TekstPastet
                                            ' Green marks a tag that differs from the stored
                                            ' CellTagValue; white marks an unchanged function
                                            ' cell.
                                            If Not CellTagValue(i2, i).ToString = DataGridView1.Rows(i2).Cells(i).Tag.ToString Then
                                                DataGridView1.Rows(i2).Cells(i).Style.BackColor = Color.MediumSpringGreen
                                            Else
                                                DataGridView1.Rows(i2).Cells(i).Style.BackColor = Color.White
                                            End If
                                        Next

                                    End If

                                    If CopyType = 2 OrElse CopyType = 3 AndAlso i2 = Rowlast Then
                                        ' The extra pixel is added before the resizes. Sub-rows
                                        ' whose header holds Chr(255) get special handling when
                                        ' project colours are shown.
                                        DataGridView1.Rows(i2).Height += 1
                                        ' Only resize if we actually have color-coded cells. Otherwise AutoResizeRow behaves as already designed.
                                        Dim isSagsSubRow As Boolean = (ShowCodeAndPay AndAlso ProjectNumber.ProjectColorLookup.Count > 0 AndAlso DataGridView1.Rows(i2).HeaderCell.Value IsNot Nothing AndAlso DataGridView1.Rows(i2).HeaderCell.Value.ToString = Chr(255))
                                        ' Cells carrying a project colour are kept to one line
                                        ' each so that the line count below matches the coloured
                                        ' lines; all other cells wrap.
                                        If isSagsSubRow Then
                                            For counter = 0 To DataGridView1.Columns.Count - 1
                                                If DataGridView1.Rows(i2).Cells(counter).Value IsNot Nothing Then
                                                    If CellHasProjectColor(DataGridView1.Rows(i2).Cells(counter).Value.ToString) Then
                                                        DataGridView1.Rows(i2).Cells(counter).Style.WrapMode = DataGridViewTriState.False
                                                    Else
                                                        DataGridView1.Rows(i2).Cells(counter).Style.WrapMode = DataGridViewTriState.True
                                                    End If
                                                Else
                                                    DataGridView1.Rows(i2).Cells(counter).Style.WrapMode = DataGridViewTriState.True
                                                End If
                                            Next
                                        End If
                                        DataGridView1.AutoResizeRow(i2)
                                        If isSagsSubRow Then
                                            ' Adjust the height of the row according to how many coloured lines we have (+ extra pixels because it looks a bit strange otherwise, could be related to image formatting).
                                            Dim maxLines As Integer = 1
                                            For counter = 0 To DataGridView1.Columns.Count - 1
                                                If DataGridView1.Rows(i2).Cells(counter).Value IsNot Nothing Then
                                                    Dim cellValue As String = DataGridView1.Rows(i2).Cells(counter).Value.ToString
                                                    If CellHasProjectColor(cellValue) Then
                                                        Dim lines() As String = cellValue.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
                                                        Dim count1 As Integer = lines.Where(Function(l) l.Trim() <> "").Count
                                                        If count1 > maxLines Then maxLines = count1
                                                    End If
                                                End If
                                            Next
                                            If maxLines > 1 Then
                                                Dim f1 As Font = DataGridView1.DefaultCellStyle.Font
                                                ' Without a grid default font, a fixed 8-point font
                                                ' is used for the measurement.
                                                If f1 Is Nothing Then f1 = New Font("Microsoft Sans Serif", 8)
                                                Dim lineH As Integer = TextRenderer.MeasureText("Xg", f1, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.SingleLine).Height
                                                Dim required1 As Integer = maxLines * lineH + 4
                                                If DataGridView1.Rows(i2).Height < required1 Then
                                                    DataGridView1.Rows(i2).Height = required1
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Both code and function rows are resized here, and the same
                                    ' row index is passed to dgvSaldiBig_AutoResizeRow.
                                    DataGridView1.AutoResizeRow(i2)
                                    dgvSaldiBig_AutoResizeRow(i2)
                                Else
                                    ' The delete path blanks tag, tooltip and text and resets the
                                    ' colour to white.
                                    DataGridView1.Rows(i2).Cells(i).Tag = ""
                                    DataGridView1.Rows(i2).Cells(i).ToolTipText = ""
                                    DataGridView1.Rows(i2).Cells(i).Value = ""
                                    DataGridView1.Rows(i2).Cells(i).Style.BackColor = Color.White
                                End If
                            Else
                                ' A failed save, other than the first-cell "unchanged" result of
                                ' -3, reloads that day's cells for this plan and local key from
                                ' the week plan, so the grid shows what was actually stored. The
                                ' paste then continues with the next row.
                                If ToBeReturn <> -3 Then
                                    MsgBox("Der er opstået en fejl, beklager.")
                                    UpdateDataFromUgeplan(" Dato = " & DataGridView1.Columns(i).Tag & " and Lnogle = '" & ParameterGrouddata.Lokalnogle & "' and Aplan = " & Plannr & "")
                                End If
                            End If

                            ' The row's DefaultCellStyle.Tag carries the employee's norm period. A
                            ' paste that continues past its end date, or starts before its start
                            ' date, marks the norm for recalculation. For example, a Monday–Friday
                            ' paste with NormSlut on Wednesday sets Pasted.
                            Dim NormValues As Norm.ReturnStruct = DataGridView1.Rows(i2).DefaultCellStyle.Tag
                            If DataGridView1.Columns(i).Tag = NormValues.NormSlut AndAlso i <> EndCol OrElse DataGridView1.Columns(i).Tag = NormValues.NormStart AndAlso i <> StartCol AndAlso StartCol <> EndCol Then
                                Pasted = True
                                NormId = NormValues.Id1
                            End If

                        Next
                        ' The entry index advances once per column, not per row, so every row in a
                        ' column gets the same day's entry.
                        ArrIntex += 1
                        Try

                            ' The people count for the column is refreshed only when it is shown,
                            ' and its errors are ignored.
                            If VisOptaelling.Checked Then
                                Plan_Count_People.CountPeople("Oversigt", i, -1, False)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If

                Me.Cursor = Cursors.Default
                Pasting = False
                ' The other forms are updated only when the last processed cell returned 1, and
                ' only if they show the same plan and have been created.
                If Plan_new.plannr = Plannr AndAlso ToBeReturn = 1 AndAlso Plan_new.Created Then
                    Plan_new.UpdateFromOversigt(Koder)
                End If

                If Planread1_new.plannr = Plannr AndAlso ToBeReturn = 1 AndAlso Planread1_new.Created Then
                    Planread1_new.Plan_udfyld()
                End If
                If Planread2_new.plannr = Plannr AndAlso ToBeReturn = 1 AndAlso Planread2_new.Created Then
                    Planread2_new.Plan_udfyld()
                End If

                ' This releases the dates reserved by BlockDates on the normal path. It is also
                ' called when BlockDates was skipped.
                ReleaseDates(DataGridView1.Columns(StartCol).Tag, DataGridView1.Columns(EndCol).Tag, False)
                If Pasted Then
                    ' When WishGroundVersion is set, False is passed as the third argument to
                    ' UpdateAllPersonOnPlan; otherwise True is passed.
                    Dim tmpStopWait As Boolean = True
                    If WishGroundVersion Then tmpStopWait = False
                    ' The first four characters of the start column tag are passed along with the
                    ' norm id and the full date span.
                    CountDiffHoursUI.UpdateAllPersonOnPlan(Plannr, (DataGridView1.Columns(StartCol).Tag).ToString.Substring(0, 4), tmpStopWait, NormId, DataGridView1.Columns(StartCol).Tag, DataGridView1.Columns(EndCol).Tag)
                End If

                ' Only the result of the last processed cell is returned, even if earlier cells
                ' failed.
                Return ToBeReturn
            Catch ex As Exception
                ' Any exception during the paste shows a generic message, and execution continues
                ' with the cleanup below.
                MsgBox("Der er opstået en fejl, beklager.")
            End Try
            ' This cleanup runs only after an exception or an Exit Try. It undoes the wait cursor,
            ' the Pasting flag and the date reservation, then refreshes the grid, so those states
            ' never stay set after an abort.
            Me.Cursor = Cursors.Default
            Pasting = False
            If StartCol <> -1 AndAlso EndCol <> -1 Then
                ReleaseDates(DataGridView1.Columns(StartCol).Tag, DataGridView1.Columns(EndCol).Tag, False)
            End If
            DataGridView1.Refresh()
        End If
        ' The wish-plan exit, the missing-cell case and the abort path all leave the function with
        ' Nothing rather than a number.
        Return Nothing
    End Function
End Class
