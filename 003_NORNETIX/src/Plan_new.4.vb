' Loads the shown week's plan into DataGridView1, converts cells between a hidden form with [id]
' tokens and a shown form with initials, and checks the placements. RefreshPlan reads seven
' Ugeplan rows. For each function row it passes the stored text through nr2onload for the hidden
' column and nr2bruger for the shown column, writes cells whose shown text changed, and appends
' per-day strings to Vikar, paArb and paArbid. When a day's code string changed, it then runs
' Normtimer, WorkingRules and Tjek_DGV_med_traad. The name lookups read navn and allenavn, which
' HentBrugere sizes. IsWeekFree, BrugerAfUgen and BrugerAfUgenfjern mark, test and release which
' user holds the week's Ugeplan rows.
Option Strict Off
Option Explicit On

Partial Public Class Plan_new
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The check results of Tjek_DGV_med_traad per grid row and column.
    ''' </summary>
    Friend Sogtext(,) As String
    ''' <summary>
    ''' Filled by Get_Ugeplan_Fejl_Accept. Tjek_DGV_med_traad reads its first table and drops a
    ''' double-placement error whose text equals a stored Fejl value exactly. While it is Nothing,
    ''' no error is dropped.
    ''' </summary>
    Public Ugeplan_Fejl_Accept As DataSet

	''' <summary>
	''' Norm, CountPeople and TjekTraad only matter when udd ends True, that is, when some day's
	''' code string changed. With unchanged codes, the grid cells are still refreshed but none of
	''' the three recalculations runs.
	''' </summary>
	Public Sub RefreshPlan(Optional ByVal UserCode As Boolean = True, Optional ByVal Norm As Boolean = True, Optional ByVal CountPeople As Boolean = True, Optional ByVal TjekTraad As Boolean = True)

		' Held True while the grid is rewritten below and set back to False at the very end of the
		' method.
		Aendrefelt_gem_ej = True

		Dim ds As String
		Dim dsSalg As DataSet
		Dim ds1 As DataSet
		Dim mtt As String
		Dim udd As Boolean
		Dim udd1 As Boolean
		Dim imod As Integer
		Dim t As Integer
		Dim x As Integer

		' TOP 7 ordered by Dato gives at most one row per day of the week. The code below indexes
		' Rows(0) to Rows(6) directly, so the range Ugedato to Ugedato2 must yield seven rows.
		ds = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & plannr & " order by Dato"
		ds1 = New DataSet
		ds1 = CType(connect_db.SQL_con(ds, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, True, "", ""), DataSet)
		' Dato is read as a number here and with CInt below, so the column must hold a whole
		' number. The user code table is used only from its start date onward, and its codes
		' replace Koder_I_Nornetix in the loaded rows.
		If ParameterGrouddata.UserCodeTableFromDate <= CDbl(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString) Then
			' Userdata(t) is the employed string of day t followed by the substitute string of
			' that day, one entry per day for the lookup.
			Dim Userdata(6) As String
			Dim UserCode2(,) As String
			For t = 0 To 6
				Userdata(t) = Hvem_er_ansat_denne_dag(t) & Hvem_er_vikar_denne_dag(t)
			Next
			' Asks for 7 days of user codes starting at the first row's Dato. Column 0 of each
			' returned day row replaces that day's Koder_I_Nornetix before the comparison loop
			' below reads it.
			UserCode2 = CodeToFromDB.GetUserCodeFromDB(7, Userdata, CInt(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString), True, False)
			For t = 0 To 6
				ds1.Tables("Ugeplan").Rows(t).Item("Koder_I_Nornetix") = UserCode2(t, 0)
			Next
		End If
		' udd becomes True as soon as any day's combined code string differs from
		' Nornetix_MTTKoder. Those cached codes are later passed into nr2onload, so they are
		' updated before the cells are processed.
		udd = False
		For t = 0 To 6
			' The stored codes with RemoveVIKAR_KODE applied for that day's date, followed by
			' Vikar_koder(t). If both parts equal the cached value for all seven days, udd stays
			' False.
			mtt = Plan_funk.RemoveVIKAR_KODE(ds1.Tables("Ugeplan").Rows(t).Item("Koder_I_Nornetix").ToString, CInt(ds1.Tables("Ugeplan").Rows(t).Item("Dato").ToString)) & Vikar_koder(t)
			If Nornetix_MTTKoder(t) <> mtt Then
				Nornetix_MTTKoder(t) = mtt
				udd = True
			End If
		Next t

		' Only offers with Antal above zero for this plan and week are read. They are matched
		' below by date and by Rum against the function number.
		ds = "SELECT * FROM Vagtersalgtilbyd where dato >= " & Ugedato & " and dato <= " & Ugedato2 & " and [Plan] = " & plannr & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Antal > 0"
		dsSalg = New DataSet
		dsSalg = CType(connect_db.SQL_con(ds, "Salg", "udfyld hender vagter til salg", Nothing, False, True, "", ""), DataSet)

		' Copies each day's "andret" value into Hvem_Andret_Denne_Dag by day index.
		For x = 0 To ds1.Tables("Ugeplan").Rows.Count - 1
			Hvem_Andret_Denne_Dag(x) = ds1.Tables("Ugeplan").Rows(x).Item("andret").ToString
		Next

		' Grid row x, DGV1ST(x) and dsUgeplanadmin row x describe the same function. The raw cell
		' of that function for each day sits in the Ugeplan column named "r" followed by
		' DGV1ST(x).Nr.
		For x = 0 To Me.DataGridView1.Rows.Count - 1

			Dim tirsdag As String = ""
			Dim mandag As String = ""
			Dim onsdag As String = ""
			Dim torsdag As String = ""
			Dim fredag As String = ""
			Dim lørdag As String = ""
			Dim søndag As String = ""

			Dim tirsdag1 As String = ""
			Dim mandag1 As String = ""
			Dim onsdag1 As String = ""
			Dim torsdag1 As String = ""
			Dim fredag1 As String = ""
			Dim lørdag1 As String = ""
			Dim søndag1 As String = ""

			' Rows fetched from another plan are skipped entirely, so their cells, Vikar, paArb
			' and paArbid get nothing from this loop.
			If DGV1ST(x).Hent_Fra_Anden_Plan <> "True" Then
				Dim dmy As Date

				' dmy is the first day's date for all seven nr2onload calls; the day offset 0 to 6
				' is passed separately.
				dmy = DatoHelper.datetodato(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

				' A blank InsertTime in the function table is stored as 0.
				If dsUgeplanadmin.Tables("Plan").Rows(x).Item("InsertTime").ToString = "" Then dsUgeplanadmin.Tables("Plan").Rows(x).Item("InsertTime") = 0

				' Null characters are stripped from each day's stored text and written back to ds1
				' before nr2onload reads it.
				ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")

				' Each nr2onload result is written back into ds1, because the matching nr2bruger
				' call below reads the processed text from ds1, not the raw text.
				ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString, 0, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				' The hidden form keeps the [id] tokens with carriage returns and Chr(255)
				' removed. It goes to the hidden day columns and to Vikar and paArb.
				mandag1 = ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString, 1, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				tirsdag1 = ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString, 2, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				onsdag1 = ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString, 3, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				torsdag1 = ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString, 4, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				fredag1 = ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString, 5, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				lørdag1 = ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString, 6, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

				søndag1 = ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "")

				' Line feeds become NewLine before nr2bruger, which also turns commas into CRLF.
				' For example, "[12] 8-16,[15]" with only 12 on the day's lists and initials AB
				' yields "AB 8-16" followed by a line break.
				mandag = nr2bruger(ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 0, DGV1ST(x).Fremmode_kategori, False)

				tirsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 1, DGV1ST(x).Fremmode_kategori, False)

				onsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 2, DGV1ST(x).Fremmode_kategori, False)

				torsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 3, DGV1ST(x).Fremmode_kategori, False)

				fredag = nr2bruger(ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 4, DGV1ST(x).Fremmode_kategori, False)

				lørdag = nr2bruger(ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine).Replace(Chr(13) & Chr(255), ""), 5, DGV1ST(x).Fremmode_kategori, False)

				søndag = nr2bruger(ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 6, DGV1ST(x).Fremmode_kategori, False)
				' Category "2" cells are always sorted by SortI_Fravaer. Every other category is
				' sorted by "Tid" only when SortCellByTime is set.
				If DGV1ST(x).Fremmode_kategori = "2" Then
					mandag = Plan_funk.SorterCelle(mandag, SortI_Fravaer, "")
					tirsdag = Plan_funk.SorterCelle(tirsdag, SortI_Fravaer, "")
					onsdag = Plan_funk.SorterCelle(onsdag, SortI_Fravaer, "")
					torsdag = Plan_funk.SorterCelle(torsdag, SortI_Fravaer, "")
					fredag = Plan_funk.SorterCelle(fredag, SortI_Fravaer, "")
					lørdag = Plan_funk.SorterCelle(lørdag, SortI_Fravaer, "")
					søndag = Plan_funk.SorterCelle(søndag, SortI_Fravaer, "")
				End If
				If DGV1ST(x).Fremmode_kategori <> "2" Then
					If SortCellByTime = True Then
						mandag = Plan_funk.SorterCelle(mandag, "Tid", "")
						tirsdag = Plan_funk.SorterCelle(tirsdag, "Tid", "")
						onsdag = Plan_funk.SorterCelle(onsdag, "Tid", "")
						torsdag = Plan_funk.SorterCelle(torsdag, "Tid", "")
						fredag = Plan_funk.SorterCelle(fredag, "Tid", "")
						lørdag = Plan_funk.SorterCelle(lørdag, "Tid", "")
						søndag = Plan_funk.SorterCelle(søndag, "Tid", "")
					End If
				End If


				' One sale row can match at most one day, because each test compares that day's
				' Dato and requires the row's Rum to equal the function number. The InStr test on
				' the hidden text adds "SALG" at most once per cell. For example, two matching
				' sale rows for the same day add it once, and text that already holds "SALG" gets
				' nothing. A line break comes first only when the shown text is not empty.
				If VikarModul = False Then
					Dim y As Integer
					y = 0
					Do Until y = dsSalg.Tables("Salg").Rows.Count
						If InStr(mandag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(0).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If mandag <> "" Then
								mandag &= vbCrLf
								mandag1 &= vbCrLf
							End If
							mandag &= "SALG"
							mandag1 &= "SALG"
						End If
						If InStr(tirsdag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(1).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If tirsdag <> "" Then
								tirsdag &= vbCrLf
								tirsdag1 &= vbCrLf
							End If

							tirsdag &= "SALG"
							tirsdag1 &= "SALG"
						End If
						If InStr(onsdag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(2).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If onsdag <> "" Then
								onsdag &= vbCrLf
								onsdag1 &= vbCrLf
							End If
							onsdag &= "SALG"
							onsdag1 &= "SALG"
						End If
						If InStr(torsdag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(3).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If torsdag <> "" Then
								torsdag &= vbCrLf
								torsdag1 &= vbCrLf
							End If
							torsdag &= "SALG"
							torsdag1 &= "SALG"
						End If
						If InStr(fredag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(4).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If fredag <> "" Then
								fredag &= vbCrLf
								fredag1 &= vbCrLf
							End If
							fredag &= "SALG"

							fredag1 &= "SALG"
						End If
						If InStr(lørdag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(5).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If lørdag <> "" Then
								lørdag &= vbCrLf
								lørdag1 &= vbCrLf
							End If
							lørdag &= "SALG"
							lørdag1 &= "SALG"
						End If
						If InStr(søndag1, "SALG") = 0 AndAlso ds1.Tables("Ugeplan").Rows(6).Item("Dato") = dsSalg.Tables("Salg").Rows(y).Item("Dato") AndAlso DGV1ST(x).Nr = dsSalg.Tables("Salg").Rows(y).Item("Rum") Then
							If søndag <> "" Then
								søndag &= vbCrLf
								søndag1 &= vbCrLf
							End If
							søndag &= "SALG"
							søndag1 &= "SALG"
						End If
						y += 1
					Loop
					y = 0
				End If

				' Only functions with Brug_Paa_Arbejdsplan "1" add their hidden text,
				' comma-prefixed, to Vikar. These arrays are only appended to in this method.
				If DGV1ST(x).Brug_Paa_Arbejdsplan = "1" Then
					Vikar(0) &= "," & mandag1
					Vikar(1) &= "," & tirsdag1
					Vikar(2) &= "," & onsdag1
					Vikar(3) &= "," & torsdag1
					Vikar(4) &= "," & fredag1
					Vikar(5) &= "," & lørdag1
					Vikar(6) &= "," & søndag1
				End If
				' Every category except "1" feeds paArb, day by day, unless EjFjernDay gives "1"
				' for that day.
				If DGV1ST(x).Fremmode_kategori <> "1" Then
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 0) <> "1" Then
						paArb(0) &= "," & mandag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 1) <> "1" Then
						paArb(1) &= "," & tirsdag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 2) <> "1" Then
						paArb(2) &= "," & onsdag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 3) <> "1" Then
						paArb(3) &= "," & torsdag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 4) <> "1" Then
						paArb(4) &= "," & fredag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 5) <> "1" Then
						paArb(5) &= "," & lørdag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 6) <> "1" Then
						paArb(6) &= "," & søndag1
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 0) <> "1" Then
						' paArbid gets the shown text with line breaks and spaces turned into
						' commas and wrapped in commas. For example, "AB 8-16", a line break and
						' "CD" become ",AB,8-16,CD,".
						paArbid(0) &= "," & mandag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 1) <> "1" Then
						paArbid(1) &= "," & tirsdag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 2) <> "1" Then
						paArbid(2) &= "," & onsdag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 3) <> "1" Then
						paArbid(3) &= "," & torsdag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 4) <> "1" Then
						paArbid(4) &= "," & fredag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 5) <> "1" Then
						paArbid(5) &= "," & lørdag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 6) <> "1" Then
						paArbid(6) &= "," & søndag.Replace(Environment.NewLine, ",").Replace(" ", ",") & ","
					End If
				End If

				' For every category except "-1", doubled line breaks are collapsed in both forms.
				' Only the shown form is also trimmed of spaces and outer CR and LF.
				If DGV1ST(x).Fremmode_kategori <> "-1" Then
					mandag = mandag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					mandag1 = mandag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					tirsdag = tirsdag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					tirsdag1 = tirsdag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					onsdag = onsdag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					onsdag1 = onsdag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					torsdag = torsdag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					torsdag1 = torsdag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					fredag = fredag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					fredag1 = fredag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					lørdag = lørdag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					lørdag1 = lørdag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
					søndag = søndag.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine).Trim.Trim(CChar(vbCr)).Trim(CChar(vbLf))
					søndag1 = søndag1.Replace(Environment.NewLine & Environment.NewLine, Environment.NewLine)
				End If
				' A day's shown and hidden cells are written together, and only when the shown
				' text differs from the grid. A change in the hidden form alone, with the same
				' shown text, leaves the hidden cell unchanged.
				udd1 = False
				If DataGridView1.Rows(x).Cells("mandag").Value <> mandag Then
					DataGridView1.Rows(x).Cells("mandag").Value = mandag
					DataGridView1.Rows(x).Cells("mandag1").Value = mandag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("tirsdag").Value <> tirsdag Then
					DataGridView1.Rows(x).Cells("tirsdag").Value = tirsdag
					DataGridView1.Rows(x).Cells("tirsdag1").Value = tirsdag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("onsdag").Value <> onsdag Then
					DataGridView1.Rows(x).Cells("onsdag").Value = onsdag
					DataGridView1.Rows(x).Cells("onsdag1").Value = onsdag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("torsdag").Value <> torsdag Then
					DataGridView1.Rows(x).Cells("torsdag").Value = torsdag
					DataGridView1.Rows(x).Cells("torsdag1").Value = torsdag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("fredag").Value <> fredag Then
					DataGridView1.Rows(x).Cells("fredag").Value = fredag
					DataGridView1.Rows(x).Cells("fredag1").Value = fredag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("lørdag").Value <> lørdag Then
					DataGridView1.Rows(x).Cells("lørdag").Value = lørdag
					DataGridView1.Rows(x).Cells("lørdag1").Value = lørdag1
					udd1 = True
				End If
				If DataGridView1.Rows(x).Cells("søndag").Value <> søndag Then
					DataGridView1.Rows(x).Cells("søndag").Value = søndag
					DataGridView1.Rows(x).Cells("søndag1").Value = søndag1
					udd1 = True
				End If

				' The row height is recomputed only when a cell changed and column 1 is not a
				' plain text box column. Any exception from the resize is ignored.
				If udd1 Then
					Try
						If DataGridView1.Rows(x).Cells(1).OwningColumn.CellType.Name <> "DataGridViewTextBoxCell" Then
							DataGridView1.AutoResizeRow(x)
						End If
					Catch ex As Exception

					End Try
				End If

				' When CountFromFunctions holds more than dashes, numeric values in the shown day
				' columns 1, 3, …, 13 are drawn light gray.
				If DGV1ST(x).CountFromFunctions IsNot Nothing AndAlso DGV1ST(x).CountFromFunctions.ToString.Trim(CChar("-")) <> "" Then
					For imod = 1 To 13 Step 2
						If IsNumeric(DataGridView1.Rows(x).Cells(imod).Value) Then
							DataGridView1.Rows(x).Cells(imod).Style.ForeColor = Color.LightGray
						End If
					Next imod
				End If
			End If
		Next x

		' The recalculations depend on the day codes, so they run only when udd shows that the
		' codes changed.
		If udd Then
			If Norm Then Normtimer()
			If CountPeople Then WorkingRules("")
			If TjekTraad Then Tjek_DGV_med_traad(-1, -1)
		End If
		Aendrefelt_gem_ej = False
	End Sub

    ''' <summary>
    ''' The hidden column's form of a raw cell for day dag: times in brackets out, [id] of people
    ''' on neither list that day out, and no line breaks.
    ''' </summary>
    Public Function nr2(dat As String, dag As Integer) As String
        ' Uses InsertTime 0, empty meeting times and ranges, category "0", and the date Datestart
        ' plus dag. Carriage returns and Chr(255) are removed from the result.
        Return nr2onload(dat, dag, 0, Datestart.Value.AddDays(dag), "", "", "", "0").Replace(vbCr, "").Replace(Chr(255), "")
    End Function

    ''' <summary>
    ''' Prepares a raw cell on load, as PlanerHtml_new does, with this plan's users and the day's
    ''' codes.
    ''' </summary>
    Public Function nr2onload(dat As String, dag As Integer, InsertTime As Integer, Date_ As Date, Av_Modetider As String, startint As String, slutint As String, Fremmode_kategori As String) As String
        ' Adds what the shared routine needs from this form: the cached codes of day dag, the
        ' department user table allenavn with its count, the plan number and ShowCodeAndPay.
        Return PlanerHtml_new.nr2onload(dat, dag, InsertTime, Date_, Av_Modetider, startint, slutint, Nornetix_MTTKoder(dag), Allemaxnavnid1, allenavn, plannr, Fremmode_kategori, ShowCodeAndPay)
    End Function

    ''' <summary>
    ''' The shown text of a cell for day dag: [id] of people employed or substitute that day
    ''' becomes their initials, other [id] go (in category 2 with their whole entry), and entries
    ''' go on separate lines unless the category is "-1".
    ''' </summary>
    Public Function nr2bruger(dat As String, dag As Integer, Optional Fremmode_kategori As String = "0", Optional Fed As Boolean = False) As String
        ' Nothing becomes "". The loop walks navn from index 0 and stops early once no "[" remains
        ' in the text.
        If dat Is Nothing Then dat = ""
        Dim i As Integer = 0
        Do While i < Maxnavnid1 AndAlso InStr(dat, "[") > 0
            If InStr(Hvem_er_ansat_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0 OrElse InStr(Hvem_er_vikar_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0 Then
                dat = dat.Replace("[" & navn(i, 0, 0) & "]", navn(i, 1, 0))
            ElseIf Fremmode_kategori <> "2" Then
                dat = dat.Replace("[" & navn(i, 0, 0) & "]", "")
            Else
                dat = dat.Replace("[" & navn(i, 0, 0) & "]", "[]")
            End If
            i += 1
        Loop
        ' In category "2", an unknown person's token became "[]", so here every comma-separated
        ' entry still holding "[" is dropped. For example, "[12] 8-16,[15] syg" with only 12 on
        ' the lists becomes "AB 8-16".
        If Fremmode_kategori = "2" Then dat = String.Join(",", dat.Split(","c).Where(Function(w) InStr(w, "[") = 0))
        If Fremmode_kategori <> "-1" Then dat = dat.Replace(",", vbCrLf)
        ' Alignment runs only when ShowCodeAndPay is set and the text holds a "¤" separator.
        If ShowCodeAndPay AndAlso dat.IndexOf("¤") > -1 Then dat = FormatTextWithAlignment(dat, DataGridView1, 1, Fed)
        Return dat
    End Function

    ''' <summary>
    ''' Back from shown text to the hidden form: a line that starts with the initials of someone on
    ''' the day of shown column col gets that person's [id] instead; lines are joined by ",".
    ''' </summary>
    Private Function bruger2nr(Tekst As String, col As Integer) As String
        ' Shown column col maps to a day as (col + 1) \ 2 - 1: column 1 gives day 0 and column 13
        ' gives day 6.
        Dim dag As Integer = (col + 1) \ 2 - 1
        Dim Linjer() As String = Tekst.Replace(vbCr, "").Split(vbLf)
        For l As Integer = 0 To Linjer.Length - 1
            ' Only the first word of each trimmed line is compared with initials, and only people
            ' employed or substitute on that day match. For example, "AB 8-16" becomes "[12]
            ' 8-16". Lines with no match, empty lines included, stay as they are and still become
            ' comma-separated entries.
            Dim Ord As String = Linjer(l).Trim.Split(" "c)(0)
            For i As Integer = 0 To Maxnavnid1 - 1
                If Ord <> "" AndAlso navn(i, 1, 0) = Ord AndAlso (InStr(Hvem_er_ansat_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0 OrElse InStr(Hvem_er_vikar_denne_dag(dag), "[" & navn(i, 0, 0) & "]") > 0) Then
                    Linjer(l) = "[" & navn(i, 0, 0) & "]" & Linjer(l).Trim.Substring(Ord.Length)
                    Exit For
                End If
            Next
        Next
        Return String.Join(",", Linjer)
    End Function

    ''' <summary>
    ''' Puts each "¤"-separated code of a line on its own line, indented with spaces to start under
    ''' the line's first "(" in the grid's font (bold when Fed), plus Mellemrum spaces.
    ''' </summary>
    Public Shared Function FormatTextWithAlignment(Tekst As String, Dgv As DataGridView, Mellemrum As Integer, Fed As Boolean) As String
        ' The grid's default cell font is used, falling back to the grid font, and made bold when
        ' Fed.
        Dim f As Font = Dgv.DefaultCellStyle.Font
        If f Is Nothing Then f = Dgv.Font
        If Fed Then f = New Font(f, FontStyle.Bold)
        ' The width of one space is the measured width of "a a" minus that of "aa". It is at least
        ' 1, so the division below never divides by zero.
        Dim Mellemrumsbredde As Integer = Math.Max(1, TextRenderer.MeasureText("a a", f).Width - TextRenderer.MeasureText("aa", f).Width)
        Dim Linjer As New List(Of String)
        For Each Linje As String In Tekst.Replace(vbCr, "").Split(vbLf)
            Dim Dele() As String = Linje.Split("¤"c)
            Linjer.Add(Dele(0))
            If Dele.Length > 1 Then
                ' The prefix is the text before the line's first "(". When there is no "(",
                ' IndexOf gives -1 and Math.Max makes the prefix empty. For example, a prefix 30
                ' pixels wide with 4-pixel spaces gives 8 spaces, plus Mellemrum.
                Dim Forstaaende As String = Dele(0).Substring(0, Math.Max(Dele(0).IndexOf("("), 0))
                Dim Indryk As String = Space(CInt(Math.Ceiling(TextRenderer.MeasureText(Forstaaende, f).Width / Mellemrumsbredde)) + Mellemrum)
                For i As Integer = 1 To Dele.Length - 1
                    Linjer.Add(Indryk & Dele(i).Trim)
                Next
            End If
        Next
        Return String.Join(vbCrLf, Linjer)
    End Function

    ''' <summary>
    ''' Uses the whole department's allenavn table with no day check, so every known [id] becomes
    ''' initials. The loop stops once no "[" remains.
    ''' </summary>
    Public Function nr2brugerandenplan(dat As String) As String
        For i As Integer = 0 To Allemaxnavnid1 - 1
            If InStr(dat, "[") = 0 Then Exit For
            dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", allenavn(i, 1, 0))
        Next
        Return dat.Replace(",", Environment.NewLine)
    End Function

    ''' <summary>
    ''' A cell fetched from plan Plan_nr for day Dag: insert times applied, [id] of people employed
    ''' or substitute on that plan that day become initials, the rest are removed.
    ''' </summary>
    Public Function nr2brugerandenplanOnload(dat As String, Dag As Integer, Plan_nr As String, Koder_I_Nornetix As String, InsertTime As Integer, Date_ As Date, Av_Modetider As String, startint As String, slutint As String, Fremmode_kategori As String) As String
        ' Insert times are applied only when InsertTime is above zero.
        If InsertTime > 0 Then dat = Plan_funk.TjekForInsertTimeValues(0, dat, InsertTime, Koder_I_Nornetix, Date_, Av_Modetider, startint, slutint, Plan_nr, Fremmode_kategori, False, ShowCodeAndPay)
        For i As Integer = 0 To Allemaxnavnid1 - 1
            If InStr(dat, "[") = 0 Then Exit For
            If InStr(dat, "[" & allenavn(i, 0, 0) & "]") > 0 Then
                Dim su As Object = New SingleUser
                All_Users.GetSingelUserFromId1(su, allenavn(i, 0, 0))
                ' Ansat_Vikar_7_dage is split on commas into days and the chosen day on "|". When
                ' both parts are "0", the token is removed; otherwise it becomes the person's
                ' initials.
                Dim d() As String = Plan_funk.Ansat_Vikar_7_dage(Datestart.Value, allenavn(i, 10, 0), Plan_nr, su).ToString.Split(",")(Dag).Split("|")
                dat = dat.Replace("[" & allenavn(i, 0, 0) & "]", If(d(0) = "0" AndAlso d(1) = "0", "", allenavn(i, 1, 0)))
            End If
        Next
        Return dat.Replace(",", Environment.NewLine)
    End Function

    ''' <summary>
    ''' "True" or "False", Chr(255), then a message. A week is busy when one of its days was opened
    ''' by another user (Bruger) within the last LogoutTime minutes (Bruger_Logtid, hhmm today).
    ''' </summary>
    Public Shared Function IsWeekFree(ds As DataSet, Id1 As Integer, LogoutTime As Integer) As String
        ' Nu is the minutes since midnight, and Bruger_Logtid is read as hhmm. For example, 1345
        ' gives 825 minutes; at 14:10 Nu is 850, so Minutter is 25 and the week is busy if
        ' LogoutTime is above 25.
        Dim Nu As Integer = Now.Hour * 60 + Now.Minute
        For Each r As DataRow In ds.Tables("Ugeplan").Rows
            Dim Tid As Integer = Val(r("Bruger_Logtid").ToString)
            Dim Minutter As Integer = Nu - ((Tid \ 100) * 60 + Tid Mod 100)
            ' The week is busy only when another user holds it with a time above zero that lies
            ' between now and LogoutTime minutes earlier. A time later than now gives a negative
            ' difference and does not count. The first such row decides the result.
            If r("Bruger").ToString <> "" AndAlso r("Bruger").ToString <> Id1.ToString AndAlso Tid > 0 AndAlso Minutter >= 0 AndAlso Minutter < LogoutTime Then
                Return "False" & Chr(255) & "Ugen er optaget af " & r("Bruger_navn").ToString & " (siden kl. " & Format(Tid, "00:00") & ")"
            End If
        Next
        Return "True" & Chr(255) & ""
    End Function

    ''' <summary>
    ''' Marks the week's days as opened by the logged-on user now, or only refreshes the time of
    ''' days already held by the user when Alle is False.
    ''' </summary>
    Private Sub BrugerAfUgen(Optional Alle As Boolean = True)
        ' The time is stored as hour times 100 plus minute, the hhmm form IsWeekFree reads. With
        ' Alle False, the added condition limits the update to rows this user already holds.
        SQL_command("UPDATE Ugeplan SET Bruger = @Id1, Bruger_navn = @Navn, Bruger_Logtid = @Tid WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato <= @Til" & If(Alle, "", " AND Bruger = @Id1"), "BrugerAfUgen",
            {New SqlClient.SqlParameter("@Id1", Logon_user.Id1.ToString), New SqlClient.SqlParameter("@Navn", Logon_user.Navn), New SqlClient.SqlParameter("@Tid", Now.Hour * 100 + Now.Minute),
             New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Fra", Ugedato), New SqlClient.SqlParameter("@Til", Ugedato2)}, False)
    End Sub

    ''' <summary>
    ''' Releases the week's days held by the logged-on user.
    ''' </summary>
    Private Sub BrugerAfUgenfjern()
        ' Only rows held by the logged-on user are cleared. Setting Bruger_Logtid to 0 makes
        ' IsWeekFree pass over these rows because it requires a time above zero.
        SQL_command("UPDATE Ugeplan SET Bruger = '', Bruger_navn = '', Bruger_Logtid = 0 WHERE Lnogle = @Lnogle AND Aplan = @Aplan AND Dato >= @Fra AND Dato <= @Til AND Bruger = @Id1", "BrugerAfUgenfjern",
            {New SqlClient.SqlParameter("@Id1", Logon_user.Id1.ToString), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr),
             New SqlClient.SqlParameter("@Fra", Ugedato), New SqlClient.SqlParameter("@Til", Ugedato2)}, False)
    End Sub

    ''' <summary>
    ''' A week opened by another user is shown but not edited.
    ''' </summary>
    Private Sub MakePlanReadonly()
        ' Disables editing in DataGridView1, disables Fordelknap and marks every row of dgvData
        ' read-only.
        DataGridView1.ReadOnly = True
        Fordelknap.Enabled = False
        For Each r As DataGridViewRow In dgvData.Rows
            r.ReadOnly = True
        Next
    End Sub

    ''' <summary>
    ''' Reads the department's users (dsbrugerallenavn) and this plan's (dsbrugernavn) and sizes the
    ''' name arrays that Plan_udfyld fills.
    ''' </summary>
    Private Sub HentBrugere()
        ' Both queries share this join and column list. The second also requires Plan_Ansat to
        ' hold the plan number between a comma and "|". For example, plan 3 matches ",3|" but not
        ' ",13|".
        Dim Felter As String = "SELECT Id1, UserID, id, Plan_Ansat, Kompetence, Kompetence_alle, Funktioner, LocalSingleRules, AfspLocal, FatherID FROM Bruger_a INNER JOIN Bruger_planer ON Id1 = UserID where Lnogle = @Lnogle"
        dsbrugerallenavn = SQL_conV2(Felter & " order by id", "Bruger", "Plan_new HentBrugere", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
        dsbrugernavn = SQL_conV2(Felter & " and Plan_Ansat like @Plan order by id", "Bruger", "Plan_new HentBrugere", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Plan", "%," & plannr & "|%")})
        Allemaxnavnid1 = dsbrugerallenavn.Tables("Bruger").Rows.Count
        ' ReDim takes upper bounds, so each array gets one slot more than the row count.
        ReDim allenavn(Allemaxnavnid1, 14, 1)
        ReDim navn(dsbrugernavn.Tables("Bruger").Rows.Count, 14, 2)
        ReDim SingleUser(dsbrugernavn.Tables("Bruger").Rows.Count)
    End Sub

    ''' <summary>
    ''' The plan's functions (Ugeplanadmin, table "Plan") in group order.
    ''' </summary>
    Public Sub LoadFunkNamesData()
        ' Ordered by Gruppenr, so the table's row order follows the function groups.
        dsUgeplanadmin = SQL_conV2("SELECT * FROM Ugeplanadmin where Aplan = @Aplan and Lnogle = @Lnogle order by Gruppenr", "Plan", "Plan_new LoadFunkNamesData", {New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
    End Sub

    ''' <summary>
    ''' The department's competences (Kompetence, table "Komp").
    ''' </summary>
    Public Sub LoadKompData()
        ' Ordered by Nr.
        ds3Kompetencer = SQL_conV2("SELECT * FROM Kompetence where Lnogle = @Lnogle order by Nr", "Komp", "Plan_new LoadKompData", {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle)})
    End Sub

    ''' <summary>
    ''' Accepted conflicts of the shown week.
    ''' </summary>
    Private Sub Get_Ugeplan_Fejl_Accept()
        ' The date range is the shown week, Ugedato to Ugedato2, the same range RefreshPlan loads.
        Ugeplan_Fejl_Accept = SQL_conV2("SELECT * FROM Ugeplan_Fejl_Accept where Lnogle = @Lnogle and Aplan = @Aplan and Dato >= @Fra and Dato <= @Til", "Fejl_Accept", "Plan_new Get_Ugeplan_Fejl_Accept",
            {New SqlClient.SqlParameter("@Lnogle", ParameterGrouddata.Lokalnogle), New SqlClient.SqlParameter("@Aplan", plannr), New SqlClient.SqlParameter("@Fra", Ugedato), New SqlClient.SqlParameter("@Til", Ugedato2)})
    End Sub

    ''' <summary>
    ''' Checks every shown day cell, or only row/col when given, and keeps per cell in Sogtext the
    ''' records "row þ col þ initials þ kind" (Chr(254) fields, Chr(255) after each): Ikke_korrekt_indsat
    ''' for someone neither employed nor substitute that day, NoKompetence for someone without the
    ''' function's competence that day, and Fejl for someone in two work functions the same day,
    ''' which is also listed in Fejl22 unless accepted in Ugeplan_Fejl_Accept. Then the day labels
    ''' of who is not yet placed are refreshed (TimerFordelt_vagter).
    ''' </summary>
    Public Sub Tjek_DGV_med_traad(row As Integer, col As Integer)
        ' ReDim takes upper bounds, so the array has one more slot per dimension than rows and
        ' columns. It is recreated, and so emptied, only when the grid's shape changed; otherwise
        ' the results of unchecked cells are kept.
        If Sogtext Is Nothing OrElse Sogtext.GetLength(0) <> DataGridView1.Rows.Count + 1 OrElse Sogtext.GetLength(1) <> DataGridView1.Columns.Count + 1 Then ReDim Sogtext(DataGridView1.Rows.Count, DataGridView1.Columns.Count)
        ' Fejl22 is cleared only by a full check; a check of one row or column only adds messages
        ' to it.
        If row = -1 AndAlso col = -1 Then Fejl22.Items.Clear()
        ' Shown day columns are 1, 3, …, 13, and each reads its [id] text from the hidden column c
        ' + 1.
        For c As Integer = 1 To 13 Step 2
            Dim dag As Integer = (c + 1) \ 2 - 1
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                ' Only the targeted cells are reset. Koding is refreshed for every row regardless
                ' of the row and col filter.
                If (row = -1 OrElse row = r) AndAlso (col = -1 OrElse col = c) Then Sogtext(r, c) = ""
                ' The ids of the day, as the count of who is not placed reads them.
                If DGV1ST(r).Koding IsNot Nothing Then DGV1ST(r).Koding(c + 1, 0) = If(DataGridView1.Rows(r).Cells(c + 1).Value, "").ToString
            Next
            For r As Integer = 0 To DataGridView1.Rows.Count - 1
                ' Rows and columns outside the requested cell are skipped, and so are functions of
                ' category "4" and "-3".
                If (row > -1 AndAlso row <> r) OrElse (col > -1 AndAlso col <> c) OrElse DGV1ST(r).Fremmode_kategori = "4" OrElse DGV1ST(r).Fremmode_kategori = "-3" Then Continue For
                For Each Id1 As String In All_Users.GetAllId1_fromCell(If(DataGridView1.Rows(r).Cells(c + 1).Value, "").ToString)
                    If Id1 = "" Then Continue For
                    Dim Ini As String = DatoHelper.Id1toID(Id1, "")
                    Dim Tag As String = "[" & Id1 & "]"
                    ' Someone on neither list that day gets only Ikke_korrekt_indsat; the
                    ' competence and double-placement checks are skipped for them.
                    If InStr(Hvem_er_ansat_denne_dag(dag), Tag) = 0 AndAlso InStr(Hvem_er_vikar_denne_dag(dag), Tag) = 0 Then
                        Sogtext(r, c) &= r & Chr(254) & c & Chr(254) & Ini & Chr(254) & "Ikke_korrekt_indsat" & Chr(255)
                        Continue For
                    End If
                    ' The requirement string must split on "-" into exactly seven day parts. A day
                    ' is checked only when its part is not empty after trimming "|".
                    Dim Krav() As String = DGV1ST(r).KompetenceForThisFunctionWeek.Split("-")
                    If Krav.Length = 7 AndAlso Krav(dag).Trim("|") <> "" Then
                        For k As Integer = 0 To Maxnavnid1 - 1
                            ' The error is recorded only when the competence check fails with both
                            ' navn(k, 11, 0) and navn(k, 10, 0). The column header's Tag is passed
                            ' to each check.
                            If navn(k, 0, 0) = Id1 AndAlso Not KompetenceModule.HasUserKompThisDayNew(Id1, navn(k, 11, 0), plannr, DGV1ST(r).KompetenceForThisFunctionWeek, DataGridView1.Columns(c).HeaderCell.Tag) AndAlso Not KompetenceModule.HasUserKompThisDayNew(Id1, navn(k, 10, 0), plannr, DGV1ST(r).KompetenceForThisFunctionWeek, DataGridView1.Columns(c).HeaderCell.Tag) Then
                                Sogtext(r, c) &= r & Chr(254) & c & Chr(254) & Ini & Chr(254) & "NoKompetence" & Chr(255)
                            End If
                        Next
                    End If
                    ' Double placement is checked only between category "0" rows. r2 starts at r +
                    ' 1, so each pair is found once and both cells are marked.
                    If DGV1ST(r).Fremmode_kategori = "0" Then
                        For r2 As Integer = r + 1 To DataGridView1.Rows.Count - 1
                            ' The brackets in Tag keep "[12]" from matching inside "[123]".
                            If DGV1ST(r2).Fremmode_kategori = "0" AndAlso InStr(If(DataGridView1.Rows(r2).Cells(c + 1).Value, "").ToString, Tag) > 0 Then
                                Dim Fejl As String = DatoHelper.Dagiugen(Datestart.Value.AddDays(dag).DayOfWeek, True) & ": " & Ini & " kan ikke både være i rum: " & DGV1ST(r).Rum.Replace(vbCrLf, " ") & " og " & DGV1ST(r2).Rum.Replace(vbCrLf, " ")
                                ' The message text must equal a stored Fejl value exactly. It is
                                ' built from the weekday name, the initials and both Rum values
                                ' with CRLF turned into spaces, so changing how it is built
                                ' changes which errors count as accepted.
                                If Ugeplan_Fejl_Accept IsNot Nothing AndAlso Ugeplan_Fejl_Accept.Tables(0).Select("Fejl = '" & Fejl.Replace("'", "''") & "'").Length > 0 Then Continue For
                                Sogtext(r, c) &= r & Chr(254) & c & Chr(254) & Ini & Chr(254) & "Fejl" & Chr(255)
                                Sogtext(r2, c) &= r2 & Chr(254) & c & Chr(254) & Ini & Chr(254) & "Fejl" & Chr(255)
                                If Not Fejl22.Items.Contains(Fejl) Then Fejl22.Items.Add(Fejl)
                            End If
                        Next
                    End If
                Next
            Next
        Next
        DataGridView1.Refresh()
        ' Turning on TimerFordelt_vagter refreshes the day labels of who is not yet placed, using
        ' the Koding values copied above.
        TimerFordelt_vagter.Enabled = True
    End Sub

End Class
