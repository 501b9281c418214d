' Checks at startup whether the running program matches the version stored in the database for the
' current license key and, if it does not, hands control to an external updater. Update is the
' entry point and returns early when no key is loaded. For install folders whose last segment is
' numeric, it compares the executable's file version with two database versions and may start a
' launcher in the parent folder and exit. Otherwise it empties the old and upgrade subfolders and,
' driven by two database flags, may call Tjek_for_update_Version3; an exception escaping its outer
' block falls back to Tjek_for_update. The Tjek_for_update variants share one pattern: refresh a
' bundled updater exe against a pinned product version, read the target version and update folder,
' then run the updater and pump UI input until it exits, while AutoUpdateFiles instead fetches
' update.txt over the web and starts autoupdate.exe.
Imports System.Data.SqlClient
Imports System.Reflection

Module Update_Version
    ''' <summary>
    ''' GetInputState returns nonzero when mouse or keyboard input is waiting in the thread's queue.
    ''' The wait loops below use it to call DoEvents only when there is input to handle.
    ''' </summary>
    Declare Function GetInputState Lib "user32" () As Integer

    ''' <summary>
    ''' Has no return value. Each path ends in an early Exit Sub, in starting the launcher and
    ''' calling Application.Exit, or in a call to one of the update checks.
    ''' </summary>
    Public Sub Update()
        Try
            'Opdater ParameterGrouddata.Miljo_version til den rigtige miljo uden at skskulle bruge version i teksten i licen filen
            Call licensHent.lasfil()
            Dim dsVersionUpdate As DataSet

            Try
                ' Every query in this module filters on the license key, so a missing or empty key
                ' ends the check. Errors thrown by the test itself are swallowed and execution
                ' continues.
                If ParameterGrouddata.Ln Is Nothing Then
                    Exit Sub
                Else
                    If ParameterGrouddata.Ln.ToString = "" Then
                        Exit Sub
                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                ' The last folder of the install path selects the mode. Slashes are normalised
                ' first, so "C:/Apps/NorneTix/123" and "C:\Apps\NorneTix\123" both give "123". A
                ' trailing slash gives an empty segment, which is neither "Debug" nor numeric.
                Dim mDrevC() As String = DatoHelper.DrevC("AppInstallFolder").ToString.Replace("/", "\").Split("\"c)
                Dim mInstalMiljo As String = mDrevC(mDrevC.Count - 1)
                Dim MachineName As String = Environment.MachineName
                ' Two early exits. One applies when the AdminPanel form has been created. The
                ' other needs both the user's domain in the comma-delimited list and the server
                ' string containing the listed text. Wrapping the lower-cased domain in commas
                ' forces a whole-entry match, so a domain that is only part of a listed name does
                ' not match.
                If AdminPanel.Created = True Then
                    Exit Sub
                Else
                    If InStr(",branetor,", "," & Environment.UserDomainName.ToLower & ",") > 0 Then
                        If InStr(ParameterGrouddata.Serverstreng.ToLower, "10.29.194.122") > 0 Then
                            Exit Sub
                        End If
                    End If
                End If
                ' The comparison is case-sensitive, so a folder named "debug" is not caught here
                ' and falls through to the numeric test.
                If mDrevC(mDrevC.Count - 1) = "Debug" Then
                    Exit Sub
                ElseIf IsNumeric(mDrevC(mDrevC.Count - 1)) Then
                    ' Reads one joined row for the license key, doubling single quotes so that a
                    ' key containing ' stays inside the SQL literal. If no row matches, Rows(0)
                    ' below throws, and the Catch further down shows the message and ends Update.
                    Dim dsSafeVersion As DataSet = connect_db.SQL_con("SELECT TOP 1 Version ,SafeVersionCitrix FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = '" & Replace(ParameterGrouddata.Ln, "'", "''") & "'", "Version", "Update i update version", Nothing, False, False, "", "")
                    Dim mExeVersion As String = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion.ToString
                    Dim mSafeVersion As String = dsSafeVersion.Tables("Version").Rows(0).Item("SafeVersionCitrix").ToString
                    Dim mVersion As String = dsSafeVersion.Tables("Version").Rows(0).Item("Version").ToString
                    If mExeVersion <> mVersion AndAlso mExeVersion <> mSafeVersion Then
                        Dim myProcess As New Process()
                        Dim mInstallFolder As String = DatoHelper.DrevC("AppInstallFolder").Replace("/", "\")
                        Dim mPos As Integer = mInstallFolder.LastIndexOf("\")
                        ' The launcher is looked up in the parent of the install folder. Example:
                        ' "C:\Apps\NorneTix\123" gives "C:\Apps\NorneTix\NorneTixLauncher.exe". A
                        ' path with no backslash makes Substring throw.
                        Dim mLauncher As String = mInstallFolder.Substring(0, mPos) & "\NorneTixLauncher.exe"
                        ' When the launcher file is absent, the user sees a message and the
                        ' program keeps running on its current version.
                        If System.IO.File.Exists(mLauncher) Then
                            myProcess.StartInfo.FileName = mLauncher
                            Process.Start(mLauncher)
                            Application.Exit()
                        Else
                            MsgBox(mLauncher & " findes ikke og opdatere ikke")
                        End If
                    End If
                    ' A numeric install folder always leaves Update here, whether or not an update
                    ' was started. The cleanup and flag checks below therefore run only for other
                    ' folder names.
                    Exit Sub
                End If
            Catch ex As Exception
                ' Any error in this block ends the check after showing its text. Examples are a
                ' missing database row or an install path with no backslash.
                MsgBox(ex.Message)
                Exit Sub
            End Try
            Try
                ' Each subfolder that exists is passed to DeleteFilesInDir. Errors are swallowed,
                ' so a file that cannot be removed does not stop the check.
                If System.IO.Directory.Exists(DatoHelper.DrevC("AppInstallFolder") & "\old\") Then
                    DeleteFilesInDir(DatoHelper.DrevC("AppInstallFolder") & "\old\")
                End If
                If System.IO.Directory.Exists(DatoHelper.DrevC("AppInstallFolder") & "\upgrade\") Then
                    DeleteFilesInDir(DatoHelper.DrevC("AppInstallFolder") & "\upgrade\")
                End If
            Catch ex As Exception

            End Try
            ' This query sits outside any inner Try. If it fails, control goes to the outer Catch,
            ' which runs Tjek_for_update instead.
            dsVersionUpdate = connect_db.SQL_con("SELECT TOP 1 UpdateVersion,Update_Version3 FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = '" & Replace(ParameterGrouddata.Ln, "'", "''") & "'", "Version", "Update i update version", Nothing, False, False, "", "")
            Try
                ' A value of "10" limits updating to users whose domain is in the list; all other
                ' users leave here. Any other value, or an error reading it, lets every user
                ' continue.
                If dsVersionUpdate.Tables("Version").Rows(0).Item("UpdateVersion").ToString = "10" Then
                    If InStr(",branetor,", "," & Environment.UserDomainName.ToLower & ",") = 0 Then
                        Exit Sub
                    End If
                End If
            Catch ex As Exception

            End Try

            Try
                ' Only a value whose text is exactly "True" runs the version 3 check. Any other
                ' value, including a null, ends Update.
                If dsVersionUpdate.Tables("Version").Rows(0).Item("Update_Version3").ToString = "True" Then
                    Call Update_Version.Tjek_for_update_Version3()
                Else
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Reached only when an exception escapes the inner blocks, for example from the lasfil
            ' call or the flag query above.
            Update_Version.Tjek_for_update()
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure a matching Nornetix_Update.exe sits in the install folder. It then runs that file
    ''' when the database version differs from this exe's file version, and blocks until the updater
    ''' exits.
    ''' </summary>
    Sub Tjek_for_update()
        Try
            Try
                If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe") Then
                    ' A copy whose product version differs from the pinned string is deleted, so
                    ' the copy from Resources below replaces it. If the delete throws, the error
                    ' is swallowed and the old copy stays.
                    If FileVersionInfo.GetVersionInfo(DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe").ProductVersion <> "1.1.0.43" Then
                        System.IO.File.Delete(DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe")
                    End If
                End If
            Catch ex As Exception

            End Try
            If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe") = False Then
                Dim mFolder As String = DatoHelper.DrevC("AppInstallFolder") & "\Resources\Nornetix_Update.exe"
                ' Ensures the nested folder chain exists under DrevC("n"). CreateDirectory does
                ' nothing for folders that already exist.
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix")
                ' If Resources holds no copy, nothing is copied. Starting the updater later then
                ' fails inside a Try whose Catch is empty, so no error is shown.
                If System.IO.File.Exists(mFolder) Then
                    System.IO.File.Copy(mFolder, DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe")
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            Dim mConnect As String
            Dim mSqlQuery As String
            mConnect = DatoHelper.conn(0)

            Try
                mSqlQuery = "SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = '" & Replace(ParameterGrouddata.Ln, "'", "''") & "'"
                Dim mDs As DataSet = connect_db.SQL_con(mSqlQuery, "Version", "Tjek_for_update", Nothing, False, True, "", "")
                Loginform.UpdateText.Visible = False
                Dim MachineName As String = Environment.MachineName.ToString
                Dim mExeVersion, mUpdateVersion As String
                mExeVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion.ToString
                mUpdateVersion = mDs.Tables("Version").Rows(0).Item("Version").ToString
                ' Any inequality launches the updater, including a database version older than the
                ' exe.
                If mUpdateVersion <> mExeVersion Then
                    ' The label stays visible after the updater returns, so it remains on screen
                    ' whenever this code continues with versions that still differ.
                    Loginform.UpdateText.Text = "Fejl under opdatering til version: & " & mUpdateVersion
                    Loginform.UpdateText.Visible = True
                    Dim cmdLine As String() = Command().Split(","c)
                    Dim mUpdateas As String
                    mUpdateas = "Ja"
                    If cmdLine.Count > 1 Then
                        If cmdLine(0) = "Opdatering" And cmdLine(1) <> mExeVersion Then
                            mUpdateas = "Nej"
                        End If
                    End If
                    ' The updater runs only when the update folder and the version are both
                    ' non-empty and the command-line check allowed it.
                    If mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString <> "" And mDs.Tables("Version").Rows(0).Item("Version").ToString <> "" And mUpdateas = "Ja" Then
                        Loginform.Sysbakke.Visible = False
                        Dim myProcess As New Process()
                        myProcess.StartInfo.FileName = DatoHelper.DrevC("AppInstallFolder") & "\Nornetix_Update.exe"
                        myProcess.StartInfo.Arguments = mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString & "," & mDs.Tables("Version").Rows(0).Item("Version").ToString & "," & DatoHelper.DrevC("AppInstallFolder")
                        myProcess.Start()
                        ' Busy-waits on HasExited, so this method does not return until the
                        ' updater ends. DoEvents keeps the login form responsive only while input
                        ' is queued.
                        While Not myProcess.HasExited
                            If GetInputState() <> 0 Then
                                My.Application.DoEvents()
                            End If
                        End While
                    End If
                Else
                    Loginform.UpdateText.Visible = False
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Tjek_for_update, but with UpdateV2.exe and its own pinned version. The lookup
    ''' goes through a parameterized SqlDataAdapter on DatoHelper.conn(0) instead of
    ''' connect_db.SQL_con.
    ''' </summary>
    Sub Tjek_for_update_Version2()
        Try

            Try
                If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe") Then
                    If FileVersionInfo.GetVersionInfo(DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe").ProductVersion <> "1.0.0.1" Then
                        System.IO.File.Delete(DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe")
                    End If
                End If
            Catch ex As Exception

            End Try
            If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe") = False Then
                Dim mFolder As String = DatoHelper.DrevC("AppInstallFolder") & "\Resources\UpdateV2.exe"
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix")
                If System.IO.File.Exists(mFolder) Then
                    System.IO.File.Copy(mFolder, DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe")
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            Dim mConnect As String
            Dim mSqlQuery As String
            mConnect = DatoHelper.conn(0)

            Try
                mSqlQuery = "SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = @LicensNogle"
                Dim mDa As New SqlDataAdapter(mSqlQuery, mConnect)
                ' A Nothing key is replaced by an empty string, so the parameter always carries a
                ' string. A key that matches no row makes Rows(0) throw, and the Catch below
                ' swallows the error.
                mDa.SelectCommand.Parameters.AddWithValue("@LicensNogle", If(ParameterGrouddata.Ln, ""))
                Dim mDs As New DataSet
                ' Fill opens and closes the connection itself, so no explicit Open or Close is
                ' needed here.
                mDa.Fill(mDs, "Version")
                Loginform.UpdateText.Visible = False
                Dim MachineName As String = Environment.MachineName.ToString
                Dim mExeVersion, mUpdateVersion As String
                mExeVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion.ToString
                mUpdateVersion = mDs.Tables("Version").Rows(0).Item("Version").ToString
                ' Same launch decision and command-line guard as in Tjek_for_update.
                If mUpdateVersion <> mExeVersion Then
                    Loginform.UpdateText.Text = "Fejl under opdatering til version: & " & mUpdateVersion
                    Loginform.UpdateText.Visible = True
                    Dim cmdLine As String() = Command().Split(","c)
                    Dim mUpdateas As String
                    mUpdateas = "Ja"
                    If cmdLine.Count > 1 Then
                        If cmdLine(0) = "Opdatering" And cmdLine(1) <> mExeVersion Then
                            mUpdateas = "Nej"
                        End If
                    End If
                    If mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString <> "" And mDs.Tables("Version").Rows(0).Item("Version").ToString <> "" And mUpdateas = "Ja" Then

                        Loginform.Sysbakke.Visible = False
                        Dim myProcess As New Process()
                        myProcess.StartInfo.FileName = DatoHelper.DrevC("AppInstallFolder") & "\UpdateV2.exe"
                        ' Uses the same three comma-separated fields as the other updaters.
                        myProcess.StartInfo.Arguments = mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString & "," & mDs.Tables("Version").Rows(0).Item("Version").ToString & "," & DatoHelper.DrevC("AppInstallFolder")
                        myProcess.Start()
                        While Not myProcess.HasExited
                            If GetInputState() <> 0 Then
                                My.Application.DoEvents()
                            End If
                        End While
                    End If

                Else
                    Loginform.UpdateText.Visible = False
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same flow as Tjek_for_update, but with NorneTix_UpdateV3.exe pinned at 1.0.0.3. The zip
    ''' library it ships with is pinned separately.
    ''' </summary>
    Sub Tjek_for_update_Version3()
        Try
            Try
                If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe") Then
                    If FileVersionInfo.GetVersionInfo(DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe").ProductVersion <> "1.0.0.3" Then
                        System.IO.File.Delete(DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe")
                    End If
                End If
                ' Both pinned-version checks share one Try. An exception during the exe check
                ' skips the library check.
                If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\ICSharpCode.SharpZipLib.dll") Then
                    If FileVersionInfo.GetVersionInfo(DatoHelper.DrevC("AppInstallFolder") & "\ICSharpCode.SharpZipLib.dll").ProductVersion <> "0.86.0.518" Then
                        System.IO.File.Delete(DatoHelper.DrevC("AppInstallFolder") & "\ICSharpCode.SharpZipLib.dll")
                    End If
                End If

            Catch ex As Exception

            End Try
            If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe") = False Then
                Dim mFolder As String = DatoHelper.DrevC("AppInstallFolder") & "\Resources\NorneTix_UpdateV3.exe"
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix")
                If System.IO.File.Exists(mFolder) Then
                    System.IO.File.Copy(mFolder, DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe")
                End If
            End If
            ' The library is restored from Resources independently of the exe, so either file can
            ' be replaced on its own.
            If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\ICSharpCode.SharpZipLib.dll") = False Then
                Dim mFolder As String = DatoHelper.DrevC("AppInstallFolder") & "\Resources\ICSharpCode.SharpZipLib.dll"
                If System.IO.File.Exists(mFolder) Then
                    System.IO.File.Copy(mFolder, DatoHelper.DrevC("AppInstallFolder") & "\ICSharpCode.SharpZipLib.dll")
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            Dim mConnect As String
            Dim mSqlQuery As String
            mConnect = DatoHelper.conn(0)

            Try
                mSqlQuery = "SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = @LicensNogle"
                Dim mDa As New SqlDataAdapter(mSqlQuery, mConnect)
                ' A Nothing key is passed as an empty string, as in Tjek_for_update_Version2.
                mDa.SelectCommand.Parameters.AddWithValue("@LicensNogle", If(ParameterGrouddata.Ln, ""))
                Dim mDs As New DataSet
                mDa.Fill(mDs, "Version")
                Loginform.UpdateText.Visible = False
                Dim MachineName As String = Environment.MachineName.ToString
                Dim mExeVersion, mUpdateVersion As String
                mExeVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion.ToString
                mUpdateVersion = mDs.Tables("Version").Rows(0).Item("Version").ToString
                ' Same launch decision and command-line guard as in Tjek_for_update. The updater
                ' started here is NorneTix_UpdateV3.exe.
                If mUpdateVersion <> mExeVersion Then
                    Loginform.UpdateText.Text = "Fejl under opdatering til version: & " & mUpdateVersion
                    Loginform.UpdateText.Visible = True
                    Dim cmdLine As String() = Command().Split(","c)
                    Dim mUpdateas As String
                    mUpdateas = "Ja"
                    If cmdLine.Count > 1 Then
                        If cmdLine(0) = "Opdatering" And cmdLine(1) <> mExeVersion Then
                            mUpdateas = "Nej"
                        End If
                    End If
                    If mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString <> "" And mDs.Tables("Version").Rows(0).Item("Version").ToString <> "" And mUpdateas = "Ja" Then

                        Loginform.Sysbakke.Visible = False
                        Dim myProcess As New Process()
                        myProcess.StartInfo.FileName = DatoHelper.DrevC("AppInstallFolder") & "\NorneTix_UpdateV3.exe"
                        myProcess.StartInfo.Arguments = mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString & "," & mDs.Tables("Version").Rows(0).Item("Version").ToString & "," & DatoHelper.DrevC("AppInstallFolder")
                        myProcess.Start()
                        ' Blocks until NorneTix_UpdateV3.exe exits, handling queued input in the
                        ' meantime.
                        While Not myProcess.HasExited
                            If GetInputState() <> 0 Then
                                My.Application.DoEvents()
                            End If
                        End While
                    End If

                Else
                    Loginform.UpdateText.Visible = False
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only the file refresh at the top is wrapped in Try. Database, network and file errors later
    ''' in this method reach the caller.
    ''' </summary>
    Sub AutoUpdateFiles()
        Try
            Try
                If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\autoupdate.exe") Then
                    ' Compares the assembly version, not the file product version that the other
                    ' checks use. A file that is not a .NET assembly makes GetAssemblyName throw,
                    ' and the file is then kept.
                    If AssemblyName.GetAssemblyName(DatoHelper.DrevC("AppInstallFolder") & "\autoupdate.exe").Version.ToString <> "1.0.0.4" Then
                        System.IO.File.Delete(DatoHelper.DrevC("AppInstallFolder") & "\autoupdate.exe")
                    End If
                End If

            Catch ex As Exception

            End Try
            If System.IO.File.Exists(DatoHelper.DrevC("AppInstallFolder") & "\autoupdate.exe") = False Then

                Dim mFolder As String = DatoHelper.DrevC("AppInstallFolder") & "\Resources\autoupdate.exe"
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex")
                System.IO.Directory.CreateDirectory(DatoHelper.DrevC("n") & "\Nornetix\Sydabex\Nornetix")
                If System.IO.File.Exists(mFolder) Then
                    System.IO.File.Copy(mFolder, DatoHelper.DrevC("AppInstallFolder") & "\autoupdate.exe")
                End If
            End If
        Catch ex As Exception

        End Try

        Dim updateFileName = "update.txt"
        Dim AppName = Assembly.GetEntryAssembly().GetName().Name
        Dim updateFolder As String = ""
        Dim mSqlQuery As String = "SELECT TOP 1 Version, Admin_server.Opdaterings_Folder FROM Admin_afd INNER JOIN Admin_server ON Admin_afd.Miljo = Admin_server.Miljo where LicensNogle = @LicensNogle"
        Dim mConnect As String = DatoHelper.conn(0)
        Dim mDa As New SqlDataAdapter(mSqlQuery, mConnect)
        mDa.SelectCommand.Parameters.AddWithValue("@LicensNogle", If(ParameterGrouddata.Ln, ""))
        Dim mDs As New DataSet
        mDa.Fill(mDs, "Version")
        Loginform.UpdateText.Visible = False
        Dim MachineName As String = Environment.MachineName.ToString
        Dim mExeVersion, mUpdateVersion As String
        mExeVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location).FileVersion.ToString
        mUpdateVersion = mDs.Tables("Version").Rows(0).Item("Version").ToString
        updateFolder = mDs.Tables("Version").Rows(0).Item("Opdaterings_Folder").ToString
        ' Unlike the Tjek_for_update variants, this method has no command-line guard; any version
        ' difference goes on to fetch update.txt.
        If mUpdateVersion <> mExeVersion Then
            Loginform.UpdateText.Text = "Fejl under opdatering til version: & " & mUpdateVersion
            Loginform.UpdateText.Visible = True

            Dim currentUpdateNr As String
            Using webClient As New Net.WebClient
                Using reader As New IO.StreamReader(webClient.OpenRead(updateFolder & mUpdateVersion & "/" & updateFileName))
                    currentUpdateNr = reader.ReadToEnd
                End Using
            End Using
            If currentUpdateNr <> "" Then
                Dim arrText() As String
                arrText = Split(currentUpdateNr, "|")
                Dim argument As String = Application.ExecutablePath & "|" & updateFolder & "|" & mUpdateVersion & "|" & arrText(0) & "|"
                ' autoupdate.exe is started from Application.StartupPath and is not waited on, so
                ' this method returns at once and the program keeps running.
                Process.Start(Application.StartupPath & "\autoupdate.exe", argument)
            End If


        Else
            Loginform.UpdateText.Visible = False
        End If
    End Sub
End Module
