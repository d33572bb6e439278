Partial Class frmColor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColor))
        pnlSafe = New Panel
        cmdLoadSelectors = New Button
        colSafeDarkMagenta = New Label
        colSafeMagenta = New Label
        colSafeDarkBlue = New Label
        colSafeBlue = New Label
        colSafeDarkCyan = New Label
        colSafeCyan = New Label
        colSafeDarkGreen = New Label
        colSafeGreen = New Label
        colSafeDarkYellow = New Label
        colSafeYellow = New Label
        colSafeDarkRed = New Label
        colSafeRed = New Label
        colSafeLightGray = New Label
        colSafeGray = New Label
        colSafeWhite = New Label
        colSafeBlack = New Label
        cmdOSDialog = New Button
        _Label19_1 = New Label
        lblSafe2 = New Label
        lblSafe1 = New Label
        dlgColor = New ColorDialog
        ToolStripContainer = New ToolStripContainer
        mnuCToolbars = New ContextMenuStrip(components)
        mnuCToolbarsMenuBar = New ToolStripMenuItem
        mnuCToolbarsDialogViews = New ToolStripMenuItem
        mnuCToolbarsCommands = New ToolStripMenuItem
        mnuCToolbarsStatusBar = New ToolStripMenuItem
        sb = New StatusStrip
        sbStatus = New ToolStripStatusLabel
        picRightBorder = New PictureBox
        pnlLoading = New Panel
        PictureBox1 = New PictureBox
        ProgressBar1 = New ProgressBar
        Label1 = New Label
        pnlMainControls = New Panel
        pnlSidebar = New Panel
        cmdAdvancedView = New Button
        pnlColorInformation = New Panel
        picError = New PictureBox
        lblCopyColor = New Label
        SidebarHorizontalBorder = New PictureBox
        picColor = New PictureBox
        tsSCopy = New ToolStrip
        tbCopyFormat = New ToolStripDropDownButton
        tbAddToFavorites = New ToolStripButton
        tbCopy = New ToolStripButton
        tbPaste = New ToolStripButton
        tbColorMode = New ToolStripDropDownButton
        EmptyToolStripMenuItem = New ToolStripMenuItem
        tbChannelDisplay = New ToolStripDropDownButton
        tbChannelDisplayRGB = New ToolStripMenuItem
        pnlCommandButtons = New Panel
        tsSMain = New ToolStrip
        tbOK = New ToolStripButton
        tbCancel = New ToolStripButton
        pnlColorSelectors = New Panel
        pnlLoadError = New Panel
        picIcon = New PictureBox
        lblLoadError = New Label
        pnlNavigation = New Panel
        RightPanelLeftLine = New PictureBox
        tsSNavigationScrollDown = New ToolStrip
        cmdNavScrollDown = New ToolStripButton
        tsSNavigationScrollUp = New ToolStrip
        cmdNavScrollUp = New ToolStripButton
        pnlNavigationButtons = New Panel
        tsSColorTabs = New ToolStrip
        lvwSelectors = New ListView
        ColorSelector = New ColumnHeader
        InternalName = New ColumnHeader
        imlNavigation = New ImageList(components)
        RightPanelTopLine = New PictureBox
        pnlBottom = New Panel
        txtDescription = New Label
        lblColorSelectorName = New Label
        MainMenu = New MenuStrip
        mnuFile = New ToolStripMenuItem
        mnuFileSelect = New ToolStripMenuItem
        mnuFileCancel = New ToolStripMenuItem
        EditToolStripMenuItem = New ToolStripMenuItem
        ResetColorToolStripMenuItem = New ToolStripMenuItem
        ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        mnuEditCopyRGB = New ToolStripMenuItem
        mnuEditCopyHTML = New ToolStripMenuItem
        mnuEditCopyHSV = New ToolStripMenuItem
        mnuEditCopyCMYK = New ToolStripMenuItem
        mnuEditCopyYUV = New ToolStripMenuItem
        EnterColorValuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        mnuEditQuickEvaluator = New System.Windows.Forms.ToolStripMenuItem
        mnuEditSystemDialog = New System.Windows.Forms.ToolStripMenuItem
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        mnuEditAutoCopy = New System.Windows.Forms.ToolStripMenuItem
        mnuEditQuickCopy = New System.Windows.Forms.ToolStripMenuItem
        mnuEditQuickPaste = New System.Windows.Forms.ToolStripMenuItem
        mnuView = New ToolStripMenuItem
        mnuViewToolbars = New System.Windows.Forms.ToolStripMenuItem
        mnuViewToolbarsMenuBar = New System.Windows.Forms.ToolStripMenuItem
        mnuViewToolbarsDialogViews = New System.Windows.Forms.ToolStripMenuItem
        mnuViewToolbarsCommands = New System.Windows.Forms.ToolStripMenuItem
        mnuViewStatusBar = New System.Windows.Forms.ToolStripMenuItem
        mnuViewDialog = New System.Windows.Forms.ToolStripMenuItem
        mnuViewDialogSimple = New System.Windows.Forms.ToolStripMenuItem
        mnuViewDialogAdvanced = New System.Windows.Forms.ToolStripMenuItem
        ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        mnuViewRefresh = New System.Windows.Forms.ToolStripMenuItem
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        mnuViewShowSolid = New ToolStripMenuItem
        mnuFavorites = New ToolStripMenuItem
        RecentColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        NoneToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        mnuFavoritesAdd = New System.Windows.Forms.ToolStripMenuItem
        mnuMode = New System.Windows.Forms.ToolStripMenuItem
        mnuModePlane = New System.Windows.Forms.ToolStripMenuItem
        mnuModeWheel = New System.Windows.Forms.ToolStripMenuItem
        mnuModeBasic = New System.Windows.Forms.ToolStripMenuItem
        mnuModeRGBMixer = New ToolStripMenuItem
        mnuModeAlpha = New ToolStripMenuItem
        mnuModeCMYK = New ToolStripMenuItem
        mnuModeHSVMixer = New ToolStripMenuItem
        mnuModeGHSV = New ToolStripMenuItem
        mnuModeGray = New ToolStripMenuItem
        mnuModeWater = New ToolStripMenuItem
        mnuModeCustom = New ToolStripMenuItem
        mnuModeTones = New ToolStripMenuItem
        mnuModeScreen = New ToolStripMenuItem
        mnuModeGRGB = New ToolStripMenuItem
        mnuModeYUV = New ToolStripMenuItem
        mnuModeLab = New ToolStripMenuItem
        mnuModeWeb = New ToolStripMenuItem
        mnuModeSystem = New ToolStripMenuItem
        mnuModeVariations = New ToolStripMenuItem
        mnuModeBitwise = New ToolStripMenuItem
        mnuModeEval = New ToolStripMenuItem
        mnuColor = New ToolStripMenuItem
        mnuColorFull = New ToolStripMenuItem
        mnuColorHigh = New ToolStripMenuItem
        mnuColorWebSafe = New ToolStripMenuItem
        mnuColorNamedColors = New ToolStripMenuItem
        mnuColorIndexed256 = New ToolStripMenuItem
        mnuColorGrayscale = New ToolStripMenuItem
        mnuColorMonochrome = New ToolStripMenuItem
        ToolStripMenuItem4 = New ToolStripSeparator
        mnuColorAllowTransparency = New ToolStripMenuItem
        mnuColorLoadPalette = New ToolStripMenuItem
        mnuUpdate = New ToolStripMenuItem
        mnuUpdateSettings = New ToolStripMenuItem
        mnuSettings = New ToolStripMenuItem
        mnuSettingsUseNPSColorPicker = New ToolStripMenuItem
        mnuSettingsSaveSettingsOnExit = New System.Windows.Forms.ToolStripMenuItem
        ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        mnuSettingsManageColorSelectors = New ToolStripMenuItem
        mnuSettingsOptions = New System.Windows.Forms.ToolStripMenuItem
        mnuDebug = New ToolStripMenuItem
        mnuDebugColorSweep = New ToolStripMenuItem
        mnuDebugColorSweepR = New ToolStripMenuItem
        mnuDebugColorSweepG = New ToolStripMenuItem
        mnuDebugColorSweepB = New ToolStripMenuItem
        mnuDebugColorSweepAll = New ToolStripMenuItem
        mnuDebugUnlockColorModes = New ToolStripMenuItem
        mnuDebugLutGen = New ToolStripMenuItem
        RerenderCurrentSelectorUIToolStripMenuItem = New ToolStripMenuItem
        DumpPaletteToolStripMenuItem = New ToolStripMenuItem
        mnuDebugClearNamedColor = New ToolStripMenuItem
        mnuDebugResetTimeQuantizer = New ToolStripMenuItem
        mnuDebugImportLUT = New ToolStripMenuItem
        mnuDebugExportLUT = New ToolStripMenuItem
        IdempotentRescaleControlsToolStripMenuItem = New ToolStripMenuItem
        mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        mnuHelpContents = New ToolStripMenuItem
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        mnuHelpCheckUpdates = New System.Windows.Forms.ToolStripMenuItem
        mnuHelpUpdateSettings = New System.Windows.Forms.ToolStripMenuItem
        ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        mnuHelpSendFeedback = New ToolStripMenuItem
        ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        mnuSystemWarning = New System.Windows.Forms.ToolStripMenuItem
        mnuPRFeedback = New ToolStripMenuItem
        tsCommands = New ToolStrip
        cmdOK2 = New ToolStripButton
        cmdCancel2 = New ToolStripButton
        tsDialogViews = New ToolStrip
        tbDialogView = New ToolStripSplitButton
        mnuCDialogSimple = New ToolStripMenuItem
        mnuCDialogAdvanced = New ToolStripMenuItem
        tsMain = New ToolStrip
        cmdCancel = New ToolStripButton
        cmdOK = New ToolStripButton
        tmrLoad = New Timer(components)
        ttNotification = New ToolTip(components)
        ttMain = New ToolTip(components)
        tmrResetStatus = New Timer(components)
        bwUpdate = New System.ComponentModel.BackgroundWorker
        pnlSafe.SuspendLayout()
        ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        ToolStripContainer.ContentPanel.SuspendLayout()
        ToolStripContainer.TopToolStripPanel.SuspendLayout()
        ToolStripContainer.SuspendLayout()
        mnuCToolbars.SuspendLayout()
        sb.SuspendLayout()
        CType(picRightBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlLoading.SuspendLayout()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlMainControls.SuspendLayout()
        pnlSidebar.SuspendLayout()
        pnlColorInformation.SuspendLayout()
        CType(picError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SidebarHorizontalBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picColor, System.ComponentModel.ISupportInitialize).BeginInit()
        tsSCopy.SuspendLayout()
        pnlCommandButtons.SuspendLayout()
        tsSMain.SuspendLayout()
        pnlColorSelectors.SuspendLayout()
        pnlLoadError.SuspendLayout()
        CType(picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlNavigation.SuspendLayout()
        CType(RightPanelLeftLine, System.ComponentModel.ISupportInitialize).BeginInit()
        tsSNavigationScrollDown.SuspendLayout()
        tsSNavigationScrollUp.SuspendLayout()
        pnlNavigationButtons.SuspendLayout()
        CType(RightPanelTopLine, System.ComponentModel.ISupportInitialize).BeginInit()
        pnlBottom.SuspendLayout()
        MainMenu.SuspendLayout()
        tsCommands.SuspendLayout()
        tsDialogViews.SuspendLayout()
        tsMain.SuspendLayout()
        SuspendLayout()
        '
        'pnlSafe
        '
        pnlSafe.BackColor = Color.Transparent
        pnlSafe.Controls.Add(cmdLoadSelectors)
        pnlSafe.Controls.Add(colSafeDarkMagenta)
        pnlSafe.Controls.Add(colSafeMagenta)
        pnlSafe.Controls.Add(colSafeDarkBlue)
        pnlSafe.Controls.Add(colSafeBlue)
        pnlSafe.Controls.Add(colSafeDarkCyan)
        pnlSafe.Controls.Add(colSafeCyan)
        pnlSafe.Controls.Add(colSafeDarkGreen)
        pnlSafe.Controls.Add(colSafeGreen)
        pnlSafe.Controls.Add(colSafeDarkYellow)
        pnlSafe.Controls.Add(colSafeYellow)
        pnlSafe.Controls.Add(colSafeDarkRed)
        pnlSafe.Controls.Add(colSafeRed)
        pnlSafe.Controls.Add(colSafeLightGray)
        pnlSafe.Controls.Add(colSafeGray)
        pnlSafe.Controls.Add(colSafeWhite)
        pnlSafe.Controls.Add(colSafeBlack)
        pnlSafe.Controls.Add(cmdOSDialog)
        pnlSafe.Controls.Add(_Label19_1)
        pnlSafe.Controls.Add(lblSafe2)
        pnlSafe.Controls.Add(lblSafe1)
        pnlSafe.Font = New Font("Arial", 8.0!)
        pnlSafe.ForeColor = SystemColors.ControlText
        pnlSafe.Location = New Point(264, 72)
        pnlSafe.Name = "pnlSafe"
        pnlSafe.RightToLeft = RightToLeft.No
        pnlSafe.Size = New Size(377, 408)
        pnlSafe.TabIndex = 171
        pnlSafe.Visible = False
        '
        'cmdLoadSelectors
        '
        cmdLoadSelectors.Location = New Point(160, 232)
        cmdLoadSelectors.Name = "cmdLoadSelectors"
        cmdLoadSelectors.Size = New Size(120, 24)
        cmdLoadSelectors.TabIndex = 268
        cmdLoadSelectors.Text = "&Add Selectors"
        cmdLoadSelectors.UseVisualStyleBackColor = True
        '
        'colSafeDarkMagenta
        '
        colSafeDarkMagenta.BackColor = Color.Purple
        colSafeDarkMagenta.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkMagenta.Location = New Point(256, 192)
        colSafeDarkMagenta.Name = "colSafeDarkMagenta"
        colSafeDarkMagenta.Size = New Size(24, 24)
        colSafeDarkMagenta.TabIndex = 267
        '
        'colSafeMagenta
        '
        colSafeMagenta.BackColor = Color.Fuchsia
        colSafeMagenta.BorderStyle = BorderStyle.Fixed3D
        colSafeMagenta.Location = New Point(256, 160)
        colSafeMagenta.Name = "colSafeMagenta"
        colSafeMagenta.Size = New Size(24, 24)
        colSafeMagenta.TabIndex = 266
        '
        'colSafeDarkBlue
        '
        colSafeDarkBlue.BackColor = Color.Navy
        colSafeDarkBlue.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkBlue.Location = New Point(224, 192)
        colSafeDarkBlue.Name = "colSafeDarkBlue"
        colSafeDarkBlue.Size = New Size(24, 24)
        colSafeDarkBlue.TabIndex = 265
        '
        'colSafeBlue
        '
        colSafeBlue.BackColor = Color.Blue
        colSafeBlue.BorderStyle = BorderStyle.Fixed3D
        colSafeBlue.Location = New Point(224, 160)
        colSafeBlue.Name = "colSafeBlue"
        colSafeBlue.Size = New Size(24, 24)
        colSafeBlue.TabIndex = 264
        '
        'colSafeDarkCyan
        '
        colSafeDarkCyan.BackColor = Color.Teal
        colSafeDarkCyan.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkCyan.Location = New Point(192, 192)
        colSafeDarkCyan.Name = "colSafeDarkCyan"
        colSafeDarkCyan.Size = New Size(24, 24)
        colSafeDarkCyan.TabIndex = 263
        '
        'colSafeCyan
        '
        colSafeCyan.BackColor = Color.Cyan
        colSafeCyan.BorderStyle = BorderStyle.Fixed3D
        colSafeCyan.Location = New Point(192, 160)
        colSafeCyan.Name = "colSafeCyan"
        colSafeCyan.Size = New Size(24, 24)
        colSafeCyan.TabIndex = 262
        '
        'colSafeDarkGreen
        '
        colSafeDarkGreen.BackColor = Color.Green
        colSafeDarkGreen.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkGreen.Location = New Point(160, 192)
        colSafeDarkGreen.Name = "colSafeDarkGreen"
        colSafeDarkGreen.Size = New Size(24, 24)
        colSafeDarkGreen.TabIndex = 261
        '
        'colSafeGreen
        '
        colSafeGreen.BackColor = Color.Lime
        colSafeGreen.BorderStyle = BorderStyle.Fixed3D
        colSafeGreen.Location = New Point(160, 160)
        colSafeGreen.Name = "colSafeGreen"
        colSafeGreen.Size = New Size(24, 24)
        colSafeGreen.TabIndex = 260
        '
        'colSafeDarkYellow
        '
        colSafeDarkYellow.BackColor = Color.Olive
        colSafeDarkYellow.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkYellow.Location = New Point(128, 192)
        colSafeDarkYellow.Name = "colSafeDarkYellow"
        colSafeDarkYellow.Size = New Size(24, 24)
        colSafeDarkYellow.TabIndex = 259
        '
        'colSafeYellow
        '
        colSafeYellow.BackColor = Color.Yellow
        colSafeYellow.BorderStyle = BorderStyle.Fixed3D
        colSafeYellow.Location = New Point(128, 160)
        colSafeYellow.Name = "colSafeYellow"
        colSafeYellow.Size = New Size(24, 24)
        colSafeYellow.TabIndex = 258
        '
        'colSafeDarkRed
        '
        colSafeDarkRed.BackColor = Color.DarkRed
        colSafeDarkRed.BorderStyle = BorderStyle.Fixed3D
        colSafeDarkRed.Location = New Point(96, 192)
        colSafeDarkRed.Name = "colSafeDarkRed"
        colSafeDarkRed.Size = New Size(24, 24)
        colSafeDarkRed.TabIndex = 257
        '
        'colSafeRed
        '
        colSafeRed.BackColor = Color.Red
        colSafeRed.BorderStyle = BorderStyle.Fixed3D
        colSafeRed.Location = New Point(96, 160)
        colSafeRed.Name = "colSafeRed"
        colSafeRed.Size = New Size(24, 24)
        colSafeRed.TabIndex = 256
        '
        'colSafeLightGray
        '
        colSafeLightGray.BackColor = Color.Silver
        colSafeLightGray.BorderStyle = BorderStyle.Fixed3D
        colSafeLightGray.Location = New Point(64, 192)
        colSafeLightGray.Name = "colSafeLightGray"
        colSafeLightGray.Size = New Size(24, 24)
        colSafeLightGray.TabIndex = 255
        '
        'colSafeGray
        '
        colSafeGray.BackColor = Color.Gray
        colSafeGray.BorderStyle = BorderStyle.Fixed3D
        colSafeGray.Location = New Point(64, 160)
        colSafeGray.Name = "colSafeGray"
        colSafeGray.Size = New Size(24, 24)
        colSafeGray.TabIndex = 254
        '
        'colSafeWhite
        '
        colSafeWhite.BackColor = Color.White
        colSafeWhite.BorderStyle = BorderStyle.Fixed3D
        colSafeWhite.Location = New Point(32, 192)
        colSafeWhite.Name = "colSafeWhite"
        colSafeWhite.Size = New Size(24, 24)
        colSafeWhite.TabIndex = 253
        '
        'colSafeBlack
        '
        colSafeBlack.BackColor = Color.Black
        colSafeBlack.BorderStyle = BorderStyle.Fixed3D
        colSafeBlack.Location = New Point(32, 160)
        colSafeBlack.Name = "colSafeBlack"
        colSafeBlack.Size = New Size(24, 24)
        colSafeBlack.TabIndex = 252
        '
        'cmdOSDialog
        '
        cmdOSDialog.Location = New Point(32, 232)
        cmdOSDialog.Name = "cmdOSDialog"
        cmdOSDialog.Size = New Size(120, 24)
        cmdOSDialog.TabIndex = 251
        cmdOSDialog.Text = "Use OS &Dialog"
        cmdOSDialog.UseVisualStyleBackColor = True
        '
        '_Label19_1
        '
        _Label19_1.BackColor = Color.Transparent
        _Label19_1.Font = New Font("Arial", 8.0!)
        _Label19_1.ForeColor = SystemColors.ControlText
        _Label19_1.Location = New Point(32, 136)
        _Label19_1.Name = "_Label19_1"
        _Label19_1.RightToLeft = RightToLeft.No
        _Label19_1.Size = New Size(81, 17)
        _Label19_1.TabIndex = 236
        _Label19_1.Text = "VGA Colors:"
        '
        'lblSafe2
        '
        lblSafe2.BackColor = Color.Transparent
        lblSafe2.Font = New Font("Arial", 8.0!)
        lblSafe2.ForeColor = SystemColors.ControlText
        lblSafe2.Location = New Point(32, 64)
        lblSafe2.Name = "lblSafe2"
        lblSafe2.RightToLeft = RightToLeft.No
        lblSafe2.Size = New Size(288, 56)
        lblSafe2.TabIndex = 235
        lblSafe2.Text = "Please make sure that the required color selectors are enabled, and try again. You can configure color selectors using the NPS Component Manager."
        '
        'lblSafe1
        '
        lblSafe1.BackColor = Color.Transparent
        lblSafe1.Font = New Font("Arial", 8.0!)
        lblSafe1.ForeColor = SystemColors.ControlText
        lblSafe1.Location = New Point(32, 40)
        lblSafe1.Name = "lblSafe1"
        lblSafe1.RightToLeft = RightToLeft.No
        lblSafe1.Size = New Size(280, 17)
        lblSafe1.TabIndex = 174
        lblSafe1.Text = "No color selectors are currently available."
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        ToolStripContainer.BottomToolStripPanel.ContextMenuStrip = mnuCToolbars
        ToolStripContainer.BottomToolStripPanel.Controls.Add(sb)
        '
        'ToolStripContainer.ContentPanel
        '
        ToolStripContainer.ContentPanel.AutoScroll = True
        ToolStripContainer.ContentPanel.Controls.Add(picRightBorder)
        ToolStripContainer.ContentPanel.Controls.Add(pnlLoading)
        ToolStripContainer.ContentPanel.Controls.Add(pnlMainControls)
        ToolStripContainer.ContentPanel.Controls.Add(pnlNavigation)
        ToolStripContainer.ContentPanel.Controls.Add(RightPanelTopLine)
        ToolStripContainer.ContentPanel.Controls.Add(pnlBottom)
        ToolStripContainer.ContentPanel.Size = New Size(655, 391)
        ToolStripContainer.Dock = DockStyle.Fill
        '
        'ToolStripContainer.LeftToolStripPanel
        '
        ToolStripContainer.LeftToolStripPanel.ContextMenuStrip = mnuCToolbars
        ToolStripContainer.Location = New Point(0, 0)
        ToolStripContainer.Name = "ToolStripContainer"
        '
        'ToolStripContainer.RightToolStripPanel
        '
        ToolStripContainer.RightToolStripPanel.ContextMenuStrip = mnuCToolbars
        ToolStripContainer.Size = New Size(655, 476)
        ToolStripContainer.TabIndex = 276
        ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        ToolStripContainer.TopToolStripPanel.ContextMenuStrip = mnuCToolbars
        ToolStripContainer.TopToolStripPanel.Controls.Add(MainMenu)
        ToolStripContainer.TopToolStripPanel.Controls.Add(tsCommands)
        ToolStripContainer.TopToolStripPanel.Controls.Add(tsDialogViews)
        ToolStripContainer.TopToolStripPanel.Controls.Add(tsMain)
        '
        'mnuCToolbars
        '
        mnuCToolbars.Items.AddRange(New ToolStripItem() {mnuCToolbarsMenuBar, mnuCToolbarsDialogViews, mnuCToolbarsCommands, mnuCToolbarsStatusBar})
        mnuCToolbars.Name = "mnuCToolbars"
        mnuCToolbars.Size = New Size(142, 92)
        '
        'mnuCToolbarsMenuBar
        '
        mnuCToolbarsMenuBar.Checked = True
        mnuCToolbarsMenuBar.CheckState = CheckState.Checked
        mnuCToolbarsMenuBar.Name = "mnuCToolbarsMenuBar"
        mnuCToolbarsMenuBar.Size = New Size(141, 22)
        mnuCToolbarsMenuBar.Text = "Menu Bar"
        '
        'mnuCToolbarsDialogViews
        '
        mnuCToolbarsDialogViews.Name = "mnuCToolbarsDialogViews"
        mnuCToolbarsDialogViews.Size = New Size(141, 22)
        mnuCToolbarsDialogViews.Text = "Dialog Views"
        '
        'mnuCToolbarsCommands
        '
        mnuCToolbarsCommands.Checked = True
        mnuCToolbarsCommands.CheckState = CheckState.Checked
        mnuCToolbarsCommands.Enabled = False
        mnuCToolbarsCommands.Name = "mnuCToolbarsCommands"
        mnuCToolbarsCommands.Size = New Size(141, 22)
        mnuCToolbarsCommands.Text = "Commands"
        '
        'mnuCToolbarsStatusBar
        '
        mnuCToolbarsStatusBar.Checked = True
        mnuCToolbarsStatusBar.CheckState = CheckState.Checked
        mnuCToolbarsStatusBar.Name = "mnuCToolbarsStatusBar"
        mnuCToolbarsStatusBar.Size = New Size(141, 22)
        mnuCToolbarsStatusBar.Text = "Status Bar"
        '
        'sb
        '
        sb.Dock = DockStyle.None
        sb.Items.AddRange(New ToolStripItem() {sbStatus})
        sb.Location = New Point(0, 0)
        sb.Name = "sb"
        sb.Size = New Size(655, 22)
        sb.SizingGrip = False
        sb.TabIndex = 0
        '
        'sbStatus
        '
        sbStatus.Name = "sbStatus"
        sbStatus.Size = New Size(640, 17)
        sbStatus.Spring = True
        sbStatus.Text = StatusReady
        sbStatus.TextAlign = ContentAlignment.MiddleLeft
        '
        'picRightBorder
        '
        picRightBorder.BackColor = SystemColors.ControlDark
        picRightBorder.Location = New Point(496, 0)
        picRightBorder.Name = "picRightBorder"
        picRightBorder.Size = New Size(1, 400)
        picRightBorder.TabIndex = 296
        picRightBorder.TabStop = False
        '
        'pnlLoading
        '
        pnlLoading.BackColor = Color.Transparent
        pnlLoading.Controls.Add(PictureBox1)
        pnlLoading.Controls.Add(ProgressBar1)
        pnlLoading.Controls.Add(Label1)
        pnlLoading.Location = New Point(608, 328)
        pnlLoading.Name = "pnlLoading"
        pnlLoading.Size = New Size(496, 256)
        pnlLoading.TabIndex = 278
        pnlLoading.Visible = False
        '
        'PictureBox1
        '
        PictureBox1.Anchor = AnchorStyles.None
        PictureBox1.Image = My.Resources.Resources.pyrite_icon_32
        PictureBox1.Location = New Point(144, 96)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(32, 32)
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        PictureBox1.TabIndex = 2
        PictureBox1.TabStop = False
        '
        'ProgressBar1
        '
        ProgressBar1.Anchor = AnchorStyles.None
        ProgressBar1.Location = New Point(144, 136)
        ProgressBar1.Name = "ProgressBar1"
        ProgressBar1.Size = New Size(224, 16)
        ProgressBar1.Style = ProgressBarStyle.Marquee
        ProgressBar1.TabIndex = 1
        '
        'Label1
        '
        Label1.Anchor = AnchorStyles.None
        Label1.Location = New Point(192, 104)
        Label1.Name = "Label1"
        Label1.Size = New Size(176, 14)
        Label1.TabIndex = 0
        Label1.Text = "Please wait..."
        '
        'pnlMainControls
        '
        pnlMainControls.BackColor = Color.Transparent
        pnlMainControls.Controls.Add(pnlSidebar)
        pnlMainControls.Controls.Add(pnlColorSelectors)
        pnlMainControls.Location = New Point(128, 1)
        pnlMainControls.Name = "pnlMainControls"
        pnlMainControls.Size = New Size(496, 319)
        pnlMainControls.TabIndex = 301
        pnlMainControls.Visible = False
        '
        'pnlSidebar
        '
        pnlSidebar.BackColor = Color.Transparent
        pnlSidebar.ContextMenuStrip = mnuCToolbars
        pnlSidebar.Controls.Add(cmdAdvancedView)
        pnlSidebar.Controls.Add(pnlColorInformation)
        pnlSidebar.Controls.Add(pnlCommandButtons)
        pnlSidebar.Location = New Point(368, 0)
        pnlSidebar.Name = "pnlSidebar"
        pnlSidebar.Size = New Size(128, 314)
        pnlSidebar.TabIndex = 296
        '
        'cmdAdvancedView
        '
        cmdAdvancedView.Font = New Font("Microsoft Sans Serif", 8.25!)
        cmdAdvancedView.ForeColor = SystemColors.ControlText
        cmdAdvancedView.Location = New Point(6, 283)
        cmdAdvancedView.Name = "cmdAdvancedView"
        cmdAdvancedView.RightToLeft = RightToLeft.No
        cmdAdvancedView.Size = New Size(112, 25)
        cmdAdvancedView.TabIndex = 295
        cmdAdvancedView.Text = "&Advanced >>"
        cmdAdvancedView.UseVisualStyleBackColor = True
        cmdAdvancedView.Visible = False
        '
        'pnlColorInformation
        '
        pnlColorInformation.BackColor = Color.Transparent
        pnlColorInformation.Controls.Add(picError)
        pnlColorInformation.Controls.Add(lblCopyColor)
        pnlColorInformation.Controls.Add(SidebarHorizontalBorder)
        pnlColorInformation.Controls.Add(picColor)
        pnlColorInformation.Controls.Add(tsSCopy)
        pnlColorInformation.Location = New Point(0, 0)
        pnlColorInformation.Name = "pnlColorInformation"
        pnlColorInformation.Size = New Size(128, 277)
        pnlColorInformation.TabIndex = 294
        '
        'picError
        '
        picError.Image = My.Resources.Resources.Warning
        picError.Location = New Point(8, 8)
        picError.Name = "picError"
        picError.Size = New Size(16, 16)
        picError.SizeMode = PictureBoxSizeMode.StretchImage
        picError.TabIndex = 299
        picError.TabStop = False
        ttMain.SetToolTip(picError, "Color is not valid for the current color mode. Click to update to a valid color.")
        picError.Visible = False
        '
        'lblCopyColor
        '
        lblCopyColor.Font = New Font("Microsoft Sans Serif", 12.0!)
        lblCopyColor.Location = New Point(0, 80)
        lblCopyColor.Name = "lblCopyColor"
        lblCopyColor.Padding = New Padding(4, 4, 0, 0)
        lblCopyColor.Size = New Size(128, 32)
        lblCopyColor.TabIndex = 298
        lblCopyColor.Text = "Empty"
        lblCopyColor.TextAlign = ContentAlignment.TopCenter
        '
        'SidebarHorizontalBorder
        '
        SidebarHorizontalBorder.BackColor = SystemColors.ControlDark
        SidebarHorizontalBorder.Location = New Point(0, 75)
        SidebarHorizontalBorder.Name = "SidebarHorizontalBorder"
        SidebarHorizontalBorder.Size = New Size(128, 1)
        SidebarHorizontalBorder.TabIndex = 297
        SidebarHorizontalBorder.TabStop = False
        '
        'picColor
        '
        picColor.Location = New Point(0, 0)
        picColor.Name = "picColor"
        picColor.Size = New Size(128, 75)
        picColor.TabIndex = 0
        picColor.TabStop = False
        '
        'tsSCopy
        '
        tsSCopy.AllowItemReorder = True
        tsSCopy.AutoSize = False
        tsSCopy.BackColor = Color.Transparent
        tsSCopy.Dock = DockStyle.None
        tsSCopy.Items.AddRange(New ToolStripItem() {tbCopyFormat, tbAddToFavorites, tbCopy, tbPaste, tbColorMode, tbChannelDisplay})
        tsSCopy.LayoutStyle = ToolStripLayoutStyle.Flow
        tsSCopy.Location = New Point(16, 112)
        tsSCopy.Name = "tsSCopy"
        tsSCopy.Size = New Size(104, 144)
        tsSCopy.TabIndex = 276
        tsSCopy.Text = "ToolStrip1"
        '
        'tbCopyFormat
        '
        tbCopyFormat.AutoSize = False
        tbCopyFormat.AutoToolTip = False
        tbCopyFormat.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbCopyFormat.Image = CType(resources.GetObject("tbCopyFormat.Image"), Image)
        tbCopyFormat.ImageTransparentColor = Color.Magenta
        tbCopyFormat.Margin = New Padding(0, 2, 0, 2)
        tbCopyFormat.Name = "tbCopyFormat"
        tbCopyFormat.Size = New Size(96, 18)
        tbCopyFormat.Text = "HTML Hex"
        tbCopyFormat.TextAlign = ContentAlignment.MiddleLeft
        '
        'tbAddToFavorites
        '
        tbAddToFavorites.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbAddToFavorites.Font = New Font("Microsoft Sans Serif", 8.25!)
        tbAddToFavorites.Image = CType(resources.GetObject("tbAddToFavorites.Image"), Image)
        tbAddToFavorites.ImageTransparentColor = Color.Magenta
        tbAddToFavorites.Name = "tbAddToFavorites"
        tbAddToFavorites.Padding = New Padding(6)
        tbAddToFavorites.Size = New Size(32, 32)
        tbAddToFavorites.Text = "Add to Quick Palette"
        '
        'tbCopy
        '
        tbCopy.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbCopy.Image = CType(resources.GetObject("tbCopy.Image"), Image)
        tbCopy.ImageTransparentColor = Color.Magenta
        tbCopy.Name = "tbCopy"
        tbCopy.Padding = New Padding(6)
        tbCopy.Size = New Size(32, 32)
        tbCopy.Text = "Copy color value (Ctrl+C)"
        '
        'tbPaste
        '
        tbPaste.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbPaste.Image = CType(resources.GetObject("tbPaste.Image"), Image)
        tbPaste.ImageTransparentColor = Color.Magenta
        tbPaste.Name = "tbPaste"
        tbPaste.Padding = New Padding(6)
        tbPaste.Size = New Size(32, 32)
        tbPaste.Text = "Paste color value (Ctrl+V)"
        '
        'tbColorMode
        '
        tbColorMode.AutoSize = False
        tbColorMode.AutoToolTip = False
        tbColorMode.DropDownItems.AddRange(New ToolStripItem() {EmptyToolStripMenuItem})
        tbColorMode.Image = CType(resources.GetObject("tbColorMode.Image"), Image)
        tbColorMode.ImageTransparentColor = Color.Magenta
        tbColorMode.Name = "tbColorMode"
        tbColorMode.Size = New Size(96, 18)
        tbColorMode.Text = "Color Mode"
        tbColorMode.TextAlign = ContentAlignment.MiddleLeft
        '
        'EmptyToolStripMenuItem
        '
        EmptyToolStripMenuItem.Enabled = False
        EmptyToolStripMenuItem.Name = "EmptyToolStripMenuItem"
        EmptyToolStripMenuItem.Size = New Size(116, 22)
        EmptyToolStripMenuItem.Text = "(Empty)"
        '
        'tbChannelDisplay
        '
        tbChannelDisplay.AutoSize = False
        tbChannelDisplay.AutoToolTip = False
        tbChannelDisplay.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbChannelDisplay.DropDownItems.AddRange(New ToolStripItem() {tbChannelDisplayRGB})
        tbChannelDisplay.ImageTransparentColor = Color.Magenta
        tbChannelDisplay.Name = "tbChannelDisplay"
        tbChannelDisplay.Size = New Size(96, 70)
        tbChannelDisplay.Text = "ChannelDisplay"
        tbChannelDisplay.TextAlign = ContentAlignment.MiddleLeft
        '
        'tbChannelDisplayRGB
        '
        tbChannelDisplayRGB.Checked = True
        tbChannelDisplayRGB.CheckState = CheckState.Checked
        tbChannelDisplayRGB.Name = "tbChannelDisplayRGB"
        tbChannelDisplayRGB.Size = New Size(160, 22)
        tbChannelDisplayRGB.Text = "Red, Green, Blue"
        '
        'pnlCommandButtons
        '
        pnlCommandButtons.BackColor = Color.Transparent
        pnlCommandButtons.Controls.Add(tsSMain)
        pnlCommandButtons.Location = New Point(116, 14)
        pnlCommandButtons.Name = "pnlCommandButtons"
        pnlCommandButtons.Size = New Size(112, 64)
        pnlCommandButtons.TabIndex = 293
        '
        'tsSMain
        '
        tsSMain.AllowItemReorder = True
        tsSMain.Dock = DockStyle.None
        tsSMain.GripStyle = ToolStripGripStyle.Hidden
        tsSMain.Items.AddRange(New ToolStripItem() {tbOK, tbCancel})
        tsSMain.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        tsSMain.Location = New Point(0, 0)
        tsSMain.Name = "tsSMain"
        tsSMain.Size = New Size(113, 58)
        tsSMain.TabIndex = 296
        tsSMain.Text = "ToolStrip1"
        '
        'tbOK
        '
        tbOK.AutoSize = False
        tbOK.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbOK.Image = CType(resources.GetObject("tbOK.Image"), Image)
        tbOK.ImageTransparentColor = Color.Magenta
        tbOK.Name = "tbOK"
        tbOK.Padding = New Padding(8, 0, 8, 0)
        tbOK.Size = New Size(112, 25)
        tbOK.Text = "&OK"
        '
        'tbCancel
        '
        tbCancel.AutoSize = False
        tbCancel.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbCancel.Image = CType(resources.GetObject("tbCancel.Image"), Image)
        tbCancel.ImageTransparentColor = Color.Magenta
        tbCancel.Name = "tbCancel"
        tbCancel.Padding = New Padding(8, 0, 8, 0)
        tbCancel.Size = New Size(112, 25)
        tbCancel.Text = "&Cancel"
        '
        'pnlColorSelectors
        '
        pnlColorSelectors.BackColor = Color.Transparent
        pnlColorSelectors.Controls.Add(pnlLoadError)
        pnlColorSelectors.Controls.Add(pnlSafe)
        pnlColorSelectors.Location = New Point(8, 8)
        pnlColorSelectors.Name = "pnlColorSelectors"
        pnlColorSelectors.Size = New Size(360, 312)
        pnlColorSelectors.TabIndex = 292
        '
        'pnlLoadError
        '
        pnlLoadError.BackColor = Color.Transparent
        pnlLoadError.Controls.Add(picIcon)
        pnlLoadError.Controls.Add(lblLoadError)
        pnlLoadError.Font = New Font("Arial", 8.0!)
        pnlLoadError.ForeColor = SystemColors.ControlText
        pnlLoadError.Location = New Point(336, 24)
        pnlLoadError.Name = "pnlLoadError"
        pnlLoadError.RightToLeft = RightToLeft.No
        pnlLoadError.Size = New Size(360, 312)
        pnlLoadError.TabIndex = 301
        pnlLoadError.TabStop = True
        pnlLoadError.Visible = False
        '
        'picIcon
        '
        picIcon.Anchor = AnchorStyles.None
        picIcon.BackColor = Color.Transparent
        picIcon.Image = CType(resources.GetObject("picIcon.Image"), Image)
        picIcon.Location = New Point(164, 108)
        picIcon.Name = "picIcon"
        picIcon.Size = New Size(32, 32)
        picIcon.SizeMode = PictureBoxSizeMode.StretchImage
        picIcon.TabIndex = 94
        picIcon.TabStop = False
        '
        'lblLoadError
        '
        lblLoadError.Anchor = AnchorStyles.None
        lblLoadError.BackColor = Color.Transparent
        lblLoadError.Font = New Font("Microsoft Sans Serif", 8.25!)
        lblLoadError.ForeColor = SystemColors.ControlText
        lblLoadError.Location = New Point(0, 150)
        lblLoadError.Name = "lblLoadError"
        lblLoadError.RightToLeft = RightToLeft.No
        lblLoadError.Size = New Size(360, 62)
        lblLoadError.TabIndex = 93
        lblLoadError.Text = "The specified page could not be loaded."
        lblLoadError.TextAlign = ContentAlignment.TopCenter
        '
        'pnlNavigation
        '
        pnlNavigation.BackColor = Color.Transparent
        pnlNavigation.Controls.Add(RightPanelLeftLine)
        pnlNavigation.Controls.Add(tsSNavigationScrollDown)
        pnlNavigation.Controls.Add(tsSNavigationScrollUp)
        pnlNavigation.Controls.Add(pnlNavigationButtons)
        pnlNavigation.Controls.Add(lvwSelectors)
        pnlNavigation.Location = New Point(0, 1)
        pnlNavigation.Name = "pnlNavigation"
        pnlNavigation.Size = New Size(128, 391)
        pnlNavigation.TabIndex = 300
        '
        'RightPanelLeftLine
        '
        RightPanelLeftLine.BackColor = SystemColors.ControlDark
        RightPanelLeftLine.Dock = DockStyle.Right
        RightPanelLeftLine.Location = New Point(127, 0)
        RightPanelLeftLine.Name = "RightPanelLeftLine"
        RightPanelLeftLine.Size = New Size(1, 391)
        RightPanelLeftLine.TabIndex = 308
        RightPanelLeftLine.TabStop = False
        '
        'tsSNavigationScrollDown
        '
        tsSNavigationScrollDown.BackColor = Color.Transparent
        tsSNavigationScrollDown.Dock = DockStyle.None
        tsSNavigationScrollDown.GripStyle = ToolStripGripStyle.Hidden
        tsSNavigationScrollDown.Items.AddRange(New ToolStripItem() {cmdNavScrollDown})
        tsSNavigationScrollDown.Location = New Point(7, 356)
        tsSNavigationScrollDown.Name = "tsSNavigationScrollDown"
        tsSNavigationScrollDown.Padding = New Padding(1, 0, 1, 0)
        tsSNavigationScrollDown.Size = New Size(114, 25)
        tsSNavigationScrollDown.TabIndex = 307
        '
        'cmdNavScrollDown
        '
        cmdNavScrollDown.AutoSize = False
        cmdNavScrollDown.DisplayStyle = ToolStripItemDisplayStyle.Image
        cmdNavScrollDown.Image = CType(resources.GetObject("cmdNavScrollDown.Image"), Image)
        cmdNavScrollDown.ImageScaling = ToolStripItemImageScaling.None
        cmdNavScrollDown.ImageTransparentColor = Color.Magenta
        cmdNavScrollDown.Name = "cmdNavScrollDown"
        cmdNavScrollDown.Padding = New Padding(3, 2, 3, 2)
        cmdNavScrollDown.Size = New Size(110, 16)
        cmdNavScrollDown.Tag = "noscale"
        cmdNavScrollDown.Text = "down"
        '
        'tsSNavigationScrollUp
        '
        tsSNavigationScrollUp.BackColor = Color.Transparent
        tsSNavigationScrollUp.Dock = DockStyle.None
        tsSNavigationScrollUp.GripStyle = ToolStripGripStyle.Hidden
        tsSNavigationScrollUp.Items.AddRange(New ToolStripItem() {cmdNavScrollUp})
        tsSNavigationScrollUp.Location = New Point(7, 8)
        tsSNavigationScrollUp.Name = "tsSNavigationScrollUp"
        tsSNavigationScrollUp.Padding = New Padding(1, 0, 1, 0)
        tsSNavigationScrollUp.Size = New Size(114, 25)
        tsSNavigationScrollUp.TabIndex = 306
        '
        'cmdNavScrollUp
        '
        cmdNavScrollUp.AutoSize = False
        cmdNavScrollUp.DisplayStyle = ToolStripItemDisplayStyle.Image
        cmdNavScrollUp.Font = New Font("Marlett", 8.0!)
        cmdNavScrollUp.Image = CType(resources.GetObject("cmdNavScrollUp.Image"), Image)
        cmdNavScrollUp.ImageScaling = ToolStripItemImageScaling.None
        cmdNavScrollUp.ImageTransparentColor = Color.Magenta
        cmdNavScrollUp.Name = "cmdNavScrollUp"
        cmdNavScrollUp.Padding = New Padding(3, 2, 3, 2)
        cmdNavScrollUp.Size = New Size(110, 16)
        cmdNavScrollUp.Tag = "noscale"
        cmdNavScrollUp.Text = "up"
        '
        'pnlNavigationButtons
        '
        pnlNavigationButtons.Controls.Add(tsSColorTabs)
        pnlNavigationButtons.Location = New Point(8, 32)
        pnlNavigationButtons.Name = "pnlNavigationButtons"
        pnlNavigationButtons.Size = New Size(120, 326)
        pnlNavigationButtons.TabIndex = 299
        '
        'tsSColorTabs
        '
        tsSColorTabs.AllowItemReorder = True
        tsSColorTabs.BackColor = Color.Transparent
        tsSColorTabs.Dock = DockStyle.None
        tsSColorTabs.GripStyle = ToolStripGripStyle.Hidden
        tsSColorTabs.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        tsSColorTabs.Location = New Point(0, 0)
        tsSColorTabs.Name = "tsSColorTabs"
        tsSColorTabs.Size = New Size(26, 102)
        tsSColorTabs.TabIndex = 276
        tsSColorTabs.Text = "ToolStrip1"
        '
        'lvwSelectors
        '
        lvwSelectors.Columns.AddRange(New ColumnHeader() {ColorSelector, InternalName})
        lvwSelectors.HeaderStyle = ColumnHeaderStyle.None
        lvwSelectors.Location = New Point(104, 280)
        lvwSelectors.Name = "lvwSelectors"
        lvwSelectors.Size = New Size(112, 312)
        lvwSelectors.SmallImageList = imlNavigation
        lvwSelectors.TabIndex = 298
        lvwSelectors.UseCompatibleStateImageBehavior = False
        lvwSelectors.View = View.SmallIcon
        lvwSelectors.Visible = False
        '
        'ColorSelector
        '
        ColorSelector.Text = "Color Selector"
        '
        'InternalName
        '
        InternalName.Text = "Internal Name"
        '
        'imlNavigation
        '
        imlNavigation.ColorDepth = ColorDepth.Depth32Bit
        imlNavigation.ImageSize = New Size(1, 24)
        imlNavigation.TransparentColor = Color.Transparent
        '
        'RightPanelTopLine
        '
        RightPanelTopLine.BackColor = SystemColors.ControlDark
        RightPanelTopLine.Dock = DockStyle.Top
        RightPanelTopLine.Location = New Point(0, 0)
        RightPanelTopLine.Name = "RightPanelTopLine"
        RightPanelTopLine.Size = New Size(1104, 1)
        RightPanelTopLine.TabIndex = 296
        RightPanelTopLine.TabStop = False
        '
        'pnlBottom
        '
        pnlBottom.BackColor = Color.Transparent
        pnlBottom.Controls.Add(txtDescription)
        pnlBottom.Controls.Add(lblColorSelectorName)
        pnlBottom.Location = New Point(128, 320)
        pnlBottom.Name = "pnlBottom"
        pnlBottom.Size = New Size(368, 65)
        pnlBottom.TabIndex = 277
        '
        'txtDescription
        '
        txtDescription.AutoEllipsis = True
        txtDescription.BackColor = Color.Transparent
        txtDescription.Font = New Font("Segoe UI", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        txtDescription.Location = New Point(8, 24)
        txtDescription.Name = "txtDescription"
        txtDescription.Size = New Size(360, 48)
        txtDescription.TabIndex = 277
        txtDescription.Text = "Description"
        '
        'lblColorSelectorName
        '
        lblColorSelectorName.BackColor = Color.Transparent
        lblColorSelectorName.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        lblColorSelectorName.Location = New Point(8, 8)
        lblColorSelectorName.Name = "lblColorSelectorName"
        lblColorSelectorName.Size = New Size(360, 16)
        lblColorSelectorName.TabIndex = 276
        lblColorSelectorName.Text = "Basic Colors"
        '
        'MainMenu
        '
        MainMenu.AllowItemReorder = True
        MainMenu.ContextMenuStrip = mnuCToolbars
        MainMenu.Dock = DockStyle.None
        MainMenu.GripStyle = ToolStripGripStyle.Visible
        MainMenu.Items.AddRange(New ToolStripItem() {mnuFile, EditToolStripMenuItem, mnuView, mnuFavorites, mnuMode, mnuColor, mnuUpdate, mnuSettings, mnuDebug, mnuHelp, mnuSystemWarning, mnuPRFeedback})
        MainMenu.Location = New Point(3, 0)
        MainMenu.Name = "MainMenu"
        MainMenu.ShowItemToolTips = True
        MainMenu.Size = New Size(652, 24)
        MainMenu.Stretch = False
        MainMenu.TabIndex = 0
        MainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        mnuFile.DropDownItems.AddRange(New ToolStripItem() {mnuFileSelect, mnuFileCancel})
        mnuFile.Name = "mnuFile"
        mnuFile.Size = New Size(37, 20)
        mnuFile.Text = "File"
        '
        'mnuFileSelect
        '
        mnuFileSelect.Name = "mnuFileSelect"
        mnuFileSelect.ShortcutKeyDisplayString = "OK"
        mnuFileSelect.Size = New Size(160, 22)
        mnuFileSelect.Text = "Select Color"
        '
        'mnuFileCancel
        '
        mnuFileCancel.Name = "mnuFileCancel"
        mnuFileCancel.ShortcutKeyDisplayString = "Cancel"
        mnuFileCancel.Size = New Size(160, 22)
        mnuFileCancel.Text = "Cancel"
        '
        'EditToolStripMenuItem
        '
        EditToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {ResetColorToolStripMenuItem, ToolStripSeparator5, mnuEditCopy, EnterColorValuesToolStripMenuItem, mnuEditQuickEvaluator, mnuEditSystemDialog, ToolStripMenuItem1, mnuEditAutoCopy, mnuEditQuickCopy, mnuEditQuickPaste})
        EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        EditToolStripMenuItem.Size = New Size(39, 20)
        EditToolStripMenuItem.Text = "Edit"
        '
        'ResetColorToolStripMenuItem
        '
        ResetColorToolStripMenuItem.Name = "ResetColorToolStripMenuItem"
        ResetColorToolStripMenuItem.Size = New Size(207, 22)
        ResetColorToolStripMenuItem.Text = "Reset color"
        '
        'ToolStripSeparator5
        '
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(204, 6)
        '
        'mnuEditCopy
        '
        mnuEditCopy.DropDownItems.AddRange(New ToolStripItem() {mnuEditCopyRGB, mnuEditCopyHTML, mnuEditCopyHSV, mnuEditCopyCMYK, mnuEditCopyYUV})
        mnuEditCopy.Name = "mnuEditCopy"
        mnuEditCopy.Size = New Size(207, 22)
        mnuEditCopy.Text = "Copy color values"
        '
        'mnuEditCopyRGB
        '
        mnuEditCopyRGB.Name = "mnuEditCopyRGB"
        mnuEditCopyRGB.Size = New Size(107, 22)
        mnuEditCopyRGB.Text = "RGB"
        '
        'mnuEditCopyHTML
        '
        mnuEditCopyHTML.Name = "mnuEditCopyHTML"
        mnuEditCopyHTML.Size = New Size(107, 22)
        mnuEditCopyHTML.Text = "HTML"
        '
        'mnuEditCopyHSV
        '
        mnuEditCopyHSV.Name = "mnuEditCopyHSV"
        mnuEditCopyHSV.Size = New Size(107, 22)
        mnuEditCopyHSV.Text = "HSV"
        '
        'mnuEditCopyCMYK
        '
        mnuEditCopyCMYK.Name = "mnuEditCopyCMYK"
        mnuEditCopyCMYK.Size = New Size(107, 22)
        mnuEditCopyCMYK.Text = "CMYK"
        '
        'mnuEditCopyYUV
        '
        mnuEditCopyYUV.Name = "mnuEditCopyYUV"
        mnuEditCopyYUV.Size = New Size(107, 22)
        mnuEditCopyYUV.Text = "YUV"
        mnuEditCopyYUV.Visible = False
        '
        'EnterColorValuesToolStripMenuItem
        '
        EnterColorValuesToolStripMenuItem.Enabled = False
        EnterColorValuesToolStripMenuItem.Name = "EnterColorValuesToolStripMenuItem"
        EnterColorValuesToolStripMenuItem.ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
        EnterColorValuesToolStripMenuItem.Size = New Size(207, 22)
        EnterColorValuesToolStripMenuItem.Text = "Enter color values"
        EnterColorValuesToolStripMenuItem.Visible = False
        '
        'mnuEditQuickEvaluator
        '
        mnuEditQuickEvaluator.Name = "mnuEditQuickEvaluator"
        mnuEditQuickEvaluator.ShortcutKeys = CType((Keys.Control Or Keys.E), Keys)
        mnuEditQuickEvaluator.Size = New Size(207, 22)
        mnuEditQuickEvaluator.Text = "Quick Evaluator..."
        '
        'mnuEditSystemDialog
        '
        mnuEditSystemDialog.Name = "mnuEditSystemDialog"
        mnuEditSystemDialog.Size = New Size(207, 22)
        mnuEditSystemDialog.Text = "System Color Picker..."
        '
        'ToolStripMenuItem1
        '
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(204, 6)
        '
        'mnuEditAutoCopy
        '
        mnuEditAutoCopy.CheckOnClick = True
        mnuEditAutoCopy.Name = "mnuEditAutoCopy"
        mnuEditAutoCopy.Size = New Size(207, 22)
        mnuEditAutoCopy.Text = "Auto Copy"
        mnuEditAutoCopy.Visible = False
        '
        'mnuEditQuickCopy
        '
        mnuEditQuickCopy.Name = "mnuEditQuickCopy"
        mnuEditQuickCopy.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        mnuEditQuickCopy.Size = New Size(207, 22)
        mnuEditQuickCopy.Text = "Quick Copy"
        '
        'mnuEditQuickPaste
        '
        mnuEditQuickPaste.Name = "mnuEditQuickPaste"
        mnuEditQuickPaste.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        mnuEditQuickPaste.Size = New Size(207, 22)
        mnuEditQuickPaste.Text = "Quick Paste"
        '
        'mnuView
        '
        mnuView.DropDownItems.AddRange(New ToolStripItem() {mnuViewToolbars, mnuViewStatusBar, mnuViewDialog, ToolStripSeparator4, mnuViewRefresh, ToolStripSeparator2, mnuViewShowSolid})
        mnuView.Name = "mnuView"
        mnuView.Size = New Size(44, 20)
        mnuView.Text = "View"
        '
        'mnuViewToolbars
        '
        mnuViewToolbars.DropDownItems.AddRange(New ToolStripItem() {mnuViewToolbarsMenuBar, mnuViewToolbarsDialogViews, mnuViewToolbarsCommands})
        mnuViewToolbars.Name = "mnuViewToolbars"
        mnuViewToolbars.Size = New Size(217, 22)
        mnuViewToolbars.Text = "Toolbars"
        '
        'mnuViewToolbarsMenuBar
        '
        mnuViewToolbarsMenuBar.Checked = True
        mnuViewToolbarsMenuBar.CheckState = CheckState.Checked
        mnuViewToolbarsMenuBar.Name = "mnuViewToolbarsMenuBar"
        mnuViewToolbarsMenuBar.Size = New Size(141, 22)
        mnuViewToolbarsMenuBar.Text = "Menu Bar"
        '
        'mnuViewToolbarsDialogViews
        '
        mnuViewToolbarsDialogViews.Name = "mnuViewToolbarsDialogViews"
        mnuViewToolbarsDialogViews.Size = New Size(141, 22)
        mnuViewToolbarsDialogViews.Text = "Dialog Views"
        '
        'mnuViewToolbarsCommands
        '
        mnuViewToolbarsCommands.Checked = True
        mnuViewToolbarsCommands.CheckState = CheckState.Checked
        mnuViewToolbarsCommands.Enabled = False
        mnuViewToolbarsCommands.Name = "mnuViewToolbarsCommands"
        mnuViewToolbarsCommands.Size = New Size(141, 22)
        mnuViewToolbarsCommands.Text = "Commands"
        '
        'mnuViewStatusBar
        '
        mnuViewStatusBar.Checked = True
        mnuViewStatusBar.CheckState = CheckState.Checked
        mnuViewStatusBar.Name = "mnuViewStatusBar"
        mnuViewStatusBar.Size = New Size(217, 22)
        mnuViewStatusBar.Text = "Status Bar"
        '
        'mnuViewDialog
        '
        mnuViewDialog.DropDownItems.AddRange(New ToolStripItem() {mnuViewDialogSimple, mnuViewDialogAdvanced})
        mnuViewDialog.Name = "mnuViewDialog"
        mnuViewDialog.Size = New Size(217, 22)
        mnuViewDialog.Text = "Dialog Views"
        '
        'mnuViewDialogSimple
        '
        mnuViewDialogSimple.Name = "mnuViewDialogSimple"
        mnuViewDialogSimple.Size = New Size(127, 22)
        mnuViewDialogSimple.Text = "Simple"
        '
        'mnuViewDialogAdvanced
        '
        mnuViewDialogAdvanced.Checked = True
        mnuViewDialogAdvanced.CheckState = CheckState.Checked
        mnuViewDialogAdvanced.Name = "mnuViewDialogAdvanced"
        mnuViewDialogAdvanced.Size = New Size(127, 22)
        mnuViewDialogAdvanced.Text = "Advanced"
        '
        'ToolStripSeparator4
        '
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(214, 6)
        '
        'mnuViewRefresh
        '
        mnuViewRefresh.Name = "mnuViewRefresh"
        mnuViewRefresh.ShortcutKeys = Keys.F5
        mnuViewRefresh.Size = New Size(217, 22)
        mnuViewRefresh.Text = "Refresh current selector"
        '
        'ToolStripSeparator2
        '
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(214, 6)
        '
        'mnuViewShowSolid
        '
        mnuViewShowSolid.CheckOnClick = True
        mnuViewShowSolid.Name = "mnuViewShowSolid"
        mnuViewShowSolid.Size = New Size(217, 22)
        mnuViewShowSolid.Text = "Show effective (solid) color"
        '
        'mnuFavorites
        '
        mnuFavorites.DropDownItems.AddRange(New ToolStripItem() {RecentColorsToolStripMenuItem, ToolStripMenuItem2, ToolStripMenuItem3, mnuFavoritesAdd})
        mnuFavorites.Name = "mnuFavorites"
        mnuFavorites.Size = New Size(55, 20)
        mnuFavorites.Text = "Palette"
        mnuFavorites.Visible = False
        '
        'RecentColorsToolStripMenuItem
        '
        RecentColorsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {NoneToolStripMenuItem1})
        RecentColorsToolStripMenuItem.Name = "RecentColorsToolStripMenuItem"
        RecentColorsToolStripMenuItem.Size = New Size(235, 22)
        RecentColorsToolStripMenuItem.Text = "Recent Colors..."
        '
        'NoneToolStripMenuItem1
        '
        NoneToolStripMenuItem1.Enabled = False
        NoneToolStripMenuItem1.Name = "NoneToolStripMenuItem1"
        NoneToolStripMenuItem1.Size = New Size(111, 22)
        NoneToolStripMenuItem1.Text = "(None)"
        '
        'ToolStripMenuItem2
        '
        ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        ToolStripMenuItem2.Size = New Size(232, 6)
        '
        'ToolStripMenuItem3
        '
        ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        ToolStripMenuItem3.Size = New Size(232, 6)
        '
        'mnuFavoritesAdd
        '
        mnuFavoritesAdd.Name = "mnuFavoritesAdd"
        mnuFavoritesAdd.Size = New Size(235, 22)
        mnuFavoritesAdd.Text = "Add Current Color to Favorites"
        '
        'mnuMode
        '
        mnuMode.DropDownItems.AddRange(New ToolStripItem() {mnuModePlane, mnuModeWheel, mnuModeBasic, mnuModeRGBMixer, mnuModeAlpha, mnuModeCMYK, mnuModeHSVMixer, mnuModeGHSV, mnuModeGray, mnuModeWater, mnuModeCustom, mnuModeTones, mnuModeScreen, mnuModeGRGB, mnuModeYUV, mnuModeLab, mnuModeWeb, mnuModeSystem, mnuModeVariations, mnuModeBitwise, mnuModeEval})
        mnuMode.Name = "mnuMode"
        mnuMode.Size = New Size(50, 20)
        mnuMode.Text = "Mode"
        mnuMode.Visible = False
        '
        'mnuModePlane
        '
        mnuModePlane.Name = "mnuModePlane"
        mnuModePlane.Size = New Size(222, 22)
        mnuModePlane.Text = "Gradient Plane"
        '
        'mnuModeWheel
        '
        mnuModeWheel.Checked = True
        mnuModeWheel.CheckState = CheckState.Checked
        mnuModeWheel.Name = "mnuModeWheel"
        mnuModeWheel.Size = New Size(222, 22)
        mnuModeWheel.Text = "Gradient Wheel"
        '
        'mnuModeBasic
        '
        mnuModeBasic.Name = "mnuModeBasic"
        mnuModeBasic.Size = New Size(222, 22)
        mnuModeBasic.Text = "Basic Colors"
        '
        'mnuModeRGBMixer
        '
        mnuModeRGBMixer.Name = "mnuModeRGBMixer"
        mnuModeRGBMixer.Size = New Size(222, 22)
        mnuModeRGBMixer.Text = "RGB Color Mixer"
        '
        'mnuModeAlpha
        '
        mnuModeAlpha.Name = "mnuModeAlpha"
        mnuModeAlpha.Size = New Size(222, 22)
        mnuModeAlpha.Text = "Alpha Colorimetric Gradient"
        '
        'mnuModeCMYK
        '
        mnuModeCMYK.Name = "mnuModeCMYK"
        mnuModeCMYK.Size = New Size(222, 22)
        mnuModeCMYK.Text = "CMYK Color Mixer"
        '
        'mnuModeHSVMixer
        '
        mnuModeHSVMixer.Name = "mnuModeHSVMixer"
        mnuModeHSVMixer.Size = New Size(222, 22)
        mnuModeHSVMixer.Text = "HSV Color Mixer"
        '
        'mnuModeGHSV
        '
        mnuModeGHSV.Name = "mnuModeGHSV"
        mnuModeGHSV.Size = New Size(222, 22)
        mnuModeGHSV.Text = "Gradient HSV"
        '
        'mnuModeGray
        '
        mnuModeGray.Name = "mnuModeGray"
        mnuModeGray.Size = New Size(222, 22)
        mnuModeGray.Text = "Grayscale"
        '
        'mnuModeWater
        '
        mnuModeWater.Name = "mnuModeWater"
        mnuModeWater.Size = New Size(222, 22)
        mnuModeWater.Text = "Watercolor"
        '
        'mnuModeCustom
        '
        mnuModeCustom.Name = "mnuModeCustom"
        mnuModeCustom.Size = New Size(222, 22)
        mnuModeCustom.Text = "Custom Gradient"
        '
        'mnuModeTones
        '
        mnuModeTones.Name = "mnuModeTones"
        mnuModeTones.Size = New Size(222, 22)
        mnuModeTones.Text = "Color Tones"
        '
        'mnuModeScreen
        '
        mnuModeScreen.Name = "mnuModeScreen"
        mnuModeScreen.Size = New Size(222, 22)
        mnuModeScreen.Text = "Screen"
        '
        'mnuModeGRGB
        '
        mnuModeGRGB.Name = "mnuModeGRGB"
        mnuModeGRGB.Size = New Size(222, 22)
        mnuModeGRGB.Text = "Gradient RGB"
        '
        'mnuModeYUV
        '
        mnuModeYUV.Name = "mnuModeYUV"
        mnuModeYUV.Size = New Size(222, 22)
        mnuModeYUV.Text = "YUV"
        '
        'mnuModeLab
        '
        mnuModeLab.Name = "mnuModeLab"
        mnuModeLab.Size = New Size(222, 22)
        mnuModeLab.Text = "Lab Color"
        '
        'mnuModeWeb
        '
        mnuModeWeb.Name = "mnuModeWeb"
        mnuModeWeb.Size = New Size(222, 22)
        mnuModeWeb.Text = "Web Colors"
        '
        'mnuModeSystem
        '
        mnuModeSystem.Name = "mnuModeSystem"
        mnuModeSystem.Size = New Size(222, 22)
        mnuModeSystem.Text = "System Colors"
        '
        'mnuModeVariations
        '
        mnuModeVariations.Name = "mnuModeVariations"
        mnuModeVariations.Size = New Size(222, 22)
        mnuModeVariations.Text = "Variations"
        '
        'mnuModeBitwise
        '
        mnuModeBitwise.Name = "mnuModeBitwise"
        mnuModeBitwise.Size = New Size(222, 22)
        mnuModeBitwise.Text = "Bitwise Math"
        '
        'mnuModeEval
        '
        mnuModeEval.Name = "mnuModeEval"
        mnuModeEval.Size = New Size(222, 22)
        mnuModeEval.Text = "Evaluator"
        '
        'mnuColor
        '
        mnuColor.DropDownItems.AddRange(New ToolStripItem() {mnuColorFull, mnuColorHigh, mnuColorWebSafe, mnuColorNamedColors, mnuColorIndexed256, mnuColorGrayscale, mnuColorMonochrome, ToolStripMenuItem4, mnuColorAllowTransparency, mnuColorLoadPalette})
        mnuColor.Name = "mnuColor"
        mnuColor.Size = New Size(48, 20)
        mnuColor.Text = "Color"
        '
        'mnuColorFull
        '
        mnuColorFull.Checked = True
        mnuColorFull.CheckState = CheckState.Checked
        mnuColorFull.Image = CType(resources.GetObject("mnuColorFull.Image"), Image)
        mnuColorFull.Name = "mnuColorFull"
        mnuColorFull.Size = New Size(177, 22)
        mnuColorFull.Tag = "RGB"
        mnuColorFull.Text = "True Color"
        '
        'mnuColorHigh
        '
        mnuColorHigh.Image = CType(resources.GetObject("mnuColorHigh.Image"), Image)
        mnuColorHigh.Name = "mnuColorHigh"
        mnuColorHigh.Size = New Size(177, 22)
        mnuColorHigh.Text = "High Color"
        '
        'mnuColorWebSafe
        '
        mnuColorWebSafe.Image = CType(resources.GetObject("mnuColorWebSafe.Image"), Image)
        mnuColorWebSafe.Name = "mnuColorWebSafe"
        mnuColorWebSafe.Size = New Size(177, 22)
        mnuColorWebSafe.Tag = "WebSafe"
        mnuColorWebSafe.Text = "Web Safe"
        '
        'mnuColorNamedColors
        '
        mnuColorNamedColors.Image = CType(resources.GetObject("mnuColorNamedColors.Image"), Image)
        mnuColorNamedColors.Name = "mnuColorNamedColors"
        mnuColorNamedColors.Size = New Size(177, 22)
        mnuColorNamedColors.Text = "Named Colors"
        '
        'mnuColorIndexed256
        '
        mnuColorIndexed256.Enabled = False
        mnuColorIndexed256.Image = CType(resources.GetObject("mnuColorIndexed256.Image"), Image)
        mnuColorIndexed256.Name = "mnuColorIndexed256"
        mnuColorIndexed256.Size = New Size(177, 22)
        mnuColorIndexed256.Tag = "Indexed256"
        mnuColorIndexed256.Text = "Indexed Color"
        '
        'mnuColorGrayscale
        '
        mnuColorGrayscale.Image = CType(resources.GetObject("mnuColorGrayscale.Image"), Image)
        mnuColorGrayscale.Name = "mnuColorGrayscale"
        mnuColorGrayscale.Size = New Size(177, 22)
        mnuColorGrayscale.Tag = "Grayscale"
        mnuColorGrayscale.Text = "Grayscale"
        '
        'mnuColorMonochrome
        '
        mnuColorMonochrome.Image = CType(resources.GetObject("mnuColorMonochrome.Image"), Image)
        mnuColorMonochrome.Name = "mnuColorMonochrome"
        mnuColorMonochrome.Size = New Size(177, 22)
        mnuColorMonochrome.Tag = "Monochrome"
        mnuColorMonochrome.Text = "Monochrome"
        '
        'ToolStripMenuItem4
        '
        ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        ToolStripMenuItem4.Size = New Size(174, 6)
        '
        'mnuColorAllowTransparency
        '
        mnuColorAllowTransparency.Checked = True
        mnuColorAllowTransparency.CheckState = CheckState.Checked
        mnuColorAllowTransparency.Name = "mnuColorAllowTransparency"
        mnuColorAllowTransparency.Size = New Size(177, 22)
        mnuColorAllowTransparency.Text = "Allow Transparency"
        '
        'mnuColorLoadPalette
        '
        mnuColorLoadPalette.Name = "mnuColorLoadPalette"
        mnuColorLoadPalette.Size = New Size(177, 22)
        mnuColorLoadPalette.Text = "Load Palette..."
        '
        'mnuUpdate
        '
        mnuUpdate.Alignment = ToolStripItemAlignment.Right
        mnuUpdate.BackColor = Color.PaleGreen
        mnuUpdate.DropDownItems.AddRange(New ToolStripItem() {mnuUpdateSettings})
        mnuUpdate.ForeColor = Color.Green
        mnuUpdate.Name = "mnuUpdate"
        mnuUpdate.Size = New Size(57, 20)
        mnuUpdate.Text = "Update"
        mnuUpdate.ToolTipText = "An update is available"
        '
        'mnuUpdateSettings
        '
        mnuUpdateSettings.Name = "mnuUpdateSettings"
        mnuUpdateSettings.Size = New Size(166, 22)
        mnuUpdateSettings.Text = "Update Settings..."
        mnuUpdateSettings.Visible = False
        '
        'mnuSettings
        '
        mnuSettings.DropDownItems.AddRange(New ToolStripItem() {mnuSettingsUseNPSColorPicker, mnuSettingsSaveSettingsOnExit, ToolStripSeparator3, mnuSettingsManageColorSelectors, mnuSettingsOptions})
        mnuSettings.Name = "mnuSettings"
        mnuSettings.Size = New Size(61, 20)
        mnuSettings.Text = "Settings"
        '
        'mnuSettingsUseNPSColorPicker
        '
        mnuSettingsUseNPSColorPicker.Checked = True
        mnuSettingsUseNPSColorPicker.CheckOnClick = True
        mnuSettingsUseNPSColorPicker.CheckState = CheckState.Checked
        mnuSettingsUseNPSColorPicker.Name = "mnuSettingsUseNPSColorPicker"
        mnuSettingsUseNPSColorPicker.Size = New Size(208, 22)
        mnuSettingsUseNPSColorPicker.Text = "Use NPS Color Picker"
        '
        'mnuSettingsSaveSettingsOnExit
        '
        mnuSettingsSaveSettingsOnExit.BackgroundImageLayout = ImageLayout.Center
        mnuSettingsSaveSettingsOnExit.Checked = True
        mnuSettingsSaveSettingsOnExit.CheckOnClick = True
        mnuSettingsSaveSettingsOnExit.CheckState = CheckState.Checked
        mnuSettingsSaveSettingsOnExit.Name = "mnuSettingsSaveSettingsOnExit"
        mnuSettingsSaveSettingsOnExit.Size = New Size(208, 22)
        mnuSettingsSaveSettingsOnExit.Text = "Save settings on exit"
        '
        'ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(205, 6)
        '
        'mnuSettingsManageColorSelectors
        '
        mnuSettingsManageColorSelectors.Name = "mnuSettingsManageColorSelectors"
        mnuSettingsManageColorSelectors.Size = New Size(208, 22)
        mnuSettingsManageColorSelectors.Text = "Manage Color Selectors..."
        '
        'mnuSettingsOptions
        '
        mnuSettingsOptions.Name = "mnuSettingsOptions"
        mnuSettingsOptions.Size = New Size(208, 22)
        mnuSettingsOptions.Text = "Options..."
        '
        'mnuDebug
        '
        mnuDebug.DropDownItems.AddRange(New ToolStripItem() {mnuDebugColorSweep, mnuDebugUnlockColorModes, mnuDebugLutGen, RerenderCurrentSelectorUIToolStripMenuItem, DumpPaletteToolStripMenuItem, mnuDebugClearNamedColor, mnuDebugResetTimeQuantizer, mnuDebugImportLUT, mnuDebugExportLUT, IdempotentRescaleControlsToolStripMenuItem})
        mnuDebug.ForeColor = Color.Red
        mnuDebug.Name = "mnuDebug"
        mnuDebug.Size = New Size(54, 20)
        mnuDebug.Text = "Debug"
        mnuDebug.Visible = False
        '
        'mnuDebugColorSweep
        '
        mnuDebugColorSweep.DropDownItems.AddRange(New ToolStripItem() {mnuDebugColorSweepR, mnuDebugColorSweepG, mnuDebugColorSweepB, mnuDebugColorSweepAll})
        mnuDebugColorSweep.Name = "mnuDebugColorSweep"
        mnuDebugColorSweep.Size = New Size(283, 22)
        mnuDebugColorSweep.Text = "Color Sweep (RGB)"
        '
        'mnuDebugColorSweepR
        '
        mnuDebugColorSweepR.Name = "mnuDebugColorSweepR"
        mnuDebugColorSweepR.Size = New Size(88, 22)
        mnuDebugColorSweepR.Text = "R"
        '
        'mnuDebugColorSweepG
        '
        mnuDebugColorSweepG.Name = "mnuDebugColorSweepG"
        mnuDebugColorSweepG.Size = New Size(88, 22)
        mnuDebugColorSweepG.Text = "G"
        '
        'mnuDebugColorSweepB
        '
        mnuDebugColorSweepB.Name = "mnuDebugColorSweepB"
        mnuDebugColorSweepB.Size = New Size(88, 22)
        mnuDebugColorSweepB.Text = "B"
        '
        'mnuDebugColorSweepAll
        '
        mnuDebugColorSweepAll.Name = "mnuDebugColorSweepAll"
        mnuDebugColorSweepAll.Size = New Size(88, 22)
        mnuDebugColorSweepAll.Text = "All"
        '
        'mnuDebugUnlockColorModes
        '
        mnuDebugUnlockColorModes.Name = "mnuDebugUnlockColorModes"
        mnuDebugUnlockColorModes.Size = New Size(283, 22)
        mnuDebugUnlockColorModes.Text = "Unlock all color modes"
        '
        'mnuDebugLutGen
        '
        mnuDebugLutGen.Name = "mnuDebugLutGen"
        mnuDebugLutGen.Size = New Size(283, 22)
        mnuDebugLutGen.Text = "Generate lookup table for named colors"
        '
        'RerenderCurrentSelectorUIToolStripMenuItem
        '
        RerenderCurrentSelectorUIToolStripMenuItem.Name = "RerenderCurrentSelectorUIToolStripMenuItem"
        RerenderCurrentSelectorUIToolStripMenuItem.Size = New Size(283, 22)
        RerenderCurrentSelectorUIToolStripMenuItem.Text = "Re-render current selector UI"
        '
        'DumpPaletteToolStripMenuItem
        '
        DumpPaletteToolStripMenuItem.Name = "DumpPaletteToolStripMenuItem"
        DumpPaletteToolStripMenuItem.Size = New Size(283, 22)
        DumpPaletteToolStripMenuItem.Text = "Dump palette"
        '
        'mnuDebugClearNamedColor
        '
        mnuDebugClearNamedColor.Name = "mnuDebugClearNamedColor"
        mnuDebugClearNamedColor.Size = New Size(283, 22)
        mnuDebugClearNamedColor.Text = "Clear named color cache"
        '
        'mnuDebugResetTimeQuantizer
        '
        mnuDebugResetTimeQuantizer.Name = "mnuDebugResetTimeQuantizer"
        mnuDebugResetTimeQuantizer.Size = New Size(283, 22)
        mnuDebugResetTimeQuantizer.Text = "Reset and time named color quantizer "
        '
        'mnuDebugImportLUT
        '
        mnuDebugImportLUT.Name = "mnuDebugImportLUT"
        mnuDebugImportLUT.Size = New Size(283, 22)
        mnuDebugImportLUT.Text = "Import LUT"
        '
        'mnuDebugExportLUT
        '
        mnuDebugExportLUT.Name = "mnuDebugExportLUT"
        mnuDebugExportLUT.Size = New Size(283, 22)
        mnuDebugExportLUT.Text = "Export LUT"
        '
        'IdempotentRescaleControlsToolStripMenuItem
        '
        IdempotentRescaleControlsToolStripMenuItem.Name = "IdempotentRescaleControlsToolStripMenuItem"
        IdempotentRescaleControlsToolStripMenuItem.Size = New Size(283, 22)
        IdempotentRescaleControlsToolStripMenuItem.Text = "Idempotent rescale controls"
        '
        'mnuHelp
        '
        mnuHelp.DropDownItems.AddRange(New ToolStripItem() {mnuHelpContents, ToolStripSeparator1, mnuHelpCheckUpdates, mnuHelpUpdateSettings, ToolStripSeparator8, mnuHelpSendFeedback, ToolStripMenuItem5, mnuHelpAbout})
        mnuHelp.Name = "mnuHelp"
        mnuHelp.Size = New Size(44, 20)
        mnuHelp.Text = "Help"
        '
        'mnuHelpContents
        '
        mnuHelpContents.Name = "mnuHelpContents"
        mnuHelpContents.ShortcutKeys = Keys.F1
        mnuHelpContents.Size = New Size(208, 22)
        mnuHelpContents.Text = "Contents"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(205, 6)
        '
        'mnuHelpCheckUpdates
        '
        mnuHelpCheckUpdates.Name = "mnuHelpCheckUpdates"
        mnuHelpCheckUpdates.Size = New Size(208, 22)
        mnuHelpCheckUpdates.Text = "Check for Updates"
        '
        'mnuHelpUpdateSettings
        '
        mnuHelpUpdateSettings.Name = "mnuHelpUpdateSettings"
        mnuHelpUpdateSettings.Size = New Size(208, 22)
        mnuHelpUpdateSettings.Text = "Update Settings..."
        '
        'ToolStripSeparator8
        '
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(205, 6)
        '
        'mnuHelpSendFeedback
        '
        mnuHelpSendFeedback.Image = CType(resources.GetObject("mnuHelpSendFeedback.Image"), Image)
        mnuHelpSendFeedback.Name = "mnuHelpSendFeedback"
        mnuHelpSendFeedback.Size = New Size(208, 22)
        mnuHelpSendFeedback.Text = "Send feedback about {0}"
        '
        'ToolStripMenuItem5
        '
        ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        ToolStripMenuItem5.Size = New Size(205, 6)
        '
        'mnuHelpAbout
        '
        mnuHelpAbout.Name = "mnuHelpAbout"
        mnuHelpAbout.Size = New Size(208, 22)
        mnuHelpAbout.Text = "About NPS Color Picker..."
        '
        'mnuSystemWarning
        '
        mnuSystemWarning.Alignment = ToolStripItemAlignment.Right
        mnuSystemWarning.AutoToolTip = True
        mnuSystemWarning.BackColor = Color.Transparent
        mnuSystemWarning.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuSystemWarning.Font = New Font("Tahoma", 8.25!, FontStyle.Underline)
        mnuSystemWarning.ForeColor = Color.Blue
        mnuSystemWarning.Image = CType(resources.GetObject("mnuSystemWarning.Image"), Image)
        mnuSystemWarning.Name = "mnuSystemWarning"
        mnuSystemWarning.Size = New Size(28, 20)
        mnuSystemWarning.Text = "Warning"
        mnuSystemWarning.Visible = False
        '
        'mnuPRFeedback
        '
        mnuPRFeedback.Alignment = ToolStripItemAlignment.Right
        mnuPRFeedback.BackColor = Color.Transparent
        mnuPRFeedback.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuPRFeedback.Font = New Font("Tahoma", 8.25!, FontStyle.Underline)
        mnuPRFeedback.ForeColor = Color.Blue
        mnuPRFeedback.Image = CType(resources.GetObject("mnuPRFeedback.Image"), Image)
        mnuPRFeedback.Name = "mnuPRFeedback"
        mnuPRFeedback.Size = New Size(28, 20)
        mnuPRFeedback.Text = "Feedback?"
        mnuPRFeedback.ToolTipText = "Send feedback"
        '
        'tsCommands
        '
        tsCommands.Dock = DockStyle.None
        tsCommands.Items.AddRange(New ToolStripItem() {cmdOK2, cmdCancel2})
        tsCommands.Location = New Point(3, 24)
        tsCommands.Name = "tsCommands"
        tsCommands.Size = New Size(172, 39)
        tsCommands.TabIndex = 1
        '
        'cmdOK2
        '
        cmdOK2.Image = My.Resources.Resources.Blank
        cmdOK2.ImageTransparentColor = Color.Magenta
        cmdOK2.Name = "cmdOK2"
        cmdOK2.Padding = New Padding(4, 8, 4, 8)
        cmdOK2.Size = New Size(89, 36)
        cmdOK2.Text = "Pick C&olor"
        '
        'cmdCancel2
        '
        cmdCancel2.Image = My.Resources.Resources.Blank
        cmdCancel2.ImageTransparentColor = Color.Magenta
        cmdCancel2.Name = "cmdCancel2"
        cmdCancel2.Padding = New Padding(4, 8, 4, 8)
        cmdCancel2.Size = New Size(71, 36)
        cmdCancel2.Text = "&Cancel"
        '
        'tsDialogViews
        '
        tsDialogViews.AllowItemReorder = True
        tsDialogViews.Dock = DockStyle.None
        tsDialogViews.Items.AddRange(New ToolStripItem() {tbDialogView})
        tsDialogViews.Location = New Point(8, 24)
        tsDialogViews.Name = "tsDialogViews"
        tsDialogViews.Size = New Size(116, 25)
        tsDialogViews.TabIndex = 3
        tsDialogViews.Visible = False
        '
        'tbDialogView
        '
        tbDialogView.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbDialogView.DropDownItems.AddRange(New ToolStripItem() {mnuCDialogSimple, mnuCDialogAdvanced})
        tbDialogView.Image = CType(resources.GetObject("tbDialogView.Image"), Image)
        tbDialogView.ImageTransparentColor = Color.Magenta
        tbDialogView.Name = "tbDialogView"
        tbDialogView.Size = New Size(104, 22)
        tbDialogView.Text = "Advanced View"
        '
        'mnuCDialogSimple
        '
        mnuCDialogSimple.Name = "mnuCDialogSimple"
        mnuCDialogSimple.Size = New Size(155, 22)
        mnuCDialogSimple.Text = "Simple View"
        '
        'mnuCDialogAdvanced
        '
        mnuCDialogAdvanced.Checked = True
        mnuCDialogAdvanced.CheckState = CheckState.Checked
        mnuCDialogAdvanced.Name = "mnuCDialogAdvanced"
        mnuCDialogAdvanced.Size = New Size(155, 22)
        mnuCDialogAdvanced.Text = "Advanced View"
        '
        'tsMain
        '
        tsMain.AllowItemReorder = True
        tsMain.Dock = DockStyle.None
        tsMain.Items.AddRange(New ToolStripItem() {cmdCancel, cmdOK})
        tsMain.Location = New Point(3, 49)
        tsMain.Name = "tsMain"
        tsMain.Size = New Size(171, 25)
        tsMain.TabIndex = 4
        tsMain.Visible = False
        '
        'cmdCancel
        '
        cmdCancel.Image = CType(resources.GetObject("cmdCancel.Image"), Image)
        cmdCancel.ImageTransparentColor = Color.Magenta
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(63, 22)
        cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), Image)
        cmdOK.ImageTransparentColor = Color.Magenta
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(96, 22)
        cmdOK.Text = "Accept Color"
        '
        'tmrLoad
        '
        tmrLoad.Interval = 1
        '
        'ttNotification
        '
        ttNotification.AutoPopDelay = 0
        ttNotification.InitialDelay = 500
        ttNotification.IsBalloon = True
        ttNotification.ReshowDelay = 100
        '
        'tmrResetStatus
        '
        tmrResetStatus.Interval = 1000
        '
        'frmColor
        '
        AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(655, 476)
        Controls.Add(ToolStripContainer)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.FixedDialog
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        MainMenuStrip = MainMenu
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmColor"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = StatusReady
        pnlSafe.ResumeLayout(False)
        ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        ToolStripContainer.BottomToolStripPanel.PerformLayout()
        ToolStripContainer.ContentPanel.ResumeLayout(False)
        ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        ToolStripContainer.TopToolStripPanel.PerformLayout()
        ToolStripContainer.ResumeLayout(False)
        ToolStripContainer.PerformLayout()
        mnuCToolbars.ResumeLayout(False)
        sb.ResumeLayout(False)
        sb.PerformLayout()
        CType(picRightBorder, System.ComponentModel.ISupportInitialize).EndInit()
        pnlLoading.ResumeLayout(False)
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        pnlMainControls.ResumeLayout(False)
        pnlSidebar.ResumeLayout(False)
        pnlColorInformation.ResumeLayout(False)
        CType(picError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SidebarHorizontalBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picColor, System.ComponentModel.ISupportInitialize).EndInit()
        tsSCopy.ResumeLayout(False)
        tsSCopy.PerformLayout()
        pnlCommandButtons.ResumeLayout(False)
        pnlCommandButtons.PerformLayout()
        tsSMain.ResumeLayout(False)
        tsSMain.PerformLayout()
        pnlColorSelectors.ResumeLayout(False)
        pnlLoadError.ResumeLayout(False)
        CType(picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        pnlNavigation.ResumeLayout(False)
        pnlNavigation.PerformLayout()
        CType(RightPanelLeftLine, System.ComponentModel.ISupportInitialize).EndInit()
        tsSNavigationScrollDown.ResumeLayout(False)
        tsSNavigationScrollDown.PerformLayout()
        tsSNavigationScrollUp.ResumeLayout(False)
        tsSNavigationScrollUp.PerformLayout()
        pnlNavigationButtons.ResumeLayout(False)
        pnlNavigationButtons.PerformLayout()
        CType(RightPanelTopLine, System.ComponentModel.ISupportInitialize).EndInit()
        pnlBottom.ResumeLayout(False)
        MainMenu.ResumeLayout(False)
        MainMenu.PerformLayout()
        tsCommands.ResumeLayout(False)
        tsCommands.PerformLayout()
        tsDialogViews.ResumeLayout(False)
        tsDialogViews.PerformLayout()
        tsMain.ResumeLayout(False)
        tsMain.PerformLayout()
        ResumeLayout(False)
    End Sub

End Class
