Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports Zentavia.NPS.mdlUpdater

Module mdlUpdateInstaller
    ''' <summary>
    ''' Set when an install attempt in this session failed or the pending update has failed
    ''' repeatedly. Once it is true, CheckAndInstallUpdates returns right after reading the pending
    ''' info, and GetPendingUpdateInfo reports InstallFailed.
    ''' </summary>
    Public LastUpdateFailedInstall As Boolean
    ''' <summary>
    ''' Message from the most recent failed check, download or install. Both update modules write
    ''' it, so the notifier or UI can show why the step failed.
    ''' </summary>
    Public LastUpdateFailReason As String
    ''' <summary>
    ''' Limit for InstallAttemptCount in update.ini; reaching it marks the pending update as failed
    ''' repeatedly.
    ''' </summary>
    Private Const MAX_UPDATE_ATTEMPTS = 3
    ''' <summary>
    ''' WebClient of the download in progress, kept so CancelCurrentDownload can call CancelAsync on
    ''' it. It is cleared when the start fails and when a download is cancelled.
    ''' </summary>
    Private activeClient As WebClient

#Region "Downloading"
    ''' <summary>
    ''' Set by CancelCurrentDownload and reset at the start of each DownloadUpdate, so a cancel
    ''' request is treated as a cancellation in DownloadUpdateCompleted even if the completion event
    ''' itself does not report it.
    ''' </summary>
    Private _lastDownloadCanceled As Boolean
    ''' <summary>
    ''' Update data and target path of the running download, stored because the completion event
    ''' carries neither. DownloadUpdateCompleted reads and then clears them, so only one download
    ''' can be tracked at a time.
    ''' </summary>
    Private DownloadInProgressUpdateData As mdlUpdater.NPSUpdateData
    Private DownloadInProgressPath As String
    ''' <summary>
    ''' Downloads the package described by the notifier's cached update data, first fetching that
    ''' data with a blocking server check if nothing is cached. Each outcome is reported through the
    ''' UpdateNotifier status; the download itself finishes in DownloadUpdateCompleted.
    ''' </summary>
    Sub DownloadUpdate()
        _lastDownloadCanceled = False
        Dim upd As New NPSUpdateData()
        Try
            upd = UpdateNotifier.UpdateData
            If upd Is Nothing Then
                CheckForUpdatesOnServer(False)
                upd = UpdateNotifier.UpdateData
                If upd Is Nothing Then
                    LastUpdateFailReason = "Could not get current update information"
                    UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckFailed, Nothing)
                    Return
                End If
            End If

            ' Server data exists but offers nothing, for example because the reported version
            ' matched the skipped version and was blanked.
            If Not upd.UpdateAvailable Then
                UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
                Return
            End If

            'update is available, download it
            Dim url As String = upd.URL
            If url = "" Then
                Throw New UpdateException("The update server did not return a download package")
            End If
            ' The package name is the last segment of the URL, so a URL ending in /nps-setup.exe
            ' gives "nps-setup.exe". The same name is later written as Filename to update.ini,
            ' which is how InstallUpdate finds the file.
            Dim updateName As String = Path.GetFileName(url)
            If updateName = "" Then
                Throw New UpdateException("Cannot get download package name")
            End If
            Dim updatePath As String = GetUserFilePath("Update", updateName, False, True, False)

            ' DownloadFileAsync does not create missing folders, so the Update folder must exist
            ' before the download starts.
            Directory.CreateDirectory(NPSDir("Update", False, False))

            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.DownloadInProgress, Nothing)
            Dim cl = New WebClient()
            activeClient = cl
            AddHandler cl.DownloadFileCompleted, AddressOf DownloadUpdateCompleted
            AddHandler cl.DownloadProgressChanged, AddressOf DownloadUpdateProgress
            Try
                ' Stored before the download starts, because the completion handler may run as
                ' soon as DownloadFileAsync returns.
                DownloadInProgressUpdateData = upd
                DownloadInProgressPath = updatePath
                cl.Headers.Add(HttpRequestHeader.UserAgent, "NPSUpdater/1.0")
                ' Returns at once; progress goes to DownloadUpdateProgress and the result to
                ' DownloadUpdateCompleted.
                cl.DownloadFileAsync(New Uri(upd.URL), updatePath)
            Catch ex As Exception
                LastUpdateFailReason = ex.Message
                UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.DownloadFailed, upd)
                activeClient = Nothing
            End Try

        Catch ex As Exception
            LastUpdateFailReason = ex.Message
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.DownloadFailed, upd)
            activeClient = Nothing
        End Try
    End Sub
    Private Sub DownloadUpdateProgress(sender As Object, e As DownloadProgressChangedEventArgs)
        UpdateNotifier.SetUpdateDownloadProgress(sender, e)
    End Sub
    ''' <summary>
    ''' Completion handler that sorts the result into cancelled, failed or succeeded and verifies
    ''' the file. On success it writes update.ini, which is what makes GetPendingUpdateInfo see a
    ''' pending update.
    ''' </summary>
    Private Sub DownloadUpdateCompleted(ByVal sender As Object, e As AsyncCompletedEventArgs)
        Dim upd As NPSUpdateData = DownloadInProgressUpdateData
        Dim downloadPath As String = DownloadInProgressPath
        Dim updateName As String = IO.Path.GetFileName(upd.URL)
        ' Cleared before any branch runs, so a later download starts with fresh state whatever
        ' this one's outcome.
        DownloadInProgressUpdateData = Nothing
        DownloadInProgressPath = ""

        'validate
        If e.Cancelled Or _lastDownloadCanceled Then
            If Not sender Is Nothing Then
            End If
            If Not activeClient Is Nothing Then
                activeClient = Nothing
            End If
            ' Removes the partial download along with every other file in the Update folder.
            CleanUpUpdateFiles()
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
            Return
        ElseIf e.Error IsNot Nothing Then
            LastUpdateFailReason = e.Error.Message
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.DownloadFailed, upd)
            Return
        Else
            ' The MD5 check can be switched off with the Updater/SkipValidation setting; otherwise
            ' the file must match the hash sent by the server.
            If Not NPSSettings.ReadSettingBool("Updater", "SkipValidation", False) Then
                If Not VerifyMD5(downloadPath, upd.Hash) Then
                    LastUpdateFailReason = "File verification failed"
                    UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.DownloadFailed, upd)
                    Return
                End If
            End If
        End If

        ' update.ini in the Update folder records the downloaded package. GetPendingUpdateInfo and
        ' InstallUpdate read these keys back, and Filename is how the payload is located.
        Dim ui As New INIFile(GetUserFilePath("Update", "update.ini", False, True, False), True)
        ui.WriteString("Update", "DescText", upd.DescText)
        ui.WriteString("Update", "Description", upd.Description)
        ui.WriteString("Update", "Version", upd.Version)
        ui.WriteString("Update", "Build", upd.Build)
        ui.WriteString("Update", "Filename", updateName)
        ui.WriteString("Update", "Hash", upd.Hash)
        ui.WriteString("Update", "SetupCommandLineArgs", upd.SetupCommandLineArgs)
        ui.WriteString("Update", "Timestamp", Date.Now.ToString())
        ui.Save(NPSConfigFileFormat.Default, 0)

        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.ReadyToInstall, upd)
    End Sub
    ''' <summary>
    ''' Requests cancellation and reports NoUpdate at once; the completion handler then sees the
    ''' flag and deletes the partial files.
    ''' </summary>
    Sub CancelCurrentDownload()
        If Not activeClient Is Nothing Then
            activeClient.CancelAsync()
        End If
        _lastDownloadCanceled = True
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
    End Sub

#End Region

    ''' <summary>
    ''' True only when update.ini holds a version newer than the running one. Calling it also
    ''' updates the notifier status, as a side effect of GetPendingUpdateInfo.
    ''' </summary>
    Function IsUpdatePending() As Boolean
        Return GetPendingUpdateInfo.UpdateAvailable
    End Function
    ''' <summary>
    ''' Rebuilds pending update data from update.ini and returns UpdateAvailable False when the file
    ''' is missing or has no Version. It also pushes a status to the notifier: ReadyToInstall when
    ''' the stored version is newer, InstallFailed after a failed install or too many attempts.
    ''' </summary>
    Function GetPendingUpdateInfo() As mdlUpdater.NPSUpdateData
        Dim upd As New mdlUpdater.NPSUpdateData
        upd.UpdateAvailable = False

        'check for existing updates
        Dim UpdatePath As String
        'updates are installed by the maintenance script (normally NPSConfig), so it resides in user.
        UpdatePath = GetUserFilePath("Update", "update.ini", True, True, False)
        If Not System.IO.File.Exists(UpdatePath) Then
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
            Return upd
        End If

        Dim ui As New INIFile(UpdatePath, True)
        upd.DescText = ui.GetString("Update", "DescText", "An update is available")
        upd.Description = ui.GetString("Update", "Description", "")
        upd.Version = ui.GetString("Update", "Version", "")
        upd.Build = ui.GetString("Update", "Build", "")
        upd.URL = ui.GetString("Update", "URL", "")
        upd.FileName = ui.GetString("Update", "Filename", "")
        upd.SetupCommandLineArgs = ui.GetString("Update", "SetupCommandLineArgs", "")
        upd.Hash = ui.GetString("Update", "Hash", "")

        If upd.Version = "" Then
            Return upd
        End If

        ' UpdateAvailable becomes true only when CompareVersion of the running version against the
        ' stored one yields Newer. Once the running version has caught up, the stored files no
        ' longer count as pending.
        Dim av As AgeDifference = CompareVersion(GetAppVersion(VerType.N_Number), upd.Version)

        If av = AgeDifference.Newer Then
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.ReadyToInstall, upd)
            upd.UpdateAvailable = True
        End If

        If LastUpdateFailedInstall Then
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.InstallFailed, Nothing)
        End If

        ' InstallUpdate raises this counter before each installer launch. With a limit of 3, after
        ' three launches that left the version unchanged, the next check sees 3 >= 3 and flags the
        ' update.
        If ui.GetInteger("NPS", "InstallAttemptCount", 0) >= MAX_UPDATE_ATTEMPTS Then
            upd.UpdateFailedRepeatedly = True
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.InstallFailed, upd)
        End If

        Return upd
    End Function

    ''' <summary>
    ''' Startup handler: in Automatic mode at startup it installs a pending update without asking,
    ''' otherwise it asks the user. In safe mode it does nothing.
    ''' </summary>
    Sub CheckAndInstallUpdates(Optional ByVal Startup As Boolean = False)
        'check for updates
        If StartupArgs.SafeMode Then Return

        UpdateSplashProgressLarge("Checking for pending updates", False)
        Try
            Dim upd As NPSUpdateData = GetPendingUpdateInfo()

            ' After one failed install in this session, no further attempts or prompts are made.
            If LastUpdateFailedInstall = True Then Return
            If upd.UpdateFailedRepeatedly Then
                LastUpdateFailedInstall = True
                LastUpdateFailReason = "The update installation did not return an error but did not update the application version"
                Return
            End If

            If upd.UpdateAvailable = True Then

                'updates are enabled and conditions are met, update
                If Startup = True AndAlso GetUpdateMode() = mdlUpdater.NPSUpdateMode.Automatic Then
                    ' Exceptions thrown here are caught by the outer handler, which records the
                    ' failure.
                    InstallUpdate(True)
                Else
                    ' The Exit button is added only at startup.
                    Dim r As DialogResult = MsgBoxEx("", upd.DescText, upd.Description &
                vbCrLf & "Version " & upd.Version & " build " & upd.Build &
                vbCrLf & vbCrLf & "Would you like to install the update now?",
                "Update Available", NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.Remind Or If(Startup, NPSDialogButtonFlags.Exit, Nothing),
                NPSDialogButtonFlags.Yes, NPSDialogIcon.Question, Nothing, False, False, "", "", "Install Now", "Install Later", "Exit", "", "More Info", "", "", "", frmSplash)

                    ' Yes installs, No leaves the update pending, Abort is reported as not
                    ' implemented and Cancel closes the application; any other result simply
                    ' returns.
                    Select Case r
                        Case DialogResult.No
                            'nothing
                        Case DialogResult.Yes 'install
                            Try
                                InstallUpdate(True)
                            Catch ex As UpdateException
                                LastUpdateFailedInstall = True
                                LastUpdateFailReason = ex.Message
                                MsgBoxEx("", "The update operation could not be completed.", ex.Message, "NPS Installer", NPSDialogButtonFlags.OK, Nothing, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                            Catch ex As Exception
                                LastUpdateFailedInstall = True
                                LastUpdateFailReason = ex.Message
                                ShowError("CheckAndInstallUpdates", ex, "mdlUpdateInstaller", "", False, False)
                            End Try
                        Case DialogResult.Abort
                            ErrNotImplemented("UpdateShowMoreInfoAtStartup", Nothing)
                        Case DialogResult.Cancel
                            CloseNPS(True)
                        Case Else
                            Return
                    End Select
                End If
            Else
                ' Nothing newer is pending, so downloaded files are deleted, including those left
                ' from an update whose version is no longer newer.
                CleanUpUpdateFiles()
            End If
        Catch ex As Exception
            ' Any failure, including one from the automatic install, blocks further attempts in
            ' this session.
            LastUpdateFailedInstall = True
            LastUpdateFailReason = ex.Message
            UpdateSplashProgressLarge("Update check failed", False)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every file directly inside the Update folder. Subfolders are left alone, and files
    ''' that cannot be deleted are logged and skipped.
    ''' </summary>
    Sub CleanUpUpdateFiles()
        UpdateSplashProgressLarge("Cleaning up update data", False)
        'delete all files in the directory
        If Not Directory.Exists(NPSDir("Update", False, True)) Then Return

        Dim di As New DirectoryInfo(NPSDir("Update", False, False))
        For Each fi In di.GetFiles()
            UpdateSplashProgressSmall(fi.Name)
            Try
                fi.Delete()
            Catch ex As Exception
                DebMsg("Unable to delete temp file: " & fi.Name, NPSDebugMessageType.Error)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Validates the pending package, closes other instances, counts the attempt, hands over to
    ''' NPSConfig.exe run with /update and then closes this application. Restart adds the executable
    ''' path so the updater can start the application again.
    ''' </summary>
    Sub InstallUpdate(Restart As Boolean)

        Dim pu As mdlUpdater.NPSUpdateData = GetPendingUpdateInfo()

        If Not pu.UpdateAvailable Then Throw New UpdateException("No updates are available for installation")
        If pu.FileName = "" Then Throw New UpdateException("No update payloads are available for installation")

        Dim payloadPath As String = GetUserFilePath("Update", pu.FileName, False, True, False)
        ' FileNotFoundException is not an UpdateException, so CheckAndInstallUpdates reports it
        ' through ShowError instead of the plain message box.
        If Not File.Exists(payloadPath) Then Throw New FileNotFoundException("The payload file was not found", payloadPath)

        If Not NPSSettings.ReadSettingBool("Updater", "SkipValidation", False) Then
            If Not VerifyMD5(payloadPath, pu.Hash) Then
                Throw New UpdateException("File verification failed. The downloaded file may be corrupt. Please try to download again.")
            End If
        End If

        'run setup HERE
        Dim installVariant As String = NPSSettingsPaths.GetString("General", "InstallVariant", "")
        ' Only "full" installs may be updated this way; the message names the variant read just
        ' above.
        If Not InstallVariantAllowsAutoUpdate() Then
            Throw New UpdateException("Installations of type " & installVariant & " cannot be updated automatically. Please update manually.")
        End If

        ' If other instances cannot be closed, the install is dropped silently and no attempt is
        ' counted.
        If Not CloseAllInstances() Then Return

        Dim configPath As String = Path.Combine(My.Application.Info.DirectoryPath, "NPSConfig.exe")
        Dim upConfigPath As String = Path.Combine(NPSDir("Update", False, False), "NPSConfig.exe")
        ' The updater runs from a copy in the Update folder instead of the file in the application
        ' directory.
        CopyOverwrite(configPath, upConfigPath)

        'write installer attempt state
        Dim updateInfoPath = GetUserFilePath("Update", "update.ini", True, True, False)
        Dim upInfo As INIFile = New INIFile(updateInfoPath, True)
        ' The count is raised and saved before launch, so a setup run that changes nothing still
        ' counts toward MAX_UPDATE_ATTEMPTS.
        Dim attempts = upInfo.GetInteger("NPS", "InstallAttemptCount", 0)
        upInfo.WriteInteger("NPS", "InstallAttemptCount", attempts + 1)
        upInfo.Save(NPSConfigFileFormat.Default, 0)

        'launch the method 2 updater
        Dim pi As New ProcessStartInfo With {
            .UseShellExecute = True,
            .WorkingDirectory = NPSDir("Update", False, False),
            .FileName = upConfigPath,
            .Arguments = "/update" &
                    " /pid:" & System.Diagnostics.Process.GetCurrentProcess().Id &
                    IIf(Restart, " /restart """ & Application.ExecutablePath & """", "")
        }
        ' For process id 4120 with Restart set, the arguments are /update /pid:4120 /restart
        ' "<executable path>", with the path quoted so spaces survive.
        Process.Start(pi)

        CloseNPS(True)
    End Sub
    ''' <summary>
    ''' File.Copy without the overwrite flag throws when the target exists, so the target is deleted
    ''' first.
    ''' </summary>
    Private Sub CopyOverwrite(Source As String, Destination As String)
        If File.Exists(Destination) Then File.Delete(Destination)
        File.Copy(Source, Destination)
    End Sub
    ''' <summary>
    ''' Opens the downloaded package through the shell from the Update folder. It makes the same
    ''' availability and existence checks as InstallUpdate, but skips hash validation and attempt
    ''' counting and does not close the application.
    ''' </summary>
    Sub InstallUpdateManually()
        'get the first downloaded update
        Dim pu As mdlUpdater.NPSUpdateData = GetPendingUpdateInfo()

        If Not pu.UpdateAvailable Then Throw New UpdateException("No updates are available for installation")
        If pu.FileName = "" Then Throw New UpdateException("No update payloads are available for installation")

        Dim payload = GetUserFilePath("Update", pu.FileName, False, True, False)
        If Not File.Exists(payload) Then Throw New FileNotFoundException("The payload file was not found", payload)

        Dim pi As New ProcessStartInfo With {.UseShellExecute = True, .WorkingDirectory = NPSDir("Update", False, False), .FileName = pu.FileName}
        Process.Start(pi)
    End Sub
End Module
