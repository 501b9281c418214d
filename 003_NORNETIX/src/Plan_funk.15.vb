' Module helpers that turn pipe-delimited plan strings into display text and handle messaging and
' employment lookups. Plan strings are read as repeating start|end|code triples. Each code is
' classified against the shared ParameterMttKoder_Helligdage.MTTKoder table: column 4 separates
' codes that give the meeting label ("1") from codes that give time annotations ("0"), and column
' 7 flags codes counted by FindFirstlastMeetingtime. SorterCelle reorders the CR-separated lines
' of a cell on its own, apart from the plan logic. SendBeskeder emails eligible recipients, saves
' the message as a Mail row, reads that row back for its Id1 and then sends a notification, so the
' save must come before the lookup.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows
Imports NORNETIX.Plan_Funk_Funk

Partial Module Plan_funk



	''' <summary>
	''' Returns the meeting label, an empty string, or a run of bracketed times for work spans that
	''' differ from the day's standard hours, picked by InsertTime "1" to "8". Any exception after
	''' the standard hours are read gives an empty string.
	''' </summary>
	Public Function FindUserCodeForFunctionOld(ByVal InsertTime As String, ByVal UserCode As String, ByVal Dat As Date, ByVal diffmodetid As String, ByVal StartInt As String, ByVal SlutInt As String, ByVal Fremmode_kategori As String) As Object

		' UserCode holds start|end|code triples from index 2. The first entry whose code matches
		' an MTT code with column 4 = "1" returns a meeting label. Both codes are lowercased before
		' comparing.
		If Fremmode_kategori = "1" Then
			Dim Meetingmode() As String = UserCode.Split("|")
			For mx As Integer = 2 To Meetingmode.Count - 1 Step 3
				Dim Found As Boolean = False
				For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
					If ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower = Meetingmode(mx + 2).ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 4).ToLower = "1" Then
						Found = True
						Exit For
					End If
				Next
				If Found Then
					' Removing ":00" and then leading zeros shortens whole hours, so if
					' FormaterTid gives 08:00 and 16:30 the label is " Møde #8-16:30", and 00:00
					' becomes an empty part.
					Dim fra As String = DatoHelper.FormaterTid(Meetingmode(mx))
					If InStr(fra, ":00") > 0 Then
						fra = fra.Replace(":00", "")
					End If
					Dim til As String = DatoHelper.FormaterTid(Meetingmode(mx + 1))
					If InStr(til, ":00") > 0 Then
						til = til.Replace(":00", "")
					End If
					Return " Møde #" & fra.TrimStart("0") & "-" & til.TrimStart("0")
				End If
			Next


		End If


		' InsertTime 0 means no annotation is wanted.
		If CDbl(InsertTime) = 0 Then
			Return ""
		Else
			Dim Insert_Fra As Integer = 0
			Dim Insert_Til As Integer = 0
			' diffmodetid holds one Chr(254)-separated from/to pair per weekday, separated by
			' Chr(255). Monday maps to index 0, and Sunday, whose DayOfWeek is 0, maps to 6.
			Dim Mode() As String = diffmodetid.Split(Chr(255))
			Dim dayofweek As Integer = Dat.DayOfWeek - 1
			If dayofweek = -1 Then dayofweek = 6
			' In odd-numbered weeks the second block of seven entries (indices 7–13) is used when
			' it exists, so 14 entries give alternating two-week standard hours. With only seven
			' entries every week uses the first block.
			If Int(Date2Weeknumber(Dat)) / 2 <> Int(Date2Weeknumber(Dat) / 2) AndAlso Mode.Count > (dayofweek + 7) Then
				dayofweek = dayofweek + 7
			End If
			Dim TempSplit() As String = Mode(dayofweek).Split(Chr(254))
			Insert_Fra = CInt(TempSplit(0))
			Insert_Til = CInt(TempSplit(1))

			Try

				Dim Intervaller() As String = interval(StartInt, SlutInt).ToString.Split("|")

				Dim ModeStart As Integer = Insert_Fra - CInt(Intervaller(0))
				Dim ModeSlut As Integer = Insert_Fra + CInt(Intervaller(1))

				ModeStart = Insert_Til - CInt(Intervaller(2))
				ModeSlut = Insert_Til + CInt(Intervaller(3))

				Dim brugerplaner() As String = UserCode.Split("|")
				Dim return1 As String = ""
				' Triples are read at k (start), k+1 (end) and k+2 (code). Only codes whose
				' converted form matches an MTT code with column 4 = "0" produce output.
				For k = 2 To brugerplaner.Count - 1 Step 3
					Dim StartEje As String = "-1"
					Dim Slutejer As String = "-1"
					Dim Stemple_tekst As String = ""
					Dim ok As Boolean = False
					For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
						If ParameterMttKoder_Helligdage.MTTKoder(i, 1).ToLower = ConvertToNewCode(brugerplaner(k + 2).ToString).ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 4).ToLower = "0" Then
							ok = True
							Exit For
						End If
					Next
					If ok Then
						If brugerplaner(k) <> "" AndAlso brugerplaner(k + 1) <> "" Then
							StartEje = brugerplaner(k)
							Slutejer = brugerplaner(k + 1)
							Try
								If k + 5 <= brugerplaner.Length - 1 Then
									' When the next triple has the same converted code and starts
									' where this one ends, the two merge into one span. k is
									' advanced so that the loop's own step skips the merged
									' triple, e.g. 0800|1200|A|1200|1600|A yields 0800–1600.
									If ConvertToNewCode(brugerplaner(k + 2)) = ConvertToNewCode(brugerplaner(k + 5)) AndAlso brugerplaner(k + 1) = brugerplaner(k + 3) Then
										StartEje = brugerplaner(k)
										Slutejer = brugerplaner(k + 4)
										k = k + 3
									Else

										' The next triple still merges if its code is also a
										' column-4 "0" code, its end is numeric and it starts
										' where this one ends. Only one neighbour is merged per
										' pass, and a third contiguous triple starts a new span.
										For u = 0 To ParameterMttKoder_Helligdage.maxMTTKoder - 1
											If ParameterMttKoder_Helligdage.MTTKoder(u, 1).ToLower = ConvertToNewCode(brugerplaner(k + 5).ToString).ToLower AndAlso ParameterMttKoder_Helligdage.MTTKoder(u, 4).ToLower = "0" Then
												If IsNumeric(brugerplaner(k + 4)) AndAlso brugerplaner(k + 3) = brugerplaner(k + 1) Then
													StartEje = brugerplaner(k)
													Slutejer = brugerplaner(k + 4)
													k = k + 3
													Exit For

												End If
											End If
										Next
									End If
								End If

							Catch ex As Exception

							End Try

						End If
					End If
					If StartEje <> "-1" AndAlso Slutejer <> "-1" Then
						' Midnight is normalized to 0000 before the numeric comparisons, so an end
						' of 2400 counts as 0 in modes 2, 3, 5 and 7.
						If Slutejer = "2400" Then
							Slutejer = "0000"
						End If

						' Modes: 1 start later than standard, 2 end earlier, 3 either differs
						' (range), 4 start differs, 5 end differs, 6 start earlier, 7 end later, 8
						' every span. Example: standard 700–1500 and span 0800–1600 give output in
						' modes 1, 3, 4, 5, 7 and 8 but not 2 or 6.
						If InsertTime = "1" Then
							If CInt(StartEje) > Insert_Fra Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(StartEje) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "2" Then
							If Insert_Til > CInt(Slutejer) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(Slutejer) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "3" Then
							If Insert_Fra <> CInt(StartEje) OrElse Insert_Til <> CInt(Slutejer) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(StartEje) & " - " & DatoHelper.FormaterTid(Slutejer) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "4" Then
							If Insert_Fra <> CInt(StartEje) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(StartEje) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "5" Then
							If Insert_Til <> CInt(Slutejer) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(Slutejer) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "6" Then
							If CInt(StartEje) < Insert_Fra Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(StartEje) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "7" Then
							If Insert_Til < CInt(Slutejer) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(Slutejer) & Stemple_tekst & ") "
							End If
						End If
						If InsertTime = "8" Then
							If IsNumeric(Slutejer) AndAlso IsNumeric(StartEje) Then
								return1 = return1 & " (" & DatoHelper.FormaterTid(StartEje) & " - " & DatoHelper.FormaterTid(Slutejer) & Stemple_tekst & ") "
							End If
						End If


					End If
				Next

				' Each qualifying span adds its own bracketed piece, so several spans in one day
				' are concatenated.
				Return return1
			Catch
			End Try

			Return ""
		End If
	End Function

	''' <summary>
	''' Reorders the CR-separated lines of a cell by a key chosen by ID_or_Text: "Tid" and "Text"
	''' sort on what follows the first space, "ID" on the first word. Lines are emitted key by key
	''' in sorted order and joined by CRLF, and lines left over are appended in their original
	''' order. Any other ID_or_Text returns the cell only trimmed, and an exception returns the
	''' original cell trimmed.
	''' </summary>
	Public Function SorterCelle(ByVal Celle As String, ByVal ID_or_Text As String, Optional ByVal Sogtext As String = "") As Object
		Dim oldcelle As String = Celle
		Try

			Dim linier() As String = Celle.Split(Chr(13))
			If ID_or_Text = "Tid" Then

				Dim LinierSamlet As String = Chr(255)
				For x As Integer = 0 To linier.Count - 1
					' Two spaces are appended so every line has a space, and a one-word line gets
					' the key " " and still matches later. Keys are collected Chr(255)-delimited,
					' and the InStr test skips a key when a collected key already starts with it.
					linier(x) = linier(x).Trim & "  "
					Dim pos As Integer = linier(x).IndexOf(" ")
					If pos > -1 Then
						If InStr(LinierSamlet, Chr(255) & linier(x).Substring(pos + 1, linier(x).Length - pos - 1)) = 0 Then
							Dim Ny As String = linier(x).Substring(pos + 1, linier(x).Length - pos - 1) & Chr(255)
							LinierSamlet = LinierSamlet & Ny

						End If
					End If
				Next
				Dim testarr As String() = LinierSamlet.Trim(Chr(255)).Split(Chr(255))
				' Array.Sort compares the keys as strings, so "10" sorts before "9".
				Array.Sort(testarr)
				Dim Ret As String = ""
				For Y As Integer = 0 To testarr.Length - 1
					For q As Integer = 0 To linier.Length - 1
						linier(q) = linier(q).Replace(Chr(13), "").Replace(Chr(10), "")
						Dim pos As Integer = linier(q).IndexOf(" ")
						If pos > -1 Then
							Dim COl11 As String = linier(q).Substring(0, pos)
							If Sogtext Is Nothing Then Sogtext = ""

							' A line whose first word appears in Sogtext as þ<word>þferie is held
							' back here and ends up in the trailing pass instead of its sorted
							' place.
							If linier(q).ToString = COl11 & " " & testarr(Y) AndAlso InStr(Sogtext.ToLower, "þ" & COl11.ToLower & "þferie") = 0 Then
								If Ret <> "" Then
									Ret = Ret & vbCrLf
								End If
								Ret = Ret & linier(q).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Trim

								' Blanking the emitted line stops it from matching again under a
								' later key and from being repeated by the trailing pass.
								linier(q) = ""
							End If
						End If
					Next
				Next
				' Trailing pass: held-back lines and lines whose key was never collected, in
				' original order.
				For ok As Integer = 0 To linier.Length - 1
					If linier(ok) <> "" Then
						If Ret <> "" Then
							Ret = Ret & vbCrLf
						End If
						Ret = Ret & linier(ok).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Trim
						linier(ok) = ""
					End If
				Next
				Celle = Ret
			End If


			If ID_or_Text = "Text" Then

				Dim LinierSamlet As String = Chr(255)
				For x As Integer = 0 To linier.Count - 1
					linier(x) = linier(x).Trim & "  "
					Dim pos As Integer = linier(x).IndexOf(" ")
					If pos > -1 Then
						If InStr(LinierSamlet, Chr(255) & linier(x).Substring(pos + 1, linier(x).Length - pos - 1)) = 0 Then
							' Unlike "Tid", the key is trimmed here and lines are trimmed again in
							' the output loop, so trailing spaces take no part in matching. A
							' one-word line then has no space and goes to the trailing pass.
							Dim Ny As String = linier(x).Substring(pos + 1, linier(x).Length - pos - 1).Trim & Chr(255)
							LinierSamlet = LinierSamlet & Ny

						End If
					End If
				Next
				Dim testarr As String() = LinierSamlet.Trim(Chr(255)).Split(Chr(255))
				Array.Sort(testarr)
				Dim Ret As String = ""
				For Y As Integer = 0 To testarr.Length - 1
					For q As Integer = 0 To linier.Length - 1
						linier(q) = linier(q).Replace(Chr(13), "").Replace(Chr(10), "").Trim
						Dim pos As Integer = linier(q).IndexOf(" ")
						If pos > -1 Then
							Dim COl11 As String = linier(q).Substring(0, pos)
							If Sogtext Is Nothing Then Sogtext = ""

							If linier(q).ToString = COl11 & " " & testarr(Y) AndAlso InStr(Sogtext.ToLower, "þ" & COl11.ToLower & "þferie") = 0 Then
								If Ret <> "" Then
									Ret = Ret & vbCrLf
								End If
								Ret = Ret & linier(q).ToString.Replace(Chr(13), "").Replace(Chr(10), "")
								linier(q) = ""
							End If
						End If
					Next
				Next
				For ok As Integer = 0 To linier.Length - 1
					If linier(ok) <> "" Then
						If Ret <> "" Then
							Ret = Ret & vbCrLf
						End If
						Ret = Ret & linier(ok).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Trim
						linier(ok) = ""
					End If
				Next
				Celle = Ret

			End If

			If ID_or_Text = "ID" Then

				Dim LinierSamlet As String = Chr(255)
				For x As Integer = 0 To linier.Count - 1
					linier(x) = linier(x).Replace(Chr(13), "").Replace(Chr(10), "")
					linier(x) = linier(x).Trim & "  "
					Dim pos As Integer = linier(x).IndexOf(" ")
					If pos > -1 Then
						' The ID key is the first word. Repeated IDs can appear in testarr without
						' effect, because emitted lines are blanked.
						If InStr(LinierSamlet, Chr(255) & linier(x).Substring(0, pos) & " ") = 0 Then
							Dim Ny As String = linier(x).Substring(0, pos) & Chr(255)
							LinierSamlet = LinierSamlet & Ny

						End If
					End If
				Next
				Dim testarr As String() = LinierSamlet.Trim(Chr(255)).Split(Chr(255))
				Array.Sort(testarr)
				Dim Ret As String = ""
				For Y As Integer = 0 To testarr.Length - 1
					For q As Integer = 0 To linier.Length - 1
						linier(q) = linier(q).Replace(Chr(13), "").Replace(Chr(10), "")
						Dim pos As Integer = linier(q).IndexOf(" ")
						If pos > -1 Then
							Dim COl11 As String = linier(q).Substring(0, pos) & " "
							If Sogtext Is Nothing Then Sogtext = ""
							' Here matching is by the whole first word, so a line goes out under
							' its own sorted ID. The Sogtext pattern has a leading "þ".
							If COl11 = testarr(Y) & " " AndAlso InStr(Sogtext.ToLower, "þ" & COl11.ToLower.Trim & "þferie") = 0 Then
								If Ret <> "" Then
									Ret = Ret & vbCrLf
								End If
								Ret = Ret & linier(q).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Trim
								linier(q) = ""
							End If
						End If
					Next
				Next
				For ok As Integer = 0 To linier.Length - 1
					If linier(ok) <> "" Then
						If Ret <> "" Then
							Ret = Ret & vbCrLf
						End If
						Ret = Ret & linier(ok).ToString.Replace(Chr(13), "").Replace(Chr(10), "").Trim
						linier(ok) = ""
					End If
				Next
				Celle = Ret


			End If
		Catch ex As Exception
			Celle = oldcelle
		End Try
		Return Celle.Trim
	End Function
	''' <summary>
	''' Returns "first|last" as HH:MM from triples at q-2 (start), q-1 (end) and q (code) for q = 3,
	''' 6, … Start and end are expected as four-digit HHMM. A triple counts only when all three
	''' fields are filled and its code matches, case-sensitively, an MTT code whose column 7 is not
	''' "0". Example: 0800|1200|A and 1300|1500|B, both counting, give "08:00|15:00". Blank input or
	''' no counting triple gives "|".
	''' </summary>
	Public Function FindFirstlastMeetingtime(ByVal Codes As String)
		If Codes.Trim = "" Then Return "|"
		Dim brugerplaner() As String = Codes.Split("|")
		Dim Tid1 As String = ""
		Dim Tid2 As String = ""
		For q As Integer = 3 To brugerplaner.Length - 1 Step 3
			If brugerplaner(q - 2) <> "" AndAlso brugerplaner(q - 1) <> "" AndAlso brugerplaner(q) <> "" Then
				For i = 0 To ParameterMttKoder_Helligdage.maxMTTKoder
					If ParameterMttKoder_Helligdage.MTTKoder(i, 7) <> "0" AndAlso ParameterMttKoder_Helligdage.MTTKoder(i, 1) = brugerplaner(q) Then
						If Tid1 = "" Then
							Tid1 = brugerplaner(q - 2).Substring(0, 2) & ":" & brugerplaner(q - 2).Substring(2, 2)
						End If
						Tid2 = brugerplaner(q - 1).Substring(0, 2) & ":" & brugerplaner(q - 1).Substring(2, 2)
						Exit For
					End If
				Next
			End If
		Next
		Return Tid1 & "|" & Tid2
	End Function

	Public Sub SendBeskeder(ByVal Brugere As String, ByVal Overskrift As String, ByVal Tekst As String)

		' Brugere is expected as a d-prefixed, dash-separated list with a -(0)- marker after each
		' id. For example, "d-12-(0)-34-(0)-" becomes "12-34", which serves both as the id array
		' and as the mobile recipient list.
		Dim brugerarra() As String = Brugere.Trim("d"c).Replace("-(0)-", "-").Trim("-"c).Split("-")
		Dim Mobilebrugere As String = Brugere.Trim("d"c).Replace("-(0)-", "-").Trim("-"c)
		For tu As Integer = 0 To brugerarra.Count - 1
			If IsNumeric(brugerarra(tu)) Then
				Dim usex As Object = New SingleUser
				All_Users.GetSingelUserFromId1(usex, brugerarra(tu))
				' Users with mail enabled and an address containing "@" get an email. If
				' SendToMailSetAsRead is also set, their marker in Brugere becomes -(1)-, and that
				' changed string is what the Til column stores.
				If usex.SendToMail.ToString = "True" AndAlso InStr(usex.ExchangeEmail.ToString, "@") > 0 Then
					If usex.SendToMailSetAsRead.ToString = "True" Then
						Brugere = Brugere.Replace("-" & brugerarra(tu) & "-(0)-", "-" & brugerarra(tu) & "-(1)-")
					End If
					SendBesked.SendEmailTilMotagere(brugerarra(tu), Overskrift, Tekst)
				End If
			End If
		Next

		Dim oDs As New DataSet
		Dim oDs2 As New DataSet

		Dim oAdapt As SqlClient.SqlDataAdapter
		' A TOP 0 query yields an empty table with the Mail schema plus its adapter, so a new row
		' can be built and saved through SQL_SaveDataset.
		Dim obj As Object() = SQL_con("SELECT TOP 0 * FROM Mail", "Nyheder", "vagtersalg_new Indsat_Click", Nothing, True, True, "", "")
		oDs = obj(0)
		oAdapt = obj(1)
		Dim row As DataRow = oDs.Tables("Nyheder").NewRow
		row("Til") = Brugere
		row("Dato") = datotodate(Date.Now.ToShortDateString)
		row("Overskrift_bin") = TripleDES.Encrypt(Overskrift)
		row("Nyheder_bin") = TripleDES.Encrypt(Tekst)
		row("Set1") = "d-"
		row("Setgem") = "d-"
		row("Rumnr") = "0"
		row("Udlober") = 0
		row("Andretdato") = 0
		row("Tilfoj") = 0
		row("Afd") = Logon_user.Afd
		row("Bet") = Logon_user.Bet
		row("Vis") = "-"
		row("Oprettet") = Logon_user.Id1
		row("Navn") = Logon_user.Navn
		Dim Minute As String = ""
		' Tid is stored as H:MM with the minute zero-padded but not the hour, e.g. 9:05.
		If Date.Now.TimeOfDay.Minutes < 10 Then
			Minute = "0" & Date.Now.TimeOfDay.Minutes
		Else
			Minute = Date.Now.TimeOfDay.Minutes
		End If
		row("Tid") = Date.Now.TimeOfDay.Hours & ":" & Minute
		Dim Tid As String = row("Tid")
		row("MailAfsenderSlet") = 0
		oDs.Tables("Nyheder").Rows.Add(row)
		SQL_SaveDataset(oDs, oAdapt, "Nyheder", "Indsat_Click", Nothing, True, "", "", "")
		' The new row's Id1 is read back by matching today's date, the current user and the same
		' Tid string, taking the highest Id1. This must run after the save, and two messages saved
		' in the same minute resolve to the later one.
		oDs2 = SQL_con("SELECT TOP 1 * FROM Mail where Dato = " & datotodate(Date.Now.ToShortDateString) & " and oprettet = " & Logon_user.Id1 & " and Tid = '" & Tid & "' order by id1 desc", "GetId", "Get Last ID", Nothing, False, True, "", "")
		' The notification gets the heading and text with strong, font and div tags removed, plus
		' the Id1 just read.
		NotificationCenter.SendNotification1(Mobilebrugere, ParameterGrouddata.AfdKode, System.Text.RegularExpressions.Regex.Replace(Overskrift, "</?(strong|font|div)[^>]*>", String.Empty, RegexOptions.IgnoreCase), System.Text.RegularExpressions.Regex.Replace(Tekst, "</?(strong|font|div)[^>]*>", String.Empty, RegexOptions.IgnoreCase), "Message", DatoHelper.datotodate(Date.Now), oDs2.Tables("GetId").Rows(0).Item("Id1"))

	End Sub

	''' <summary>
	''' PlanAnsat is a comma-separated list of plan|from|to|… records with numeric dates. The first
	''' record for Plan whose inclusive range covers Dato decides: False if it has at least ten
	''' fields and field 9 is "I", otherwise True. Example: "P|100|200" with Dato 150 gives True,
	''' and with no such record the result is False.
	''' </summary>
	Public Function IsUserEmployedOnThisPlan(ByVal Id1 As Integer, ByVal Dato As Integer, ByVal Plan As String) As Boolean
		Dim u As Object = New SingleUser
		All_Users.GetSingelUserFromId1(u, Id1)
		Dim Ansat() As String = u.PlanAnsat.trim(",").ToString.Split(",")
		For kk As Integer = 0 To Ansat.Count - 1
			Dim tt() As String = Ansat(kk).Split("|")
			If tt.Length > 2 AndAlso CDbl(tt(1)) <= Dato AndAlso CDbl(tt(2)) >= Dato AndAlso tt(0) = Plan Then
				If tt.Length >= 10 AndAlso tt(9) = "I" Then Return False
				Return True
			End If
		Next
		Return False

	End Function


	''' <summary>
	''' Returns the plan code of the last record whose range covers Dato and whose field 3 equals 0.
	''' A later match overwrites an earlier one, and with no match the result is "0". The string
	''' fields are converted for numeric comparison with the integer arguments.
	''' </summary>
	Public Function FindWhereUserIsEmployed(ByVal Id1 As Integer, ByVal Dato As Integer)
		Dim Return1 As String = 0
		Dim u As Object = New SingleUser
		All_Users.GetSingelUserFromId1(u, Id1)
		Dim Ansat() As String = u.PlanAnsat.trim(",").ToString.Split(",")
		For kk As Integer = 0 To Ansat.Count - 1
			Dim tt() As String = Ansat(kk).Split("|")
			If tt.Length > 2 AndAlso tt(1) <= Dato AndAlso tt(2) >= Dato AndAlso tt(3) = 0 Then
				Return1 = tt(0) & "|"
			End If
		Next
		Return Return1.Trim("|"c)
	End Function

End Module
