Option Strict Off
Option Explicit On

Partial Public Class Plan_new
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Norm, CountPeople and TjekTraad each switch one follow-up step, and those steps run only
	''' when day codes changed.
	''' </summary>
	Public Sub RefreshPlan(Optional ByVal UserCode As Boolean = True, Optional ByVal Norm As Boolean = True, Optional ByVal CountPeople As Boolean = True, Optional ByVal TjekTraad As Boolean = True)

		' The flag stays True for the whole refresh, covering every cell write, and is set back to
		' False only at the end.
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

		' Every later step indexes rows 0 to 6 directly, so the week must return all seven rows.
		' They are sorted by Dato so that row 0 is the first day. Quotes in the local key are
		' doubled for the SQL literal.
		ds = "SELECT TOP 7 * FROM Ugeplan where Dato >= " & Ugedato & " and Dato <= " & Ugedato2 & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Aplan = " & plannr & " order by Dato"
		ds1 = New DataSet
		ds1 = CType(connect_db.SQL_con(ds, "Ugeplan", "plan_new udfyld henter plan ind 7 dage", Nothing, False, True, "", ""), DataSet)
		' Dato is read as a number here and with CInt below, so the column must hold a whole
		' number. The user code table is used only from its start date onward, and its codes
		' replace Koder_I_Nornetix in the loaded rows.
		If ParameterGrouddata.UserCodeTableFromDate <= CDbl(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString) Then
			Dim Userdata(6) As String
			Dim UserCode2(,) As String
			For t = 0 To 6
				' For each day, employee codes come first, then temp codes.
				Userdata(t) = Hvem_er_ansat_denne_dag(t) & Hvem_er_vikar_denne_dag(t)
			Next
			UserCode2 = CodeToFromDB.GetUserCodeFromDB(7, Userdata, CInt(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString), True, False)
			For t = 0 To 6
				ds1.Tables("Ugeplan").Rows(t).Item("Koder_I_Nornetix") = UserCode2(t, 0)
			Next
		End If
		udd = False
		' Stored temp codes are removed and the current Vikar_koder appended, so the comparison
		' uses the current temp list. Any day that differs sets udd.
		For t = 0 To 6
			mtt = Plan_funk.RemoveVIKAR_KODE(ds1.Tables("Ugeplan").Rows(t).Item("Koder_I_Nornetix").ToString, CInt(ds1.Tables("Ugeplan").Rows(t).Item("Dato").ToString)) & Vikar_koder(t)
			If Nornetix_MTTKoder(t) <> mtt Then
				Nornetix_MTTKoder(t) = mtt
				udd = True
			End If
		Next t

		' Only offers with a positive Antal are loaded. They are fetched once for the week and
		' scanned again for every grid row.
		ds = "SELECT * FROM Vagtersalgtilbyd where dato >= " & Ugedato & " and dato <= " & Ugedato2 & " and [Plan] = " & plannr & " and Lnogle = '" & Replace(ParameterGrouddata.Lokalnogle, "'", "''") & "' and Antal > 0"
		dsSalg = New DataSet
		dsSalg = CType(connect_db.SQL_con(ds, "Salg", "udfyld hender vagter til salg", Nothing, False, True, "", ""), DataSet)

		For x = 0 To ds1.Tables("Ugeplan").Rows.Count - 1
			Hvem_Andret_Denne_Dag(x) = ds1.Tables("Ugeplan").Rows(x).Item("andret").ToString
		Next

		' Rows marked Hent_Fra_Anden_Plan are skipped entirely: their cells are not touched and
		' they add nothing to the day lists. dsUgeplanadmin rows are read by the same index as
		' grid rows.
		For x = 0 To Me.DataGridView1.Rows.Count - 1

			' Plain names hold display text from nr2bruger. Names ending in 1 hold the stored-form
			' string written to the matching "1" column.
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

			If DGV1ST(x).Hent_Fra_Anden_Plan <> "True" Then
				Dim dmy As Date

				' The week's first date is passed for every day, together with the day index 0 to
				' 6.
				dmy = DatoHelper.datetodato(ds1.Tables("Ugeplan").Rows(0).Item("Dato").ToString, "")

				If dsUgeplanadmin.Tables("Plan").Rows(x).Item("InsertTime").ToString = "" Then dsUgeplanadmin.Tables("Plan").Rows(x).Item("InsertTime") = 0

				' Null characters are removed in the loaded rows themselves, before conversion.
				ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")
				ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr) = ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(0), "")

				' The converted value is written back into the row, so the display text below is
				' built from it.
				ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr) = nr2onload(ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString, 0, CInt(DGV1ST(x).InsertTime), dmy, DGV1ST(x).Avanceret_modetider, DGV1ST(x).Start_range, DGV1ST(x).Slut_range, DGV1ST(x).Fremmode_kategori)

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

				' CR and Chr(255) are removed and LF is turned into a newline, so "a" CR LF "b"
				' comes out with a single newline between the two lines.
				mandag = nr2bruger(ds1.Tables("Ugeplan").Rows(0).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 0, DGV1ST(x).Fremmode_kategori, False)

				tirsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(1).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 1, DGV1ST(x).Fremmode_kategori, False)

				onsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(2).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 2, DGV1ST(x).Fremmode_kategori, False)

				torsdag = nr2bruger(ds1.Tables("Ugeplan").Rows(3).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 3, DGV1ST(x).Fremmode_kategori, False)

				fredag = nr2bruger(ds1.Tables("Ugeplan").Rows(4).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 4, DGV1ST(x).Fremmode_kategori, False)

				lørdag = nr2bruger(ds1.Tables("Ugeplan").Rows(5).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine).Replace(Chr(13) & Chr(255), ""), 5, DGV1ST(x).Fremmode_kategori, False)

				søndag = nr2bruger(ds1.Tables("Ugeplan").Rows(6).Item("r" & DGV1ST(x).Nr).ToString.Replace(Chr(13), "").Replace(Chr(255), "").Replace(Chr(10), Environment.NewLine), 6, DGV1ST(x).Fremmode_kategori, False)
				' Category "2" is always sorted by SortI_Fravaer. Other categories are sorted by
				' time only when SortCellByTime is set.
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


				' A sale offer matches a day when its date equals that day's row and its Rum
				' equals this row's Nr. The InStr test on the stored-form string keeps a second
				' offer, or a SALG already stored, from adding the marker twice. A newline goes in
				' only when the display text already has content.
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

				' These lists are built after the SALG markers are added but before blank lines
				' are collapsed below, so they carry both. This method only appends to them and
				' never clears them.
				If DGV1ST(x).Brug_Paa_Arbejdsplan = "1" Then
					Vikar(0) &= "," & mandag1
					Vikar(1) &= "," & tirsdag1
					Vikar(2) &= "," & onsdag1
					Vikar(3) &= "," & torsdag1
					Vikar(4) &= "," & fredag1
					Vikar(5) &= "," & lørdag1
					Vikar(6) &= "," & søndag1
				End If
				' Category "1" rows are left out of both lists, and a day is left out when
				' EjFjernDay gives "1" for it.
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
					' Each token is wrapped in commas so it can be matched whole. For example, "AB
					' 7-15" followed by a newline and "CD" becomes ",AB,7-15,CD,".
					If Plan_funk.EjFjernDay(DGV1ST(x).EjFjern, 0) <> "1" Then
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

				' A single Replace pass merges pairs only, so three newlines in a row end up as
				' two. The stored-form strings are collapsed but not trimmed.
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
				' Only cells whose display text differs are written, and the stored-form cell is
				' written together with it. A change in the stored form alone therefore leaves
				' both cells as they are.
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

				' A row is resized only when one of its cells changed and column 1 is not a text
				' box column. Any error from resizing is ignored.
				If udd1 Then
					Try
						If DataGridView1.Rows(x).Cells(1).OwningColumn.CellType.Name.ToString <> "DataGridViewTextBoxCell" Then
							DataGridView1.AutoResizeRow(x)
						End If
					Catch ex As Exception

					End Try
				End If

				' Columns 1, 3 and so on up to 13 are addressed by index, so this depends on
				' column order. Numeric values there turn grey, and this method never resets the
				' colour.
				If DGV1ST(x).CountFromFunctions IsNot Nothing AndAlso DGV1ST(x).CountFromFunctions.ToString.Trim(CChar("-")) <> "" Then
					For imod = 1 To 13 Step 2
						If IsNumeric(DataGridView1.Rows(x).Cells(imod).Value) Then
							DataGridView1.Rows(x).Cells(imod).Style.ForeColor = Color.LightGray
						End If
					Next imod
				End If
			End If
		Next x

		' Follow-up recalculation runs only when the merged day codes changed, not when only grid
		' cells changed. The order is norm hours first, then working rules, then the grid check.
		If udd Then
			If Norm Then Normtimer()
			If CountPeople Then WorkingRules("")
			If TjekTraad Then Tjek_DGV_med_traad(-1, -1)
		End If
		Aendrefelt_gem_ej = False
	End Sub

End Class
