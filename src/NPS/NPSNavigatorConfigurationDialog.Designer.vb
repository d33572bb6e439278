<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NPSNavigatorConfigurationDialog
    Inherits NPSConfigurationDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NPSNavigatorConfigurationDialog))
        Dim pagWelcome1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Welcome")
        Dim pagSample1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sample")
        Dim pagInvalid As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Invalid page")
        Dim pagTitleSamplePages As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sample Pages", New System.Windows.Forms.TreeNode() {pagSample1, pagInvalid})
        Me.tsMainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpenPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoadProfile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveProfile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExitSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExitCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuESep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDevelop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCategoryEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDescriptionEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDevReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPRFeedback = New System.Windows.Forms.ToolStripMenuItem()
        Me.TitlePane = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.NavigationPane = New System.Windows.Forms.Panel()
        Me.tv = New System.Windows.Forms.TreeView()
        Me.SettingsPane = New System.Windows.Forms.Panel()
        Me.pnlLoading = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.tsCategory = New System.Windows.Forms.ToolStrip()
        Me.pnlWelcome = New System.Windows.Forms.Panel()
        Me.lblWelcome1 = New System.Windows.Forms.Label()
        Me.lblWelcome2 = New System.Windows.Forms.Label()
        Me.pnlLoadError = New System.Windows.Forms.Panel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblLoadError = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolsListImages = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlLegacyButtons = New System.Windows.Forms.Panel()
        Me.cmdLegacyCancel = New System.Windows.Forms.Button()
        Me.cmdLegacyOK = New System.Windows.Forms.Button()
        Me.ToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.tsCommands = New System.Windows.Forms.ToolStrip()
        Me.cmdHelp = New System.Windows.Forms.ToolStripButton()
        Me.cmdApply = New System.Windows.Forms.ToolStripButton()
        Me.cmdCancel = New System.Windows.Forms.ToolStripButton()
        Me.cmdOK = New System.Windows.Forms.ToolStripButton()
        Me.sb = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.tsTabs = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tmrLoad = New System.Windows.Forms.Timer(Me.components)
        Me.tsMainMenu.SuspendLayout()
        Me.TitlePane.SuspendLayout()
        Me.NavigationPane.SuspendLayout()
        Me.SettingsPane.SuspendLayout()
        Me.pnlLoading.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        Me.pnlWelcome.SuspendLayout()
        Me.pnlLoadError.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLegacyButtons.SuspendLayout()
        Me.ToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.ContentPanel.SuspendLayout()
        Me.ToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer.SuspendLayout()
        Me.tsCommands.SuspendLayout()
        Me.sb.SuspendLayout()
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.tsTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMainMenu
        '
        Me.tsMainMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMainMenu.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.tsMainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuDevelop, Me.mnuHelp, Me.mnuPRFeedback})
        Me.tsMainMenu.Location = New System.Drawing.Point(0, 0)
        Me.tsMainMenu.Name = "tsMainMenu"
        Me.tsMainMenu.Size = New System.Drawing.Size(701, 24)
        Me.tsMainMenu.TabIndex = 189
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpenPage, Me.ToolStripMenuItem1, Me.mnuLoadProfile, Me.mnuSaveProfile, Me.mnuSep3, Me.mnuApply, Me.mnuExitSave, Me.mnuExitCancel})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpenPage
        '
        Me.mnuFileOpenPage.Image = CType(resources.GetObject("mnuFileOpenPage.Image"), System.Drawing.Image)
        Me.mnuFileOpenPage.Name = "mnuFileOpenPage"
        Me.mnuFileOpenPage.Size = New System.Drawing.Size(220, 22)
        Me.mnuFileOpenPage.Text = "Open Page..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(217, 6)
        '
        'mnuLoadProfile
        '
        Me.mnuLoadProfile.Enabled = False
        Me.mnuLoadProfile.Name = "mnuLoadProfile"
        Me.mnuLoadProfile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuLoadProfile.Size = New System.Drawing.Size(220, 22)
        Me.mnuLoadProfile.Text = "&Load Profile"
        '
        'mnuSaveProfile
        '
        Me.mnuSaveProfile.Enabled = False
        Me.mnuSaveProfile.Name = "mnuSaveProfile"
        Me.mnuSaveProfile.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSaveProfile.Size = New System.Drawing.Size(220, 22)
        Me.mnuSaveProfile.Text = "&Save Profile"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(217, 6)
        '
        'mnuApply
        '
        Me.mnuApply.Name = "mnuApply"
        Me.mnuApply.ShortcutKeyDisplayString = "Apply"
        Me.mnuApply.Size = New System.Drawing.Size(220, 22)
        Me.mnuApply.Text = "&Apply Settings"
        '
        'mnuExitSave
        '
        Me.mnuExitSave.Name = "mnuExitSave"
        Me.mnuExitSave.ShortcutKeyDisplayString = "OK"
        Me.mnuExitSave.Size = New System.Drawing.Size(220, 22)
        Me.mnuExitSave.Text = "&Save And Exit"
        '
        'mnuExitCancel
        '
        Me.mnuExitCancel.Name = "mnuExitCancel"
        Me.mnuExitCancel.ShortcutKeyDisplayString = "Cancel"
        Me.mnuExitCancel.Size = New System.Drawing.Size(220, 22)
        Me.mnuExitCancel.Text = "&Exit Without Saving"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditReload, Me.mnuESep1, Me.mnuEditProperties})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditReload
        '
        Me.mnuEditReload.Name = "mnuEditReload"
        Me.mnuEditReload.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuEditReload.Size = New System.Drawing.Size(163, 22)
        Me.mnuEditReload.Text = "&Reload Pages"
        '
        'mnuESep1
        '
        Me.mnuESep1.Name = "mnuESep1"
        Me.mnuESep1.Size = New System.Drawing.Size(160, 6)
        '
        'mnuEditProperties
        '
        Me.mnuEditProperties.Name = "mnuEditProperties"
        Me.mnuEditProperties.Size = New System.Drawing.Size(163, 22)
        Me.mnuEditProperties.Text = "&Properties..."
        '
        'mnuDevelop
        '
        Me.mnuDevelop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageEditor, Me.mnuCategoryEditor, Me.mnuDescriptionEditor, Me.mnuDSep1, Me.mnuDevReload, Me.mnuDSep2, Me.mnuPProperties})
        Me.mnuDevelop.Name = "mnuDevelop"
        Me.mnuDevelop.Size = New System.Drawing.Size(90, 20)
        Me.mnuDevelop.Text = "&Development"
        Me.mnuDevelop.Visible = False
        '
        'mnuPageEditor
        '
        Me.mnuPageEditor.Name = "mnuPageEditor"
        Me.mnuPageEditor.Size = New System.Drawing.Size(168, 22)
        Me.mnuPageEditor.Text = "&Page Editor"
        '
        'mnuCategoryEditor
        '
        Me.mnuCategoryEditor.Name = "mnuCategoryEditor"
        Me.mnuCategoryEditor.Size = New System.Drawing.Size(168, 22)
        Me.mnuCategoryEditor.Text = "&Category Editor"
        '
        'mnuDescriptionEditor
        '
        Me.mnuDescriptionEditor.Name = "mnuDescriptionEditor"
        Me.mnuDescriptionEditor.Size = New System.Drawing.Size(168, 22)
        Me.mnuDescriptionEditor.Text = "&Description Editor"
        '
        'mnuDSep1
        '
        Me.mnuDSep1.Name = "mnuDSep1"
        Me.mnuDSep1.Size = New System.Drawing.Size(165, 6)
        '
        'mnuDevReload
        '
        Me.mnuDevReload.Name = "mnuDevReload"
        Me.mnuDevReload.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuDevReload.Size = New System.Drawing.Size(168, 22)
        Me.mnuDevReload.Text = "&Reload Pages"
        '
        'mnuDSep2
        '
        Me.mnuDSep2.Name = "mnuDSep2"
        Me.mnuDSep2.Size = New System.Drawing.Size(165, 6)
        '
        'mnuPProperties
        '
        Me.mnuPProperties.Name = "mnuPProperties"
        Me.mnuPProperties.Size = New System.Drawing.Size(168, 22)
        Me.mnuPProperties.Text = "&Properties..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.mnuHSep1, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpContents.Size = New System.Drawing.Size(250, 22)
        Me.mnuHelpContents.Text = "&Contents"
        '
        'mnuHSep1
        '
        Me.mnuHSep1.Name = "mnuHSep1"
        Me.mnuHSep1.Size = New System.Drawing.Size(247, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(250, 22)
        Me.mnuHelpAbout.Text = "&About NPS Configuration Panel..."
        '
        'mnuPRFeedback
        '
        Me.mnuPRFeedback.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuPRFeedback.BackColor = System.Drawing.Color.Transparent
        Me.mnuPRFeedback.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuPRFeedback.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline)
        Me.mnuPRFeedback.ForeColor = System.Drawing.Color.Blue
        Me.mnuPRFeedback.Name = "mnuPRFeedback"
        Me.mnuPRFeedback.Size = New System.Drawing.Size(70, 20)
        Me.mnuPRFeedback.Text = "Feedback?"
        Me.mnuPRFeedback.ToolTipText = "Send feedback to the program author." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please send feedback about your experiences with this" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "version of NPS. This " &
    "feedback will help make the final version" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the program better."
        Me.mnuPRFeedback.Visible = False
        '
        'TitlePane
        '
        Me.TitlePane.BackColor = System.Drawing.Color.Transparent
        Me.TitlePane.Controls.Add(Me.lblDescription)
        Me.TitlePane.Controls.Add(Me.lblCategory)
        Me.TitlePane.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitlePane.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitlePane.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TitlePane.Location = New System.Drawing.Point(0, 0)
        Me.TitlePane.Name = "TitlePane"
        Me.TitlePane.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TitlePane.Size = New System.Drawing.Size(489, 49)
        Me.TitlePane.TabIndex = 191
        Me.TitlePane.TabStop = True
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Location = New System.Drawing.Point(0, 32)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(480, 17)
        Me.lblDescription.TabIndex = 6
        Me.lblDescription.Text = "Decription"
        '
        'lblCategory
        '
        Me.lblCategory.BackColor = System.Drawing.Color.Transparent
        Me.lblCategory.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategory.Location = New System.Drawing.Point(0, 8)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCategory.Size = New System.Drawing.Size(480, 32)
        Me.lblCategory.TabIndex = 4
        Me.lblCategory.Text = "Category"
        '
        'NavigationPane
        '
        Me.NavigationPane.BackColor = System.Drawing.Color.Transparent
        Me.NavigationPane.Controls.Add(Me.tv)
        Me.NavigationPane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NavigationPane.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NavigationPane.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NavigationPane.Location = New System.Drawing.Point(0, 0)
        Me.NavigationPane.Name = "NavigationPane"
        Me.NavigationPane.Padding = New System.Windows.Forms.Padding(8)
        Me.NavigationPane.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NavigationPane.Size = New System.Drawing.Size(208, 463)
        Me.NavigationPane.TabIndex = 190
        Me.NavigationPane.TabStop = True
        '
        'tv
        '
        Me.tv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tv.HideSelection = False
        Me.tv.Location = New System.Drawing.Point(8, 8)
        Me.tv.Name = "tv"
        pagWelcome1.Name = "pagWelcome"
        pagWelcome1.Text = "Welcome"
        pagSample1.Name = "pagSample"
        pagSample1.Text = "Sample"
        pagInvalid.Name = "pagInvalid"
        pagInvalid.Text = "Invalid page"
        pagTitleSamplePages.Name = "pagTitle:Sample Pages"
        pagTitleSamplePages.Text = "Sample Pages"
        Me.tv.Nodes.AddRange(New System.Windows.Forms.TreeNode() {pagWelcome1, pagTitleSamplePages})
        Me.tv.PathSeparator = " > "
        Me.tv.Size = New System.Drawing.Size(192, 447)
        Me.tv.TabIndex = 1
        '
        'SettingsPane
        '
        Me.SettingsPane.AutoScroll = True
        Me.SettingsPane.Controls.Add(Me.pnlLoading)
        Me.SettingsPane.Controls.Add(Me.pnlTitle)
        Me.SettingsPane.Controls.Add(Me.pnlWelcome)
        Me.SettingsPane.Controls.Add(Me.pnlLoadError)
        Me.SettingsPane.Controls.Add(Me.Panel1)
        Me.SettingsPane.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SettingsPane.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SettingsPane.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SettingsPane.Location = New System.Drawing.Point(0, 49)
        Me.SettingsPane.Margin = New System.Windows.Forms.Padding(0)
        Me.SettingsPane.Name = "SettingsPane"
        Me.SettingsPane.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SettingsPane.Size = New System.Drawing.Size(489, 414)
        Me.SettingsPane.TabIndex = 193
        Me.SettingsPane.TabStop = True
        '
        'pnlLoading
        '
        Me.pnlLoading.BackColor = System.Drawing.Color.Transparent
        Me.pnlLoading.Controls.Add(Me.Panel2)
        Me.pnlLoading.Location = New System.Drawing.Point(24, 32)
        Me.pnlLoading.Name = "pnlLoading"
        Me.pnlLoading.Size = New System.Drawing.Size(489, 337)
        Me.pnlLoading.TabIndex = 197
        Me.pnlLoading.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(184, 112)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(224, 64)
        Me.Panel2.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.pyrite_icon_32
        Me.PictureBox1.Location = New System.Drawing.Point(0, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 48)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(224, 16)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please wait..."
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitle.Controls.Add(Me.tsCategory)
        Me.pnlTitle.Location = New System.Drawing.Point(56, 328)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(472, 384)
        Me.pnlTitle.TabIndex = 195
        Me.pnlTitle.Visible = False
        '
        'tsCategory
        '
        Me.tsCategory.AutoSize = False
        Me.tsCategory.BackColor = System.Drawing.Color.Transparent
        Me.tsCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsCategory.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsCategory.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsCategory.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsCategory.Location = New System.Drawing.Point(0, 0)
        Me.tsCategory.Name = "tsCategory"
        Me.tsCategory.Size = New System.Drawing.Size(472, 384)
        Me.tsCategory.TabIndex = 13
        Me.tsCategory.Text = "ToolStrip1"
        '
        'pnlWelcome
        '
        Me.pnlWelcome.BackColor = System.Drawing.Color.Transparent
        Me.pnlWelcome.Controls.Add(Me.lblWelcome1)
        Me.pnlWelcome.Controls.Add(Me.lblWelcome2)
        Me.pnlWelcome.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlWelcome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlWelcome.Location = New System.Drawing.Point(88, 16)
        Me.pnlWelcome.Name = "pnlWelcome"
        Me.pnlWelcome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlWelcome.Size = New System.Drawing.Size(489, 337)
        Me.pnlWelcome.TabIndex = 93
        Me.pnlWelcome.TabStop = True
        Me.pnlWelcome.Visible = False
        '
        'lblWelcome1
        '
        Me.lblWelcome1.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcome1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWelcome1.Location = New System.Drawing.Point(0, 24)
        Me.lblWelcome1.Name = "lblWelcome1"
        Me.lblWelcome1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWelcome1.Size = New System.Drawing.Size(457, 25)
        Me.lblWelcome1.TabIndex = 27
        Me.lblWelcome1.Text = "Welcome to the NPSConfigurationDialog!"
        '
        'lblWelcome2
        '
        Me.lblWelcome2.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcome2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWelcome2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWelcome2.Location = New System.Drawing.Point(0, 56)
        Me.lblWelcome2.Name = "lblWelcome2"
        Me.lblWelcome2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWelcome2.Size = New System.Drawing.Size(457, 280)
        Me.lblWelcome2.TabIndex = 26
        '
        'pnlLoadError
        '
        Me.pnlLoadError.BackColor = System.Drawing.Color.Transparent
        Me.pnlLoadError.Controls.Add(Me.picIcon)
        Me.pnlLoadError.Controls.Add(Me.lblLoadError)
        Me.pnlLoadError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlLoadError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlLoadError.Location = New System.Drawing.Point(376, 264)
        Me.pnlLoadError.Name = "pnlLoadError"
        Me.pnlLoadError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlLoadError.Size = New System.Drawing.Size(489, 337)
        Me.pnlLoadError.TabIndex = 198
        Me.pnlLoadError.TabStop = True
        Me.pnlLoadError.Visible = False
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(228, 120)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 94
        Me.picIcon.TabStop = False
        '
        'lblLoadError
        '
        Me.lblLoadError.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadError.Location = New System.Drawing.Point(0, 160)
        Me.lblLoadError.Name = "lblLoadError"
        Me.lblLoadError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadError.Size = New System.Drawing.Size(488, 128)
        Me.lblLoadError.TabIndex = 93
        Me.lblLoadError.Text = "The specified page could not be loaded."
        Me.lblLoadError.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(40, 424)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(72, 24)
        Me.Panel1.TabIndex = 194
        Me.Panel1.Visible = False
        '
        'ToolsListImages
        '
        Me.ToolsListImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ToolsListImages.ImageStream = CType(resources.GetObject("ToolsListImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolsListImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ToolsListImages.Images.SetKeyName(0, "NPS")
        Me.ToolsListImages.Images.SetKeyName(1, "Help")
        Me.ToolsListImages.Images.SetKeyName(2, "Executable")
        '
        'pnlLegacyButtons
        '
        Me.pnlLegacyButtons.Controls.Add(Me.cmdLegacyCancel)
        Me.pnlLegacyButtons.Controls.Add(Me.cmdLegacyOK)
        Me.pnlLegacyButtons.Location = New System.Drawing.Point(352, 400)
        Me.pnlLegacyButtons.Name = "pnlLegacyButtons"
        Me.pnlLegacyButtons.Size = New System.Drawing.Size(344, 40)
        Me.pnlLegacyButtons.TabIndex = 194
        Me.pnlLegacyButtons.Visible = False
        '
        'cmdLegacyCancel
        '
        Me.cmdLegacyCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLegacyCancel.Location = New System.Drawing.Point(256, 8)
        Me.cmdLegacyCancel.Name = "cmdLegacyCancel"
        Me.cmdLegacyCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdLegacyCancel.TabIndex = 1
        Me.cmdLegacyCancel.Text = "&Cancel"
        Me.cmdLegacyCancel.UseVisualStyleBackColor = True
        '
        'cmdLegacyOK
        '
        Me.cmdLegacyOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLegacyOK.Location = New System.Drawing.Point(168, 8)
        Me.cmdLegacyOK.Name = "cmdLegacyOK"
        Me.cmdLegacyOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdLegacyOK.TabIndex = 0
        Me.cmdLegacyOK.Text = "&OK"
        Me.cmdLegacyOK.UseVisualStyleBackColor = True
        '
        'ToolStripContainer
        '
        '
        'ToolStripContainer.BottomToolStripPanel
        '
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.tsCommands)
        Me.ToolStripContainer.BottomToolStripPanel.Controls.Add(Me.sb)
        '
        'ToolStripContainer.ContentPanel
        '
        Me.ToolStripContainer.ContentPanel.AutoScroll = True
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.SplitContainer)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.pnlLegacyButtons)
        Me.ToolStripContainer.ContentPanel.Controls.Add(Me.tsTabs)
        Me.ToolStripContainer.ContentPanel.Size = New System.Drawing.Size(701, 463)
        Me.ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer.Name = "ToolStripContainer"
        Me.ToolStripContainer.Size = New System.Drawing.Size(701, 534)
        Me.ToolStripContainer.TabIndex = 194
        Me.ToolStripContainer.Text = "ToolStripContainer1"
        '
        'ToolStripContainer.TopToolStripPanel
        '
        Me.ToolStripContainer.TopToolStripPanel.Controls.Add(Me.tsMainMenu)
        '
        'tsCommands
        '
        Me.tsCommands.Dock = System.Windows.Forms.DockStyle.None
        Me.tsCommands.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdHelp, Me.cmdApply, Me.cmdCancel, Me.cmdOK})
        Me.tsCommands.Location = New System.Drawing.Point(392, 0)
        Me.tsCommands.Name = "tsCommands"
        Me.tsCommands.Size = New System.Drawing.Size(252, 25)
        Me.tsCommands.TabIndex = 1
        '
        'cmdHelp
        '
        Me.cmdHelp.AutoSize = False
        Me.cmdHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(60, 22)
        Me.cmdHelp.Text = "&Help"
        '
        'cmdApply
        '
        Me.cmdApply.AutoSize = False
        Me.cmdApply.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdApply.Enabled = False
        Me.cmdApply.Image = CType(resources.GetObject("cmdApply.Image"), System.Drawing.Image)
        Me.cmdApply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(60, 22)
        Me.cmdApply.Text = "&Apply"
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = False
        Me.cmdCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdCancel.Image = CType(resources.GetObject("cmdCancel.Image"), System.Drawing.Image)
        Me.cmdCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.AutoSize = False
        Me.cmdOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(60, 22)
        Me.cmdOK.Text = "&OK"
        '
        'sb
        '
        Me.sb.Dock = System.Windows.Forms.DockStyle.None
        Me.sb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus})
        Me.sb.Location = New System.Drawing.Point(0, 25)
        Me.sb.Name = "sb"
        Me.sb.Size = New System.Drawing.Size(701, 22)
        Me.sb.TabIndex = 0
        '
        'sbStatus
        '
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(686, 17)
        Me.sbStatus.Spring = True
        Me.sbStatus.Text = "NPS Configuration Panel"
        Me.sbStatus.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.NavigationPane)
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.SettingsPane)
        Me.SplitContainer.Panel2.Controls.Add(Me.TitlePane)
        Me.SplitContainer.Size = New System.Drawing.Size(701, 463)
        Me.SplitContainer.SplitterDistance = 208
        Me.SplitContainer.TabIndex = 196
        '
        'tsTabs
        '
        Me.tsTabs.Controls.Add(Me.TabPage1)
        Me.tsTabs.Controls.Add(Me.TabPage2)
        Me.tsTabs.Location = New System.Drawing.Point(64, 32)
        Me.tsTabs.Multiline = True
        Me.tsTabs.Name = "tsTabs"
        Me.tsTabs.SelectedIndex = 0
        Me.tsTabs.Size = New System.Drawing.Size(144, 56)
        Me.tsTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tsTabs.TabIndex = 195
        Me.tsTabs.Visible = False
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(136, 28)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(136, 28)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tmrLoad
        '
        Me.tmrLoad.Interval = 1
        '
        'NPSNavigatorConfigurationDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(701, 534)
        Me.Controls.Add(Me.ToolStripContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = True
        Me.Name = "NPSNavigatorConfigurationDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NPS Configuration Panel"
        Me.tsMainMenu.ResumeLayout(False)
        Me.tsMainMenu.PerformLayout()
        Me.TitlePane.ResumeLayout(False)
        Me.NavigationPane.ResumeLayout(False)
        Me.SettingsPane.ResumeLayout(False)
        Me.pnlLoading.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlWelcome.ResumeLayout(False)
        Me.pnlLoadError.ResumeLayout(False)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLegacyButtons.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer.ResumeLayout(False)
        Me.ToolStripContainer.PerformLayout()
        Me.tsCommands.ResumeLayout(False)
        Me.tsCommands.PerformLayout()
        Me.sb.ResumeLayout(False)
        Me.sb.PerformLayout()
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer.ResumeLayout(False)
        Me.tsTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents tsMainMenu As System.Windows.Forms.MenuStrip
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLoadProfile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSaveProfile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuApply As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExitSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExitCancel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditReload As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuESep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditProperties As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDevelop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageEditor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCategoryEditor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDescriptionEditor As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDevReload As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPProperties As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TitlePane As System.Windows.Forms.Panel
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblCategory As System.Windows.Forms.Label
    Public WithEvents NavigationPane As System.Windows.Forms.Panel
    Public WithEvents tv As System.Windows.Forms.TreeView
    Public WithEvents SettingsPane As System.Windows.Forms.Panel
    Public WithEvents pnlWelcome As System.Windows.Forms.Panel
    Public WithEvents lblWelcome1 As System.Windows.Forms.Label
    Public WithEvents lblWelcome2 As System.Windows.Forms.Label
    Friend WithEvents mnuPRFeedback As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents sb As System.Windows.Forms.StatusStrip
    Friend WithEvents sbStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsCommands As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdApply As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents tmrLoad As System.Windows.Forms.Timer
    Friend WithEvents pnlLoading As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlLegacyButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdLegacyOK As System.Windows.Forms.Button
    Friend WithEvents cmdLegacyCancel As System.Windows.Forms.Button
    Friend WithEvents tsTabs As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents ToolsListImages As ImageList
    Friend WithEvents SplitContainer As SplitContainer
    Public WithEvents pnlLoadError As Panel
    Public WithEvents lblLoadError As Label
    Friend WithEvents picIcon As PictureBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tsCategory As ToolStrip
    Friend WithEvents mnuFileOpenPage As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
End Class
