Imports System.IO
Imports NPSConfig
Imports Xunit

Namespace NPSConfigTests
' NPSConfig.exe (src/NPSConfig): its command-line jobs run as the program (mono out/NPSConfig.exe ...),
' the start window and the update installer in this process. Scripts stand in for NPS and its installer.
Public Class NPSConfigTests
    ''' <summary>
    ''' Every temp folder takes its copy of NPSConfig.exe from this built file in out/.
    ''' </summary>
    Private Shared ReadOnly ConfigExe As String = Path.Combine(OutputFolderTests.OutDir, "NPSConfig.exe")

    ' A folder holding a copy of NPSConfig.exe alone, as NPS's Update folder does, or with the DLLs beside it in out/.
    Private Shared Function TempFolder(Optional withDlls As Boolean = False) As String
        ' The "N" GUID format gives 32 hex digits with no dashes, so each call gets a folder of
        ' its own.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "npsconfig-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        File.Copy(ConfigExe, Path.Combine(dir, "NPSConfig.exe"))
        ' When withDlls is False the list is empty and only the executable is copied.
        For Each dll As String In If(withDlls, Directory.GetFiles(OutputFolderTests.OutDir, "System.*.dll"), {})
            File.Copy(dll, Path.Combine(dir, Path.GetFileName(dll)))
        Next
        Return dir
    End Function

    ' A shell script (Mono starts one named *.exe as well) that writes its arguments to marker.
    Private Shared Function Script(dir As String, name As String, body As String) As String
        Dim p As String = Path.Combine(dir, name)
        ' vbLf line endings keep a carriage return out of the shebang line, where sh would read it
        ' as part of the interpreter path.
        File.WriteAllText(p, "#!/bin/sh" & vbLf & body & vbLf)
        ' WaitForExit makes sure the script is executable before it is returned.
        Process.Start("chmod", "+x " & p).WaitForExit()
        Return p
    End Function

    Private Shared Function RunConfig(dir As String, args As String) As Integer
        ' The executable path is quoted to survive spaces. The working directory is dir, so the
        ' relative names the program and the scripts use resolve there.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(dir, "NPSConfig.exe") & """ " & args) With {.UseShellExecute = False, .WorkingDirectory = dir})
            ' A job that hangs past 60 seconds is killed and the test fails instead of blocking.
            If Not p.WaitForExit(60000) Then p.Kill() : Assert.Fail("NPSConfig.exe " & args & " did not end")
            Return p.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub SwitchAndValueAreSplitAtTheFirstColon()
        ' Only the first colon splits: "index:x" stays whole as the value, and a switch without a
        ' colon yields an empty value.
        Assert.Equal({"/restart", "p1234"}, {mdlMain.UpUntil("/restart:p1234", ":"), mdlMain.UpAfter("/restart:p1234", ":")})
        Assert.Equal({"/help", "index:x"}, {mdlMain.UpUntil("/help:index:x", ":"), mdlMain.UpAfter("/help:index:x", ":")})
        Assert.Equal({"/update", ""}, {mdlMain.UpUntil("/update", ":"), mdlMain.UpAfter("/update", ":")})
    End Sub

    <Fact>
    Public Sub StartWindowBuildsTheCommandLineAndEnablesOfflineTasks()
        Using frm As New frmStart
            frm.Show()
            Assert.Contains("NPS.exe", frm.cboExecutable.Items.Cast(Of String))
            Assert.Equal("", frm.txtCommandLine.Text)
            frm.chkSafe.Checked = True
            frm.chkDebug.Checked = True
            frm.chkLogged.Checked = True
            frm.chkIgnoreRuntime.Checked = True
            frm.chkIgnoreInstall.Checked = True
            frm.cboFeature.SelectedIndex = mdlFeatures.CommandList.IndexOf("/color")
            ' The form fixes the order of the switches: /debug comes before /safe although safe
            ' was checked first.
            Assert.Equal("/debug /safe /logged /ignoreruntime /noinstall /color", frm.txtCommandLine.Text)

            ' Of the four offline tasks, index 0 leaves the run button disabled and index 3
            ' enables it.
            Assert.Equal(4, frm.cboOffline.Items.Count)
            frm.cboOffline.SelectedIndex = 0
            Assert.False(frm.cmdRunOffline.Enabled)
            frm.cboOffline.SelectedIndex = 3
            Assert.True(frm.cmdRunOffline.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OfflineTaskFromTheCommandLineRunsThenStartsTheChosenProgram()
        Dim dir As String = TempFolder(True)
        ' fake.exe writes the arguments it was started with into the file "started".
        Script(dir, "fake.exe", "echo ""$@"" > " & Path.Combine(dir, "started"))
        Assert.Equal(0, RunConfig(dir, "/offline:1 /exe:fake.exe /startafter:True"))
        ' The chosen program runs apart from NPSConfig, so the test waits for it to write its
        ' file.
        Threading.Thread.Sleep(500)
        ' The file exists and is empty, so the program was started with no arguments.
        Assert.Equal("", File.ReadAllText(Path.Combine(dir, "started")).Trim())
    End Sub

    <Fact>
    Public Sub ValidateEndsWithItsExitCode()
        ' 1337; a Linux exit code keeps one byte of it.
        Assert.Equal(If(Environment.OSVersion.Platform = PlatformID.Unix, 1337 And &HFF, 1337), RunConfig(OutputFolderTests.OutDir, "/validate"))
    End Sub

    <Fact>
    Public Sub RestartWaitsForTheProcessThenStartsNPS()
        Dim dir As String = TempFolder()
        Script(dir, "NPS.exe", "echo started > " & Path.Combine(dir, "started"))
        ' A two-second sleep plays the process that /restart:p<pid> must wait for.
        Using waitFor As Process = Process.Start("sleep", "2")
            Assert.Equal(0, RunConfig(dir, "/restart:p" & waitFor.Id))
            ' The process has already ended when NPSConfig returns, so the restart waited for it.
            Assert.True(waitFor.HasExited)
        End Using
        Threading.Thread.Sleep(500)
        Assert.True(File.Exists(Path.Combine(dir, "started")))
    End Sub

    <Fact>
    Public Sub UpdateWaitsForNPSRunsTheInstallerAndRestartsNPS()
        Dim dir As String = TempFolder()
        ' This NPS script sits in a separate folder and writes "started" beside itself, so the
        ' restart must use the path it was given rather than dir.
        Dim nps As String = Script(TempFolder(), "NPS.exe", "echo started > ""$(dirname ""$0"")/started""")
        Using running As Process = Process.Start("sleep", "2")
            ' The installer records its arguments. If /proc still holds the running process's
            ' folder, it appends a note, so the check below passes only when NPS had ended first.
            Dim setup As String = Script(dir, "setup.sh", "echo ""$@"" > installed; [ ! -d /proc/" & running.Id & " ] || echo NPS still running >> installed")
            WriteUpdateIni(dir, setup)
            Assert.Equal(0, RunConfig(dir, "/update /pid:" & running.Id & " /restart """ & nps & """"))
        End Using
        ' "/silent" comes from SetupCommandLineArgs in update.ini.
        Assert.Equal("/silent", File.ReadAllText(Path.Combine(dir, "installed")).Trim())
        Threading.Thread.Sleep(500)
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(nps), "started")))
    End Sub

    Private Shared Sub WriteUpdateIni(dir As String, setup As String, Optional hash As String = Nothing)
        If hash Is Nothing Then
            Using md5 = Security.Cryptography.MD5.Create(), fs = File.OpenRead(setup)
                ' The default hash is the MD5 of the setup file as uppercase hex with the dashes
                ' removed.
                hash = BitConverter.ToString(md5.ComputeHash(fs)).Replace("-", "")
            End Using
        End If
        File.WriteAllText(Path.Combine(dir, "update.ini"), "[Update]" & vbLf & "Filename = """ & Path.GetFileName(setup) & """" & vbLf &
                          "Hash = """ & hash & """" & vbLf & "SetupCommandLineArgs = ""/silent""" & vbLf & "Version = ""9.9""" & vbLf)
    End Sub

    <Fact>
    Public Sub UnknownSwitchIsIgnored()
        ' An unknown switch still ends with exit code 0.
        Assert.Equal(0, RunConfig(OutputFolderTests.OutDir, "/nosuchswitch"))
    End Sub

    <Fact>
    Public Sub UpdateFailsWithoutUpdateIniOnABadHashAndWhenTheInstallerFails()
        Dim dir As String = TempFolder(), keep As String = Environment.CurrentDirectory
        ' InstallUpdates works in the current directory, so the test moves there and the Finally
        ' block restores it.
        Environment.CurrentDirectory = dir
        Try
            ' With no update.ini in the folder, the call throws FileNotFoundException.
            Assert.Throws(Of FileNotFoundException)(Sub() mdlUpdate.InstallUpdates())
            Dim setup As String = Script(dir, "setup.sh", "touch ran; exit 3")
            ' A given hash in place of the script's own MD5 makes verification fail, and the
            ' absence of "ran" shows the installer never started.
            WriteUpdateIni(dir, setup, "00000000000000000000000000000000")
            Assert.Contains("verification failed", Assert.ThrowsAny(Of Exception)(Sub() mdlUpdate.InstallUpdates()).Message)
            Assert.False(File.Exists(Path.Combine(dir, "ran")))
            WriteUpdateIni(dir, setup)
            ' With the matching hash the installer runs, and its exit code 3 appears in the error
            ' message.
            Assert.Contains("exit code 3", Assert.ThrowsAny(Of Exception)(Sub() mdlUpdate.InstallUpdates()).Message)
        Finally
            Environment.CurrentDirectory = keep
        End Try
    End Sub
End Class
End Namespace
