Imports System.Collections.ObjectModel
Imports System.IO

''' <summary>
''' The start of NPS: frmStartupHandler (the application's hidden main form) calls SecondMain from
''' its Load. Every editor window (frmPaint) runs in this one process ("hybrid instancing"): a
''' second start of NPS.exe arrives as StartupNextInstance and opens another window here, and the
''' program ends when the last window closes.
''' </summary>
Module mdlStartup

    ''' <summary>
    ''' The switches that change how this run of NPS behaves.
    ''' </summary>
    Public Structure NPSStartupArgs
        ''' <summary>/safe: no extensions, script menus, palettes, colour scheme or update check.</summary>
        Public SafeMode As Boolean
        ''' <summary>/debug: debug output goes to the debug console.</summary>
        Public DebugMode As Boolean
        ''' <summary>/logged: debug output goes to a log file in Temp.</summary>
        Public LoggedDebug As Boolean
        ''' <summary>/validate: the installation is validated, no dialog is shown, and NPS ends.</summary>
        Public ValidationMode As Boolean
        ''' <summary>The integrity check failed and the user chose to run NPS anyway.</summary>
        Public IntegrityCheckingOverride As Boolean
    End Structure

    Public StartupArgs As NPSStartupArgs

    ''' <summary>
    ''' Every open editor window, in the order they were opened (the Window menu lists them so).
    ''' </summary>
    Public NPSInstances As New List(Of frmPaint)

    ''' <summary>
    ''' Set by a window whose save prompt was cancelled, so CloseAllInstances stops there.
    ''' </summary>
    Public AbortCloseAll As Boolean = False

    ''' <summary>
    ''' Set when the program is to end: by SecondMain (a refused EULA, a bad install, a feature
    ''' switch whose window closed) or when the last window closed.
    ''' </summary>
    Public NPSExitRequested As Boolean = False

    Private StartupRunning As Boolean = False
    Private InternalFilterMenusLoaded As Boolean = False

    ''' <summary>
    ''' The switches of a feature that opens its own window or routine instead of the editor
    ''' (NPSConfig's mdlFeatures.LoadCommands offers them).
    ''' </summary>
    Private ReadOnly FeatureSwitches As String() = {"/about", "/options", "/config", "/components", "/color", "/docrecovery",
        "/simplebrusheditor", "/brusheditor", "/sysinfo", "/splashtest", "/feedback", "/test", "/alternate", "/help",
        "/npsonline", "/viewer", "/reset", "/eula", "/snip", "/snipnow", "/updatereset", "/validate"}

#Region "Start"
    ''' <summary>
    ''' Runs the start of NPS, from the paths to the first editor window.
    ''' </summary>
    ''' <param name="Args">The command line; My.Application.CommandLineArgs when not given.</param>
    Public Sub SecondMain(Optional Args As ReadOnlyCollection(Of String) = Nothing)
        If Args Is Nothing Then
            'frmStartupHandler starts NPS only in NPS.exe's own process, not where another program shows the form
            If Reflection.Assembly.GetEntryAssembly() IsNot GetType(mdlStartup).Assembly Then Return
            Args = My.Application.CommandLineArgs
        End If
        StartupRunning = True
        NPSExitRequested = False
        Try
            'Paths first: every NPSDir call reads them
            LoadPaths()
            'The undo and recovery files of every window go into Temp
            Directory.CreateDirectory(NPSDir("Temp"))

            'Switches into StartupArgs, the rest for the first window
            Dim FeatureSwitch As String = ""
            Dim FeatureValue As String = ""
            Dim WindowArgs As ReadOnlyCollection(Of String) = ParseStartupArgs(Args, FeatureSwitch, FeatureValue)

            If StartupArgs.DebugMode Then StartDebugWindow()
            If StartupArgs.LoggedDebug Then InitializeDebugLog()
            DebMsg(GetAppTitle("", False, "") & " is starting", NPSDebugMessageType.CoreMessage)

            'Configuration
            CreateConfigurationFiles()
            NPSSettings.LoadConfigurationFiles()
            GetDebugSettings()
            UpgradeSettings()
            LoadSkinSettings()

            'The splash stays up until the first window is shown
            If Not StartupArgs.ValidationMode Then ShowSplash()

            If Not CheckOSSupport() Then
                NPSExitRequested = True
                Return
            End If

            If Not CheckIntegrity() Then
                NPSExitRequested = True
                Return
            End If

            If Not CheckEULA() Then
                NPSExitRequested = True
                Return
            End If

            LoadSystemIntegration()

            If FeatureSwitch = "/updatefailed" Then
                'NPSConfig's updater failed: the first window shows the failed update
                LastUpdateFailedInstall = True
                LastUpdateFailReason = "The update could not be installed"
            ElseIf FeatureSwitch <> "" Then
                HideSplash()
                RunFeatureSwitch(FeatureSwitch, FeatureValue, WindowArgs)
                NPSExitRequested = NPSInstances.Count = 0
                Return
            End If

            If Not StartupArgs.ValidationMode Then CheckAndInstallUpdates(True)

            OpenFirstInstance(WindowArgs)
        Catch ex As Exception
            HideSplash()
            ShowError("SecondMain", ex, "mdlStartup", "", False, False)
            NPSExitRequested = NPSInstances.Count = 0
        Finally
            StartupRunning = False
            HideSplash()
            If NPSExitRequested Then EndProgram()
        End Try
    End Sub

    ''' <summary>
    ''' BinPath is the program's folder; paths.ini beside NPS.exe may move the data folder
    ''' ([Paths] App) and any single folder or file (see NPSDir).
    ''' </summary>
    Public Sub LoadPaths()
        BinPath = AddSeparator(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location))
        AppPath = BinPath
        NPSSettingsPaths = New INIFile(BinPath & "paths.ini", True)
        Dim AppSetting As String = NPSSettingsPaths.GetString("Paths", "App", "")
        If AppSetting <> "" Then AppPath = AddSeparator(ReplaceSpecialPaths(AppSetting))
    End Sub

    ''' <summary>
    ''' Reads the switches into StartupArgs. A feature switch is returned in FeatureSwitch (its
    ''' value after ":" in FeatureValue); every other argument goes to the first window.
    ''' </summary>
    Public Function ParseStartupArgs(Args As IEnumerable(Of String), ByRef FeatureSwitch As String, ByRef FeatureValue As String) As ReadOnlyCollection(Of String)
        Dim WindowArgs As New List(Of String)
        For Each Arg As String In Args
            Dim Key As String = Arg.ToLower()
            Dim Value As String = ""
            If Key.StartsWith("/") AndAlso Key.Contains(":") Then
                Value = Arg.Substring(Arg.IndexOf(":") + 1)
                Key = Key.Substring(0, Key.IndexOf(":"))
            End If
            Select Case Key
                Case "/safe"
                    StartupArgs.SafeMode = True
                Case "/debug"
                    StartupArgs.DebugMode = True
                Case "/logged"
                    StartupArgs.LoggedDebug = True
                Case "/validate"
                    StartupArgs.ValidationMode = True
                    FeatureSwitch = Key
                Case "/updatefailed"
                    FeatureSwitch = Key
                Case Else
                    If FeatureSwitch = "" AndAlso FeatureSwitches.Contains(Key) Then
                        FeatureSwitch = Key
                        FeatureValue = Value
                    Else
                        'files, /asnewdocument, /edittemplate and switches NPS holds nothing for
                        WindowArgs.Add(Arg)
                    End If
            End Select
        Next
        Return New ReadOnlyCollection(Of String)(WindowArgs)
    End Function

    Private Sub StartDebugWindow()
        'Mono has no console to allocate; debug output goes to the standard output there
        If IsMono() Then
            DebugWindowShown = True
        Else
            ShowDebugWindow()
        End If
        InitializeDebugWindow()
    End Sub

    ''' <summary>
    ''' Checks that the parts NPS.exe needs beside it are there. On failure frmBadInstall offers to
    ''' run anyway (IntegrityCheckingOverride) or to close.
    ''' </summary>
    ''' <returns>False when NPS is to close.</returns>
    Public Function CheckIntegrity() As Boolean
        Dim Missing As New List(Of String)
        For Each RequiredFile As String In {"ZentaviaNPS.dll", "NPSConfig.exe"}
            If Not File.Exists(NPSDir("Bin") & RequiredFile) Then Missing.Add(RequiredFile)
        Next
        If Missing.Count = 0 Then Return True
        DebMsg("Integrity check failed: missing " & String.Join(", ", Missing), NPSDebugMessageType.Error)
        If StartupArgs.ValidationMode Then Return True
        HideSplash()
        Dim dlg As New frmBadInstall With {.ErrorMessage = "Missing files: " & String.Join(", ", Missing)}
        If dlg.ShowDialog() = DialogResult.OK Then
            StartupArgs.IntegrityCheckingOverride = True
            ShowSplash()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shows the EULA until it has been accepted at EULAVersion; anything but OK ends NPS, and
    ''' so does validation mode, which shows no dialog.
    ''' </summary>
    Public Function CheckEULA() As Boolean
        If NPSSettings.ReadSettingInt("General", "EULAVersion", 0) >= EULAVersion Then Return True
        If StartupArgs.ValidationMode Then Return False
        HideSplash()
        Dim dlg As New frmEULA
        If dlg.ShowDialog() <> DialogResult.OK Then Return False
        NPSSettings.WriteSetting("General", "EULAVersion", EULAVersion)
        NPSSettingsMain.Save(NPSConfigFileFormat.Default, 0)
        ShowSplash()
        Return True
    End Function

    ''' <summary>
    ''' Creates the first editor window with the command line's files.
    ''' </summary>
    Private Sub OpenFirstInstance(WindowArgs As ReadOnlyCollection(Of String))
        If Not InternalFilterMenusLoaded Then
            LoadInternalFilterMenus()
            InternalFilterMenusLoaded = True
        End If

        UpdateSplashProgressLarge("Loading user interface", False)
        Dim frm As New frmPaint(True)
        frm.InstanceID = GenerateInstanceID()
        frm.CommandLineArgs = WindowArgs
        NPSInstances.Add(frm)

        'The brush, texture and palette menus are shared by every window; PreLoad selects the last brush
        If Not StartupArgs.SafeMode Then
            LoadCustomBrushes()
            LoadTextures()
            LoadColorPalettes()
        End If
        frm.PreLoad(False)

        UpdateSplashProgressLarge("Launching", False)
        HideSplash()
        frm.Show()
    End Sub
#End Region

#Region "Feature switches"
    ''' <summary>
    ''' Opens the window or runs the routine of a feature switch. On the first start the program
    ''' ends when it closes.
    ''' </summary>
    Public Sub RunFeatureSwitch(FeatureSwitch As String, Value As String, Args As ReadOnlyCollection(Of String))
        DebMsg("Running feature " & FeatureSwitch, NPSDebugMessageType.CoreMessage)
        Select Case FeatureSwitch
            Case "/about"
                ShowAboutBox(Nothing, True)
            Case "/options", "/config"
                If Not StartupArgs.SafeMode AndAlso NPSExtensions.Count = 0 Then LoadExtensions()
                ShowConfigurationDialog("Options", "pagOptions", "Options")
            Case "/components"
                If Not StartupArgs.SafeMode AndAlso NPSExtensions.Count = 0 Then LoadExtensions()
                ShowConfigurationDialog("Components", "pagGeneralExtensions", "Component Manager")
            Case "/color"
                Try
                    ShowColorDialog(Color.Black)
                Catch ex As DialogCanceledException
                End Try
            Case "/docrecovery"
                frmDocRecovery2.ShowDialog()
            Case "/simplebrusheditor"
                frmBrushEditorBasic.ShowDialog()
            Case "/brusheditor"
                If Not StartupArgs.SafeMode Then LoadCustomBrushes()
                GetSimpleConfigurationDialog("pagBrushes", "Brush Manager", False).ShowDialog()
            Case "/sysinfo"
                frmSystemInfo.ShowDialog()
            Case "/splashtest"
                'A fresh splash: Mono's ShowDialog disables every form in OpenForms, a hidden splash included
                frmSplash.Close()
                frmSplash.UpdateProgressLarge("Splash test progress message", False)
                frmSplash.UpdateProgressSmall("Sub message")
                frmSplash.ShowDialog()
            Case "/feedback"
                ShowFeedbackDialog("", "", "")
            Case "/test"
                frmTest.ShowDialog()
            Case "/alternate"
                AltStartup()
            Case "/help"
                Select Case Value.ToLower()
                    Case "index"
                        ShowHelp("", HelpNavigator.Index, Nothing, False, False)
                    Case "search"
                        ShowHelp("", HelpNavigator.Find, Nothing, False, False)
                    Case "contents", ""
                        ShowHelp("", HelpNavigator.Topic, Nothing, False, False)
                    Case Else
                        ShowHelp(Value, HelpNavigator.Topic, Nothing, False, False)
                End Select
                'The help window is modeless: the program ends when it closes
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is frmHelp Then WaitForClose(frm)
                Next
            Case "/npsonline"
                LaunchURL(NPSURL("portal"))
            Case "/viewer"
                Dim View As New frmImageViewer With {.FileToLoad = If(Args.Count > 0, Args(0), "")}
                View.ShowDialog()
            Case "/reset"
                If MsgBoxEx("", "Reset " & GetAppTitle("", True, "") & " to factory defaults?", "All settings will be deleted.", "", NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.No, NPSDialogButtonFlags.No, NPSDialogIcon.Question) = DialogResult.Yes Then
                    ResetNPS()
                End If
            Case "/eula"
                Dim dlg As New frmEULA With {.ShowOnly = True}
                dlg.ShowDialog()
            Case "/snip", "/snipnow"
                NewSnip()
            Case "/updatereset"
                CleanUpUpdateFiles()
            Case "/validate"
                ValidateIndependently()
        End Select
    End Sub

    Private Sub ShowConfigurationDialog(Name As String, PageName As String, Title As String)
        If File.Exists(NPSDir("ConfigurationDialogs", False, False) & Name & ".ini") Then
            GetConfigurationDialog(Name).ShowDialog()
        Else
            GetSimpleConfigurationDialog(PageName, Title, False).ShowDialog()
        End If
    End Sub

    Private Sub WaitForClose(frm As Form)
        Do While frm.Visible AndAlso Not frm.IsDisposed
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub
#End Region

#Region "Splash"
    Private Sub ShowSplash()
        If StartupArgs.ValidationMode Then Return
        frmSplash.Show()
        frmSplash.Refresh()
    End Sub

    Private Sub HideSplash()
        If frmSplash.Visible Then frmSplash.Hide()
    End Sub

    ''' <summary>
    ''' Shows a start step on the splash; nothing happens once it is hidden.
    ''' </summary>
    ''' <param name="KeepDetail">False clears the detail line below the step.</param>
    Public Sub UpdateSplashProgressLarge(Text As String, Optional KeepDetail As Boolean = False)
        DebMsg("startup: " & Text, NPSDebugMessageType.PlainText)
        If frmSplash.Visible Then frmSplash.UpdateProgressLarge(Text, KeepDetail)
    End Sub

    ''' <summary>
    ''' Shows the item now loading in the splash's detail line.
    ''' </summary>
    Public Sub UpdateSplashProgressSmall(Text As String)
        If frmSplash.Visible Then frmSplash.UpdateProgressSmall(Text)
    End Sub
#End Region

#Region "Hybrid instancing"
    ''' <summary>
    ''' StartupNextInstance: NPS.exe was started again; its command line opens here.
    ''' </summary>
    Public Sub NewInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs)
        e.BringToForeground = False
        RunNewNPSInstance(e.CommandLine)
    End Sub

    ''' <summary>
    ''' Opens a new editor window in this process, e.g. RunNewNPSInstance("""C:\a.png""").
    ''' </summary>
    ''' <param name="CommandLine">The arguments as on a command line; quotes keep spaces in one argument.</param>
    Public Sub RunNewNPSInstance(CommandLine As String)
        RunNewNPSInstance(New ReadOnlyCollection(Of String)(SplitCommandLine(CommandLine)))
    End Sub

    Public Sub RunNewNPSInstance(Args As ReadOnlyCollection(Of String))
        DebMsg("hybrid-instancing: New instance, arguments: " & String.Join(" ", Args), NPSDebugMessageType.Instance)
        Dim FeatureSwitch As String = ""
        Dim FeatureValue As String = ""
        Dim Saved As NPSStartupArgs = StartupArgs
        Dim WindowArgs As ReadOnlyCollection(Of String) = ParseStartupArgs(Args, FeatureSwitch, FeatureValue)
        'The switches of the first start stay for the whole process
        StartupArgs = Saved
        If FeatureSwitch <> "" AndAlso FeatureSwitch <> "/updatefailed" AndAlso FeatureSwitch <> "/validate" Then
            RunFeatureSwitch(FeatureSwitch, FeatureValue, WindowArgs)
            Return
        End If

        'With no window open yet (a snip at the start) the window is the first one
        If NPSInstances.Count = 0 Then
            OpenFirstInstance(WindowArgs)
            Return
        End If

        Dim Notice As New frmNewInstance
        Notice.Show()
        Notice.Refresh()
        Dim frm As frmPaint = Nothing
        Try
            frm = New frmPaint(False)
            frm.InstanceID = GenerateInstanceID()
            frm.CommandLineArgs = WindowArgs
            NPSInstances.Add(frm)
            frm.PreLoad(True)
            frm.Show()
            frm.Activate()
        Finally
            Notice.AllowClose = True
            Notice.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens an image (a snip) as a new unsaved document in a new window.
    ''' </summary>
    Public Sub NewInstanceWithImage(Image As Bitmap)
        Dim TempFile As String = NPSDir("Temp", False, False) & "snip-" & GenerateInstanceID() & ".png"
        Image.Save(TempFile, Imaging.ImageFormat.Png)
        RunNewNPSInstance(New ReadOnlyCollection(Of String)({TempFile, "/asnewdocument"}))
    End Sub

    Public Function SplitCommandLine(CommandLine As String) As List(Of String)
        Dim Args As New List(Of String)
        Dim Current As New Text.StringBuilder
        Dim InQuotes As Boolean = False
        Dim HasArg As Boolean = False
        For Each c As Char In CommandLine
            If c = """"c Then
                InQuotes = Not InQuotes
                HasArg = True
            ElseIf Char.IsWhiteSpace(c) AndAlso Not InQuotes Then
                If HasArg Then Args.Add(Current.ToString())
                Current.Clear()
                HasArg = False
            Else
                Current.Append(c)
                HasArg = True
            End If
        Next
        If HasArg Then Args.Add(Current.ToString())
        Return Args
    End Function

    ''' <summary>
    ''' Called from every form's Load. StandAlone forms can come up with no editor window (during
    ''' the start, or for a feature switch), so they take the centre of the screen.
    ''' </summary>
    Public Sub HybridInstancingInitializeForm(frm As Form, Optional StandAlone As Boolean = False)
        DebMsg("hybrid-instancing: Initializing " & frm.Name, NPSDebugMessageType.Instance)
        If StandAlone AndAlso frm.Owner Is Nothing Then CenterForm(frm, Nothing)
    End Sub

    ''' <summary>
    ''' Called when a window closes (Nothing: a dialog that may have been the program's only
    ''' window). The program ends when no editor window is left.
    ''' </summary>
    Public Sub HybridInstancingNotifyClose(frm As Form)
        If frm IsNot Nothing Then DebMsg("hybrid-instancing: " & frm.Name & " closed", NPSDebugMessageType.Instance)
        If TypeOf frm Is frmPaint Then NPSInstances.Remove(DirectCast(frm, frmPaint))
        'During the start (dialogs, a feature switch) SecondMain decides whether the program ends
        If StartupRunning OrElse NPSInstances.Count > 0 Then Return
        EndProgram()
    End Sub

    Public Function IsInstanceOpen(InstanceID As String) As Boolean
        For Each Instance As frmPaint In NPSInstances
            If Instance.InstanceID = InstanceID Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Closes every window, each with its save prompt.
    ''' </summary>
    ''' <returns>False when a save prompt was cancelled and that window stays open.</returns>
    Public Function CloseAllInstances() As Boolean
        AbortCloseAll = False
        For Each Instance As frmPaint In NPSInstances.ToArray()
            Instance.Close()
            If AbortCloseAll Then
                AbortCloseAll = False
                Return False
            End If
        Next
        Return NPSInstances.Count = 0
    End Function

    ''' <summary>
    ''' Ends NPS. Force ends it at once; otherwise every window closes with its save prompt first,
    ''' and a cancelled prompt keeps NPS running.
    ''' </summary>
    Public Sub CloseNPS(Force As Boolean)
        DebMsg("Closing NPS (force=" & Force & ")", NPSDebugMessageType.CoreMessage)
        If Not Force Then
            If Not CloseAllInstances() Then Return
            EndProgram()
        Else
            'No window is asked or saved: the settings stay as they are on disk (a restore, an update)
            End
        End If
    End Sub

    ''' <summary>
    ''' Restarts NPS: NPSConfig.exe /restart:p&lt;pid&gt; waits for this process to end and starts NPS.exe.
    ''' </summary>
    ''' <param name="Prompt">Ask before restarting.</param>
    ''' <param name="Force">Close without save prompts (crash, restored settings).</param>
    Public Sub RestartNPS(Optional Prompt As Boolean = False, Optional Force As Boolean = False)
        If Prompt AndAlso MsgBoxEx("", "Restart " & GetAppTitle("", True, "") & " now?", "", "", NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.No, NPSDialogButtonFlags.Yes, NPSDialogIcon.Question) <> DialogResult.Yes Then Return
        If Not Force AndAlso Not CloseAllInstances() Then Return
        Process.Start(New ProcessStartInfo With {
            .UseShellExecute = False,
            .WorkingDirectory = BinPath,
            .FileName = Path.Combine(BinPath, "NPSConfig.exe"),
            .Arguments = "/restart:p" & Process.GetCurrentProcess().Id
        })
        CloseNPS(True)
    End Sub

    ''' <summary>
    ''' Ends the program: every form closes (the hidden main form frmStartupHandler and a hidden
    ''' splash included) and the application's message loop ends.
    ''' </summary>
    Private Sub EndProgram()
        NPSExitRequested = True
        Dim MainForm As Form = Nothing
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmStartupHandler Then MainForm = frm
        Next
        'Only a running NPS (started through its application model) has its hidden main form
        If MainForm Is Nothing OrElse MainForm.IsDisposed Then Return
        If MainForm.IsHandleCreated Then
            MainForm.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
        Else
            Application.Exit()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Runs NPSConfig.exe /validate, which answers with exit code 1337.
    ''' </summary>
    Public Function ValidateNPSConfig() As Boolean
        Dim p As Process = Process.Start(New ProcessStartInfo With {
            .UseShellExecute = False,
            .WorkingDirectory = BinPath,
            .FileName = Path.Combine(BinPath, "NPSConfig.exe"),
            .Arguments = "/validate"
        })
        p.WaitForExit()
        'Exit codes are one byte on some systems: 1337 arrives as 57 there
        Return p.ExitCode = 1337 OrElse p.ExitCode = (1337 And &HFF)
    End Function

End Module
