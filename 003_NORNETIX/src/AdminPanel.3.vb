' Loads one plan row into PropertyGrid1 for editing, then writes the edited values back to the
' [Plan] table. Datagridview3_Fill looks the plan up by the id in a DataGridView2 row and by the
' shared Lnogle field. It picks the grid object's class from the user's domain name, and for users
' who may create plans it shows buttons and clears the ReadOnlyAttribute on Navn and AktivPlan
' through reflection. GemProperty_Click reads that same SelectedObject back, so Fill must have run
' first. It validates the values, logs them, runs a parameterized UPDATE on the Conn2 connection
' string, and then reloads DataGridView2 from DataGridView1's current row.
Imports System.ComponentModel
Imports System.Data.SqlClient
Partial Public Class AdminPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the plan selected at the given DataGridView2 row into PropertyGrid1. A negative row
    ''' does nothing, and the connection is closed whether or not a step throws.
    ''' </summary>
    Private Sub Datagridview3_Fill(Row As Integer)
        Dim TLAdapter As SqlDataAdapter
        Dim TLTableX As DataSet
        If Row >= 0 Then
            Dim ConnX1 As New SqlConnection
            ConnX1.ConnectionString = Conn2
            Dim CommandTXTX As String
            ConnX1.Open()
            Try
            TLTableX = New DataSet()

            ' The query filters on both Lnogle and id, so an id stored under another key returns
            ' no rows, and PropertyGrid1 then keeps its previous object unchanged.
            CommandTXTX = "Select *  from  [Plan] where Lnogle = @Lnogle and id = @id"
            TLAdapter = New SqlDataAdapter(CommandTXTX, ConnX1)
            ' A Nothing Lnogle is sent as an empty string, so the parameter always carries a
            ' value.
            TLAdapter.SelectCommand.Parameters.AddWithValue("@Lnogle", If(Lnogle, ""))
            ' The id comes from the "id" cell of the given row; a Nothing cell value would throw
            ' on ToString inside the Try, and Finally still closes the connection.
            TLAdapter.SelectCommand.Parameters.AddWithValue("@id", DataGridView2.Rows(Row).Cells("id").Value.ToString)
            TLAdapter.Fill(TLTableX, "Plans")
            If TLTableX.Tables("Plans").Rows.Count > 0 Then
                ' Wrapping both the list and the domain name in commas matches whole entries only.
                ' For example, a domain "ab" becomes ",ab," and is found only if the list holds
                ' exactly that entry, not a longer name starting with it.
                If InStr(",egdk,", "," & Environment.UserDomainName.ToLower & ",") > 0 Then
                    ' Users in the listed domain get PropertyGridPlansClassEG and skip the
                    ' permission block, so ButtonNyPlan and Tmpl keep whatever state they already
                    ' had.
                    Dim CustomDictionary = New PropertyGridPlansClassEG()
                    PropertyGrid1.SelectedObject = CustomDictionary
                Else
                    Dim CustomDictionary = New PropertyGridPlansClass()
                    PropertyGrid1.SelectedObject = CustomDictionary
                    ' The buttons are only switched on here; when permission is missing their
                    ' visibility is left as it was.
                    If HasCreatePlansPermission() Then
                        ButtonNyPlan.Visible = True
                        ButtonNyPlan.Enabled = True
                        Tmpl.Visible = HasTemplatePlans()
                        Tmpl.Enabled = Tmpl.Visible

                        ' (Get a PropertyDescriptorCollection containing all the
                        '  properties for this particular class.)

                        ' Get the collection of properties
                        Dim propertyDescriptorCollection As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(PropertyGridPlansClass))

                        ' (Test to see if the class contains a "Navn" property.)
                        Dim descriptor As PropertyDescriptor = propertyDescriptorCollection.Item("Navn")
                        If descriptor IsNot Nothing Then
                            ' Get the collection of attributes
                            Dim attributeCollection As AttributeCollection = descriptor.Attributes

                            ' Get a specific attribute
                            Dim attributeDefault As System.ComponentModel.ReadOnlyAttribute = CType(attributeCollection(GetType(System.ComponentModel.ReadOnlyAttribute)), System.ComponentModel.ReadOnlyAttribute)

                            ' If the attribute is readonly, make it writable.
                            If attributeDefault IsNot Nothing AndAlso attributeDefault.IsReadOnly Then
                                ' Writing the non-public isReadOnly field changes the attribute
                                ' instance that the descriptor returned, which makes Navn editable
                                ' in the grid.
                                Dim fieldInfo As System.Reflection.FieldInfo =
                                    GetType(System.ComponentModel.ReadOnlyAttribute).GetField("isReadOnly",
                                        Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

                                ' GetField returns Nothing when no non-public instance field has
                                ' that name; the attribute then stays read-only and nothing
                                ' throws.
                                If fieldInfo IsNot Nothing Then
                                    fieldInfo.SetValue(attributeDefault, False)
                                End If
                            End If
                        End If

                        ' This repeats the Navn steps for AktivPlan, on a fresh descriptor lookup
                        ' for the same type.
                        descriptor = TypeDescriptor.GetProperties(GetType(PropertyGridPlansClass)).Item("AktivPlan")
                        If descriptor IsNot Nothing Then
                            ' Get the collection of attributes
                            Dim attributeCollection As AttributeCollection = descriptor.Attributes

                            ' Get a specific attribute
                            Dim attributeROdefaultPront As System.ComponentModel.ReadOnlyAttribute = CType(attributeCollection(GetType(System.ComponentModel.ReadOnlyAttribute)), System.ComponentModel.ReadOnlyAttribute)

                            ' If the attribute is readonly, make it writable.
                            If attributeROdefaultPront IsNot Nothing AndAlso attributeROdefaultPront.IsReadOnly Then
                                Dim fieldInfo As System.Reflection.FieldInfo =
                                    GetType(System.ComponentModel.ReadOnlyAttribute).GetField("isReadOnly",
                                        Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

                                If fieldInfo IsNot Nothing Then
                                    fieldInfo.SetValue(attributeROdefaultPront, False)
                                End If
                            End If
                        End If
                        ' The grid is redrawn after the attribute changes, so it shows the
                        ' editable state.
                        PropertyGrid1.Refresh()
                    End If
                End If


                ' SelectedObject is typed Object, so these assignments are late-bound. Both plan
                ' classes must expose every member used below, or the call throws at run time.
                PropertyGrid1.SelectedObject.Navn = TLTableX.Tables("Plans").Rows(0)("Navn").ToString
                PropertyGrid1.SelectedObject.AfdKode = TLTableX.Tables("Plans").Rows(0)("AfdCode").ToString
                PropertyGrid1.SelectedObject.id = TLTableX.Tables("Plans").Rows(0)("id").ToString
                ' Blank flag columns are replaced in the DataTable before copying. A DBNull
                ' becomes "" through ToString and then "False", so the grid never receives an
                ' empty flag.
                If TLTableX.Tables("Plans").Rows(0)("WishPlanActive").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("WishPlanActive") = "False"
                End If
                PropertyGrid1.SelectedObject.WishPlanActive = TLTableX.Tables("Plans").Rows(0)("WishPlanActive").ToString
                If TLTableX.Tables("Plans").Rows(0)("FrihedAnsogning").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("FrihedAnsogning") = "False"
                End If
                PropertyGrid1.SelectedObject.FrihedAnsogning = TLTableX.Tables("Plans").Rows(0)("FrihedAnsogning").ToString
                If TLTableX.Tables("Plans").Rows(0)("WishPlanCloseAfterDeadline").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("WishPlanCloseAfterDeadline") = "False"
                End If
                PropertyGrid1.SelectedObject.WishPlanCloseAfterDeadline = TLTableX.Tables("Plans").Rows(0)("WishPlanCloseAfterDeadline").ToString
                PropertyGrid1.SelectedObject.Lnogle = TLTableX.Tables("Plans").Rows(0)("Lnogle").ToString
                If TLTableX.Tables("Plans").Rows(0)("CheckInCard").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("CheckInCard") = "False"
                End If
                PropertyGrid1.SelectedObject.CheckInCard = TLTableX.Tables("Plans").Rows(0)("CheckInCard").ToString
                ' A blank timer column defaults to "5000", which lies inside the 0 to 100000 range
                ' that the save handler checks.
                If TLTableX.Tables("Plans").Rows(0)("CheckInTimerShowPlanread").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("CheckInTimerShowPlanread") = "5000"
                End If
                PropertyGrid1.SelectedObject.CheckInTimerShowPlanread = TLTableX.Tables("Plans").Rows(0)("CheckInTimerShowPlanread").ToString
                ' AktivPlan is filled from the "Front" column, not from a column of the same name.
                PropertyGrid1.SelectedObject.AktivPlan = TLTableX.Tables("Plans").Rows(0)("Front").ToString
                If TLTableX.Tables("Plans").Rows(0)("AllowAnotherUserSameWeek").ToString = "" Then
                    TLTableX.Tables("Plans").Rows(0)("AllowAnotherUserSameWeek") = "False"
                End If
                PropertyGrid1.SelectedObject.FlereBrugerePaaPlanen = TLTableX.Tables("Plans").Rows(0)("AllowAnotherUserSameWeek").ToString

                ' Its own Try with an empty Catch means a failure while reading or setting
                ' ClosedUgeplan is ignored, and the GAMS step below still runs.
                Try

                    If TLTableX.Tables("Plans").Rows(0)("ClosedUgeplan").ToString = "" Then
                        TLTableX.Tables("Plans").Rows(0)("ClosedUgeplan") = "False"
                    End If
                    PropertyGrid1.SelectedObject.ClosedUgeplan = TLTableX.Tables("Plans").Rows(0)("ClosedUgeplan").ToString
                Catch ex As Exception

                End Try

                ' GAMS is True only when OptimaDep equals "gams" in any letter case; blank or any
                ' other value gives False.
                Dim ErGams As Boolean = False
                If TLTableX.Tables("Plans").Rows(0)("OptimaDep").ToString.ToLower = "gams" Then
                    ErGams = True
                End If

                PropertyGrid1.SelectedObject.GAMS = ErGams
            End If
            Finally
                ConnX1.Close()
            End Try


        End If

    End Sub
    ''' <summary>
    ''' Validates the edited plan, logs it, updates the row matched by the object's id and Lnogle,
    ''' and reloads the plan list; each failed check shows a message and returns before any database
    ''' work.
    ''' </summary>
    Private Sub GemProperty_Click(sender As Object, e As EventArgs) Handles GemProperty.Click
        ' Double quotes are stripped from the name first, so they never reach the character check
        ' or the database.
        PropertyGrid1.SelectedObject.Navn = PropertyGrid1.SelectedObject.Navn.ToString.Replace("""", "")
        Dim Str As String = "#<>@$" & "+" & "´" & "'" & "*" & "¨" & ";" & ":" & "=" & "/" & "%" & "¤" & "#" & "{" & "}" & "|" & "\"
        For Y = 0 To Str.Length - 1
            Dim CharX As String = Str.Substring(Y, 1)
            ' Each listed character rejects the trimmed name unless it contains "#TEMPLATE#". For
            ' example, "Uge#1" is rejected, while "#TEMPLATE#Uge" passes even though it contains
            ' '#'.
            If InStr(PropertyGrid1.SelectedObject.Navn.trim, CharX) > 0 AndAlso InStr(PropertyGrid1.SelectedObject.Navn.trim, "#TEMPLATE#") = 0 Then
                MsgBox("Forkert tegn i plan navn")
                Exit Sub
            End If

        Next

        ' A name made only of spaces passes the character loop but is rejected here after Trim.
        If PropertyGrid1.SelectedObject.Navn.trim = "" Then
            MsgBox("Fejl i plan navn")
            Exit Sub
        End If
        ' IsNumeric runs first so that the CInt calls below cannot fail on text such as "abc".
        If IsNumeric(PropertyGrid1.SelectedObject.CheckInTimerShowPlanread) = False Then
            MsgBox("CheckInTimerShowPlanread skal være et tal")
            Exit Sub
        End If
        ' The accepted range is 0 to 100000 inclusive; for example, "-1" is rejected and "5000"
        ' passes.
        If CInt(PropertyGrid1.SelectedObject.CheckInTimerShowPlanread) < 0 OrElse CInt(PropertyGrid1.SelectedObject.CheckInTimerShowPlanread) > 100000 Then
            MsgBox("CheckInTimerShowPlanread skal være >= 0 og < 100000")
            Exit Sub
        End If
        Dim SQLx As String = ""
        Dim optima As String = ""
        ' When GAMS is False, optima stays "", and the UPDATE clears OptimaDep.
        If PropertyGrid1.SelectedObject.GAMS = True Then
            optima = "gams"
        End If
        ' The same domain test as in Fill chooses the statement. Only the domain branch writes
        ' ClosedUgeplan and Navn, so for other users a name edit is validated but not stored.
        If InStr(",egdk,", "," & Environment.UserDomainName.ToLower & ",") > 0 Then
            SQLx = "Update  [Plan] set ClosedUgeplan = @ClosedUgeplan, AllowAnotherUserSameWeek = @AllowAnotherUserSameWeek,  OptimaDep = @OptimaDep,AfdCode = @AfdCode,  WishPlanActive = @WishPlanActive,FrihedAnsogning = @FrihedAnsogning, WishPlanCloseAfterDeadline = @WishPlanCloseAfterDeadline ,CheckInCard = @CheckInCard, CheckInTimerShowPlanread = @CheckInTimerShowPlanread, Navn = @Navn  where id = @id and Lnogle = @Lnogle"
        Else
            SQLx = "Update  [Plan] set AllowAnotherUserSameWeek = @AllowAnotherUserSameWeek,  OptimaDep = @OptimaDep,AfdCode = @AfdCode,  WishPlanActive = @WishPlanActive,FrihedAnsogning = @FrihedAnsogning, WishPlanCloseAfterDeadline = @WishPlanCloseAfterDeadline ,CheckInCard = @CheckInCard, CheckInTimerShowPlanread = @CheckInTimerShowPlanread where id = @id and Lnogle = @Lnogle"
        End If

        ' The log entry is written before the UPDATE, so it exists even if the database write then
        ' throws.
        FullLog("AdminpanelAfd", DataGridView2.Rows(DataGridView2.CurrentCell.RowIndex).Cells("id").Value.ToString, "GAMS = '" & optima & "',  AllowAnotherUserSameWeek = '" & PropertyGrid1.SelectedObject.FlereBrugerePaaPlanen & "',AfdCode = '" & PropertyGrid1.SelectedObject.AfdKode & "',  WishPlanActive = '" & PropertyGrid1.SelectedObject.WishPlanActive & "',FrihedAnsogning = '" & PropertyGrid1.SelectedObject.FrihedAnsogning & "', WishPlanCloseAfterDeadline = '" & PropertyGrid1.SelectedObject.WishPlanCloseAfterDeadline & "' ,CheckInCard = '" & PropertyGrid1.SelectedObject.CheckInCard & "', CheckInTimerShowPlanread = '" & PropertyGrid1.SelectedObject.CheckInTimerShowPlanread & "', Navn = '" & PropertyGrid1.SelectedObject.Navn.trim & "'", "", Lnogle)
        Dim ConnX1 As New SqlConnection
        ConnX1.ConnectionString = Conn2
        ConnX1.Open()
        Try
        Dim cmd As New SqlCommand(SQLx, ConnX1)
        cmd.CommandType = CommandType.Text
        ' The ClosedUgeplan parameter is added only when the chosen SQL text contains it, which
        ' matches the domain branch above.
        If InStr(SQLx, "@ClosedUgeplan") > 0 Then
            ' Prefixing with "" turns a Nothing member into an empty string, so every parameter is
            ' sent as a string value.
            cmd.Parameters.AddWithValue("@ClosedUgeplan", "" & PropertyGrid1.SelectedObject.ClosedUgeplan)
        End If
        cmd.Parameters.AddWithValue("@AllowAnotherUserSameWeek", "" & PropertyGrid1.SelectedObject.FlereBrugerePaaPlanen)
        cmd.Parameters.AddWithValue("@OptimaDep", optima)
        cmd.Parameters.AddWithValue("@AfdCode", "" & PropertyGrid1.SelectedObject.AfdKode)
        cmd.Parameters.AddWithValue("@WishPlanActive", "" & PropertyGrid1.SelectedObject.WishPlanActive)
        cmd.Parameters.AddWithValue("@FrihedAnsogning", "" & PropertyGrid1.SelectedObject.FrihedAnsogning)
        cmd.Parameters.AddWithValue("@WishPlanCloseAfterDeadline", "" & PropertyGrid1.SelectedObject.WishPlanCloseAfterDeadline)
        cmd.Parameters.AddWithValue("@CheckInCard", "" & PropertyGrid1.SelectedObject.CheckInCard)
        cmd.Parameters.AddWithValue("@CheckInTimerShowPlanread", "" & PropertyGrid1.SelectedObject.CheckInTimerShowPlanread)
        cmd.Parameters.AddWithValue("@Navn", "" & PropertyGrid1.SelectedObject.Navn.trim)
        ' The WHERE values come from the object that Fill populated, not from the grid's current
        ' row.
        cmd.Parameters.AddWithValue("@id", "" & PropertyGrid1.SelectedObject.id)
        cmd.Parameters.AddWithValue("@Lnogle", "" & PropertyGrid1.SelectedObject.Lnogle)
        cmd.ExecuteNonQuery()
        Finally
            ' The connection closes even if ExecuteNonQuery throws; the exception still
            ' propagates, so the refresh below is skipped.
            ConnX1.Close()
        End Try

        ' DataGridView2 is reloaded through UdfyldDGV2 with the Licensnogle of DataGridView1's
        ' current row; with no current cell, no reload happens.
        If DataGridView1.CurrentCell IsNot Nothing Then
            If DataGridView1.CurrentCell.RowIndex > -1 Then
                UdfyldDGV2(DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("Licensnogle").Value)
            End If
        End If
    End Sub
End Class
