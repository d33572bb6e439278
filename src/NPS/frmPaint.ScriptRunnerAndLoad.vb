' Runs NPS scripts and performs the main window's startup. Script text comes from the console
' prompt, an open-file dialog, a file path or a string array, and all of it ends up in ExecScript.
' ExecScript sends each line to ExecAction and pumps messages between lines. It stops on a zero
' result, on a disposed form, or when the interpreter's AbortScript flag is set. StartScriptUI and
' EndScriptUI bracket every run, and EndScriptUI also closes any multi-undo step the script left
' open. Startup has two stages: PreLoad builds menus, palettes, extensions and window size, then
' the Load handler wires the undo manager, writes a session file and opens the welcome pane or a
' new document.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.Json
Imports KGySoft.Drawing
Imports Microsoft.Win32
Imports Microsoft.Web.WebView2.Core
Imports Zentavia.NPS.DrawingToolsControls
Imports Zentavia.NPS.NPSUI
Imports NPSScriptEngine
Imports NPSShared.NPSUI
Imports ProDotNetZip

Partial Public Class frmPaint : Inherits Form : Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' Forwards the interpreter's extension request to ExecExtension. If no loaded extension
    ''' matches, or it has no FullPath, an empty path is passed instead.
    ''' </summary>
    Public Sub script_ExtensionInvoked(sender As Object, e As NPSScriptExtensionInvokedArgs) Handles script.ExtensionInvoked
        DebMsg("scripting: Invoked extension " & e.ActionString, NPSDebugMessageType.Event)
        ' Passing any parameters forces a silent run, as does the Silent flag. The loaded extension's
        ' folder is looked up ignoring case, so filter.InvertColors runs Extensions/Filter.InvertColors.
        ExecExtension(e.ExtensionName, e.Silent Or (e.Params IsNot Nothing AndAlso e.Params.Count > 0), e.Params, If(GetLoadedExtensionByInternalName(e.ExtensionName)?.FullPath, ""), False)
    End Sub

    ''' <summary>
    ''' The Static PrevAction is read from the setting only on the first call in each form instance.
    ''' After that it holds whatever text was last entered, so the next prompt can be prefilled with
    ''' it.
    ''' </summary>
    Private Sub PromptAction(Optional Command As String = "")
        Static PrevAction As String = NPSSettings.ReadSetting("Scripting.LastPromptedAction", "")

        ' Opening the console from the menu passes no command, so the prompt shows the last entry
        ' again.
        If Command = "" Then Command = PrevAction
        Command = Command.Trim

        PrevAction = InputBoxEx("Please enter a command.",
            "NPS Scripting",
            Command,
            True, Command.Contains(vbNewLine), False, "", "", Me)

        ' The text is split only on full CR+LF pairs. A single line runs as one action with no
        ' script file name. For example, "a" + vbNewLine + "b" gives two lines and runs as a
        ' script.
        Dim lines() As String = PrevAction.Split(New String() {vbNewLine}, StringSplitOptions.None)
        If lines.Count = 1 Then
            ExecAction(PrevAction, "")
        Else
            ExecScript(lines)
        End If

        SkipKeypress = 1
    End Sub

    Private Sub mnuScriptConsole_Click(sender As Object, e As EventArgs) Handles mnuScriptConsole.Click
        PromptAction()
    End Sub

    Private Sub mnuScriptAbort_Click(sender As Object, e As EventArgs) Handles mnuScriptAbort.Click
        AbortScript()
    End Sub

    ''' <summary>
    ''' Refresh repaints the status bar at once, because the script loop only yields to the message
    ''' queue between lines.
    ''' </summary>
    Public Sub StartScriptUI()
        mnuScriptAbort.Enabled = True
        sbStop.Visible = True
        StatusBar.Refresh()
    End Sub

    ''' <summary>
    ''' ExecScript calls this at least twice per run: once in the body or Catch, and again in
    ''' Finally. Every step must therefore be harmless to repeat; on the later calls the controls
    ''' are already hidden.
    ''' </summary>
    Public Sub EndScriptUI()
        mnuScriptAbort.Enabled = False
        sbStop.Visible = False

        ' A script that opened a multi-undo step and never closed it would leave the undo manager
        ' mid-step. The user is warned, then the step is closed here.
        If Canvas.MultiUndoStepInProgress Then
            MsgBoxEx("",
                         "The script started a multi-undo step but did not end it",
                         "Your undo buffer may be missing data. It is recommended that you try to undo and confirm that the data is there.",
                         "NPS Scripting",
                         Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning,
                         Nothing, False, False,
                         "", "", "", "", "", "", "", "", "", "",
                         Me)
            Canvas.TryEndMultiUndoStep()
        End If

        If Not ScriptEditor Is Nothing AndAlso ScriptEditor.Visible Then ScriptEditor.UpdateStatus("Ready")
    End Sub

    ''' <summary>
    ''' Setting the flag does not interrupt the running line. ExecScript checks it after each line's
    ''' DoEvents, and that DoEvents is also when the abort click gets processed. With Silent set,
    ''' the confirmation box is skipped.
    ''' </summary>
    Public Sub AbortScript(Optional Silent As Boolean = False)
        script.AbortScript = True
        EndScriptUI()
        If Not Silent Then MsgBoxEx("",
                                        "Script has been aborted by the user",
                                        "",
                                        Text,
                                        Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information,
                                        Nothing, False, False,
                                        "", "", "", "", "", "", "", "", "", "",
                                        Me)
    End Sub

    Private Sub mnuScriptEditor_Click(sender As Object, e As EventArgs) Handles mnuScriptEditor.Click
        ShowScriptEditor()
    End Sub

    ''' <summary>
    ''' A visible editor is only brought to the front. A missing or hidden one is replaced by a new
    ''' instance owned by this form, and the overloads below rely on ScriptEditor being set
    ''' afterwards.
    ''' </summary>
    Public Sub ShowScriptEditor()
        If ScriptEditor IsNot Nothing AndAlso ScriptEditor.Visible Then
            ScriptEditor.BringToFront()
            Exit Sub
        End If
        ScriptEditor = New frmScriptEditor
        ScriptEditor.PaintForm = Me
        ScriptEditor.Show(Me)
    End Sub

    Public Sub ShowScriptEditor(FileName As String)
        ShowScriptEditor()
        ScriptEditor.LoadScriptFromFile(FileName)
    End Sub

    Public Sub ShowScriptEditor(Lines() As String)
        ShowScriptEditor()
        ScriptEditor.LoadScriptLines(Lines)
    End Sub

    Private Sub mnuScriptManager_Click(sender As Object, e As EventArgs) Handles mnuScriptManager.Click
        GetSimpleConfigurationDialog("pagScripts", "Script Manager", False).ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' This is the Microsoft.Win32 dialog, whose ShowDialog returns a nullable Boolean. The
    ''' comparison is True only when the user confirmed a file.
    ''' </summary>
    Private Sub mnuScriptOpen_Click(sender As Object, e As EventArgs) Handles mnuScriptOpen.Click
        Dim dlgFileOpen As New Microsoft.Win32.OpenFileDialog
        dlgFileOpen.CheckFileExists = True
        dlgFileOpen.Title = "Open Script"
        dlgFileOpen.Filter = "NPS Script (*.npss)|*.npss"
        If dlgFileOpen.ShowDialog() = True Then
            ExecScript(dlgFileOpen.FileName)
        End If
    End Sub

    ''' <summary>
    ''' File.ReadAllLines runs before ExecScript's Try block, so a missing or unreadable file throws
    ''' to the caller instead of showing the script error box. The path is passed on so each action
    ''' knows which script file it came from.
    ''' </summary>
    Public Function ExecScript(FileName As String) As Boolean
        Dim lines() As String = File.ReadAllLines(FileName)

        Return ExecScript(lines, FileName)
    End Function

    ''' <summary>
    ''' Returns True whenever the loop finishes without an exception, including early stops caused
    ''' by a zero result or an abort. The flag is reset first so an earlier abort does not end this
    ''' run at once.
    ''' </summary>
    Public Function ExecScript(Commands() As String, Optional FileName As String = "") As Boolean
        script.AbortScript = False
        Dim ScriptSuccess As Boolean = False
        Try
            StartScriptUI()

            For i As Integer = 0 To Commands.Length - 1
                Dim Command As String = Commands(i)
                ' A result of 0 from an action ends the script, and the remaining lines are
                ' skipped. So does a closed window (exit): a DoEvents here would eat NPS's quit message.
                If ExecAction(Command, FileName) = 0 OrElse IsDisposed Then
                    Exit For
                End If
                ' Keeps the UI responsive between lines. This is what lets the abort menu item and
                ' the stop item be clicked while a script runs.
                Application.DoEvents()
                If script.AbortScript Then Exit For
            Next
            EndScriptUI()
            ScriptSuccess = True
        Catch ex As Exception
            ' On any exception the error is reported and PreventClose is cleared before the UI is
            ' reset. False is then returned.
            ShowError("ExecScript", ex, "frmPaint", "", False, False)
            PreventClose = False
            EndScriptUI()
            ScriptSuccess = False
        Finally
            EndScriptUI()
        End Try
        Return ScriptSuccess
    End Function

    Friend FormScaleFactor As SizeF = New SizeF(1.0F, 1.0F)
    Friend LastScaleFactor As SizeF = New SizeF(1.0F, 1.0F)
    Public IsFirstInstance As Boolean = False

    Public PrintSettings As New PrinterSettings
    Public PageSettings As New PageSettings

    Public SkipKeypress As Integer = 0
    Friend WithEvents UpdateNotifier As NPSUpdateNotifier = mdlUpdater.UpdateNotifier

    ''' <summary>
    ''' The interpreter is constructed with this form. Its AbortScript flag is shared by ExecScript
    ''' and AbortScript, and its ExtensionInvoked event is handled at the top of this class.
    ''' </summary>
    Friend WithEvents script As New NPSScriptInterpreter(Me)

    Public WithEvents pnlToolsAirbrush As New DrawingToolsControls.Airbrush
    Public WithEvents pnlToolsBlank As New DrawingToolsControls.Blank
    Public WithEvents pnlToolsBrushShape As New DrawingToolsControls.BrushShape
    Public WithEvents pnlToolsClone As New DrawingToolsControls.Clone
    Public WithEvents pnlToolsCustomBrush As New DrawingToolsControls.CustomBrush
    Public WithEvents pnlToolsEraser As New DrawingToolsControls.Eraser
    Public WithEvents pnlToolsEyedropper As New DrawingToolsControls.Eyedropper
    Public WithEvents pnlToolsFill As New DrawingToolsControls.Fill
    Public WithEvents pnlToolsFilter As New DrawingToolsControls.Filter
    Friend WithEvents pnlToolsLineWidth As New DrawingToolsControls.LineWidth
    Friend WithEvents pnlToolsSelection As New DrawingToolsControls.Selection
    Friend WithEvents pnlToolsShapeFill As New DrawingToolsControls.ShapeFill
    Friend WithEvents pnlToolsText As New DrawingToolsControls.Text
    Friend WithEvents pnlToolsTextureBrush As New DrawingToolsControls.TextureBrush
    Friend WithEvents pnlToolsWarp As New DrawingToolsControls.Warp

    ''' <summary>
    ''' The magic wand's property panel is a second instance of the Fill control type.
    ''' </summary>
    Friend WithEvents pnlToolsMagicWand As New DrawingToolsControls.Fill

    Private DocumentSpecificDialogStrip As Boolean = False

    Private WelcomeScreenDragged As Boolean = False
    Friend WithEvents WelcomeScreen As New WelcomeScreenWeb
    Public SilentMode As Boolean = False
    Private ShowLayersHover As Boolean = False
    Private ShowLayersDown As Boolean = False
    Private LayerListForcedOpen As Boolean = False
    Private LayerListForcedClosed As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(IsFirstInstance As Boolean)
        InitializeComponent()
        Me.IsFirstInstance = IsFirstInstance
    End Sub

    ''' <summary>
    ''' Runs before the form is shown. CloseDocument starts the window with no document. In safe
    ''' mode, extensions, script menus, palettes and the last custom brush are all skipped.
    ''' Extensions are loaded only by the first instance, but every instance builds its extension
    ''' menus.
    ''' </summary>
    Public Sub PreLoad(Optional IsFastInstance As Boolean = False)
        Canvas.Visible = False

        'If we have been instructed to show the debug menu for whatever reason...
        mnuDebug.Visible = ShowDebugMenu Or DebugWindowShown
        If ShowDebugMenu Then
            PopulateDebugMenus()
        End If

        mnuPRFeedback.Visible = ShowFeedbackLink
        If Not ShowFeedbackLink Then mnuUpdate.Margin = New Padding(0, 0, 4, 0)
        LoadFillStyleMenus()
        LoadNPSOnlineLinks()
        LoadConfigMenus()

        mnuClose.Font = New Font("Marlett", 9)
        SetSkinColors()

        tsDialog.Visible = False
        mnuUpdate.Visible = False
        LoadZoomMenus()
        LoadMRUItems()

        CloseDocument()

        If Not StartupArgs.SafeMode Then
            If IsFirstInstance Then
                LoadExtensions()
            End If
            LoadExtensionMenus()

            SortFilterCategories()
            UpdateSplashProgressLarge("Initializing", False)
            LoadScriptMenus("", Nothing)

            UpdateSplashProgressSmall("Loading classic colors")
            ClassicPalette.LoadClassicPaintPalettes()
            UpdateSplashProgressSmall("Loading color swatches")

            ' The swatch file name comes from settings, defaulting to Default.npl. A palette whose
            ' name is empty is labelled "(None)" in the toolbar.
            SwatchPalette.LoadSwatches(NPSSettings.ReadSettingString("Colors", "SwatchPalette", "Default.npl"))
            tbPaletteLoad.Text = SwatchPalette.CurrentPaletteInfo.Name
            If SwatchPalette.CurrentPaletteInfo.Name = "" Then tbPaletteLoad.Text = "(None)"
            SwatchPalette.EditMode = NPSSettings.ReadSettingBool("Colors", "EditMode", False)

            UpdateSplashProgressLarge("Loading user interface", False)

            UpdateSplashProgressSmall("")

            ' Restores the last used custom brush by calling its click handler directly. If no
            ' menu item matches the saved name, nothing is selected.
            Dim btnBrush As ToolStripItem = GetBrushMenu(NPSSettings.ReadSettingString("Drawing", "LastBrush", ""), CustomBrushesMenu)
            If btnBrush IsNot Nothing Then SOCustomBrushClickHandler(btnBrush, Nothing)
        End If

        tsMainMenu.CanOverflow = True
        ' Left-aligned menu items may move into the overflow menu when space runs out.
        ' Right-aligned items always stay visible.
        For Each btnToolbar As ToolStripMenuItem In tsMainMenu.Items
            If btnToolbar.Alignment = ToolStripItemAlignment.Left Then
                btnToolbar.Overflow = ToolStripItemOverflow.AsNeeded
            Else
                btnToolbar.Overflow = ToolStripItemOverflow.Never
            End If
        Next

        ' The saved window size is applied last, after all menus and toolbars exist.
        ResizeWindowFromSettings()

    End Sub

    Private Sub frmPaint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)

        ' Each instance gets its own undo manager keyed by InstanceID. The layer list must point
        ' at the same canvas.
        Canvas.UndoManager = New NPSUndoManager2(InstanceID)
        LayerList.Canvas = Canvas
        ' When layers are disabled in settings, every layer-related button and menu is hidden.
        If Not NPSSettings.ReadSettingBool("Layers", "Enabled", True) Then
            cmdShowLayers.Visible = False
            LayerList.Visible = False
            tbPointer.Visible = False
            tbMove.Visible = False
            mnuImageAddLayer.Visible = False
            mnuImageActiveLayer.Visible = False
            tbSepImageLayers.Visible = False
        End If
        mnuCColorPickerWeb.Visible = False
        mnuFileAdvancedPrinting.Visible = False

        Dim strAppTitle As String = GetAppTitle("", True, "")
        ' String.Format fills the placeholders in the designer text of these menu items with the
        ' application title.
        mnuHelpAbout.Text = String.Format(mnuHelpAbout.Text, strAppTitle)
        mnuHelpNPSOnline.Text = String.Format(mnuHelpNPSOnline.Text, strAppTitle)
        mnuHelpSendFeedback.Text = String.Format(mnuHelpSendFeedback.Text, strAppTitle)

        LoadWelcomeScreen()

        LoadToolPropertyControls()

        LoadSettings(False)

        ' A session file named after InstanceID is created in the Temp folder and records when
        ' this instance started.
        InstanceMonitor = New INIFile(NPSDir("Temp", False, False) & InstanceID & ".session", True)
        InstanceMonitor.WriteString("Instance", "StartDate", Now.ToString("M/d/y h:mm:ss tt"))
        InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)

        Application.DoEvents()

        'NOTE: The following code needs to be after the code to load the settings.
        If NPSSettings.ReadSettingBool("General", "ShowWelcomeScreen", True) Then
            OpenWelcomePane()
        Else
            mnuFileNew_Click(Nothing, Nothing)
        End If

        ShowUpdateNotification()

        ' The update notification is shown in every instance, but only the first instance checks
        ' for updates.
        If IsFirstInstance Then CheckForUpdatesAsync()

        ' The post-load timer is enabled last, so its Tick can only run once the message loop
        ' resumes after Load returns.
        tmrPostLoad.Enabled = True

    End Sub

End Class
