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

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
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
