' Shared helpers for the vikar and shift-sale features of the plan grid. They build
' VagterTilsalgStructure entries from the Vagt and VagtTilbudt tables and pad grid cells with
' blank lines to make room for them. They also save a shift offered for sale and notify matching
' users, fill checked list boxes with groups, competences and agreements, and evaluate an
' employee's time rules. Most methods read shared state from Plan_new (its grid, DGV1ST, plannr
' and dsbrugernavn) and the unqualified Lokalnogle, so Plan_new must be loaded before they run.
' Ids pass between methods as "-"-joined text such as "3-8-12", and user ids as "[id]," tokens
' matched by InStr with their delimiters. UdfyldLedigeVagter fills the array that
' FindIdForVagtsalgString and SpaceForVagtLedig later read by index.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Net.Security
Imports System.Security.Policy
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports NORNETIX.Plan_new

''' <summary>
''' Derives from Component only to follow the designer pattern; every working member is Shared, so
''' callers use the class name without an instance.
''' </summary>
Public Class VikarHelper
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Container created by InitializeComponent and disposed with this component; nothing is added
    ''' to it here.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first so components exists, then registers with the
        ' container so that disposing the container also disposes this instance.
        MyClass.New()
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only on explicit disposal, not on the path where disposing is
            ' False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Component cleanup runs even if disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Rebuilds VagterTilSalg with one slot per Vagt row, in the same order, so index Y in the
    ''' array refers to Vagt row Y. Slots whose date has no grid column, or whose Rum has no grid
    ''' row, keep default values. A shift matches a column when its Dato equals the column
    ''' HeaderCell.Tag, and a grid row when DGV1ST of that row has Nr equal to Rum. When VikarModul
    ''' is False or the Vagt table is absent, nothing happens and VagterTilSalg keeps its old
    ''' contents.
    ''' </summary>
    Public Shared Sub UdfyldLedigeVagter(VikarModul As Boolean, ByRef Datagridview1 As DataGridView, dsSalg As DataSet, dsSalgTilbudt As DataSet, ByRef VagterTilSalg() As VagterTilsalgStructure, Parameter As String)
        If VikarModul AndAlso dsSalg.Tables("Vagt") IsNot Nothing Then
            ' An empty Vagt table gives ReDim(-1), a zero-length array, so later index lookups
            ' find nothing.
            ReDim VagterTilSalg(dsSalg.Tables("Vagt").Rows.Count - 1)
            For row2 = 0 To dsSalg.Tables("Vagt").Rows.Count - 1
                For col2 = 0 To Datagridview1.Columns.Count - 1
                    ' The comparison is made on Object values, so Dato and the header Tag must be
                    ' of comparable types, such as integer dates.
                    If dsSalg.Tables("Vagt").Rows(row2)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag Then
                        'id er først
                        If dsSalg.Tables("Vagt").Rows(row2)("Codning") IsNot Nothing Then
                            ' Grid rows are looked up in DGV1ST by index, so DGV1ST must hold one
                            ' entry per grid row in the same order.
                            For row3 = 0 To Datagridview1.Rows.Count - 1
                                If DGV1ST(row3).Nr = dsSalg.Tables("Vagt").Rows(row2)("Rum") Then
                                    VagterTilSalg(row2).Id1 = dsSalg.Tables("Vagt").Rows(row2)("Id1")
                                    VagterTilSalg(row2).Nr = dsSalg.Tables("Vagt").Rows(row2)("Rum")
                                    VagterTilSalg(row2).Dat = dsSalg.Tables("Vagt").Rows(row2)("Dato")
                                    VagterTilSalg(row2).Antal = dsSalg.Tables("Vagt").Rows(row2)("Antal")

                                    ' Counts the offers (VagtTilbudt rows) for the same Rum and
                                    ' date that have IndsatDato "0" and are either untied or tied
                                    ' to this shift, and whose user is employed in plannr on that
                                    ' day.
                                    Dim AntalTilmeldte As Integer = 0
                                    For row As Integer = 0 To dsSalgTilbudt.Tables("VagtTilbudt").Rows.Count - 1

                                        ' Both branches share the Rum, date and IndsatDato tests
                                        ' and differ only in VagtID: an empty string marks an
                                        ' offer not tied to one shift, otherwise VagtID must equal
                                        ' this shift's Id1. A DBNull VagtID gives "" through
                                        ' ToString, so it counts as untied.
                                        If (dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Rum") = DGV1ST(row3).Nr AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag AndAlso
                                            dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("IndsatDato").ToString = "0" AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("VagtID").ToString = "") _
                                            OrElse (dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Rum") = DGV1ST(row3).Nr AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("IndsatDato").ToString = "0" AndAlso
                                            dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("VagtID").ToString = dsSalg.Tables("Vagt").Rows(row2)("Id1")) Then

                                            ' The user is loaded from the offer's Id11 so that
                                            ' Ansat_denne_dag can check its planAnsat against the
                                            ' column date; offers from users not employed that day
                                            ' are not counted.
                                            Dim AnsatUserVikar As Object = New SingleUser
                                            GetSingelUserFromId1(AnsatUserVikar, dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Id11"))
                                            If Ansat_denne_dag(plannr, AnsatUserVikar.planAnsat, Datagridview1.Columns(col2).HeaderCell.Tag, "") = "Ja" Then
                                                AntalTilmeldte += 1
                                            End If
                                        End If
                                    Next

                                    VagterTilSalg(row2).AntalTilmeldte = AntalTilmeldte
                                    ' Line breaks in the type name become spaces so the label
                                    ' stays on one line; names over 30 characters are cut to their
                                    ' first 29, e.g. a 35-character name keeps 29.
                                    Dim Rumtype As String = dsSalg.Tables("Vagt").Rows(row2)("Rumtype").ToString.Replace(Chr(13) & Chr(10), " ")
                                    If Rumtype.Length > 30 Then
                                        Rumtype = Rumtype.Substring(0, 29)
                                    End If
                                    ' Label format is type, Antal and the count, e.g. "Vagt A | 2
                                    ' ledige / 1 tilmeldte".
                                    VagterTilSalg(row2).Tekst = Rumtype & " | " & dsSalg.Tables("Vagt").Rows(row2)("Antal").ToString & " ledige / " & AntalTilmeldte & " tilmeldte"
                                    ' The empty Catch means a failure while reading Codning leaves
                                    ' Coding at its previous value and the loop goes on.
                                    Try
                                        VagterTilSalg(row2).Coding = dsSalg.Tables("Vagt").Rows(row2)("Codning").ToString
                                    Catch ex As Exception
                                    End Try
                                    ' With "Insert space", two CR LF NUL groups are appended to
                                    ' the cell, each adding a line break below its text, and the
                                    ' row height is recalculated to fit. The shared flag on
                                    ' Plan_new is raised only while the cell is being changed.
                                    If Parameter = "Insert space" Then
                                        Plan_new.Aendrefelt_gem_ej = True
                                        Datagridview1.Rows(row3).Cells(col2).Value += Chr(13) & Chr(10) & Chr(0) & Chr(13) & Chr(10) & Chr(0)
                                        Datagridview1.AutoResizeRow(row3)
                                        Plan_new.Aendrefelt_gem_ej = False
                                    End If
                                End If
                            Next
                            ' Leaves the column loop after the first column whose date matches, so
                            ' each Vagt row is placed in at most one column.
                            Exit For
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Uses the same matching and counting as UdfyldLedigeVagter, but for a grid whose rows carry
    ''' their function number in HeaderCell.Tag as the second "|"-separated part. It skips the
    ''' employment check on offers, keeps the full Rumtype text and leaves the grid cells unchanged.
    ''' </summary>
    Public Shared Sub UdfyldLedigeVagterOversigt(VikarModul As Boolean, ByRef Datagridview1 As DataGridView, dsSalg As DataSet, dsSalgTilbudt As DataSet, ByRef VagterTilSalg() As VagterTilsalgStructure, Parameter As String)
        If VikarModul AndAlso dsSalg.Tables("Vagt") IsNot Nothing Then
            ReDim VagterTilSalg(dsSalg.Tables("Vagt").Rows.Count - 1)
            For row2 = 0 To dsSalg.Tables("Vagt").Rows.Count - 1
                For col2 = 0 To Datagridview1.Columns.Count - 1
                    If dsSalg.Tables("Vagt").Rows(row2)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag Then
                        'id er først
                        If dsSalg.Tables("Vagt").Rows(row2)("Codning") IsNot Nothing Then
                            For row3 = 0 To Datagridview1.Rows.Count - 1
                                ' Every row header Tag must contain at least one "|", otherwise
                                ' mytekst(1) is out of range; e.g. a Tag of "A|12" gives 12 as the
                                ' function number.
                                Dim mytekst() As String = Datagridview1.Rows(row3).HeaderCell.Tag.ToString.Split("|")
                                If mytekst(1) = dsSalg.Tables("Vagt").Rows(row2)("Rum") Then
                                    VagterTilSalg(row2).Id1 = dsSalg.Tables("Vagt").Rows(row2)("Id1")
                                    VagterTilSalg(row2).Nr = dsSalg.Tables("Vagt").Rows(row2)("Rum")
                                    VagterTilSalg(row2).Dat = dsSalg.Tables("Vagt").Rows(row2)("Dato")
                                    VagterTilSalg(row2).Antal = dsSalg.Tables("Vagt").Rows(row2)("Antal")

                                    Dim AntalTilmeldte As Integer = 0
                                    For row As Integer = 0 To dsSalgTilbudt.Tables("VagtTilbudt").Rows.Count - 1

                                        If (dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Rum") = mytekst(1) AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag AndAlso
                                            dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("IndsatDato").ToString = "0" AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("VagtID").ToString = "") _
                                            OrElse (dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Rum") = mytekst(1) AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("Dato") = Datagridview1.Columns(col2).HeaderCell.Tag AndAlso dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("IndsatDato").ToString = "0" AndAlso
                                            dsSalgTilbudt.Tables("VagtTilbudt").Rows(row)("VagtID").ToString = dsSalg.Tables("Vagt").Rows(row2)("Id1")) Then
                                            ' Unlike UdfyldLedigeVagter, every matching offer
                                            ' counts here, whether or not its user is employed on
                                            ' that day.
                                            AntalTilmeldte += 1
                                        End If
                                    Next

                                    VagterTilSalg(row2).AntalTilmeldte = AntalTilmeldte
                                    VagterTilSalg(row2).Tekst = dsSalg.Tables("Vagt").Rows(row2)("Rumtype").ToString & " | " & dsSalg.Tables("Vagt").Rows(row2)("Antal").ToString & " ledige / " & AntalTilmeldte & " tilmeldte"
                                    Try
                                        VagterTilSalg(row2).Coding = dsSalg.Tables("Vagt").Rows(row2)("Codning").ToString
                                    Catch ex As Exception
                                    End Try
                                    If Parameter = "Insert space" Then
                                    End If
                                End If
                            Next
                            Exit For
                        End If
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Adds or strips the blank-line padding in one cell after a shift has been offered or
    ''' withdrawn. Insert looks up how many VagterTilSalg entries fall on the cell and appends two
    ''' CR LF NUL groups per entry; e.g. "3-7" from FindIdForVagtsalgString adds four groups.
    ''' Removal runs even when VikarModul is False. The function returns no value.
    ''' </summary>
    Public Shared Function SpaceForVagtLedig(VikarModul As Boolean, ByRef Datagridview1 As DataGridView, VagterTilSalg() As VagterTilsalgStructure, Col As Integer, Row As Integer, Parameter As String) As Object
        If VikarModul OrElse Parameter.ToLower = "remove space" Then
            Plan_new.Aendrefelt_gem_ej = True
            If Parameter = "Insert space" Then
                Dim Freefunk As String = FindIdForVagtsalgString(VagterTilSalg, Col, Row)
                ' FindIdForVagtsalgString returns Nothing when Col or Row is -1; VB compares a
                ' Nothing string as equal to "", so no padding is added in that case.
                If Freefunk <> "" Then
                    For count = 0 To Freefunk.Split("-").Length - 1
                        Datagridview1.Rows(Row).Cells(Col).Value += Chr(13) & Chr(10) & Chr(0) & Chr(13) & Chr(10) & Chr(0)
                    Next
                    Datagridview1.AutoResizeRow(Row)
                End If
            End If
            If Parameter = "Remove space" Then
                ' Only CR LF sequences followed by NUL are removed, so ordinary line breaks typed
                ' into the cell remain.
                Datagridview1.Rows(Row).Cells(Col).Value = Datagridview1.Rows(Row).Cells(Col).Value.replace(Chr(13) & Chr(10) & Chr(0), "")
            End If
            Plan_new.Aendrefelt_gem_ej = False
        End If
    End Function
    '
    ' FindIdForVagtsalgString.
    '
    ' My function, 
    ' get value to check if there is vagtsalg in this cell.
    '
    Public Shared Function FindIdForVagtsalgString(VagterTilSalg() As VagterTilsalgStructure, Col As Integer, Row As Integer) As Object
        ' Returns the array indexes of the matching VagterTilSalg entries, not their Id1 values,
        ' joined with "-". An entry matches when its date equals the column's HeaderCell.Tag and
        ' its Nr equals DGV1ST(Row).Nr. Indexes 2 and 5 give "2-5-", which is trimmed to "2-5"; no
        ' match gives "". Col and Row index the Plan_new form's DataGridView1, whose column tags
        ' are converted to Integer.
        If VagterTilSalg IsNot Nothing AndAlso Col <> -1 AndAlso Row <> -1 Then
            Dim myDato As Integer = My.Forms.Plan_new.DataGridView1.Columns(Col).HeaderCell.Tag
            Dim MyNr As Integer = Plan_new.DGV1ST(Row).Nr
            Dim id1 As String = ""
            For Y = 0 To VagterTilSalg.Length - 1
                If VagterTilSalg(Y).Dat = myDato AndAlso VagterTilSalg(Y).Nr = MyNr Then
                    id1 &= Y & "-"
                End If
            Next
            Dim Test = InStr(id1, "5043")

            Return id1.Trim("-")
        End If
    End Function


    ''' <summary>
    ''' Creates or updates the Vagtersalgtilbyd row for one function on one date in the plan. It
    ''' first stamps the Ugeplan row for that date and plan with the current time and user, then
    ''' loads any row matching Id1, plan, Lnogle, date and Rum. With no match a new row is inserted
    ''' and matching users are notified; with a match only the editable fields are overwritten and
    ''' no notification is sent.
    ''' </summary>
    Public Shared Sub SaveFreeFunction(Id1 As Integer, Plannr As Integer, FunctionNr As Integer, FunctionNavn As String, NumberOfPersons As Integer, Dat As Integer, Comment As String,
                             Kompetence As String, Overenskomst As String, GroupMember As String, SendNoteToUser As String, Codning As String, FirstUserGetFunktion As Boolean, Deadline As Integer, OnlyUsers As String)
        Dim dsFriFunk As New DataSet
        Dim dsSpcKomp As New DataSet
        Dim dsAployee As New DataSet
        Dim dsUser As New DataSet

        ' Apostrophes in the user name are doubled so the name stays inside the SQL string
        ' literal; the timestamp's "/" and "." separators are replaced by "-" and ":".
        connect_db.SQL_command("Update Ugeplan Set andret = '" & Date.Now.ToString.Replace("/", "-").Replace(".", ":") & "' , andret_af = '" & Logon_user.Navn.Replace("'", "''") & "'  where Dato = " & Dat & " and Lnogle = '" & Lokalnogle & "' and Aplan = " & Plannr, "", Nothing, True, "")

        ' SQL_con returns the filled DataSet at index 0 and its adapter at index 1; the adapter is
        ' kept so SQL_SaveDataset can write the changed table back.
        Dim Ds As Object() = SQL_con("SELECT * FROM Vagtersalgtilbyd where Id1 = " & Id1 & " and [Plan] = " & Plannr & " and Lnogle = '" & Lokalnogle & "' and  Dato = " & Dat & " and Rum = " & FunctionNr, "Vagt", "vagtersalgopret_new Button1_Click", Nothing, True, True, "", "")
        dsFriFunk = Ds(0)
        Dim adapterFriFunk As System.Data.SqlClient.SqlDataAdapter = Ds(1)

        If dsFriFunk.Tables("Vagt").Rows.Count = 0 Then
            'frifunktion findes ikke
            Dim newrow As DataRow = dsFriFunk.Tables("Vagt").NewRow()
            newrow("Plan") = Plannr
            newrow("Lnogle") = Lokalnogle
            newrow("Dato") = Dat
            newrow("Datoudlob") = Deadline
            newrow("Rum") = FunctionNr
            newrow("Rumtype") = FunctionNavn
            newrow("Tekst") = Comment
            newrow("Antal") = NumberOfPersons

            newrow("Kompetence") = Kompetence
            newrow("Overenskomst") = Overenskomst
            newrow("GroupMember") = GroupMember
            newrow("Codning") = Codning
            newrow("FirstUserGetFunktion") = FirstUserGetFunktion
            newrow("SendNoteToUser") = SendNoteToUser
            newrow("OnlyUsers") = OnlyUsers

            ' LogDatoTid keeps at most 49 characters of the time followed by "Af" and the user
            ' name, so a long name is cut at its end.
            Dim logD As String = Date.Now & " Af " & Logon_user.Navn
            If logD.Length > 49 Then
                logD = logD.Substring(0, 49)
            End If
            newrow("LogDatoTid") = logD

            dsFriFunk.Tables("Vagt").Rows.Add(newrow)
            SQL_SaveDataset(dsFriFunk, adapterFriFunk, "Vagt", "vagtersalgopret_new Button1_Click", Nothing, True, "", "", "")
            ' Passing Id 0 makes SendNotificationVikar take the newest row for this function and
            ' date, which is the row just saved, because its new Id1 is not known here.
            SendNotificationVikar(Dat, FunctionNr, 0)
        Else
            ' Plan, date, Rum and Rumtype are left as stored; only the deadline, text, rule
            ' fields, count and user list change.
            dsFriFunk.Tables("Vagt").Rows(0)("Datoudlob") = Deadline
            dsFriFunk.Tables("Vagt").Rows(0)("Tekst") = Comment

            dsFriFunk.Tables("Vagt").Rows(0)("Kompetence") = Kompetence
            dsFriFunk.Tables("Vagt").Rows(0)("Overenskomst") = Overenskomst
            dsFriFunk.Tables("Vagt").Rows(0)("GroupMember") = GroupMember
            dsFriFunk.Tables("Vagt").Rows(0)("Codning") = Codning
            dsFriFunk.Tables("Vagt").Rows(0)("FirstUserGetFunktion") = FirstUserGetFunktion
            dsFriFunk.Tables("Vagt").Rows(0)("SendNoteToUser") = SendNoteToUser

            dsFriFunk.Tables("Vagt").Rows(0)("Antal") = NumberOfPersons
            dsFriFunk.Tables("Vagt").Rows(0)("OnlyUsers") = OnlyUsers

            SQL_SaveDataset(dsFriFunk, adapterFriFunk, "Vagt", "vagtersalgopret_new Button1_Click", Nothing, True, "", "", "")

        End If
    End Sub

    ''' <summary>
    ''' Sends one notification about a shift offered for sale to the users allowed and qualified to
    ''' take it. The target row is read back from Vagtersalgtilbyd. Recipients come from
    ''' Plan_new.dsbrugernavn, filtered by OnlyUsers or group membership and then by HasUserKomp on
    ''' function Nr and the date, and are collected as distinct FatherID values.
    ''' </summary>
    Public Shared Sub SendNotificationVikar(dat As Integer, Nr As Integer, Id As Integer)
        Dim Srekke1 As String = "SELECT TOP 1 * FROM Vagtersalgtilbyd where Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Rum = " & Nr & " and Dato = " & dat & "  and Id1 = " & Id & " order by id1 desc"
        ' With Id 0 the Id1 condition is dropped, so the highest Id1 for that function and date is
        ' taken.
        If Id = 0 Then
            '2023-01-10 when use insert on newly added nofunk now id not die.
            Srekke1 = "SELECT TOP 1 * FROM Vagtersalgtilbyd where Lnogle = '" & Lokalnogle & "' and [Plan] = " & Plan_new.plannr & " and Rum = " & Nr & " and Dato = " & dat & "    order by id1 desc"

        End If
        Dim DS4 As DataSet = SQL_con(Srekke1, "LastID",
            "vagtersalgopret_new Button1_Click", Nothing, False, True, "", "")
        ' The query must return a row; Id is replaced by the stored Id1 so the notification refers
        ' to the actual row.
        Id = DS4.Tables("LastID").Rows(0)("Id1").ToString
        Dim OnlyUsers As String = DS4.Tables("LastID").Rows(0)("OnlyUsers").ToString
        Dim GroupMember As String = DS4.Tables("LastID").Rows(0)("GroupMember").ToString
        Dim Codning As String = DS4.Tables("LastID").Rows(0)("Codning").ToString
        Dim Tekst As String = DS4.Tables("LastID").Rows(0)("Tekst").ToString
        Dim GroupMemberAll As String = ""

        ' GroupMember holds group ids joined with "-". Non-numeric parts are skipped, and each id
        ' that finds exactly one group adds the member text from Grupper.findInGroup for the date
        ' to GroupMemberAll.
        Dim Medarbejdere() As String = GroupMember.Split("-")
        For y = 0 To Medarbejdere.Length - 1
            If IsNumeric(Medarbejdere(y)) Then
                Srekke1 = "SELECT * FROM Grupper where Id1 = " & Medarbejdere(y) & " and Lnogle = '" & Lokalnogle & "'"
                Dim ds20 As DataSet = SQL_con(Srekke1, "Gruppe",
                    "Load_medlemmer", Nothing, False, True, "", "")

                If ds20.Tables("Gruppe").Rows.Count = 1 Then
                    Dim GroupMem As String = Grupper.findInGroup(ds20.Tables("Gruppe").Rows(0)("Medlemmer"), dat, dat)
                    GroupMemberAll &= GroupMem
                End If
            End If
        Next
        Dim lastB As String = ""
        If lastB = "" Then
            For x = 0 To Plan_new.dsbrugernavn.Tables("Bruger").Rows.Count - 1
                Dim BrugerId As Object = Plan_new.dsbrugernavn.Tables("Bruger").Rows(x)("UserID")
                ' Three cases: with neither OnlyUsers nor GroupMember every user passes; with only
                ' groups, the user's "[UserID]" must appear in GroupMemberAll; with OnlyUsers set,
                ' groups are ignored and the id must be in that list. Padding both sides with "-"
                ' stops partial matches, e.g. 1 is not found in "-12-31-".
                If (OnlyUsers = "" AndAlso GroupMember = "") OrElse
                    (OnlyUsers = "" AndAlso GroupMember <> "" AndAlso InStr(GroupMemberAll, "[" & BrugerId & "]") > 0) OrElse
                    (OnlyUsers <> "" AndAlso InStr("-" & OnlyUsers & "-", "-" & BrugerId & "-") > 0) Then
                    If HasUserKomp(Plan_new.dsbrugernavn.Tables("Bruger").Rows(x)("Kompetence_alle").ToString, plannr, Nr, dat, dat) Then
                        ' Recipients are FatherID values, each added once, so two users with
                        ' FatherID 7 give "7-" rather than "7-7-".
                        If InStr("-" & lastB & "-", "-" & Plan_new.dsbrugernavn.Tables("Bruger").Rows(x)("FatherID") & "-") = 0 Then
                            lastB += Plan_new.dsbrugernavn.Tables("Bruger").Rows(x)("FatherID") & "-"
                        End If
                    End If
                End If

            Next
        End If


        Dim CodArray() As String = Codning.Split("|")
        ' A Codning with exactly three "|" parts is shown as its first two parts, each passed
        ' through FormaterTid and joined as start - end; any other shape is shown as stored.
        If CodArray.Length = 3 Then
            Codning = FormaterTid(CodArray(0)) & " - " & FormaterTid(CodArray(1))
        End If
        ' Nothing is sent when no user passes the filters. The message names the function from
        ' column 0 of Plan_new's grid row rowy and adds the shift text and the sender's name.
        If lastB <> "" Then
            NotificationCenter.SendNotification1(lastB, AfdKode, "Der er oprettet en vagt (" & Plan_new.DataGridView1.Rows(rowy).Cells(0).Value & ") til salg d. " & datetodato(dat, ""),
                                                 "Der er oprettet en vagt (" & Plan_new.DataGridView1.Rows(rowy).Cells(0).Value & ") (" & Codning & ") til salg d. " & datetodato(dat, "").ToShortDateString _
                                                 & Chr(13) & Chr(10) & Chr(13) & Chr(10) & Tekst & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Mvh " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & Logon_user.Navn,
                                                 "shift", dat, Id)
        End If
    End Sub
    ' GetValuesFromListBox.
    '
    ' My function, 
    ' To get UserId or komp or group.... akl the checked id in a CheckListBox
    '
    Public Shared Function GetValuesFromListBox(checkedListbox As CheckedListBox)
        ' Collects the ValueMember of each checked item as "-"-joined text, e.g. "3-8-12", or ""
        ' when nothing is checked. Each checked item is selected first because SelectedValue only
        ' reports the selected item, so the list box's selection changes as a side effect.
        Dim UserId As String = ""
        For i As Integer = 0 To checkedListbox.Items.Count - 1
            If checkedListbox.GetItemChecked(i) Then
                checkedListbox.SetSelected(i, True)
                UserId &= checkedListbox.SelectedValue.ToString & "-"
            End If
        Next
        Return UserId.Trim("-")
    End Function
    '
    ' GetUsersFromDGV.
    '
    ' My function, 
    ' To get UserId  in a datagridview akl all id in A cells called "ID1" 
    '
    Public Shared Function GetUsersFromDGV(ByVal DGV As DataGridView)
        ' Joins the Id1 cell of every grid row with "-"; each row must have a value in that cell,
        ' since ToString fails on Nothing. An empty grid gives "".
        Dim UserId As String = ""
        For row1 As Integer = 0 To DGV.Rows.Count - 1
            UserId &= DGV.Rows(row1).Cells("Id1").Value.ToString & "-"
        Next
        Return UserId.Trim("-")
    End Function

    ''' <summary>
    ''' Unless ShowAllCompetences is True, marks as deleted each competence whose KompNavn contains
    ''' the count suffix " - (0)". Rows already in Deleted state are skipped, because reading fields
    ''' of a deleted row throws. Deleted rows stay in the table until their changes are accepted.
    ''' </summary>
    Public Shared Sub RemoveCompetenceWithoutPersons(ByRef dsSpcKomp As DataTable, ShowAllCompetences As Boolean)
        If Not ShowAllCompetences Then
            If dsSpcKomp IsNot Nothing Then
                For row = 0 To dsSpcKomp.Rows.Count - 1
                    If dsSpcKomp.Rows(row).RowState <> DataRowState.Deleted Then
                        If InStr(dsSpcKomp.Rows(row)("KompNavn"), " - (0)") > 0 Then
                            '----Delete row in Datatable
                            dsSpcKomp.Rows(row).Delete()
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    '
    ' RemoveNumberOfKompetences.
    '
    ' My function, 
    ' 
    '
    Public Shared Function RemoveNumberOfKompetences(Name As String)
        '---------------VikarFind numbers in brackets -------------------------
        Dim Start = Name.IndexOf(" - (")
        ' Strips a " - (n)" suffix when n is numeric: "Leder - (3)" becomes "Leder", while "Leder
        ' - (x)" and names without " - (" come back unchanged. A " - (" must be followed somewhere
        ' by ")", otherwise the Substring length is negative and the call throws.
        If Start > -1 Then
            Dim Slut = Name.IndexOf(")", Start)
            Dim CheckIsnumber As String = Name.Substring(Start + 4, Slut - Start - 4)
            If IsNumeric(CheckIsnumber) Then
                Name = Name.Replace(" - (" & CheckIsnumber & ")", "")
            End If
        End If
        Return Name
    End Function
    '
    ' GruppeListboxUdfyld.
    '
    ' My sub, 
    ' For Listbox vikar/Vagtsalg and free function in setting
    '
    Public Shared Sub GruppeListboxUdfyld(ByRef GruppeListBox As CheckedListBox)
        '-----------------------Gruppe -----------------------------------------
        Dim ds20 As DataSet = SQL_con("SELECT * FROM Grupper where Lnogle = '" & Lokalnogle & "' order by Gruppenavn", "Gruppe", "Kompetence_Loa special kompetence", Nothing, False, True, "", "")
        ' The extra Selected column gives bound code a place to keep a per-row mark; the list
        ' shows Gruppenavn, sorted by name, and returns Id1 as the value.
        ds20.Tables("Gruppe").Columns.Add("Selected")

        With GruppeListBox
            .DataSource = ds20.Tables("Gruppe")
            .DisplayMember = "Gruppenavn"
            .ValueMember = "Id1"
            If ds20.Tables("Gruppe").Rows.Count > 0 Then
                .SelectedIndex = 0
            End If
        End With
    End Sub

    '
    ' EkstraKompetencerListBoxUdfyld.
    '
    ' My sub,
    '
    '
    Public Shared Sub EkstraKompetencerListBoxUdfyld(ByRef EkstraKompetencerListBox As CheckedListBox, dsbrugernavn As DataSet, plannr As Integer, Dat As Integer)
        ' Loads the competences whose PaaPlan list contains "-plannr-", so plan 3 does not match
        ' plan 13, and records for each one the users who hold it on Dat.
        Dim dsSpcKomp As DataSet = SQL_con("SELECT * FROM Kompetence where Lnogle = '" & Lokalnogle & "' and PaaPlan like '%-" & plannr & "-%' order by KompNavn", "SpcKomp", "Kompetence_Loa special kompetence", Nothing, False, True, "", "")
        dsSpcKomp.Tables("SpcKomp").Columns.Add("Selected")
        dsSpcKomp.Tables("SpcKomp").Columns.Add("UserWithKompetence")

        For row1 As Integer = 0 To dsSpcKomp.Tables("SpcKomp").Rows.Count - 1
            dsSpcKomp.Tables("SpcKomp").Rows(row1)("Beskrivelse") = ""
            For row As Integer = 0 To dsbrugernavn.Tables("Bruger").Rows.Count - 1
                ' Competences are checked with K before their Nr; each qualifying user adds
                ' "[Id1]," to UserWithKompetence, e.g. "[4],[9],".
                If HasUserKomp(dsbrugernavn.Tables("Bruger").Rows(row)("Kompetence_alle").ToString, plannr, "K" & dsSpcKomp.Tables("SpcKomp").Rows(row1)("Nr"), Dat, Dat) Then
                    dsSpcKomp.Tables("SpcKomp").Rows(row1)("UserWithKompetence") += "[" & dsbrugernavn.Tables("Bruger").Rows(row)("Id1") & "],"
                    ' AcceptChanges marks the row unchanged, so the computed values are not
                    ' treated as pending edits.
                    dsSpcKomp.Tables("SpcKomp").Rows(row1).AcceptChanges()
                End If
            Next

        Next

        ' The list box is rebound only when at least one competence exists; with none, its
        ' previous data source stays.
        If dsSpcKomp.Tables("SpcKomp").Rows.Count > 0 Then
            With EkstraKompetencerListBox
                .DataSource = dsSpcKomp.Tables("SpcKomp")
                .DisplayMember = "KompNavn"
                .ValueMember = "Nr"
                .SelectedIndex = 0
            End With
        End If

    End Sub
    '
    ' OverenskomstListboxUdfyld.
    '
    ' My sub,
    '
    '
    Public Shared Sub OverenskomstListboxUdfyld(ByRef OverenskomstComboListbox As CheckedListBox, dsbrugernavn As DataSet, plannr As Integer, Dat As Integer)
        ' Builds the agreement list with a leading "Alle" entry and keeps only the agreements that
        ' at least one user employed in the plan on Dat belongs to.
        Dim ds As DataSet = SQL_con("SELECT * FROM Overenskomster order by id", "Overenskomst", "overenskomst", Nothing, False, True, "", "")

        ds.Tables("Overenskomst").Columns.Add("Selected")
        ds.Tables("Overenskomst").Columns.Add("PersonsInThisOverenkomst")
        Dim localPersons As String = ""
        For row As Integer = 0 To ds.Tables("Overenskomst").Rows.Count - 1
            For row1 = 0 To dsbrugernavn.Tables("Bruger").Rows.Count - 1
                Dim Ansat_User_Vikar As Object = New SingleUser
                GetSingelUserFromId1(Ansat_User_Vikar, dsbrugernavn.Tables("Bruger").Rows(row1)("Id1").ToString)
                ' Only users employed in plannr on Dat are considered; the fourth "|"-separated
                ' part of the FindNorm_Overenskomst result is the agreement Id compared with the
                ' row.
                If Ansat_denne_dag(plannr, dsbrugernavn.Tables("Bruger").Rows(row1)("Plan_Ansat").ToString, Dat, "") = "Ja" Then
                    Dim Overenskost As String() = FindNorm_Overenskomst(plannr, dsbrugernavn.Tables("Bruger").Rows(row1)("Plan_Ansat").ToString, Dat,
                                                                        False, "", Overenskomst, OverenskomstRegler, Ansat_User_Vikar).ToString.Split("|")
                    If ds.Tables("Overenskomst").Rows(row)("Id").ToString = Overenskost(3) Then
                        ' The "[Id1]" test keeps each user once per agreement, and localPersons
                        ' gathers every matched user once for the Alle entry.
                        If InStr(ds.Tables("Overenskomst").Rows(row)("PersonsInThisOverenkomst").ToString, "[" & dsbrugernavn.Tables("Bruger").Rows(row1)("Id1").ToString & "]") = 0 Then
                            ds.Tables("Overenskomst").Rows(row)("PersonsInThisOverenkomst") += "[" & dsbrugernavn.Tables("Bruger").Rows(row1)("Id1").ToString & "],"
                            If InStr(localPersons, "[" & dsbrugernavn.Tables("Bruger").Rows(row1)("Id1").ToString & "]") = 0 Then
                                localPersons &= "[" & dsbrugernavn.Tables("Bruger").Rows(row1)("Id1").ToString & "],"
                            End If
                        End If
                    End If
                End If

            Next
        Next

        Dim row2 As DataRow
        ' Puts Alle at the top by adding a row at the end and moving Id, Name and
        ' PersonsInThisOverenkomst down one row, starting from the bottom. Other columns such as
        ' Beskrivelse stay with their physical row. Rows A, B thus become Alle, A, B.
        row2 = ds.Tables("Overenskomst").NewRow()
        row2("Beskrivelse") = "0"
        row2("Name") = "Alle"
        ds.Tables("Overenskomst").Rows.Add(row2)
        For row = ds.Tables("Overenskomst").Rows.Count - 1 To 1 Step -1
            ds.Tables("Overenskomst").Rows(row)("Id") = ds.Tables("Overenskomst").Rows(row - 1)("Id")
            ds.Tables("Overenskomst").Rows(row)("Name") = ds.Tables("Overenskomst").Rows(row - 1)("Name")
            ds.Tables("Overenskomst").Rows(row)("PersonsInThisOverenkomst") = ds.Tables("Overenskomst").Rows(row - 1)("PersonsInThisOverenkomst")
        Next
        ' Id 0 marks the Alle entry, which holds every matched user.
        ds.Tables("Overenskomst").Rows(0)("Id") = 0
        ds.Tables("Overenskomst").Rows(0)("Name") = " ---- Alle ----"
        ds.Tables("Overenskomst").Rows(0)("PersonsInThisOverenkomst") = localPersons

        'Removing those who have no employees in the overenskomst
        For row2234 = ds.Tables("Overenskomst").Rows.Count - 1 To 1 Step -1
            ' Chr(91) is "[", so rows whose person list holds no user token are deleted; the loop
            ' stops at 1, so the Alle row always stays and is the item checked after binding.
            If InStr(ds.Tables("Overenskomst").Rows(row2234)("PersonsInThisOverenkomst").ToString, Chr(91)) = 0 Then
                Dim t = ds.Tables("Overenskomst").Rows(row2234)("Name").ToString
                ds.Tables("Overenskomst").Rows(row2234).Delete()
            End If
        Next
        With OverenskomstComboListbox
            .DataSource = ds.Tables("Overenskomst")
            .DisplayMember = "Name"
            .ValueMember = "Id"
            .SelectedIndex = 0
        End With
        OverenskomstComboListbox.SetItemChecked(0, True)
    End Sub

    '
    ' PreferAvoidNonavalible.
    '
    ' My Function, 
    ' To return if person not available
    '
    Public Shared Function PreferAvoidNonavalible(DatasetRulesEmployee As DataSet, Id1 As Integer, Dat As Integer, FromTime As String, ToTime As String, Aplan As Integer)
        ' Checks the user's Timerules rows that cover Dat and apply either to this plan or to
        ' every plan (Aplan 0). The result starts as "OK". An AvoidPeriod match replaces it and
        ' ends the scan. A PreferTime match is appended, so the first one gives
        ' "OKPreferTime|from|to|time|time". An AviodTime match replaces everything collected so
        ' far. Entries are separated by Chr(255), and trailing separators are trimmed.
        Dim Back As String = "OK"

        ' DayOfWeek counts Sunday as 0 through Saturday as 6; SelectedDays is compared against
        ' this number, e.g. "1-3" matches a Wednesday (3).
        Dim Weekday As Integer = datetodato(Dat, "").DayOfWeek

        For rw = 0 To DatasetRulesEmployee.Tables("Timerules").Rows.Count - 1
            If DatasetRulesEmployee.Tables("Timerules").Rows(rw)("UserId") = Id1 AndAlso
                DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate") <= Dat AndAlso
                DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate") >= Dat Then
                If DatasetRulesEmployee.Tables("Timerules").Rows(rw)("Aplan") = 0 OrElse DatasetRulesEmployee.Tables("Timerules").Rows(rw)("Aplan") = Aplan Then
                    If DatasetRulesEmployee.Tables("Timerules").Rows(rw)("Type") = "AvoidPeriod" Then
                        Back = "AvoidPeriod|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate")
                        Exit For
                    End If
                    If DatasetRulesEmployee.Tables("Timerules").Rows(rw)("Type") = "PreferTime" Then
                        ' A time rule applies only when the weekday is in SelectedDays, the time
                        ' spans overlap and the date falls on the rule's EveryWeek cycle.
                        If InStr("-" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("SelectedDays") & "-", "-" & Weekday & "-") > 0 AndAlso
                            CheckTimeMatch(DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromTime"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToTime"), FromTime, ToTime) AndAlso
                            EveryWeekCheck(DatasetRulesEmployee.Tables("Timerules").Rows(rw)("EveryWeek"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate"), Dat) = "OK" Then
                            Back += "PreferTime|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromTime") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToTime") & Chr(255)
                        End If
                    End If
                    If DatasetRulesEmployee.Tables("Timerules").Rows(rw)("Type") = "AviodTime" Then
                        If InStr("-" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("SelectedDays") & "-", "-" & Weekday & "-") > 0 AndAlso
                            CheckTimeMatch(DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromTime"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToTime"), FromTime, ToTime) AndAlso
                            EveryWeekCheck(DatasetRulesEmployee.Tables("Timerules").Rows(rw)("EveryWeek"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate"), DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate"), Dat) = "OK" Then
                            Back = "AvoidTime|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromDate") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToDate") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("FromTime") & "|" & DatasetRulesEmployee.Tables("Timerules").Rows(rw)("ToTime") & Chr(255)
                        End If
                    End If

                End If
            End If
        Next
        Return Back.Trim(Chr(255))
    End Function
    '
    ' CheckTimeMatch.
    '
    ' My function, 
    ' To return true if timeperiods match
    '
    Public Shared Function CheckTimeMatch(ActTimeFrom As Integer, ActTimeTo As Integer, FunkTimeFrom As Integer, FunkTimeTo As Integer) As Boolean
        ' Times are HHMM integers; an end at or before its start is taken as the next day by
        ' adding 2400, so 2200-0600 becomes 2200-3000 and equal times span 24 hours.
        If ActTimeFrom >= ActTimeTo Then
            ActTimeTo += 2400
        End If
        If FunkTimeFrom >= FunkTimeTo Then
            FunkTimeTo += 2400
        End If
        ' Overlap is strict: 0800-1200 and 1200-1600 do not match, since 1200 > 1200 is false. A
        ' span that lies wholly after midnight, e.g. 0100-0300, is not shifted, so it does not
        ' meet 2200-3000.
        If ActTimeFrom < FunkTimeTo AndAlso ActTimeTo > FunkTimeFrom Then  'Else  08-12 kører igennem
            Return True
        Else
            Return False
        End If

    End Function
    '
    ' EveryWeekCheck.
    '
    ' My Function,
    ' To calculate how many weeks between two dates
    '
    Public Shared Function EveryWeekCheck(EveryWeek As Integer, DateStart As Integer, DateEnd As Integer, Dat As Integer)
        ' Returns the text "OK" or "False". Dates outside DateStart..DateEnd give "OK". Otherwise
        ' it counts the weeks between the Sunday-started weeks containing DateStart and Dat, and
        ' accepts when that count is a multiple of EveryWeek; with EveryWeek 2, a count of 4
        ' passes (4 / 2 = 2) but 3 does not (1.5 vs 1).
        If Dat < DateStart OrElse Dat > DateEnd Then
            Return "OK"
        Else
            Dim NumberOfweeks As Integer = DateDiff(DateInterval.WeekOfYear, FindFirstDateInWeek(datetodato(DateStart, "")), FindFirstDateInWeek(datetodato(Dat, "")), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            If NumberOfweeks / EveryWeek = Int(NumberOfweeks / EveryWeek) Then
                Return "OK"
            Else
                Return "False"
            End If
        End If
    End Function

    '
    ' PreferAnswer.
    '
    ' My Function, Make tex from PreferAvoidNonavalible
    '
    Public Shared Function PreferAnswer(Answer As String)
        ' Turns a PreferAvoidNonavalible result into "short|long" text. "OK" gives "|OK", other
        ' text containing "|" is parsed entry by entry at each Chr(255), and text without "|"
        ' gives "|". The long form adds the rule's date range to time entries.
        Dim txt1 As String = ""
        If Answer = "OK" Then
            Return "|OK"
        ElseIf InStr(Answer, "|") > 0 Then
            Dim txt2 As String = ""
            Dim txt3 As String = ""
            Dim asnwerArray As String() = Answer.Split(Chr(255))
            For x = 0 To asnwerArray.Length - 1
                Dim AsnwerLocal As String() = asnwerArray(x).Split("|")
                ' OKPreferTime is matched because PreferTime entries are appended to the initial
                ' "OK".
                If AsnwerLocal(0) = "OKPreferTime" Then
                    txt2 &= "OK "
                    txt3 &= "OK "
                    txt2 &= "Tid " & FormaterTid(AsnwerLocal(3)) & "-" & FormaterTid(AsnwerLocal(4))
                    txt3 &= "Tid " & FormaterTid(AsnwerLocal(3)) & "-" & FormaterTid(AsnwerLocal(4)) & "  (" & datetodato(AsnwerLocal(1), "") & " til " & datetodato(AsnwerLocal(2), "") & ")"
                End If
                If AsnwerLocal(0) = "AvoidPeriod" Then
                    txt2 &= "Undgå "
                    txt3 &= "Undgå "
                    txt2 &= "   " & datetodato(AsnwerLocal(1), "") & " til " & datetodato(AsnwerLocal(2), "") & " "
                    txt3 &= "   " & datetodato(AsnwerLocal(1), "") & " til " & datetodato(AsnwerLocal(2), "") & " "
                End If
                If AsnwerLocal(0) = "AvoidTime" Then
                    txt2 &= "Kan ikke "
                    txt3 &= "Kan ikke "
                    txt2 &= "Tid " & FormaterTid(AsnwerLocal(3)) & "-" & FormaterTid(AsnwerLocal(4))
                    txt3 &= "Tid " & FormaterTid(AsnwerLocal(3)) & "-" & FormaterTid(AsnwerLocal(4)) & "  (" & datetodato(AsnwerLocal(1), "") & " til " & datetodato(AsnwerLocal(2), "") & ")"
                End If
            Next
            Return txt2 & "|" & txt3
        Else
            Return txt1 & "|" & txt1
        End If
    End Function

    '
    ' FindNumberOfNeededShift.
    '
    ' My function, 
    ' Return number of employess that have to work that Shift eks.  16 - 20, minus number of employees
    '
    Public Shared Function FindNumberOfNeededShift(Aben As String, rowx As Integer, DayOfWeek As Integer, CellValue As String)
        'Return Number of need eks 1
        Dim NumberOfNeeded As Integer = 0
        'Find the right column we are working in
        Dim Col As Integer = rowx - 1
        ' Col becomes a zero-based weekday with Monday 0 and Sunday 6. With DayOfWeek -1 it comes
        ' from rowx - 1, halved by CInt with rounding to even: rowx 4 gives 1.5, rounded to 2, and
        ' rowx 6 gives 2.5, also rounded to 2. Otherwise DayOfWeek 1 gives 0, and 0 (Sunday) gives
        ' 6.
        If DayOfWeek = -1 Then
            If Col > 0 Then Col = CInt(Col / 2)
        Else
            Col = DayOfWeek - 1
            If Col = -1 Then Col = 6
        End If
        'Find Number of employees at this shift
        Dim NumberAtShift As Integer = 0
        ' Antal_Fordel_til_rum gets the one-based column and Aben without its surrounding "-"; a
        ' Nothing Aben leaves the shift size at 0.
        If Aben IsNot Nothing Then NumberAtShift = Antal_Fordel_til_rum(Col + 1, Aben.Trim("-"))
        'Find Number of employees in the cell
        Dim NumberOnrow As Integer = 0
        If CellValue IsNot Nothing Then
            ' Counts the "[" characters, one per employee token in the cell, e.g. "[4][9]" gives
            ' 2.
            NumberOnrow = CellValue.Length - CellValue.Replace("[", "").Length
        End If
        'Find diff
        Dim NeededShift As Integer = NumberAtShift - NumberOnrow

        'if NeededShift > or = 1 then we have to send free shift note to vikar module
        If NeededShift >= 1 Then NumberOfNeeded = NeededShift
        ' The result is never negative: 3 needed with 2 in the cell gives 1, while 2 needed with 3
        ' in the cell gives 0.
        Return NumberOfNeeded
    End Function
End Class
