' Checks whether a ClickOnce network deployment has a newer version and, if so, writes "Ja" under
' "Genstarter", closes the splash and tray forms, installs the update, starts the app again
' through its Start menu shortcut and exits. When the app is not network deployed, or the update
' check fails, nothing happens.
Imports System.Deployment.Application


Module restart

    Public Sub InstallUpdateSyncWithInfo()

        Dim info As UpdateCheckInfo = Nothing

        ' CurrentDeployment throws when the app is not network deployed, so this guard must come
        ' first.
        If (ApplicationDeployment.IsNetworkDeployed) Then
            Dim ad As ApplicationDeployment = ApplicationDeployment.CurrentDeployment

            Try
                info = ad.CheckForDetailedUpdate()

            Catch dde As DeploymentDownloadException
                ' Dette kan ske ved download af den seneste version.
                Return

            Catch ioe As InvalidOperationException
                ' Denne undtagelse kan fanges, hvis operationen 
                ' foretages i en ikke distribueret applikation.
                Return

            End Try

            If (info.UpdateAvailable) Then

                ' doUpdate starts as True, so every available update is installed, required or
                ' not.
                Dim doUpdate As Boolean = True

                If (info.IsUpdateRequired) Then
                    doUpdate = True
                End If

                If (doUpdate) Then

                    Try
                        Write_value_to_txt("Genstarter", "Ja")
                        SplashScreen1.Close()
                        ' Update() runs synchronously, so the relaunch below starts only after
                        ' installation.
                        ad.Update()
                        Loginform.Sysbakke.Icon = Nothing
                        Systrayform.Close()

                        Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\" & "SydaBex\NorneTix.appref-ms")
                        Application.Exit()

                    Catch dde As DeploymentDownloadException
                        ' The current version keeps running.
                        MessageBox.Show("Cannot install the latest version of the application. " & vbLf & vbLf &
                                        "Please check your network connection, or try again later.")
                        Return

                    End Try

                End If

            End If


        End If

    End Sub


End Module
