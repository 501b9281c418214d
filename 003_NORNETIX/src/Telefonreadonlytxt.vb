' Shows three phone lists (general directory, local numbers, personal numbers) in three grids and
' filters them as the user types. Loading the form defines the grid columns and then clicks the
' opdatere button, which runs Tlf_udfyld. Tlf_udfyld first calls Tlftxt.create_txtorg_from_txtbin
' and then reads tlf.org, a semicolon-separated text file, once for each record prefix.
' TextBox1_TextChanged only hides or shows rows that are already loaded and recolours the visible
' ones. Typing and entering any grid cell also click Nyheder.Timeroutbutton.
Imports System.IO
Public Class Telefonreadonlytxt
    Dim constring As String
    Dim MaxRowsTlf As Integer
    Dim MaxRowsLokal As Integer
    Dim MaxRowsPerson As Integer

    ''' <summary>
    ''' Fixes the window size and builds the grid columns in code. The column names are the keys
    ''' TextBox1_TextChanged reads cells by, so renaming a column here means renaming it there too.
    ''' </summary>
    Private Sub Tlf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = FormBorderStyle.FixedDialog

        PersonGridView.Columns.Add("Navn", "Navn")
        PersonGridView.Columns.Add("Tlf", "Tlf")
        PersonGridView.Columns.Add("Tlfmob", "Tlfmob")

        LokalGridView.Columns.Add("Navn", "Navn")
        LokalGridView.Columns.Add("Tlf", "Tlf")

        DataGridView1.Columns.Add("Navn", "Navn")
        DataGridView1.Columns.Add("Tlf", "Tlf")
        DataGridView1.Columns.Add("Sogeord", "Sogeord")

        DataGridView1.Columns("Navn").Width = "120"
        DataGridView1.Columns("Tlf").Width = "100"
        DataGridView1.Columns("Sogeord").Width = "170"
        ' Runs Tlf_udfyld so the grids are filled on open. It must come after the columns are
        ' added, because Rows.Add maps its values onto the existing columns in order.
        opdatere.PerformClick()
    End Sub

    ''' <summary>
    ''' Clears all three grids first, so repeated clicks rebuild the lists instead of appending
    ''' duplicates. The stripe counter rowcounts is declared once and is not reset between the three
    ''' passes, so each grid's first colour continues the alternation where the previous grid
    ''' stopped.
    ''' </summary>
    Private Sub Tlf_udfyld(sender As Object, e As EventArgs) Handles opdatere.Click
        DataGridView1.Rows.Clear()
        LokalGridView.Rows.Clear()
        PersonGridView.Rows.Clear()
        Dim rowcounts As Integer = 0

        ' Runs before the existence check below. If tlf.org is still absent afterwards, the grids
        ' stay empty and no error is shown.
        Tlftxt.create_txtorg_from_txtbin(Login_Offline.Newest_Folder)
        If IO.File.Exists(DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\tlf.org") Then
            Dim FNtlforg As String
            FNtlforg = DatoHelper.DrevC("PlanerTXT") & "\Nornetix\HOStemp\Planertxt\tlf.org"
            Dim StreamReadertlforg As New StreamReader(FNtlforg)

            Dim Everythingtlforg As String
            Dim FirstBittlforg As String
            Dim SecondBittlforg As String
            Dim ThirdBittlforg As String
            Dim FifthBittlforg As String
            Dim rownr As Integer

            'indlæser Telefonbog
            While StreamReadertlforg.Peek <> -1
                Everythingtlforg = StreamReadertlforg.ReadLine
                ' The length test keeps Substring(0, 11) from throwing on short lines such as
                ' blank ones.
                If Everythingtlforg.Length > 10 Then
                    ' The prefix match is exact and case-sensitive; lines with any other prefix
                    ' are skipped in this pass.
                    If Everythingtlforg.Substring(0, 11) = "Telefonbog;" Then
                        Everythingtlforg = Everythingtlforg.Substring(11, Everythingtlforg.Length - 11)
                        ' InStr is 1-based, so InStr - 1 is the length of the field before the
                        ' first ';'. Example: remainder "Anna;1234;kantine;" gives InStr 5, field
                        ' "Anna", and the new remainder Substring(5, 13) = "1234;kantine;". Every
                        ' field read, including the last, must end with ';'. Otherwise InStr
                        ' returns 0, Substring gets length -1, and it throws.
                        FirstBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        Everythingtlforg = Everythingtlforg.Substring(InStr(Everythingtlforg, ";"), Everythingtlforg.Length - InStr(Everythingtlforg, ";"))

                        SecondBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        Everythingtlforg = Everythingtlforg.Substring(InStr(Everythingtlforg, ";"), Everythingtlforg.Length - InStr(Everythingtlforg, ";"))

                        ThirdBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        DataGridView1.Rows.Add(FirstBittlforg, SecondBittlforg, ThirdBittlforg)

                        rowcounts = rowcounts + 1
                        ' Colours rows in alternation: the counter goes 1 (white), then 2 (light
                        ' blue, reset to 0), so rows 0, 2, 4 are white and rows 1, 3, 5 are blue
                        ' when the counter starts at 0.
                        If rowcounts > 1 Then
                            ' rownr is the index of the row just added. It starts at 0 because an
                            ' undeclared Integer defaults to 0, and it must rise by exactly one
                            ' per Rows.Add to stay in step.
                            DataGridView1.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                            rowcounts = 0
                        Else
                            DataGridView1.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                        End If
                        rownr = rownr + 1
                    End If
                End If
            End While

            'indlæser Lokale numre
            StreamReadertlforg.Close()
            ' Reopens the file to read again from the start. Each pass scans the whole file, so
            ' records of different kinds may appear in any order and mixed together.
            StreamReadertlforg = New StreamReader(FNtlforg)
            rownr = 0
            While StreamReadertlforg.Peek <> -1
                Everythingtlforg = StreamReadertlforg.ReadLine
                ' The 8-character prefix "Lokalnr;" needs at least 8 characters. Only two fields
                ' are taken, so the second one must still end with ';'.
                If Everythingtlforg.Length > 7 Then
                    If Everythingtlforg.Substring(0, 8) = "Lokalnr;" Then
                        Everythingtlforg = Everythingtlforg.Substring(8, Everythingtlforg.Length - 8)
                        FirstBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        Everythingtlforg = Everythingtlforg.Substring(InStr(Everythingtlforg, ";"), Everythingtlforg.Length - InStr(Everythingtlforg, ";"))

                        SecondBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)

                        LokalGridView.Rows.Add(FirstBittlforg, SecondBittlforg)

                        rowcounts = rowcounts + 1
                        If rowcounts > 1 Then
                            LokalGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                            rowcounts = 0
                        Else
                            LokalGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                        End If
                        rownr = rownr + 1
                    End If
                End If
            End While

            'indlæser Personlige numre
            StreamReadertlforg.Close()
            StreamReadertlforg = New StreamReader(FNtlforg)
            rownr = 0
            While StreamReadertlforg.Peek <> -1
                Everythingtlforg = StreamReadertlforg.ReadLine
                If Everythingtlforg.Length > 9 Then
                    ' This prefix is lowercase, unlike the other two. The third field goes into
                    ' the Tlfmob column.
                    If Everythingtlforg.Substring(0, 10) = "personlig;" Then
                        Everythingtlforg = Everythingtlforg.Substring(10, Everythingtlforg.Length - 10)
                        FirstBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        Everythingtlforg = Everythingtlforg.Substring(InStr(Everythingtlforg, ";"), Everythingtlforg.Length - InStr(Everythingtlforg, ";"))

                        SecondBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        Everythingtlforg = Everythingtlforg.Substring(InStr(Everythingtlforg, ";"), Everythingtlforg.Length - InStr(Everythingtlforg, ";"))

                        FifthBittlforg = Everythingtlforg.Substring(0, InStr(Everythingtlforg, ";") - 1)
                        PersonGridView.Rows.Add(FirstBittlforg, SecondBittlforg, FifthBittlforg)

                        rowcounts = rowcounts + 1
                        If rowcounts > 1 Then
                            PersonGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                            rowcounts = 0
                        Else
                            PersonGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                        End If
                        rownr = rownr + 1
                    End If
                End If
            End While
            StreamReadertlforg.Close()
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    ''' <summary>
    ''' Runs on every keystroke, scanning all rows of all three grids. The match is a
    ''' case-insensitive substring test on each row's text columns. An empty search box matches
    ''' every row, because IndexOf("") returns 0, which shows everything again.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Clicks the same Nyheder.Timeroutbutton as the three CellEnter handlers below, so both
        ' typing and moving between cells trigger it.
        Nyheder.Timeroutbutton.PerformClick()
        'søg efter flere felter
        Dim rownr As Integer = 0
        Dim rowcount As Integer = 0
        Dim strname1 As String
        Dim strtlf0 As String
        Dim strsog1 As String
        Dim strtlf2 As String

        'alle felter

        While rownr < DataGridView1.RowCount
            strname1 = DataGridView1.Rows(rownr).Cells("Navn").Value.ToString.ToLower
            strtlf0 = DataGridView1.Rows(rownr).Cells("Tlf").Value.ToString.ToLower
            strsog1 = DataGridView1.Rows(rownr).Cells("Sogeord").Value.ToString.ToLower

            If strname1.IndexOf(Me.TextBox1.Text.ToLower) > -1 Or strtlf0.IndexOf(Me.TextBox1.Text.ToLower) > -1 Or strsog1.IndexOf(Me.TextBox1.Text.ToLower) > -1 Then

                DataGridView1.Rows(rownr).Visible = True
                rowcount = rowcount + 1
                ' The stripe counter counts only visible rows, so alternation stays regular after
                ' rows are hidden. Example: if only rows 3 and 7 match, row 3 turns white and row
                ' 7 blue.
                If rowcount > 1 Then
                    DataGridView1.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                    rowcount = 0
                Else
                    DataGridView1.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                End If
            Else
                DataGridView1.Rows(rownr).Visible = False
            End If
            rownr = rownr + 1
        End While

        ' Both counters restart for each grid, so each filtered list starts its striping with
        ' white.
        rowcount = 0
        rownr = 0
        'lokale numre
        While rownr < LokalGridView.RowCount
            strname1 = LokalGridView.Rows(rownr).Cells("Navn").Value.ToString.ToLower
            strtlf0 = LokalGridView.Rows(rownr).Cells("Tlf").Value.ToString.ToLower
            ' Local numbers are matched on name and number only, as they have no third column.
            If strname1.IndexOf(Me.TextBox1.Text.ToLower) > -1 Or strtlf0.IndexOf(Me.TextBox1.Text.ToLower) > -1 Then
                LokalGridView.Rows(rownr).Visible = True
                rowcount = rowcount + 1
                If rowcount > 1 Then
                    LokalGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                    rowcount = 0
                Else
                    LokalGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                End If
            Else
                LokalGridView.Rows(rownr).Visible = False
            End If
            rownr = rownr + 1
        End While

        'personlige numre
        rowcount = 0
        rownr = 0
        While rownr < PersonGridView.RowCount
            strname1 = PersonGridView.Rows(rownr).Cells("Navn").Value.ToString.ToLower
            strtlf0 = PersonGridView.Rows(rownr).Cells("Tlf").Value.ToString.ToLower
            strtlf2 = PersonGridView.Rows(rownr).Cells("Tlfmob").Value.ToString.ToLower
            ' Personal numbers are matched on name, phone and mobile columns.
            If strname1.IndexOf(Me.TextBox1.Text.ToLower) > -1 Or strtlf0.IndexOf(Me.TextBox1.Text.ToLower) > -1 Or strtlf2.IndexOf(Me.TextBox1.Text.ToLower) > -1 Then
                PersonGridView.Rows(rownr).Visible = True
                rowcount = rowcount + 1
                If rowcount > 1 Then
                    PersonGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.FromArgb(233, 249, 255)
                    rowcount = 0
                Else
                    PersonGridView.Rows.Item(rownr).DefaultCellStyle.BackColor = Color.White
                End If
            Else
                PersonGridView.Rows(rownr).Visible = False
            End If
            rownr = rownr + 1
        End While
    End Sub

    Private Sub LukToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LukToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to CellEnter, so it fires whenever a cell becomes
    ''' current, whether by click or keyboard.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick_1(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        Nyheder.Timeroutbutton.PerformClick()
    End Sub

    Private Sub LokalGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles LokalGridView.CellEnter
        Nyheder.Timeroutbutton.PerformClick()
    End Sub

    Private Sub PersonGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles PersonGridView.CellEnter
        Nyheder.Timeroutbutton.PerformClick()
    End Sub

    Private Sub TelefonNrToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TelefonNrToolStripMenuItem.Click
        ' Opens Redtlf modally with this form as owner. The grids are not reloaded when it closes;
        ' clicking opdatere rereads the file.
        Dim Tlfform As New Redtlf
        Tlfform.ShowDialog(Me)
    End Sub
End Class
