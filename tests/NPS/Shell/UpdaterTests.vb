Imports System.IO
Imports System.Windows.Forms
Imports NPSServer
Imports Xunit
Imports Zentavia.NPS
Imports Zentavia.NPS.mdlUpdater

Namespace ShellTests
''' <summary>The update check, the update button and the download against the stand-in server (stubs/NPSServer).</summary>
Public Class UpdaterTests
    Implements IDisposable

    ' A notifier of its own: a window another test left open follows the old one, and its thread
    ' no longer pumps to take the download's status.
    Private ReadOnly OldNotifier As NPSUpdateNotifier = UpdateNotifier

    Public Sub New()
        UpdateNotifier = New NPSUpdateNotifier
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
        UpdateNotifier = OldNotifier
    End Sub

    Private Shared Function ServerData(Version As String, Optional MD5 As String = "") As String
        Dim dir = Path.Combine(Path.GetTempPath(), "nps-server-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "NPSUpdate.bin"), "payload")
        File.WriteAllLines(Path.Combine(dir, "update.ini"), {"[Update]", "Version=" & Version, "Build=77", "DescText=NPS " & Version & " is available",
                                                            "File=NPSUpdate.bin", If(MD5 = "", "", "MD5=" & MD5)})
        Return dir
    End Function

    Private Shared Function NewerVersion() As String
        Return (CInt(GetAppVersion(VerType.N_Number).Split("."c)(0)) + 1) & ".0.0"
    End Function

    Private Shared Sub WaitWhileDownloading()
        Dim until = Date.Now.AddSeconds(20)
        Do While UpdateNotifier.GetUpdateStatus() = NPSUpdateStatus.DownloadInProgress AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    <Fact>
    Public Sub ServerOffersANewerVersionAndNotAnEqualOne()
        Dim data = ServerData(NewerVersion())
        Using srv As New StandInServer(data)
            srv.Start()
            UseTempSettings("", srv.URLSettings())
            CheckForUpdatesOnServer(False)
            Assert.Equal(NPSUpdateStatus.AvailableToDownload, UpdateNotifier.GetUpdateStatus())
            Assert.Equal(NewerVersion(), UpdateNotifier.UpdateData.Version)
            Assert.Equal(srv.Prefix & "downloads/NPSUpdate.bin", UpdateNotifier.UpdateData.URL)
            ' The menu bar's update button shows the answer.
            Dim mnu As New ToolStripMenuItem()
            mdlUpdateUIHelper.UpdateMenu(mnu)
            Assert.Equal("Update", mnu.Text)
            Assert.Contains("NPS " & NewerVersion() & " is available", mnu.ToolTipText)

            File.WriteAllLines(Path.Combine(data, "update.ini"), {"[Update]", "Version=" & GetAppVersion(VerType.N_Number), "File=NPSUpdate.bin"})
            CheckForUpdatesOnServer(False)
            Assert.Equal(NPSUpdateStatus.NoUpdate, UpdateNotifier.GetUpdateStatus())
            Assert.False(UpdateNotifier.UpdateData.UpdateAvailable)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadIsCheckedAgainstTheServersHash()
        Dim data = ServerData(NewerVersion())
        Using srv As New StandInServer(data)
            srv.Start()
            Dim dir = UseTempSettings("", srv.URLSettings())
            CheckForUpdatesOnServer(False)
            DownloadUpdate()
            WaitWhileDownloading()
            Assert.Equal(NPSUpdateStatus.ReadyToInstall, UpdateNotifier.GetUpdateStatus())
            Assert.Equal("payload", File.ReadAllText(Path.Combine(dir, "Update", "NPSUpdate.bin")))
            Dim ui As New INIFile(Path.Combine(dir, "Update", "update.ini"), False)
            Assert.Equal(NewerVersion(), ui.GetString("Update", "Version", ""))

            ' A hash that does not match the file: the download fails.
            File.WriteAllLines(Path.Combine(data, "update.ini"), {"[Update]", "Version=" & NewerVersion(), "Build=78", "File=NPSUpdate.bin", "MD5=00000000000000000000000000000000"})
            CheckForUpdatesOnServer(False)
            DownloadUpdate()
            WaitWhileDownloading()
            Assert.Equal(NPSUpdateStatus.DownloadFailed, UpdateNotifier.GetUpdateStatus())
            Assert.Equal("File verification failed", LastUpdateFailReason)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedDownloadIsNotReadyToInstallAlsoWithValidationSkipped()
        ' The server names a file it does not have: the download ends with an error (404).
        Dim data = ServerData(NewerVersion())
        File.Delete(Path.Combine(data, "NPSUpdate.bin"))
        Using srv As New StandInServer(data)
            srv.Start()
            Dim dir = UseTempSettings("[Updater]" & vbCrLf & "SkipValidation=True", srv.URLSettings())
            CheckForUpdatesOnServer(False)
            DownloadUpdate()
            WaitWhileDownloading()
            Assert.Equal(NPSUpdateStatus.DownloadFailed, UpdateNotifier.GetUpdateStatus())
            Assert.False(File.Exists(Path.Combine(dir, "Update", "update.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub InstallHandsOverToNPSConfigWhichRunsTheInstallerAndRestartsNPS()
        ' NPS.exe run as a program, its data in dir and its Update folder in dir/NPS/Update (TMPDIR):
        ' the downloaded update installs at start (Mode=3); a script stands in for the new version's installer.
        Dim dir = Path.Combine(Path.GetTempPath(), "nps-install-" & Guid.NewGuid().ToString("N")), upd = Path.Combine(dir, "NPS", "Update")
        Dim bin = Path.GetDirectoryName(GetType(frmPaint).Assembly.Location), pathsIni = Path.Combine(bin, "paths.ini"), shipped = If(File.Exists(pathsIni), File.ReadAllText(pathsIni), Nothing)
        Directory.CreateDirectory(upd)
        File.WriteAllLines(Path.Combine(dir, "nps.ini"), {"[General]", "EULAVersion=" & mdlVersionInfo.EULAVersion, "[Updater]", "Mode=3"})
        File.WriteAllText(Path.Combine(upd, "setup.sh"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & dir & "/installed; rm update.ini" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(upd, "setup.sh")).WaitForExit()
        File.WriteAllLines(Path.Combine(upd, "update.ini"), {"[Update]", "Version=" & NewerVersion(), "Build=1", "Filename=setup.sh", "SetupCommandLineArgs=/quiet", "Hash=" & GetMD5(Path.Combine(upd, "setup.sh"))})
        File.WriteAllLines(pathsIni, {"[Paths]", "App=" & dir, "[General]", "InstallVariant=full", "[URLs]", "Update=http://127.0.0.1:1/"})
        Dim psi As New ProcessStartInfo("setsid", "mono """ & Path.Combine(bin, "NPS.exe") & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("TMPDIR") = dir
        Dim nps = Process.Start(psi)   ' setsid: NPSConfig and the restarted NPS stay in its process group
        Try
            ' The restarted NPS finds no update pending and empties the Update folder.
            Dim until = Date.Now.AddSeconds(90)
            Do Until (File.Exists(Path.Combine(dir, "installed")) AndAlso Directory.GetFiles(upd).Length = 0) OrElse Date.Now > until
                Application.DoEvents() : Threading.Thread.Sleep(50) ' pumped: NPS.exe may ask this process for the clipboard that earlier tests filled
            Loop
            Assert.Equal("/quiet", File.ReadAllText(Path.Combine(dir, "installed")).Trim())
            Assert.Empty(Directory.GetFiles(upd))
        Finally
            Process.Start("kill", "-TERM -- -" & nps.Id).WaitForExit()
            If shipped Is Nothing Then File.Delete(pathsIni) Else File.WriteAllText(pathsIni, shipped)
        End Try
    End Sub

    <Fact>
    Public Sub UnreachableServerFailsTheCheckAndABadAnswerIsNoUpdate()
        Dim data = ServerData(NewerVersion())
        Dim closed As New StandInServer(data)   ' a free port that nothing listens on
        UseTempSettings("", New Dictionary(Of String, String) From {{"Update", closed.Prefix & "services/update.ndoc"}})
        CheckForUpdatesOnServer(False)
        Assert.Equal(NPSUpdateStatus.CheckFailed, UpdateNotifier.GetUpdateStatus())
        Assert.False(String.IsNullOrEmpty(LastUpdateFailReason))

        Using srv As New StandInServer(data)
            srv.Start()
            ' An answer that is no update document (a help page).
            UseTempSettings("", New Dictionary(Of String, String) From {{"Update", srv.Prefix & "help/update"}})
            CheckForUpdatesOnServer(False)
            Assert.Equal(NPSUpdateStatus.NoUpdate, UpdateNotifier.GetUpdateStatus())
        End Using
    End Sub
End Class
End Namespace
