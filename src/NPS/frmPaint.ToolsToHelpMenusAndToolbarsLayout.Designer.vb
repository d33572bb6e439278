Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmPaint))
        mnuXFilterMapper.Size = New Size(172, 22)
        mnuXFilterMapper.Text = "Filter Mapper"
        mnuXFilterMapper.Visible = False
        mnuTools.DropDownItems.AddRange(New ToolStripItem() {mnuToolsPaletteEditor, mnuToolsBrushEditor, mnuToolsDocumentRecovery, mnuToolsViewer, ToolStripSeparator7})
        mnuTools.Name = "mnuTools"
        mnuTools.Size = New Size(47, 20)
        mnuTools.Text = "Tools"
        ' 
        ' mnuToolsPaletteEditor
        ' 
        mnuToolsPaletteEditor.Name = "mnuToolsPaletteEditor"
        mnuToolsPaletteEditor.Size = New Size(201, 22)
        mnuToolsPaletteEditor.Text = "Swatch Palette Manager"
        ' 
        ' mnuToolsBrushEditor
        ' 
        mnuToolsBrushEditor.Name = "mnuToolsBrushEditor"
        mnuToolsBrushEditor.Size = New Size(201, 22)
        mnuToolsBrushEditor.Text = "Brush Manager"
        ' 
        ' mnuToolsDocumentRecovery
        ' 
        mnuToolsDocumentRecovery.Name = "mnuToolsDocumentRecovery"
        mnuToolsDocumentRecovery.Size = New Size(201, 22)
        mnuToolsDocumentRecovery.Text = "Document Recovery"
        ' 
        ' mnuToolsViewer
        ' 
        mnuToolsViewer.Name = "mnuToolsViewer"
        mnuToolsViewer.Size = New Size(201, 22)
        mnuToolsViewer.Text = "Image Viewer"
        mnuToolsViewer.Visible = False
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(198, 6)
        mnuScript.DropDownItems.AddRange(New ToolStripItem() {mnuScriptOpen, mnuScriptEditor, mnuScriptManager, mnuScriptEditBeforeRunning, mnuScriptSepBegin, mnuScriptSepEnd, mnuScriptAbort, mnuScriptConsole})
        mnuScript.Name = "mnuScript"
        mnuScript.Size = New Size(49, 20)
        mnuScript.Text = "Script"
        ' 
        ' mnuScriptOpen
        ' 
        mnuScriptOpen.Image = CType(resources.GetObject("mnuScriptOpen.Image"), Image)
        mnuScriptOpen.Name = "mnuScriptOpen"
        mnuScriptOpen.Size = New Size(251, 22)
        mnuScriptOpen.Text = "Open Script..."
        ' 
        ' mnuScriptEditor
        ' 
        mnuScriptEditor.Image = CType(resources.GetObject("mnuScriptEditor.Image"), Image)
        mnuScriptEditor.Name = "mnuScriptEditor"
        mnuScriptEditor.Size = New Size(251, 22)
        mnuScriptEditor.Text = "Script Editor"
        ' 
        ' mnuScriptManager
        ' 
        mnuScriptManager.Name = "mnuScriptManager"
        mnuScriptManager.Size = New Size(251, 22)
        mnuScriptManager.Text = "Script Manager..."
        mnuScriptManager.Visible = False
        ' 
        ' mnuScriptEditBeforeRunning
        ' 
        mnuScriptEditBeforeRunning.CheckOnClick = True
        mnuScriptEditBeforeRunning.Name = "mnuScriptEditBeforeRunning"
        mnuScriptEditBeforeRunning.Size = New Size(251, 22)
        mnuScriptEditBeforeRunning.Text = "Edit before Running"
        mnuScriptEditBeforeRunning.Visible = False
        ' 
        ' mnuScriptSepBegin
        ' 
        mnuScriptSepBegin.Name = "mnuScriptSepBegin"
        mnuScriptSepBegin.Size = New Size(248, 6)
        ' 
        ' mnuScriptSepEnd
        ' 
        mnuScriptSepEnd.Name = "mnuScriptSepEnd"
        mnuScriptSepEnd.Size = New Size(248, 6)
        ' 
        ' mnuScriptAbort
        ' 
        mnuScriptAbort.Enabled = False
        mnuScriptAbort.Image = CType(resources.GetObject("mnuScriptAbort.Image"), Image)
        mnuScriptAbort.Name = "mnuScriptAbort"
        mnuScriptAbort.ShortcutKeyDisplayString = "Pause/Break"
        mnuScriptAbort.Size = New Size(251, 22)
        mnuScriptAbort.Text = "Stop Running Script"
        ' 
        ' mnuScriptConsole
        ' 
        mnuScriptConsole.Image = CType(resources.GetObject("mnuScriptConsole.Image"), Image)
        mnuScriptConsole.Name = "mnuScriptConsole"
        mnuScriptConsole.ShortcutKeys = CType((Keys.Alt Or Keys.R), Keys)
        mnuScriptConsole.Size = New Size(251, 22)
        mnuScriptConsole.Text = "Run Action..."
        mnuWindow.DropDownItems.AddRange(New ToolStripItem() {mnuWindowSeparator, mnuWindowRestoreAll, mnuWindowCloseAll})
        mnuWindow.Name = "mnuWindow"
        mnuWindow.Size = New Size(63, 20)
        mnuWindow.Text = "Window"
        ' 
        ' mnuWindowSeparator
        ' 
        mnuWindowSeparator.Name = "mnuWindowSeparator"
        mnuWindowSeparator.Size = New Size(127, 6)
        ' 
        ' mnuWindowRestoreAll
        ' 
        mnuWindowRestoreAll.Name = "mnuWindowRestoreAll"
        mnuWindowRestoreAll.Size = New Size(130, 22)
        mnuWindowRestoreAll.Text = "&Restore All"
        ' 
        ' mnuWindowCloseAll
        ' 
        mnuWindowCloseAll.Name = "mnuWindowCloseAll"
        mnuWindowCloseAll.Size = New Size(130, 22)
        mnuWindowCloseAll.Text = "&Close All"
        mnuDebug.DropDownItems.AddRange(New ToolStripItem() {mnuDebugStart, mnuDebugStop, mnuDebugTest})
        mnuDebug.ForeColor = Color.Red
        mnuDebug.Name = "mnuDebug"
        mnuDebug.Size = New Size(54, 20)
        mnuDebug.Text = "Debug"
        ' 
        ' mnuDebugStart
        ' 
        mnuDebugStart.Image = CType(resources.GetObject("mnuDebugStart.Image"), Image)
        mnuDebugStart.Name = "mnuDebugStart"
        mnuDebugStart.Size = New Size(173, 22)
        mnuDebugStart.Text = "Debug from here..."
        ' 
        ' mnuDebugStop
        ' 
        mnuDebugStop.Image = CType(resources.GetObject("mnuDebugStop.Image"), Image)
        mnuDebugStop.Name = "mnuDebugStop"
        mnuDebugStop.Size = New Size(173, 22)
        mnuDebugStop.Text = "Exit Debug Mode"
        ' 
        ' mnuDebugTest
        ' 
        mnuDebugTest.Image = CType(resources.GetObject("mnuDebugTest.Image"), Image)
        mnuDebugTest.Name = "mnuDebugTest"
        mnuDebugTest.Size = New Size(173, 22)
        mnuDebugTest.Text = "NPS Test Utility"
        mnuHelp.DropDownItems.AddRange(New ToolStripItem() {mnuHelpContents, mnuHelpIndex, mnuHelpSearch, ToolStripSeparator2, mnuHelpNPSOnline, mnuHelpFacebook, ToolStripSeparator8, mnuHelpCheckUpdates, mnuHelpReleaseNotes, mnuHelpUpdateSettings, ToolStripMenuItem7, mnuHelpSendFeedback, mnuHelpSep1, mnuHelpSystemInformation, mnuHelpSep2, mnuHelpAbout})
        mnuHelp.Name = "mnuHelp"
        mnuHelp.Size = New Size(44, 20)
        mnuHelp.Text = "Help"
        ' 
        ' mnuHelpContents
        ' 
        mnuHelpContents.Image = CType(resources.GetObject("mnuHelpContents.Image"), Image)
        mnuHelpContents.Name = "mnuHelpContents"
        mnuHelpContents.ShortcutKeys = Keys.F1
        mnuHelpContents.Size = New Size(276, 22)
        mnuHelpContents.Text = "Contents"
        ' 
        ' mnuHelpIndex
        ' 
        mnuHelpIndex.Name = "mnuHelpIndex"
        mnuHelpIndex.ShortcutKeys = CType((Keys.Control Or Keys.F1), Keys)
        mnuHelpIndex.Size = New Size(276, 22)
        mnuHelpIndex.Text = "Index"
        ' 
        ' mnuHelpSearch
        ' 
        mnuHelpSearch.Name = "mnuHelpSearch"
        mnuHelpSearch.Size = New Size(276, 22)
        mnuHelpSearch.Text = "Search"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(273, 6)
        mnuHelpNPSOnline.DropDownItems.AddRange(New ToolStripItem() {mnuHelpVisitNPSWebsite, ToolStripSeparator3, mnuHelpUpdateNPS, mnuHelpReportBug})
        mnuHelpNPSOnline.Name = "mnuHelpNPSOnline"
        mnuHelpNPSOnline.Size = New Size(276, 22)
        mnuHelpNPSOnline.Text = "{0} Online"
        ' 
        ' mnuHelpVisitNPSWebsite
        ' 
        mnuHelpVisitNPSWebsite.Image = CType(resources.GetObject("mnuHelpVisitNPSWebsite.Image"), Image)
        mnuHelpVisitNPSWebsite.Name = "mnuHelpVisitNPSWebsite"
        mnuHelpVisitNPSWebsite.Size = New Size(173, 22)
        mnuHelpVisitNPSWebsite.Text = "NPS Home"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(170, 6)
        ' 
        ' mnuHelpUpdateNPS
        ' 
        mnuHelpUpdateNPS.Name = "mnuHelpUpdateNPS"
        mnuHelpUpdateNPS.Size = New Size(173, 22)
        mnuHelpUpdateNPS.Text = "Check For Updates"
        mnuHelpUpdateNPS.Visible = False
        ' 
        ' mnuHelpReportBug
        ' 
        mnuHelpReportBug.Name = "mnuHelpReportBug"
        mnuHelpReportBug.Size = New Size(173, 22)
        mnuHelpReportBug.Text = "Report Bugs"
        mnuHelpReportBug.Visible = False
        ' 
        ' mnuHelpFacebook
        ' 
        mnuHelpFacebook.Image = CType(resources.GetObject("mnuHelpFacebook.Image"), Image)
        mnuHelpFacebook.Name = "mnuHelpFacebook"
        mnuHelpFacebook.Size = New Size(276, 22)
        mnuHelpFacebook.Text = "Facebook Page"
        ' 
        ' ToolStripSeparator8
        ' 
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(273, 6)
        ' 
        ' mnuHelpCheckUpdates
        ' 
        mnuHelpCheckUpdates.Name = "mnuHelpCheckUpdates"
        mnuHelpCheckUpdates.Size = New Size(276, 22)
        mnuHelpCheckUpdates.Text = "Check for Updates"
        ' 
        ' mnuHelpReleaseNotes
        ' 
        mnuHelpReleaseNotes.Name = "mnuHelpReleaseNotes"
        mnuHelpReleaseNotes.Size = New Size(276, 22)
        mnuHelpReleaseNotes.Text = "View Release Notes"
        ' 
        ' mnuHelpUpdateSettings
        ' 
        mnuHelpUpdateSettings.Name = "mnuHelpUpdateSettings"
        mnuHelpUpdateSettings.Size = New Size(276, 22)
        mnuHelpUpdateSettings.Text = "Update Settings..."
        ' 
        ' ToolStripMenuItem7
        ' 
        ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        ToolStripMenuItem7.Size = New Size(273, 6)
        ' 
        ' mnuHelpSendFeedback
        ' 
        mnuHelpSendFeedback.Image = CType(resources.GetObject("mnuHelpSendFeedback.Image"), Image)
        mnuHelpSendFeedback.Name = "mnuHelpSendFeedback"
        mnuHelpSendFeedback.Size = New Size(276, 22)
        mnuHelpSendFeedback.Text = "Send feedback about {0}"
        ' 
        ' mnuHelpSep1
        ' 
        mnuHelpSep1.Name = "mnuHelpSep1"
        mnuHelpSep1.Size = New Size(273, 6)
        ' 
        ' mnuHelpSystemInformation
        ' 
        mnuHelpSystemInformation.Name = "mnuHelpSystemInformation"
        mnuHelpSystemInformation.Size = New Size(276, 22)
        mnuHelpSystemInformation.Text = "NPS Version and System Information..."
        ' 
        ' mnuHelpSep2
        ' 
        mnuHelpSep2.Name = "mnuHelpSep2"
        mnuHelpSep2.Size = New Size(273, 6)
        ' 
        ' mnuHelpAbout
        ' 
        mnuHelpAbout.Name = "mnuHelpAbout"
        mnuHelpAbout.Size = New Size(276, 22)
        mnuHelpAbout.Text = "About {0}..."
        ' 
        ' mnuClose
        ' 
        mnuClose.Alignment = ToolStripItemAlignment.Right
        mnuClose.Font = New Font("Segoe UI", 9F)
        mnuClose.Name = "mnuClose"
        mnuClose.Size = New Size(23, 20)
        mnuClose.Text = "r"
        mnuClose.ToolTipText = "Close current document"
        ' 
        ' mnuPRFeedback
        ' 
        mnuPRFeedback.Alignment = ToolStripItemAlignment.Right
        mnuPRFeedback.BackColor = Color.Transparent
        mnuPRFeedback.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuPRFeedback.Font = New Font("Tahoma", 8.25F, FontStyle.Underline)
        mnuPRFeedback.ForeColor = Color.Blue
        mnuPRFeedback.Image = CType(resources.GetObject("mnuPRFeedback.Image"), Image)
        mnuPRFeedback.Name = "mnuPRFeedback"
        mnuPRFeedback.Size = New Size(28, 20)
        mnuPRFeedback.Text = "Feedback?"
        mnuPRFeedback.ToolTipText = "Send feedback"
        ' 
        ' mnuSystemWarning
        ' 
        mnuSystemWarning.Alignment = ToolStripItemAlignment.Right
        mnuSystemWarning.AutoToolTip = True
        mnuSystemWarning.BackColor = Color.Transparent
        mnuSystemWarning.DisplayStyle = ToolStripItemDisplayStyle.Image
        mnuSystemWarning.ForeColor = Color.Blue
        mnuSystemWarning.Image = CType(resources.GetObject("mnuSystemWarning.Image"), Image)
        mnuSystemWarning.Name = "mnuSystemWarning"
        mnuSystemWarning.Size = New Size(28, 20)
        mnuSystemWarning.Text = "Warning"
        mnuSystemWarning.Visible = False
        ' 
        ' mnuUpdate
        ' 
        mnuUpdate.Alignment = ToolStripItemAlignment.Right
        mnuUpdate.BackColor = Color.PaleGreen
        mnuUpdate.DropDownItems.AddRange(New ToolStripItem() {lblUpdateTitle, lblUpdateDescription, lblUpdateVersion, ToolStripMenuItem31, mnuUpdateDownload, mnuUpdateSkip, mnuUpdateSettings})
        mnuUpdate.ForeColor = Color.Green
        mnuUpdate.Name = "mnuUpdate"
        mnuUpdate.Size = New Size(57, 20)
        mnuUpdate.Text = "Update"
        mnuUpdate.ToolTipText = "An update is available"
        ' 
        ' lblUpdateTitle
        ' 
        lblUpdateTitle.BackColor = SystemColors.Info
        lblUpdateTitle.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        lblUpdateTitle.ForeColor = SystemColors.InfoText
        lblUpdateTitle.Name = "lblUpdateTitle"
        lblUpdateTitle.Size = New Size(355, 22)
        lblUpdateTitle.Text = "An update is available"
        lblUpdateTitle.Visible = False
        ' 
        ' lblUpdateDescription
        ' 
        lblUpdateDescription.BackColor = SystemColors.Info
        lblUpdateDescription.ForeColor = SystemColors.InfoText
        lblUpdateDescription.Name = "lblUpdateDescription"
        lblUpdateDescription.Size = New Size(355, 22)
        lblUpdateDescription.Text = "Adds support for this, and that, and something more."
        lblUpdateDescription.Visible = False
        ' 
        ' lblUpdateVersion
        ' 
        lblUpdateVersion.BackColor = SystemColors.Info
        lblUpdateVersion.ForeColor = Color.Gray
        lblUpdateVersion.Name = "lblUpdateVersion"
        lblUpdateVersion.Size = New Size(355, 22)
        lblUpdateVersion.Text = "Version 1.0.0 build 0000"
        lblUpdateVersion.Visible = False
        ' 
        ' ToolStripMenuItem31
        ' 
        ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        ToolStripMenuItem31.Size = New Size(352, 6)
        ToolStripMenuItem31.Visible = False
        ' 
        ' mnuUpdateDownload
        ' 
        mnuUpdateDownload.Name = "mnuUpdateDownload"
        mnuUpdateDownload.Size = New Size(355, 22)
        mnuUpdateDownload.Text = "Download / View Details"
        mnuUpdateDownload.Visible = False
        ' 
        ' mnuUpdateSkip
        ' 
        mnuUpdateSkip.Name = "mnuUpdateSkip"
        mnuUpdateSkip.Size = New Size(355, 22)
        mnuUpdateSkip.Text = "Skip this Version"
        mnuUpdateSkip.Visible = False
        ' 
        ' mnuUpdateSettings
        ' 
        mnuUpdateSettings.Name = "mnuUpdateSettings"
        mnuUpdateSettings.Size = New Size(355, 22)
        mnuUpdateSettings.Text = "Update Settings..."
        mnuUpdateSettings.Visible = False
        ' 
        ' tsStandard
        ' 
        tsStandard.AllowItemReorder = True
        tsStandard.ContextMenuStrip = mnuCToolbars
        tsStandard.Dock = DockStyle.None
        tsStandard.Items.AddRange(New ToolStripItem() {tsStandardNewInstance, ToolStripSeparator16, tsStandardNew, tsStandardOpen, tsStandardSave, tsStandardPrint, toolStripSeparator, tsStandardCut, tsStandardCopy, tsStandardPaste, tsStandardDelete, toolStripSeparator1, tsStandardUndo, tsStandardRedo, ToolStripSeparator20, tsStandardHelp})
        tsStandard.Location = New Point(3, 24)
        tsStandard.Name = "tsStandard"
        tsStandard.Size = New Size(312, 25)
        tsStandard.TabIndex = 1
        ' 
        ' tsStandardNewInstance
        ' 
        tsStandardNewInstance.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardNewInstance.Image = CType(resources.GetObject("tsStandardNewInstance.Image"), Image)
        tsStandardNewInstance.ImageTransparentColor = Color.Magenta
        tsStandardNewInstance.Name = "tsStandardNewInstance"
        tsStandardNewInstance.Size = New Size(23, 22)
        tsStandardNewInstance.Text = "New W&indow"
        tsStandardNewInstance.ToolTipText = "New Window (Ctrl+Shift+N)"
        ' 
        ' ToolStripSeparator16
        ' 
        ToolStripSeparator16.Name = "ToolStripSeparator16"
        ToolStripSeparator16.Size = New Size(6, 25)
        ' 
        ' tsStandardNew
        ' 
        tsStandardNew.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardNew.Image = CType(resources.GetObject("tsStandardNew.Image"), Image)
        tsStandardNew.ImageTransparentColor = Color.Magenta
        tsStandardNew.Name = "tsStandardNew"
        tsStandardNew.Size = New Size(23, 22)
        tsStandardNew.Text = "&New"
        tsStandardNew.ToolTipText = "New (Ctrl+N)"
        ' 
        ' tsStandardOpen
        ' 
        tsStandardOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardOpen.Image = CType(resources.GetObject("tsStandardOpen.Image"), Image)
        tsStandardOpen.ImageTransparentColor = Color.Magenta
        tsStandardOpen.Name = "tsStandardOpen"
        tsStandardOpen.Size = New Size(23, 22)
        tsStandardOpen.Text = "&Open"
        tsStandardOpen.ToolTipText = "Open (Ctrl+O)"
        ' 
        ' tsStandardSave
        ' 
        tsStandardSave.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardSave.Image = CType(resources.GetObject("tsStandardSave.Image"), Image)
        tsStandardSave.ImageTransparentColor = Color.Magenta
        tsStandardSave.Name = "tsStandardSave"
        tsStandardSave.Size = New Size(23, 22)
        tsStandardSave.Text = "&Save"
        tsStandardSave.ToolTipText = "Save (Ctrl+S)"
        ' 
        ' tsStandardPrint
        ' 
        tsStandardPrint.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardPrint.Image = CType(resources.GetObject("tsStandardPrint.Image"), Image)
        tsStandardPrint.ImageTransparentColor = Color.Magenta
        tsStandardPrint.Name = "tsStandardPrint"
        tsStandardPrint.Size = New Size(23, 22)
        tsStandardPrint.Text = "&Print"
        tsStandardPrint.ToolTipText = "Print (Ctrl+P)"
        ' 
        ' toolStripSeparator
        ' 
        toolStripSeparator.Name = "toolStripSeparator"
        toolStripSeparator.Size = New Size(6, 25)
        ' 
        ' tsStandardCut
        ' 
        tsStandardCut.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardCut.Image = CType(resources.GetObject("tsStandardCut.Image"), Image)
        tsStandardCut.ImageTransparentColor = Color.Magenta
        tsStandardCut.Name = "tsStandardCut"
        tsStandardCut.Size = New Size(23, 22)
        tsStandardCut.Text = "C&ut"
        tsStandardCut.ToolTipText = "Cut (Ctrl+X)"
        ' 
        ' tsStandardCopy
        ' 
        tsStandardCopy.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardCopy.Image = CType(resources.GetObject("tsStandardCopy.Image"), Image)
        tsStandardCopy.ImageTransparentColor = Color.Magenta
        tsStandardCopy.Name = "tsStandardCopy"
        tsStandardCopy.Size = New Size(23, 22)
        tsStandardCopy.Text = "&Copy"
        tsStandardCopy.ToolTipText = "Copy (Ctrl+C)"
        ' 
        ' tsStandardPaste
        ' 
        tsStandardPaste.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardPaste.Image = CType(resources.GetObject("tsStandardPaste.Image"), Image)
        tsStandardPaste.ImageTransparentColor = Color.Magenta
        tsStandardPaste.Name = "tsStandardPaste"
        tsStandardPaste.Size = New Size(23, 22)
        tsStandardPaste.Text = "&Paste"
        tsStandardPaste.ToolTipText = "Paste (Ctrl+V)"
        ' 
        ' tsStandardDelete
        ' 
        tsStandardDelete.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardDelete.Image = CType(resources.GetObject("tsStandardDelete.Image"), Image)
        tsStandardDelete.ImageTransparentColor = Color.Magenta
        tsStandardDelete.Name = "tsStandardDelete"
        tsStandardDelete.Size = New Size(23, 22)
        tsStandardDelete.Text = "&Delete"
        tsStandardDelete.ToolTipText = "Delete (Del)"
        ' 
        ' toolStripSeparator1
        ' 
        toolStripSeparator1.Name = "toolStripSeparator1"
        toolStripSeparator1.Size = New Size(6, 25)
        ' 
        ' tsStandardUndo
        ' 
        tsStandardUndo.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardUndo.Image = CType(resources.GetObject("tsStandardUndo.Image"), Image)
        tsStandardUndo.ImageTransparentColor = Color.Magenta
        tsStandardUndo.Name = "tsStandardUndo"
        tsStandardUndo.Size = New Size(23, 22)
        tsStandardUndo.Text = "&Undo"
        tsStandardUndo.ToolTipText = "Undo (Ctrl+Z)"
        ' 
        ' tsStandardRedo
        ' 
        tsStandardRedo.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardRedo.Image = CType(resources.GetObject("tsStandardRedo.Image"), Image)
        tsStandardRedo.ImageTransparentColor = Color.Magenta
        tsStandardRedo.Name = "tsStandardRedo"
        tsStandardRedo.Size = New Size(23, 22)
        tsStandardRedo.Text = "&Redo"
        tsStandardRedo.ToolTipText = "Redo (Ctrl+Y)"
        ' 
        ' ToolStripSeparator20
        ' 
        ToolStripSeparator20.Name = "ToolStripSeparator20"
        ToolStripSeparator20.Size = New Size(6, 25)
        ' 
        ' tsStandardHelp
        ' 
        tsStandardHelp.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsStandardHelp.Image = CType(resources.GetObject("tsStandardHelp.Image"), Image)
        tsStandardHelp.ImageTransparentColor = Color.Magenta
        tsStandardHelp.Name = "tsStandardHelp"
        tsStandardHelp.Size = New Size(23, 22)
        tsStandardHelp.Text = "He&lp"
        tsStandardHelp.ToolTipText = "Help (F1)"
        ' 
        ' tsLayoutSelector
        ' 
        tsLayoutSelector.Dock = DockStyle.None
        tsLayoutSelector.Items.AddRange(New ToolStripItem() {tsTouchMenu})
        tsLayoutSelector.Location = New Point(3, 49)
        tsLayoutSelector.Name = "tsLayoutSelector"
        tsLayoutSelector.Size = New Size(168, 25)
        tsLayoutSelector.TabIndex = 5
        ' 
        ' tsTouchMenu
        ' 
        tsTouchMenu.DropDownItems.AddRange(New ToolStripItem() {tsTouchMenuCompact, tsTouchMenuTouchFriendly})
        tsTouchMenu.Image = CType(resources.GetObject("tsTouchMenu.Image"), Image)
        tsTouchMenu.ImageTransparentColor = Color.Magenta
        tsTouchMenu.Name = "tsTouchMenu"
        tsTouchMenu.Size = New Size(156, 22)
        tsTouchMenu.Text = "Touch-friendly Layout"
        ' 
        ' tsTouchMenuCompact
        ' 
        tsTouchMenuCompact.Name = "tsTouchMenuCompact"
        tsTouchMenuCompact.Size = New Size(191, 22)
        tsTouchMenuCompact.Text = "Compact Layout"
        ' 
        ' tsTouchMenuTouchFriendly
        ' 
        tsTouchMenuTouchFriendly.Name = "tsTouchMenuTouchFriendly"
        tsTouchMenuTouchFriendly.Size = New Size(191, 22)
        tsTouchMenuTouchFriendly.Text = "Touch-friendly Layout"
        ' 
        ' tsDialog
        ' 
        tsDialog.BackColor = SystemColors.Info
        tsDialog.Dock = DockStyle.None
        tsDialog.GripStyle = ToolStripGripStyle.Hidden
        tsDialog.Items.AddRange(New ToolStripItem() {tsDialogTitle, tsDialogText, tsDialogClose, ToolStripSeparator31, tsDialogButton3, tsDialogButton2, tsDialogButton1})
        tsDialog.Location = New Point(0, 74)
        tsDialog.Name = "tsDialog"
        tsDialog.Padding = New Padding(3, 3, 0, 3)
        tsDialog.Size = New Size(828, 29)
        tsDialog.Stretch = True
        tsDialog.TabIndex = 4
        ' 
        ' tsDialogTitle
        ' 
        tsDialogTitle.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        tsDialogTitle.ForeColor = SystemColors.InfoText
        tsDialogTitle.Name = "tsDialogTitle"
        tsDialogTitle.Size = New Size(32, 20)
        tsDialogTitle.Text = "Title"
        ' 
        ' tsDialogText
        ' 
        tsDialogText.ForeColor = SystemColors.InfoText
        tsDialogText.Name = "tsDialogText"
        tsDialogText.Size = New Size(90, 20)
        tsDialogText.Text = "Text description"
        ' 
        ' tsDialogClose
        ' 
        tsDialogClose.Alignment = ToolStripItemAlignment.Right
        tsDialogClose.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsDialogClose.Font = New Font("Marlett", 8.25F)
        tsDialogClose.ForeColor = SystemColors.InfoText
        tsDialogClose.Image = CType(resources.GetObject("tsDialogClose.Image"), Image)
        tsDialogClose.ImageTransparentColor = Color.Magenta
        tsDialogClose.Name = "tsDialogClose"
        tsDialogClose.Size = New Size(23, 20)
        tsDialogClose.Text = "r"
        tsDialogClose.ToolTipText = "Close"
        ' 
        ' ToolStripSeparator31
        ' 
        ToolStripSeparator31.Alignment = ToolStripItemAlignment.Right
        ToolStripSeparator31.Name = "ToolStripSeparator31"
        ToolStripSeparator31.Overflow = ToolStripItemOverflow.Never
        ToolStripSeparator31.Size = New Size(6, 23)
        ' 
        ' tsDialogButton3
        ' 
        tsDialogButton3.Alignment = ToolStripItemAlignment.Right
        tsDialogButton3.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsDialogButton3.ForeColor = SystemColors.InfoText
        tsDialogButton3.Image = CType(resources.GetObject("tsDialogButton3.Image"), Image)
        tsDialogButton3.ImageTransparentColor = Color.Magenta
        tsDialogButton3.Name = "tsDialogButton3"
        tsDialogButton3.Overflow = ToolStripItemOverflow.Never
        tsDialogButton3.Size = New Size(56, 20)
        tsDialogButton3.Text = "Button 3"
        ' 
        ' tsDialogButton2
        ' 
        tsDialogButton2.Alignment = ToolStripItemAlignment.Right
        tsDialogButton2.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsDialogButton2.ForeColor = SystemColors.InfoText
        tsDialogButton2.Image = CType(resources.GetObject("tsDialogButton2.Image"), Image)
        tsDialogButton2.ImageTransparentColor = Color.Magenta
        tsDialogButton2.Name = "tsDialogButton2"
        tsDialogButton2.Overflow = ToolStripItemOverflow.Never
        tsDialogButton2.Size = New Size(56, 20)
        tsDialogButton2.Text = "Button 2"
        ' 
        ' tsDialogButton1
        ' 
        tsDialogButton1.Alignment = ToolStripItemAlignment.Right
        tsDialogButton1.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsDialogButton1.ForeColor = SystemColors.InfoText
        tsDialogButton1.Image = CType(resources.GetObject("tsDialogButton1.Image"), Image)
        tsDialogButton1.ImageTransparentColor = Color.Magenta
        tsDialogButton1.Name = "tsDialogButton1"
        tsDialogButton1.Overflow = ToolStripItemOverflow.Never
        tsDialogButton1.Size = New Size(56, 20)
        tsDialogButton1.Text = "Button 1"
        ' 
        ' tsMessage
        ' 
        tsMessage.BackColor = Color.FromArgb(CByte(255), CByte(255), CByte(128))
        tsMessage.Dock = DockStyle.None
        tsMessage.ImeMode = ImeMode.On
        tsMessage.Items.AddRange(New ToolStripItem() {lblMessageText, cmdMessageClose, ToolStripButton3, ToolStripButton2, ToolStripButton1})
        tsMessage.Location = New Point(0, 74)
        tsMessage.Name = "tsMessage"
        tsMessage.Size = New Size(528, 25)
        tsMessage.Stretch = True
        tsMessage.TabIndex = 3
        tsMessage.Visible = False
        ' 
        ' lblMessageText
        ' 
        lblMessageText.Name = "lblMessageText"
        lblMessageText.Size = New Size(253, 22)
        lblMessageText.Text = "An updated version of NPS (3.1.22) is available."
        ' 
        ' cmdMessageClose
        ' 
        cmdMessageClose.Alignment = ToolStripItemAlignment.Right
        cmdMessageClose.DisplayStyle = ToolStripItemDisplayStyle.Text
        cmdMessageClose.Image = CType(resources.GetObject("cmdMessageClose.Image"), Image)
        cmdMessageClose.ImageTransparentColor = Color.Magenta
        cmdMessageClose.Name = "cmdMessageClose"
        cmdMessageClose.Size = New Size(23, 22)
        cmdMessageClose.Text = "X"
        ' 
        ' ToolStripButton3
        ' 
        ToolStripButton3.Alignment = ToolStripItemAlignment.Right
        ToolStripButton3.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), Image)
        ToolStripButton3.ImageTransparentColor = Color.Magenta
        ToolStripButton3.Name = "ToolStripButton3"
        ToolStripButton3.Size = New Size(99, 22)
        ToolStripButton3.Text = "&Skip This Update"
        ' 
        ' ToolStripButton2
        ' 
        ToolStripButton2.Alignment = ToolStripItemAlignment.Right
        ToolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), Image)
        ToolStripButton2.ImageTransparentColor = Color.Magenta
        ToolStripButton2.Name = "ToolStripButton2"
        ToolStripButton2.Size = New Size(71, 22)
        ToolStripButton2.Text = "Install &Later"
        ' 
        ' ToolStripButton1
        ' 
        ToolStripButton1.Alignment = ToolStripItemAlignment.Right
        ToolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), Image)
        ToolStripButton1.ImageTransparentColor = Color.Magenta
        ToolStripButton1.Name = "ToolStripButton1"
        ToolStripButton1.Size = New Size(70, 22)
        ToolStripButton1.Text = "Install &Now"
        ' 
        ' tsZoom
        ' 
        tsZoom.Dock = DockStyle.None
        tsZoom.Items.AddRange(New ToolStripItem() {tsZoomIn, tsZoomOut, tsZoomReset, ToolStripSeparator28, tsZoomCustom})
        tsZoom.Location = New Point(3, 103)
        tsZoom.Name = "tsZoom"
        tsZoom.Size = New Size(135, 25)
        tsZoom.TabIndex = 2
        ' 
        ' tsZoomIn
        ' 
        tsZoomIn.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsZoomIn.Image = CType(resources.GetObject("tsZoomIn.Image"), Image)
        tsZoomIn.ImageTransparentColor = Color.Magenta
        tsZoomIn.Name = "tsZoomIn"
        tsZoomIn.Size = New Size(23, 22)
        tsZoomIn.Text = "Zoom In"
        tsZoomIn.ToolTipText = "Zoom In (Ctrl++)"
        ' 
        ' tsZoomOut
        ' 
        tsZoomOut.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsZoomOut.Image = CType(resources.GetObject("tsZoomOut.Image"), Image)
        tsZoomOut.ImageTransparentColor = Color.Magenta
        tsZoomOut.Name = "tsZoomOut"
        tsZoomOut.Size = New Size(23, 22)
        tsZoomOut.Text = "Zoom Out"
        tsZoomOut.ToolTipText = "Zoom Out (Ctrl+-)"
        ' 
        ' tsZoomReset
        ' 
        tsZoomReset.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsZoomReset.Image = CType(resources.GetObject("tsZoomReset.Image"), Image)
        tsZoomReset.ImageTransparentColor = Color.Magenta
        tsZoomReset.Name = "tsZoomReset"
        tsZoomReset.Size = New Size(23, 22)
        tsZoomReset.Text = "Reset Zoom"
        tsZoomReset.ToolTipText = "Reset Zoom (Ctrl+0)"
        ' 
        ' ToolStripSeparator28
        ' 
        ToolStripSeparator28.Name = "ToolStripSeparator28"
        ToolStripSeparator28.Size = New Size(6, 25)
        ' 
        ' tsZoomCustom
        ' 
        tsZoomCustom.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsZoomCustom.Image = CType(resources.GetObject("tsZoomCustom.Image"), Image)
        tsZoomCustom.ImageTransparentColor = Color.Magenta
        tsZoomCustom.Name = "tsZoomCustom"
        tsZoomCustom.Size = New Size(48, 22)
        tsZoomCustom.Text = "100%"
        ' 
        ' tsAnimation
        ' 
        tsAnimation.Dock = DockStyle.None
        tsAnimation.Items.AddRange(New ToolStripItem() {tsAnimationReset, tsAnimationPrevFrame, tsAnimationNextFrame, tsAnimationPlay, tsAnimationPause, tsAnimationRepeat})
        tsAnimation.Location = New Point(138, 103)
        tsAnimation.Name = "tsAnimation"
        tsAnimation.Size = New Size(150, 25)
        tsAnimation.TabIndex = 6
        ' 
        ' tsAnimationReset
        ' 
        tsAnimationReset.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationReset.Image = CType(resources.GetObject("tsAnimationReset.Image"), Image)
        tsAnimationReset.ImageTransparentColor = Color.Magenta
        tsAnimationReset.Name = "tsAnimationReset"
        tsAnimationReset.Size = New Size(23, 22)
        tsAnimationReset.Text = "Reset Animation"
        tsAnimationReset.ToolTipText = "Reset Animation (Ctrl+Home)"
        ' 
        ' tsAnimationPrevFrame
        ' 
        tsAnimationPrevFrame.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationPrevFrame.Image = CType(resources.GetObject("tsAnimationPrevFrame.Image"), Image)
        tsAnimationPrevFrame.ImageTransparentColor = Color.Magenta
        tsAnimationPrevFrame.Name = "tsAnimationPrevFrame"
        tsAnimationPrevFrame.Size = New Size(23, 22)
        tsAnimationPrevFrame.Text = "Previous Frame"
        tsAnimationPrevFrame.ToolTipText = "Previous Frame (Ctrl+PgDn)"
        ' 
        ' tsAnimationNextFrame
        ' 
        tsAnimationNextFrame.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationNextFrame.Image = CType(resources.GetObject("tsAnimationNextFrame.Image"), Image)
    End Sub

End Class
