Imports System.ComponentModel
Imports System.Globalization
Imports System.Net

Public Module mdlUpdater
    ''' <summary>
    ''' Read from the Updater/Mode setting as an integer, so the member order defines the stored
    ''' values: Disabled is 0 and Automatic is 3.
    ''' </summary>
    Enum NPSUpdateMode
        Disabled
        NotifyWhenAvailable
        DownloadAutomaticallyNoInstall
        Automatic
    End Enum
    ''' <summary>
    ''' Statuses passed to UpdateNotifier.SetUpdateStatus by both update modules.
    ''' </summary>
    Enum NPSUpdateStatus
        NoUpdate
        CheckInProgress
        CheckFailed
        AvailableToDownload
        DownloadInProgress
        DownloadFailed
        ReadyToInstall
        InstallFailed
    End Enum

    ''' <summary>
    ''' Shared notifier holding the latest status and update data; DownloadUpdate and
    ''' SkipCurrentUpdateVersion read UpdateData from it.
    ''' </summary>
    Public UpdateNotifier As New NPSUpdateNotifier
    ''' <summary>
    ''' Re-read from NPSURL before each server check.
    ''' </summary>
    Private UpdateURL As String

    ''' <summary>
    ''' True when updating is enabled and more days than Updater/Frequency (default 7) have passed
    ''' since Updater/LastCheck.
    ''' </summary>
    Function ShouldCheckForUpdates() As Boolean
        Select Case GetUpdateMode()
            'updating is disabled, return
            Case NPSUpdateMode.Disabled : Return False
        End Select

        Dim frequency As Integer = NPSSettings.ReadSettingInt("Updater", "Frequency", CStr(7))
        Dim tmpLastCheck As String = NPSSettings.ReadSettingString("Updater", "LastCheck", "")
        Dim tmpLastCheckDate As Date
        ' Uses the same MM/dd/yyyy format that SetUpdateLastCheck writes. A missing or unreadable
        ' date falls back to year 1, giving a day count far above the default frequency.
        Dim parsed = Date.TryParseExact(tmpLastCheck, "MM/dd/yyyy", CultureInfo.CurrentCulture, DateTimeStyles.None, tmpLastCheckDate)
        If Not parsed Then
            tmpLastCheckDate = New Date(0)
        End If

        ' DateDiff from now to the last check is negative for past dates, so it is negated and
        ' clamped to zero or more. A last check 10 days ago with frequency 7 gives 10 > 7 and a
        ' check; exactly 7 days gives none.
        Dim daysDifference As Integer = ToBounds(-DateDiff(DateInterval.Day, Now, tmpLastCheckDate), 0, Integer.MaxValue)

        If daysDifference > frequency Then
            'more days than since last check, do check
            Return True
        Else
            'less days, don't check
            Return False
        End If
    End Function
    ''' <summary>
    ''' Any enabled mode is lowered to NotifyWhenAvailable when the install variant is not "full",
    ''' so automatic download and install need a full install.
    ''' </summary>
    Function GetUpdateMode() As NPSUpdateMode
        Dim um As NPSUpdateMode = NPSSettings.ReadSettingInt("Updater", "Mode", NPSUpdateMode.NotifyWhenAvailable)
        If um <> NPSUpdateMode.Disabled AndAlso Not InstallVariantAllowsAutoUpdate() Then
            um = NPSUpdateMode.NotifyWhenAvailable
        End If
        Return um
    End Function

    Function InstallVariantAllowsAutoUpdate() As Boolean
        Dim installVariant As String = NPSSettingsPaths.GetString("General", "InstallVariant", "")
        ' The comparison is case-insensitive; an empty or unset variant gives False.
        Return installVariant.ToLower = "full"
    End Function

    Sub SetUpdateLastCheck()
        NPSSettings.WriteSetting("Updater", "LastCheck", Today.ToString("MM/dd/yyyy"))
    End Sub
    Sub SetUpdateSkipVersion(ByVal version As String)
        NPSSettings.WriteSetting("Updater", "SkipVersion", version)
    End Sub
    ''' <summary>
    ''' Records the offered version as skipped, so later non-forced checks blank it out in
    ''' ProcessUpdateServerData, and deletes its downloaded files.
    ''' </summary>
    Sub SkipCurrentUpdateVersion()
        Dim upd As NPSUpdateData = UpdateNotifier.UpdateData
        If upd Is Nothing OrElse Not upd.UpdateAvailable Then Throw New UpdateException("There is no update available to skip")

        SetUpdateSkipVersion(upd.Version)
        CleanUpUpdateFiles()

        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
    End Sub

    ''' <summary>
    ''' Beta builds use the beta channel, final and patch builds use release, and every other
    ''' release type uses nightly.
    ''' </summary>
    Function GetDefaultUpdateChannel()
        Dim buildType As Integer = N_ReleaseType
        Select Case buildType
            Case N_RELEASE_BETA
                Return "beta"
            Case N_RELEASE_FINAL, N_RELEASE_PATCH
                Return "release"
            Case Else
                Return "nightly"
        End Select
    End Function
    ''' <summary>
    ''' Returns quickly because the server request itself is started asynchronously by
    ''' CheckForUpdatesOnServerAsync.
    ''' </summary>
    Sub CheckForUpdatesAsync()
        CheckForUpdates(False)
    End Sub
    Sub CheckForUpdates(Optional ByVal ManualCheck As Boolean = False)
        Dim updateMode As NPSUpdateMode = GetUpdateMode()

        ServicePointManager.DefaultConnectionLimit = 10

        ' An already downloaded update that is still newer stops any new check.
        Dim pu As NPSUpdateData = GetPendingUpdateInfo()
        If pu.UpdateAvailable Then Return

        'perform a check if requested (manually) or if it's time
        If ManualCheck Then SetUpdateSkipVersion("")

        ' A manual check also clears the skipped version and passes Force, so it ignores the skip
        ' and never starts an automatic download.
        If ManualCheck OrElse ShouldCheckForUpdates() Then
            CheckForUpdatesOnServerAsync(ManualCheck)
        End If
    End Sub
    ''' <summary>
    ''' Blocking server check; only WebException is handled, and other failures reach the caller.
    ''' Unlike the async variant, the query also sends the Windows version as os.
    ''' </summary>
    Sub CheckForUpdatesOnServer(Optional ByVal Force As Boolean = False)
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckInProgress, Nothing)

        UpdateURL = NPSURL("Update")
        Dim installVariant As String = NPSSettingsPaths.GetString("General", "InstallVariant", "")
        Dim channel As String = NPSSettings.ReadSettingString("Updater", "Channel", GetDefaultUpdateChannel)
        Dim rawOSVer As String = GetWindowsVersionNumber()
        Try

            Dim url As String
            url = UpdateURL & "?ver=" & GetAppVersion(VerType.N_NumberPlus2) & "&build=" & My.Application.Info.Version.Build & "&channel=" & channel & "&variant=" & installVariant & "&os=" & rawOSVer & "&updater=1"

            Dim WC As New WebClient()
            ProcessUpdateServerData(WC.DownloadString(New Uri(url)), Force)
        Catch ex As WebException
            LastUpdateFailReason = ex.Message
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckFailed, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps Force for WebClientUpdateStringComplete, which receives only the response.
    ''' </summary>
    Private LastCheckForUpdatesOnServerAsyncForced As Boolean
    Sub CheckForUpdatesOnServerAsync(Optional ByVal Force As Boolean = False)
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckInProgress, Nothing)

        UpdateURL = NPSURL("Update")
        Dim installVariant As String = NPSSettingsPaths.GetString("General", "InstallVariant", "")
        Dim channel As String = NPSSettings.ReadSettingString("Updater", "Channel", GetDefaultUpdateChannel)
        Try

            Dim url As String
            url = UpdateURL & "?ver=" & GetAppVersion(VerType.N_NumberPlus2) & "&build=" & My.Application.Info.Version.Build & "&channel=" & channel & "&variant=" & installVariant & "&updater=1"

            Dim WC As New WebClient()
            AddHandler WC.DownloadStringCompleted, AddressOf WebClientUpdateStringComplete
            LastCheckForUpdatesOnServerAsyncForced = Force
            WC.DownloadStringAsync(New Uri(url))
        Catch ex As WebException
            LastUpdateFailReason = ex.Message
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckFailed, Nothing)
        End Try
    End Sub
    Private Sub WebClientUpdateStringComplete(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs)
        If Not e.Error Is Nothing Then
            LastUpdateFailReason = e.Error.Message
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.CheckFailed, Nothing)
            Return
        End If
        ProcessUpdateServerData(e.Result, LastCheckForUpdatesOnServerAsyncForced)
    End Sub
    ''' <summary>
    ''' The first line of the response is the short description, and each later line is key=value.
    ''' Keys are compared in lower case, unknown keys are ignored, and a repeated key keeps its last
    ''' value; for example "Version=2.1" sets Version to "2.1".
    ''' </summary>
    Private Sub ProcessUpdateServerData(ByVal UpdateResponse As String, ByVal Force As Boolean)
        Dim rows() As String = Split(UpdateResponse, vbCrLf)
        If rows.Length = 0 Then
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
            Return
        End If

        Dim upd As New NPSUpdateData
        upd.DescText = rows(0)
        For i = 1 To rows.Length - 1
            Dim row As String = rows(i)
            Select Case UpUntil(row, "=", 0).ToLower
                Case "version"
                    upd.Version = Trim(UpAfter(row, "="))
                Case "build"
                    upd.Build = Trim(UpAfter(row, "="))
                Case "description"
                    upd.Description = Trim(UpAfter(row, "="))
                Case "url"
                    upd.URL = Trim(UpAfter(row, "="))
                Case "md5"
                    upd.Hash = Trim(UpAfter(row, "="))
                Case "setupcommandlineargs"
                    upd.SetupCommandLineArgs = Trim(UpAfter(row, "="))
            End Select
        Next


        'version of pending update is the version we are skipping updating to
        If Not Force AndAlso upd.Version = NPSSettings.ReadSettingString("Updater", "SkipVersion", "") Then
            ' A non-forced check treats the skipped version as no update by blanking it, which the
            ' next test turns into NoUpdate.
            upd.Version = ""
        End If

        'verify data
        If upd.URL = "" Or upd.Version = "" Then
            ' Without both a URL and a version nothing can be downloaded, so NoUpdate is reported
            ' together with the parsed data.
            upd.UpdateAvailable = False
            UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, upd)
            Return
        End If

        upd.UpdateAvailable = True
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.AvailableToDownload, upd)
        Dim updateMode As NPSUpdateMode = GetUpdateMode()

        ' Automatic and DownloadAutomaticallyNoInstall modes download right away, but forced
        ' (manual) checks only report the update.
        If upd.UpdateAvailable AndAlso (updateMode = NPSUpdateMode.Automatic Or updateMode = NPSUpdateMode.DownloadAutomaticallyNoInstall) AndAlso Not Force Then
            'do we automatically download the update? do it
            DownloadUpdate()
            Return
        End If
    End Sub

    ''' <summary>
    ''' Update description passed between the server parser, update.ini and the installer. Its
    ''' string fields start as "", so the code compares against "" without null checks.
    ''' </summary>
    Public Class NPSUpdateData
        Public Version As String = ""
        Public Build As Integer
        Public DescText As String = ""
        Public Description As String = ""
        Public URL As String = ""
        Public Hash As String = ""
        Public FileName As String = ""
        Public SetupCommandLineArgs As String = ""
        Public UpdateAvailable As Boolean
        Public UpdateFailedRepeatedly As Boolean
    End Class

End Module

''' <summary>
''' Signals expected update failures; CheckAndInstallUpdates shows these in a plain message box
''' rather than the general error dialog.
''' </summary>
Public Class UpdateException
    Inherits Exception
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
