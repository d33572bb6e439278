Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace StartTests
''' <summary>
''' NPS's start (mdlStartup.SecondMain) and its instances, each run in a data folder of its own:
''' paths.ini beside NPS.exe points [Paths] App and Bin there.
''' </summary>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' NPS.exe and paths.ini sit in the folder of the assembly that holds frmPaint. PathsIni is
    ''' built from BinDir, so BinDir must stay declared above it: field initialisers run in
    ''' declaration order.
    ''' </summary>
    Private ReadOnly BinDir As String = Path.GetDirectoryName(GetType(frmPaint).Assembly.Location)
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own GUID-named
    ''' folder and sees no settings or extensions left by another.
    ''' </summary>
    Private ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), "nps-start-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the timers handed to OnForm and the splash test's own timer. Dispose disposes them, so
    ''' none fires into a later test.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)
    Private ReadOnly PathsIni As String = Path.Combine(BinDir, "paths.ini")
    ''' <summary>
    ''' Stays Nothing when no paths.ini was there. Dispose then deletes the file instead of writing
    ''' the old content back.
    ''' </summary>
    Private ReadOnly OriginalPaths As String
    'The settings other tests may have loaded, given back afterwards
    Private ReadOnly Saved As Object() = {mdlAppCore.AppPath, mdlAppCore.BinPath, mdlSettings.NPSSettingsPaths, mdlSettings.NPSSettingsMain, mdlSettings.NPSExtensionsConfig}

    Public Sub New()
        Directory.CreateDirectory(DataDir)
        'The parts the integrity check looks for
        File.WriteAllText(Path.Combine(DataDir, "ZentaviaNPS.dll"), "")
        ' ABadInstallOffersToCloseOrToRunAnyway deletes this file so that the integrity check
        ' fails.
        File.WriteAllText(Path.Combine(DataDir, "NPSConfig.exe"), "")
        If File.Exists(PathsIni) Then OriginalPaths = File.ReadAllText(PathsIni)
        ' The [Paths] section is appended after any existing content so that App and Bin point at
        ' DataDir. When OriginalPaths is Nothing, the & concatenation treats it as an empty
        ' string.
        File.WriteAllText(PathsIni, OriginalPaths & vbCrLf & "[Paths]" & vbCrLf & "App=" & DataDir & vbCrLf & "Bin=" & DataDir & vbCrLf)
        ' Reset so that switches parsed in an earlier test, such as /safe or /Debug, do not carry
        ' over into this one.
        mdlStartup.StartupArgs = New mdlStartup.NPSStartupArgs
        ' Cleared so that the extension-count asserts start from zero.
        NPSExtensions.Clear()
    End Sub

    ''' <summary>
    ''' Undoes the constructor and whatever the test started. The timers go first so that none fires
    ''' at a closing form, then the windows, then paths.ini and the shared settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers
            t.Dispose()
        Next
        ' ToArray takes a copy because closing a window removes it from NPSInstances, as the
        ' first-run test shows. Changing a list inside its own For Each loop would throw.
        For Each frm In mdlStartup.NPSInstances.ToArray()
            frm.Close()
        Next
        mdlStartup.NPSInstances.Clear()
        mdlStartup.StartupArgs = New mdlStartup.NPSStartupArgs
        If OriginalPaths Is Nothing Then File.Delete(PathsIni) Else File.WriteAllText(PathsIni, OriginalPaths)
        ' Restored in the same order as Saved's initialiser: AppPath, BinPath, then the three
        ' INIFile objects.
        mdlAppCore.AppPath = CStr(Saved(0))
        mdlAppCore.BinPath = CStr(Saved(1))
        mdlSettings.NPSSettingsPaths = CType(Saved(2), INIFile)
        mdlSettings.NPSSettingsMain = CType(Saved(3), INIFile)
        mdlSettings.NPSExtensionsConfig = CType(Saved(4), INIFile)
        ' Any error while deleting is swallowed so that clean-up never fails a test. A leftover
        ' folder is never reused, because each test picks a new GUID name.
        Try
            Directory.Delete(DataDir, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Queued before SecondMain is called, since the EULA dialog appears inside that call. The
    ''' handler ticks the accept box and then presses Continue.
    ''' </summary>
    Private Sub AcceptEULA()
        OnForm(Of frmEULA)(Timers, Sub(f)
                               f.chkAccept.Checked = True
                               f.cmdContinue.PerformClick()
                           End Sub)
    End Sub

    ''' <summary>
    ''' Pumps messages and polls Condition for at most 20 seconds. On timeout it returns quietly, so
    ''' the caller's next assert reports the failure. The 20 ms sleep keeps the loop from spinning.
    ''' </summary>
    Private Shared Sub PumpUntil(Condition As Func(Of Boolean))
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Condition() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Wraps the strings in the read-only collection that SecondMain and the next-instance event
    ''' args take. Calling Args() with nothing gives an empty command line.
    ''' </summary>
    Private Shared Function Args(ParamArray a As String()) As ReadOnlyCollection(Of String)
        Return New ReadOnlyCollection(Of String)(a)
    End Function

    <Fact>
    Public Sub FirstRunCreatesSettingsShowsEULAAndOpensTheMainWindow()
        ' DataDir has no nps.ini yet, so this start is a first run and shows the EULA.
        AcceptEULA()
        mdlStartup.SecondMain(Args())

        Assert.True(File.Exists(Path.Combine(DataDir, "nps.ini")))
        ' Accepting the EULA stores the current EULA version. The default of 0 is what comes back
        ' when the key is missing, as in RefusingTheEULAEndsTheProgram.
        Assert.Equal(mdlVersionInfo.EULAVersion, NPSSettings.ReadSettingInt("General", "EULAVersion", 0))
        Assert.False(mdlStartup.NPSExitRequested)
        Dim frm = Assert.Single(mdlStartup.NPSInstances)
        Assert.True(frm.IsFirstInstance)
        Assert.True(frm.Visible)
        'Closing the last window ends the program
        frm.Close()
        Assert.Empty(mdlStartup.NPSInstances)
        Assert.True(mdlStartup.NPSExitRequested)
    End Sub

    <Fact>
    Public Sub AFileOnTheCommandLineOpensInTheFirstWindow()
        ' Writes a real 12 by 7 PNG into DataDir, so the path on the command line names an image
        ' that can be opened.
        Dim image As String = Path.Combine(DataDir, "start.png")
        Using bm As New Drawing.Bitmap(12, 7)
            bm.Save(image, Drawing.Imaging.ImageFormat.Png)
        End Using
        AcceptEULA()
        mdlStartup.SecondMain(Args(image))

        Dim frm = Assert.Single(mdlStartup.NPSInstances)
        ' The document may not be open yet when SecondMain returns, so the test pumps until the
        ' canvas reports it open before comparing file names.
        PumpUntil(Function() frm.Canvas.IsDocumentOpen)
        Assert.Equal(image, frm.strFileName)
    End Sub

    <Fact>
    Public Sub ASecondStartOpensAWindowInThisProcessAndCloseAllClosesThemAll()
        AcceptEULA()
        mdlStartup.SecondMain(Args())
        ' Calls the next-instance handler directly, as a second start would. The True argument
        ' fills the event args' bringToForeground parameter.
        mdlStartup.NewInstance(Nothing, New ApplicationServices.StartupNextInstanceEventArgs(Args(), True))
        Assert.Equal(2, mdlStartup.NPSInstances.Count)
        Assert.False(mdlStartup.NPSInstances(1).IsFirstInstance)
        Assert.True(mdlStartup.IsInstanceOpen(mdlStartup.NPSInstances(1).InstanceID))

        ' A True result comes with an empty window list and a requested exit, the same end state
        ' as closing the last window by hand.
        Assert.True(mdlStartup.CloseAllInstances())
        Assert.Empty(mdlStartup.NPSInstances)
        Assert.True(mdlStartup.NPSExitRequested)
    End Sub

    <Fact>
    Public Sub AScriptOnTheCommandLineThatEndsWithExitEndsTheProgram()
        ' An nps.ini that already holds the current EULA version skips the EULA dialog, which
        ' nobody could answer inside the child process.
        File.WriteAllText(Path.Combine(DataDir, "nps.ini"), "[General]" & vbCrLf & "EULAVersion=" & mdlVersionInfo.EULAVersion & vbCrLf)
        File.WriteAllText(Path.Combine(DataDir, "job.npss"), "exit" & vbCrLf)
        ' Starts NPS.exe under mono as a separate process, with the script as its only argument.
        ' Setting TMPDIR moves the child's temp folder into DataDir.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinDir, "NPS.exe") & """ """ & Path.Combine(DataDir, "job.npss") & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("TMPDIR") = DataDir
        Using p As Process = Process.Start(psi)
            'Pumped, not blocked: NPS asks this process for the clipboard that earlier tests filled
            PumpUntil(Function() p.HasExited)
            ' HasExited is read once and kept, so the kill below cannot change what the assert
            ' sees. A process still running is killed so it does not outlive the test.
            Dim ended As Boolean = p.HasExited
            If Not ended Then p.Kill()
            Assert.True(ended, "NPS.exe still runs after the script's exit")
        End Using
    End Sub

    <Fact>
    Public Sub AFeatureSwitchOpensItsWindowAndTheProgramEndsWhenItCloses()
        AcceptEULA()
        Dim shown As Boolean = False
        ' Records that the About window appeared and closes it at once. With this switch, no main
        ' window may open.
        OnForm(Of frmAbout2)(Timers, Sub(f)
                                 shown = True
                                 f.Close()
                             End Sub)
        mdlStartup.SecondMain(Args("/about"))

        Assert.True(shown)
        Assert.Empty(mdlStartup.NPSInstances)
        Assert.True(mdlStartup.NPSExitRequested)
    End Sub

    <Fact>
    Public Sub TheSplashTestClosesOnAClickAndTheProgramEnds()
        AcceptEULA()
        Dim clicks As Integer = 0
        ' Every 300 ms, each visible splash gets a click on its title label. Control.OnClick is
        ' protected, so it is called through reflection.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of frmSplash)().Where(Function(s) s.Visible).ToArray()
                                     clicks += 1
                                     'A splash that stays after 20 clicks is ended here, so the test fails instead of hanging
                                     If clicks > 20 Then f.DialogResult = DialogResult.Abort
                                     GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lblTitle, {EventArgs.Empty})
                                 Next
                             End Sub
        Timers.Add(tmr)
        tmr.Start()
        mdlStartup.SecondMain(Args("/splashtest"))

        ' At least one click must have reached the splash. A count of 21 means the abort branch
        ' had to end it, which fails this range.
        Assert.InRange(clicks, 1, 20)
        Assert.True(mdlStartup.NPSExitRequested)
    End Sub

    <Fact>
    Public Sub TheCrashDialogReturnsTheChosenAction()
        mdlStartup.LoadPaths()
        ' ShowCrashDialog takes no arguments, so the exception is placed in ExceptionArgs before
        ' the dialog is shown.
        mdlAppCore.ExceptionArgs = New ApplicationServices.UnhandledExceptionEventArgs(True, New InvalidOperationException("test crash"))
        OnForm(Of frmCrash2)(Timers, Sub(f) f.cmdClose.PerformClick())
        Assert.Equal(mdlAppCore.CrashDialogInput.cdClose, mdlAppCore.ShowCrashDialog())
        OnForm(Of frmCrash2)(Timers, Sub(f) f.cmdDontSend.PerformClick())
        Assert.Equal(mdlAppCore.CrashDialogInput.cdIgnore, mdlAppCore.ShowCrashDialog())
    End Sub

    <Fact>
    Public Sub SafeModeLoadsNoExtensions()
        AcceptEULA()
        'An extension NPS would list (though not run: it wants a newer NPS) outside safe mode
        Dim ext As String = Path.Combine(DataDir, "Extensions", "Fake")
        Directory.CreateDirectory(ext)
        File.WriteAllText(Path.Combine(ext, "extension.ini"), "[General]" & vbCrLf & "Type=General" & vbCrLf & "Name=Fake" & vbCrLf & "MinNPSVersion=999.0.0" & vbCrLf)
        mdlStartup.SecondMain(Args("/safe"))

        Assert.True(mdlStartup.StartupArgs.SafeMode)
        Assert.Single(mdlStartup.NPSInstances)
        Assert.Contains("(Safe Mode)", GetAppTitle("", False, ""))
        ' Zero here comes from /safe skipping the extension, since NPSExtensions was cleared in
        ' the constructor and Fake exists in DataDir.
        Assert.Equal(0, NPSExtensions.Count)
    End Sub

    <Fact>
    Public Sub RefusingTheEULAEndsTheProgram()
        ' Pressing Close refuses the EULA.
        OnForm(Of frmEULA)(Timers, Sub(f) f.cmdClose.PerformClick())
        mdlStartup.SecondMain(Args())

        Assert.Empty(mdlStartup.NPSInstances)
        Assert.True(mdlStartup.NPSExitRequested)
        'Shown again on the next start
        Assert.Equal(0, NPSSettings.ReadSettingInt("General", "EULAVersion", 0))
    End Sub

    <Fact>
    Public Sub ValidationWithAnUnacceptedEULAShowsNoDialogAndEndsBeforeTheExtensions()
        Dim ext As String = Path.Combine(DataDir, "Extensions", "Fake")
        Directory.CreateDirectory(ext)
        File.WriteAllText(Path.Combine(ext, "extension.ini"), "[General]" & vbCrLf & "Type=General" & vbCrLf & "Name=Fake" & vbCrLf & "MinNPSVersion=999.0.0" & vbCrLf)
        Dim shown As Boolean = False
        OnForm(Of frmEULA)(Timers, Sub(f)
                                       shown = True
                                       f.cmdClose.PerformClick()
                                   End Sub)
        ' /validate must end before the EULA dialog appears, so shown stays False. If the dialog
        ' did appear, the handler would close it, so a wrong run fails instead of hanging.
        mdlStartup.SecondMain(Args("/validate"))

        Assert.False(shown)
        Assert.True(mdlStartup.NPSExitRequested)
        ' The Fake extension exists on disk, so a count of zero shows the run ended before any
        ' extensions were read.
        Assert.Equal(0, NPSExtensions.Count)
    End Sub

    <Fact>
    Public Sub ABadInstallOffersToCloseOrToRunAnyway()
        ' Removing one of the files the integrity check looks for makes the start show
        ' frmBadInstall.
        File.Delete(Path.Combine(DataDir, "NPSConfig.exe"))
        Dim message As String = ""
        OnForm(Of frmBadInstall)(Timers, Sub(f)
                                     message = f.ErrorMessage
                                     f.optClose.Checked = True
                                     f.cmdContinue.PerformClick()
                                 End Sub)
        mdlStartup.SecondMain(Args())
        Assert.Contains("NPSConfig.exe", message)
        Assert.Empty(mdlStartup.NPSInstances)
        Assert.True(mdlStartup.NPSExitRequested)

        ' A second start within the same test. Choosing Continue sets IntegrityCheckingOverride,
        ' and the start then goes on to the EULA and a window, so AcceptEULA is queued as well.
        OnForm(Of frmBadInstall)(Timers, Sub(f)
                                     f.optContinue.Checked = True
                                     f.cmdContinue.PerformClick()
                                 End Sub)
        AcceptEULA()
        mdlStartup.SecondMain(Args())
        Assert.True(mdlStartup.StartupArgs.IntegrityCheckingOverride)
        Assert.Single(mdlStartup.NPSInstances)
    End Sub

    <Fact>
    Public Sub UnknownSwitchesAndFilesGoToTheWindowAndStartSwitchesAreRead()
        Dim feature As String = "", value As String = ""
        ' Known start switches set flags in StartupArgs and are removed; /Debug matches despite
        ' its case. /help:index is split at the colon into feature and value. Everything else
        ' comes back in its original order, including /asnewdocument.
        Dim rest = mdlStartup.ParseStartupArgs({"/Debug", "/logged", "/nosuchswitch", "a b.png", "/help:index", "/asnewdocument"}, feature, value)
        Assert.Equal({"/nosuchswitch", "a b.png", "/asnewdocument"}, rest.ToArray())
        Assert.Equal("/help", feature)
        Assert.Equal("index", value)
        Assert.True(mdlStartup.StartupArgs.DebugMode)
        Assert.True(mdlStartup.StartupArgs.LoggedDebug)
        Assert.False(mdlStartup.StartupArgs.SafeMode)
        'A second start's command line as RunNewNPSInstance takes it
        Assert.Equal({"C:\a b\c.png", "/edittemplate"}, mdlStartup.SplitCommandLine("""C:\a b\c.png"" /edittemplate").ToArray())
    End Sub
End Class
End Namespace
