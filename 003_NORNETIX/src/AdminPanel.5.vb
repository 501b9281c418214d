' Builds right-click context menus on three permission grids and saves the chosen change to the
' database. Each CellMouseDown handler fills the shared contextMenuSuper with one item per value
' that can be granted. Each label gets the prefix "Tilføj - " or "Fjern - ", depending on whether
' the value is already in the row's stored list, and the item's Tag holds the action as
' kind|row|value. The click handlers split that Tag, edit the delimited string, log through
' FullLog, write it to Bruger_planer for the row's Id1 and Lnogle, and reload the grid.
' ClearSuperMenu runs before each rebuild so old items and their images are released.
Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 4 opens the Super-list menu, built from the rows of DataGridView2, and column 5 opens
    ''' the single admin toggle. Both need a right click on a data row; a row index above -1
    ''' excludes the header.
    ''' </summary>
    Private Sub AdgangDGV_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AdgangDGV.CellMouseDown

        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex = 4 Then
            ' Moving the current cell makes the later reads of CurrentCell.RowIndex point at the
            ' clicked row, and the row index stored in each Tag comes from here.
            AdgangDGV.CurrentCell = AdgangDGV.Rows(e.RowIndex).Cells("Navn")
            ClearSuperMenu()

            ' Set as soon as any listed id is already present, so "Fjern alle" only appears when
            ' there is something to remove.
            Dim LineHaveAllBeenRemoved As Boolean = False
            For a = 0 To DataGridView2.Rows.Count - 1
                Dim Navn As String = DataGridView2.Rows(a).Cells("Navn").Value.ToString
                ' Super is a dash-framed id list such as "-3-7-". Searching for "-id-" gives
                ' whole-id matches, so id 3 is not found inside "-13-". InStr returns 0 when the
                ' id is absent, which gives the add option.
                If InStr(AdgangDGV.Rows(AdgangDGV.CurrentCell.RowIndex).Cells("Super").Value.ToString, "-" & DataGridView2.Rows(a).Cells("Id").Value.ToString & "-") = 0 Then
                    Navn = "Tilføj - " & Navn

                Else
                    Navn = "Fjern - " & Navn
                    LineHaveAllBeenRemoved = True
                End If
                Dim item = New ToolStripMenuItem(Navn)
                AddHandler item.Click, AddressOf AddRemovePersonFromSuper
                If InStr(Navn, "Fjern - ") > 0 Then
                    ' The tag format F|row|id or T|row|id is parsed by AddRemovePersonFromSuper,
                    ' and the branch is chosen by the label prefix just built.
                    item.Tag = "F|" & AdgangDGV.CurrentCell.RowIndex & "|" & DataGridView2.Rows(a).Cells("id").Value.ToString
                    ' Image.FromFile reads from the Resources folder beside the executable and
                    ' throws if the file is missing. ClearSuperMenu disposes these images.
                    item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")

                Else
                    item.Tag = "T|" & AdgangDGV.CurrentCell.RowIndex & "|" & DataGridView2.Rows(a).Cells("id").Value.ToString
                    item.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")

                End If
                contextMenuSuper.Items.Add(item)

            Next
            If LineHaveAllBeenRemoved Then
                Dim item = New ToolStripMenuItem("Fjern alle")
                AddHandler item.Click, AddressOf AddRemovePersonFromSuper
                ' "All" in the third tag field makes AddRemovePersonFromSuper clear the whole list
                ' instead of one id.
                item.Tag = "F|" & AdgangDGV.CurrentCell.RowIndex & "|All"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")
                contextMenuSuper.Items.Add(item)


            End If

            ' The screen cursor position is turned into a point near the cursor relative to the
            ' form by subtracting the form's Left and Top, then raised 50 pixels.
            contextMenuSuper.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
        End If
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex = 5 Then
            AdgangDGV.CurrentCell = AdgangDGV.Rows(e.RowIndex).Cells("Navn")
            ClearSuperMenu()
            Dim Navn As String = "Admin"
            ' A missing SuperUser value counts as not admin. Admin is id 1 in the same dash-framed
            ' format, so "-1-" is the marker.
            If AdgangDGV.Rows(AdgangDGV.CurrentCell.RowIndex).Cells("SuperUser").Value Is Nothing OrElse InStr(AdgangDGV.Rows(AdgangDGV.CurrentCell.RowIndex).Cells("SuperUser").Value.ToString, "-1-") = 0 Then
                Navn = "Tilføj - " & Navn

            Else
                Navn = "Fjern - " & Navn
            End If
            Dim item = New ToolStripMenuItem(Navn)
            AddHandler item.Click, AddressOf AddRemovePersonFromAdmin
            If InStr(Navn, "Fjern - ") > 0 Then
                ' The fixed value 1 in the tag is the id that AddRemovePersonFromAdmin adds or
                ' removes.
                item.Tag = "F|" & AdgangDGV.CurrentCell.RowIndex & "|1"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")

            Else
                item.Tag = "T|" & AdgangDGV.CurrentCell.RowIndex & "|1"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")

            End If
            contextMenuSuper.Items.Add(item)

            contextMenuSuper.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
        End If

    End Sub

    Private Sub ClearSuperMenu()
        ' Every rebuild loads fresh images from disk, so each item's image is disposed before
        ' Items.Clear drops the items.
        For Each it As ToolStripItem In contextMenuSuper.Items
            If it.Image IsNot Nothing Then it.Image.Dispose()
        Next
        contextMenuSuper.Items.Clear()
    End Sub

    ''' <summary>
    ''' Column 3 lists every distinct Inst/Afskode pair from DataGridView2 as a toggle in the row's
    ''' SallaryApprove list.
    ''' </summary>
    Private Sub LonGodkend_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles LonGodkend.CellMouseDown

        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex = 3 Then
            Longodkend.CurrentCell = Longodkend.Rows(e.RowIndex).Cells("Navn")
            ClearSuperMenu()

            Dim LineHaveAllBeenRemoved As Boolean = False
            ' AllAddedValues collects "Inst|code," keys already put in the menu, so a pair that
            ' appears on several DataGridView2 rows yields only one item. Wrapping the key list in
            ' commas before InStr makes the match whole-key.
            Dim AllAddedValues As String = ""
            For a = 0 To DataGridView2.Rows.Count - 1

                ' Afskode holds a comma-separated list. Entries that are blank after trimming are
                ' skipped, so "A, ,B" gives two items.
                Dim afs() = DataGridView2.Rows(a).Cells("Afskode").Value.ToString.Split(",")
                For z = 0 To afs.Length - 1
                    afs(z) = afs(z).Trim
                    If afs(z) = "" Then Continue For

                    If InStr("," & AllAddedValues & ",", "," & DataGridView2.Rows(a).Cells("Inst").Value.ToString & "|" & afs(z) & ",") = 0 Then
                        AllAddedValues &= DataGridView2.Rows(a).Cells("Inst").Value.ToString & "|" & afs(z) & ","

                        Dim AfsT As String = DataGridView2.Rows(a).Cells("Inst").Value.ToString & "/" & afs(z)
                        ' A code that contains "#" is shown as its two halves, so "X#Y" displays
                        ' as "X/Y" instead of "Inst/X#Y". The tag and the stored value still use
                        ' the raw code.
                        If InStr(afs(z), "#") > 0 Then
                            Dim Ad() = afs(z).Split("#")
                            AfsT = Ad(0) & "/" & Ad(1)
                        End If
                        ' SallaryApprove is a "|"-separated list of Inst\code entries. Framing
                        ' both sides with "|" gives whole-entry matches, so "|5\A|" is not found
                        ' in "|5\AB|".
                        If InStr("|" & Longodkend.Rows(Longodkend.CurrentCell.RowIndex).Cells("SallaryApprove").Value.ToString & "|", "|" & DataGridView2.Rows(a).Cells("Inst").Value.ToString & "\" & afs(z) & "|") = 0 Then
                            AfsT = "Tilføj - " & AfsT

                        Else
                            AfsT = "Fjern - " & AfsT
                            LineHaveAllBeenRemoved = True
                        End If
                        Dim item = New ToolStripMenuItem(AfsT)
                        AddHandler item.Click, AddressOf AddRemovePersonFromSallaryApprove
                        If InStr(AfsT, "Fjern - ") > 0 Then
                            ' The Inst\code value becomes the third tag field. Its backslash keeps
                            ' it apart from the tag's "|" separators.
                            item.Tag = "F|" & Longodkend.CurrentCell.RowIndex & "|" & DataGridView2.Rows(a).Cells("Inst").Value.ToString & "\" & afs(z)
                            item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")

                        Else
                            item.Tag = "T|" & Longodkend.CurrentCell.RowIndex & "|" & DataGridView2.Rows(a).Cells("Inst").Value.ToString & "\" & afs(z)
                            item.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")

                        End If
                        contextMenuSuper.Items.Add(item)
                    End If
                Next

            Next
            If LineHaveAllBeenRemoved Then
                Dim item = New ToolStripMenuItem("Fjern alle")
                AddHandler item.Click, AddressOf AddRemovePersonFromSallaryApprove
                item.Tag = "F|" & Longodkend.CurrentCell.RowIndex & "|All"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")
                contextMenuSuper.Items.Add(item)


            End If

            contextMenuSuper.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
        End If
        ' Column 5 builds the same admin toggle as AdgangDGV_CellMouseDown; its reads and its tag
        ' use the AdgangDGV row at e.RowIndex.
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex = 5 Then
            AdgangDGV.CurrentCell = AdgangDGV.Rows(e.RowIndex).Cells("Navn")
            ClearSuperMenu()
            Dim Navn As String = "Admin"
            If AdgangDGV.Rows(AdgangDGV.CurrentCell.RowIndex).Cells("SuperUser").Value Is Nothing OrElse InStr(AdgangDGV.Rows(AdgangDGV.CurrentCell.RowIndex).Cells("SuperUser").Value.ToString, "-1-") = 0 Then
                Navn = "Tilføj - " & Navn

            Else
                Navn = "Fjern - " & Navn
            End If
            Dim item = New ToolStripMenuItem(Navn)
            AddHandler item.Click, AddressOf AddRemovePersonFromAdmin
            If InStr(Navn, "Fjern - ") > 0 Then
                item.Tag = "F|" & AdgangDGV.CurrentCell.RowIndex & "|1"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")

            Else
                item.Tag = "T|" & AdgangDGV.CurrentCell.RowIndex & "|1"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")

            End If
            contextMenuSuper.Items.Add(item)

            contextMenuSuper.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
        End If

    End Sub
    ''' <summary>
    ''' Column 3 lists the comma-separated codes from the Info cell of DataGridView1's current row,
    ''' so DataGridView1 needs a current row when the menu opens.
    ''' </summary>
    Private Sub DGVInfomodul_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGVInfomodul.CellMouseDown

        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex > -1 AndAlso e.ColumnIndex = 3 Then
            DGVInfomodul.CurrentCell = DGVInfomodul.Rows(e.RowIndex).Cells("Navn")
            ClearSuperMenu()

            Dim LineHaveAllBeenRemoved As Boolean = False
            Dim AllAddedValues As String = ""

            Dim afs() = DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("Info").Value.ToString.Split(",")
            For z = 0 To afs.Length - 1
                afs(z) = afs(z).Trim
                If afs(z) = "" Then Continue For

                ' Repeated codes within the Info list are dropped by the comma-framed key check,
                ' so "A,B,A" yields two items.
                If InStr("," & AllAddedValues & ",", "," & afs(z) & ",") = 0 Then
                    AllAddedValues &= afs(z) & ","
                    Dim AfsT As String = afs(z)
                    ' The grid column is named SallaryApprove but holds this user's "|"-separated
                    ' info list, matched whole-entry through the "|" framing.
                    If InStr("|" & DGVInfomodul.Rows(DGVInfomodul.CurrentCell.RowIndex).Cells("SallaryApprove").Value.ToString & "|", "|" & afs(z) & "|") = 0 Then
                        AfsT = "Tilføj - " & AfsT

                    Else
                        AfsT = "Fjern - " & AfsT
                        LineHaveAllBeenRemoved = True
                    End If
                    Dim item = New ToolStripMenuItem(AfsT)
                    AddHandler item.Click, AddressOf AddRemovePersonFromInfo
                    If InStr(AfsT, "Fjern - ") > 0 Then
                        item.Tag = "F|" & DGVInfomodul.CurrentCell.RowIndex & "|" & afs(z)
                        item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")

                    Else
                        item.Tag = "T|" & DGVInfomodul.CurrentCell.RowIndex & "|" & afs(z)
                        item.Image = Image.FromFile(Application.StartupPath & "/Resources/ok.jpg")

                    End If
                    contextMenuSuper.Items.Add(item)
                End If
            Next

            If LineHaveAllBeenRemoved Then
                Dim item = New ToolStripMenuItem("Fjern alle")
                AddHandler item.Click, AddressOf AddRemovePersonFromInfo
                item.Tag = "F|" & DGVInfomodul.CurrentCell.RowIndex & "|All"
                item.Image = Image.FromFile(Application.StartupPath & "/Resources/Minus.jpg")
                contextMenuSuper.Items.Add(item)


            End If

            contextMenuSuper.Show(Me, New Point(MousePosition.X - Me.Left, MousePosition.Y - 50 - Me.Top))
        End If

    End Sub

    Private Sub AddRemovePersonFromSuper(sender As Object, e As EventArgs)
        ' Ar(0) is F or T, Ar(1) is the row index as text, converted implicitly when it indexes
        ' Rows, and Ar(2) is the id or "All". Tag is read late-bound through sender as Object.
        Dim Ar As String() = sender.tag.ToString.Split("|")
        Dim Strong As String = AdgangDGV.Rows(Ar(1)).Cells("Super").Value.ToString
        If Ar(0) = "F" Then
            If Ar(2) <> "All" Then
                FullLog("Adminpanel", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet redigeresrettigheder på plan:" & Ar(2), "", Lnogle)

                ' Replacing "-id-" with "-" keeps the framing, so "-3-7-" minus 3 becomes "-7-".
                ' Removing the last id leaves "-", which the next check turns into an empty
                ' string.
                Strong = Strong.Replace("-" & Ar(2) & "-", "-")
            Else
                FullLog("Adminpanel", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet alle redigeresrettigheder", "", Lnogle)

                Strong = ""
            End If
            If Strong = "-" Then Strong = ""

        Else
            ' An empty list gets a leading dash so that the appended "id-" produces "-id-". For
            ' example, "" plus 3 gives "-3-", and "-3-" plus 7 gives "-3-7-".
            If Strong = "" Then Strong = "-"

            FullLog("Adminpanel", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString, "Tilføjet redigeresrettigheder på plan:" & Ar(2), "", Lnogle)

            Strong = Strong & Ar(2) & "-"
        End If

        ' The update is keyed on both UserID and Lnogle. When Lnogle is Nothing an empty string is
        ' sent, so the stored row must carry that same value to match.
        Dim sqlQuery As String = "Update  Bruger_planer set  Super = @Super where UserID = @UserID and Lnogle = @Lnogle"

        Dim conn As New SqlClient.SqlConnection

        Dim sqlComm As SqlClient.SqlCommand


        conn.ConnectionString = Conn2

        ' Open sits outside the Try, so a failed open throws before the Finally is entered. Once
        ' the connection is open, Close runs even if the command fails.
        conn.Open()


        Try
        sqlComm = New SqlClient.SqlCommand(sqlQuery, conn)
        sqlComm.CommandType = System.Data.CommandType.Text
        sqlComm.Parameters.AddWithValue("@Super", Strong)
        sqlComm.Parameters.AddWithValue("@UserID", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString)
        sqlComm.Parameters.AddWithValue("@Lnogle", If(Lnogle, ""))
        sqlComm.ExecuteNonQuery()
        Finally
        conn.Close()
        End Try


        ' Reloading rebuilds the grid from the database, so the next menu opened reflects the
        ' saved value.
        Udfyld_SuperUsers()
    End Sub
    Private Sub AddRemovePersonFromSallaryApprove(sender As Object, e As EventArgs)
        Dim Ar As String() = sender.tag.ToString.Split("|")
        ' The list is read from the grid cell, so the edit applies to the value shown when the
        ' menu was built.
        Dim Strong As String = Longodkend.Rows(Ar(1)).Cells("sallaryApprove").Value.ToString
        If Ar(0) = "F" Then
            If Ar(2) <> "All" Then
                FullLog("Adminpanel", Longodkend.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet løngodkend rettigheder på plan:" & Ar(2), "", Lnogle)

                ' Framing with "|" allows whole-entry removal, then "||" is collapsed and the
                ' outer bars trimmed. For example, "5\A|6\B" minus "5\A" becomes "||6\B|", then
                ' "|6\B|", then "6\B".
                Strong = ("|" & Strong & "|").Replace("|" & Ar(2) & "|", "|").Replace("||", "|").Trim("|")
            Else
                FullLog("Adminpanel", Longodkend.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet alle løngodkend rettigheder", "", Lnogle)
                Strong = ""
            End If
            If Strong = "|" Then Strong = ""

        Else
            ' Adding appends "entry|" after a separator. For example, "5\A" plus "6\B" gives
            ' "5\A|6\B|", and the trailing bar is trimmed before saving.
            If Strong <> "" Then Strong = Strong & "|"
            FullLog("Adminpanel", Longodkend.Rows(Ar(1)).Cells("Id1").Value.ToString, "Tilføjet løngodkend rettigheder på plan:" & Ar(2), "", Lnogle)

            Strong = Strong & Ar(2) & "|"
        End If

        Dim sqlQuery As String = "Update  Bruger_planer set  SallaryApprove = @SallaryApprove where UserID = @UserID and Lnogle = @Lnogle"

        Dim conn As New SqlClient.SqlConnection

        Dim sqlComm As SqlClient.SqlCommand


        conn.ConnectionString = Conn2

        conn.Open()


        Try
        sqlComm = New SqlClient.SqlCommand(sqlQuery, conn)
        sqlComm.CommandType = System.Data.CommandType.Text
        ' Trimming leading and trailing bars keeps the stored list free of outer separators.
        sqlComm.Parameters.AddWithValue("@SallaryApprove", Strong.Trim("|"))
        sqlComm.Parameters.AddWithValue("@UserID", Longodkend.Rows(Ar(1)).Cells("Id1").Value.ToString)
        sqlComm.Parameters.AddWithValue("@Lnogle", If(Lnogle, ""))
        sqlComm.ExecuteNonQuery()
        Finally
        conn.Close()
        End Try


        Udfyld_LonGodkend()
    End Sub

    ''' <summary>
    ''' Gives or takes the admin role ("-1-" in the user's SuperUser list), then logs, saves and
    ''' reloads the grid. The tag is kind|row|1 as set in AdgangDGV_CellMouseDown.
    ''' </summary>
    Private Sub AddRemovePersonFromAdmin(sender As Object, e As EventArgs)
        Dim Ar As String() = sender.tag.ToString.Split("|")
        Dim Strong As String = AdgangDGV.Rows(Ar(1)).Cells("SuperUser").Value.ToString
        If Ar(0) = "F" Then
            FullLog("Adminpanel", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet admin rettighed", "", Lnogle)
            Strong = Strong.Replace("-" & Ar(2) & "-", "-")
            If Strong = "-" Then Strong = ""
        Else
            If Strong = "" Then Strong = "-"
            FullLog("Adminpanel", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString, "Tilføjet admin rettighed", "", Lnogle)
            Strong = Strong & Ar(2) & "-"
        End If
        ' Using disposes both the command and the connection even when Open or ExecuteNonQuery
        ' throws.
        Using conn As New SqlClient.SqlConnection(Conn2), sqlComm As New SqlClient.SqlCommand("Update Bruger_planer set SuperUser = @SuperUser where UserID = @UserID and Lnogle = @Lnogle", conn)
            sqlComm.Parameters.AddWithValue("@SuperUser", Strong)
            sqlComm.Parameters.AddWithValue("@UserID", AdgangDGV.Rows(Ar(1)).Cells("Id1").Value.ToString)
            sqlComm.Parameters.AddWithValue("@Lnogle", If(Lnogle, ""))
            conn.Open()
            sqlComm.ExecuteNonQuery()
        End Using
        Udfyld_SuperUsers()
    End Sub

    ''' <summary>
    ''' Adds or removes one department code, or all of them, in the user's InfoModulApprove list
    ''' (codes split by "|", shown in DGVInfomodul's SallaryApprove column), then logs, saves and
    ''' reloads the grid.
    ''' </summary>
    Private Sub AddRemovePersonFromInfo(sender As Object, e As EventArgs)
        Dim Ar As String() = sender.tag.ToString.Split("|")
        Dim Strong As String = DGVInfomodul.Rows(Ar(1)).Cells("SallaryApprove").Value.ToString
        If Ar(0) = "F" Then
            If Ar(2) <> "All" Then
                FullLog("Adminpanel", DGVInfomodul.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet info rettigheder på:" & Ar(2), "", Lnogle)
                ' Here the outer bars are kept and removed later by the Trim at save time. For
                ' example, "A|B" minus A gives "|B|", which is stored as "B".
                Strong = ("|" & Strong & "|").Replace("|" & Ar(2) & "|", "|").Replace("||", "|")
            Else
                FullLog("Adminpanel", DGVInfomodul.Rows(Ar(1)).Cells("Id1").Value.ToString, "Fjernet alle info rettigheder", "", Lnogle)
                Strong = ""
            End If
        Else
            FullLog("Adminpanel", DGVInfomodul.Rows(Ar(1)).Cells("Id1").Value.ToString, "Tilføjet info rettigheder på:" & Ar(2), "", Lnogle)
            ' Adding to an empty list gives "|A", which is stored as "A" after the Trim. The menu
            ' offers adding only for a code that is not yet present, so no duplicate check is done
            ' here.
            Strong = Strong & "|" & Ar(2)
        End If
        Using conn As New SqlClient.SqlConnection(Conn2), sqlComm As New SqlClient.SqlCommand("Update Bruger_planer set InfoModulApprove = @InfoModulApprove where UserID = @UserID and Lnogle = @Lnogle", conn)
            sqlComm.Parameters.AddWithValue("@InfoModulApprove", Strong.Trim("|"))
            sqlComm.Parameters.AddWithValue("@UserID", DGVInfomodul.Rows(Ar(1)).Cells("Id1").Value.ToString)
            sqlComm.Parameters.AddWithValue("@Lnogle", If(Lnogle, ""))
            conn.Open()
            sqlComm.ExecuteNonQuery()
        End Using
        Udfyld_InfoModul()
    End Sub


End Class
