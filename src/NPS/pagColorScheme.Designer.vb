<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagColorScheme
    Inherits DialogPage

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagColorScheme))
        Me.chkInterfaceEnableGradient = New System.Windows.Forms.CheckBox()
        Me.lblSchemeVariant = New System.Windows.Forms.Label()
        Me.cboSchemeVariant = New System.Windows.Forms.ComboBox()
        Me.cboColorScheme = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SampleWindowPanel = New System.Windows.Forms.Panel()
        Me.SampleToolStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.SampleStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SampleGradientPanel = New System.Windows.Forms.Panel()
        Me.SampleButton2 = New System.Windows.Forms.Button()
        Me.SampleButton1 = New System.Windows.Forms.Button()
        Me.SampleMinistrip = New System.Windows.Forms.ToolStrip()
        Me.tbTransparencyNone = New System.Windows.Forms.ToolStripButton()
        Me.tbTransparencyKeyed = New System.Windows.Forms.ToolStripButton()
        Me.tbTransparencyAlpha = New System.Windows.Forms.ToolStripButton()
        Me.SampleMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckedTooToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SampleToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.chkSystemMenu = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SampleWindowPanel.SuspendLayout()
        Me.SampleToolStripContainer.BottomToolStripPanel.SuspendLayout()
        Me.SampleToolStripContainer.ContentPanel.SuspendLayout()
        Me.SampleToolStripContainer.TopToolStripPanel.SuspendLayout()
        Me.SampleToolStripContainer.SuspendLayout()
        Me.SampleStatusStrip.SuspendLayout()
        Me.SampleGradientPanel.SuspendLayout()
        Me.SampleMinistrip.SuspendLayout()
        Me.SampleMenuStrip.SuspendLayout()
        Me.SampleToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkInterfaceEnableGradient
        '
        Me.chkInterfaceEnableGradient.AutoSize = True
        Me.chkInterfaceEnableGradient.Location = New System.Drawing.Point(16, 320)
        Me.chkInterfaceEnableGradient.Name = "chkInterfaceEnableGradient"
        Me.chkInterfaceEnableGradient.Size = New System.Drawing.Size(194, 17)
        Me.chkInterfaceEnableGradient.TabIndex = 199
        Me.chkInterfaceEnableGradient.Text = "Enable window and panel gradients"
        Me.chkInterfaceEnableGradient.UseVisualStyleBackColor = True
        '
        'lblSchemeVariant
        '
        Me.lblSchemeVariant.AutoSize = True
        Me.lblSchemeVariant.Location = New System.Drawing.Point(240, 272)
        Me.lblSchemeVariant.Name = "lblSchemeVariant"
        Me.lblSchemeVariant.Size = New System.Drawing.Size(43, 13)
        Me.lblSchemeVariant.TabIndex = 5
        Me.lblSchemeVariant.Text = "Variant:"
        '
        'cboSchemeVariant
        '
        Me.cboSchemeVariant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSchemeVariant.FormattingEnabled = True
        Me.cboSchemeVariant.Items.AddRange(New Object() {"(Use Windows scheme)", "(Default)", "NPS Obsidian"})
        Me.cboSchemeVariant.Location = New System.Drawing.Point(240, 288)
        Me.cboSchemeVariant.Name = "cboSchemeVariant"
        Me.cboSchemeVariant.Size = New System.Drawing.Size(208, 21)
        Me.cboSchemeVariant.TabIndex = 4
        '
        'cboColorScheme
        '
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.FormattingEnabled = True
        Me.cboColorScheme.Items.AddRange(New Object() {"(Use Windows scheme)", "(Default)", "NPS Obsidian"})
        Me.cboColorScheme.Location = New System.Drawing.Point(16, 288)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(208, 21)
        Me.cboColorScheme.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 272)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Color scheme:"
        '
        'SampleWindowPanel
        '
        Me.SampleWindowPanel.BackgroundImage = CType(resources.GetObject("SampleWindowPanel.BackgroundImage"), System.Drawing.Image)
        Me.SampleWindowPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SampleWindowPanel.Controls.Add(Me.SampleToolStripContainer)
        Me.SampleWindowPanel.Location = New System.Drawing.Point(0, 0)
        Me.SampleWindowPanel.Name = "SampleWindowPanel"
        Me.SampleWindowPanel.Size = New System.Drawing.Size(457, 273)
        Me.SampleWindowPanel.TabIndex = 1
        '
        'SampleToolStripContainer
        '
        '
        'SampleToolStripContainer.BottomToolStripPanel
        '
        Me.SampleToolStripContainer.BottomToolStripPanel.Controls.Add(Me.SampleStatusStrip)
        '
        'SampleToolStripContainer.ContentPanel
        '
        Me.SampleToolStripContainer.ContentPanel.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.SampleToolStripContainer.ContentPanel.Controls.Add(Me.SampleGradientPanel)
        Me.SampleToolStripContainer.ContentPanel.Size = New System.Drawing.Size(417, 133)
        Me.SampleToolStripContainer.Location = New System.Drawing.Point(18, 48)
        Me.SampleToolStripContainer.Name = "SampleToolStripContainer"
        Me.SampleToolStripContainer.Size = New System.Drawing.Size(417, 204)
        Me.SampleToolStripContainer.TabIndex = 0
        Me.SampleToolStripContainer.Text = "ToolStripContainer1"
        '
        'SampleToolStripContainer.TopToolStripPanel
        '
        Me.SampleToolStripContainer.TopToolStripPanel.Controls.Add(Me.SampleMenuStrip)
        Me.SampleToolStripContainer.TopToolStripPanel.Controls.Add(Me.SampleToolStrip)
        '
        'SampleStatusStrip
        '
        Me.SampleStatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.SampleStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.SampleStatusStrip.Location = New System.Drawing.Point(0, 0)
        Me.SampleStatusStrip.Name = "SampleStatusStrip"
        Me.SampleStatusStrip.Size = New System.Drawing.Size(417, 22)
        Me.SampleStatusStrip.TabIndex = 0
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(402, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "Sample status bar text"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SampleGradientPanel
        '
        Me.SampleGradientPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SampleGradientPanel.BackColor = System.Drawing.SystemColors.Control
        Me.SampleGradientPanel.Controls.Add(Me.SampleButton2)
        Me.SampleGradientPanel.Controls.Add(Me.SampleButton1)
        Me.SampleGradientPanel.Controls.Add(Me.SampleMinistrip)
        Me.SampleGradientPanel.Location = New System.Drawing.Point(296, 0)
        Me.SampleGradientPanel.Name = "SampleGradientPanel"
        Me.SampleGradientPanel.Size = New System.Drawing.Size(121, 132)
        Me.SampleGradientPanel.TabIndex = 0
        '
        'SampleButton2
        '
        Me.SampleButton2.Enabled = False
        Me.SampleButton2.Location = New System.Drawing.Point(16, 48)
        Me.SampleButton2.Name = "SampleButton2"
        Me.SampleButton2.Size = New System.Drawing.Size(88, 24)
        Me.SampleButton2.TabIndex = 67
        Me.SampleButton2.Text = "Button"
        Me.SampleButton2.UseVisualStyleBackColor = True
        '
        'SampleButton1
        '
        Me.SampleButton1.Location = New System.Drawing.Point(16, 16)
        Me.SampleButton1.Name = "SampleButton1"
        Me.SampleButton1.Size = New System.Drawing.Size(88, 24)
        Me.SampleButton1.TabIndex = 66
        Me.SampleButton1.Text = "Button"
        Me.SampleButton1.UseVisualStyleBackColor = True
        '
        'SampleMinistrip
        '
        Me.SampleMinistrip.AutoSize = False
        Me.SampleMinistrip.BackColor = System.Drawing.Color.Transparent
        Me.SampleMinistrip.Dock = System.Windows.Forms.DockStyle.None
        Me.SampleMinistrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbTransparencyNone, Me.tbTransparencyKeyed, Me.tbTransparencyAlpha})
        Me.SampleMinistrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.SampleMinistrip.Location = New System.Drawing.Point(8, 80)
        Me.SampleMinistrip.Name = "SampleMinistrip"
        Me.SampleMinistrip.Size = New System.Drawing.Size(104, 24)
        Me.SampleMinistrip.TabIndex = 65
        Me.SampleMinistrip.Text = "ToolStrip1"
        '
        'tbTransparencyNone
        '
        Me.tbTransparencyNone.AutoSize = False
        Me.tbTransparencyNone.Checked = True
        Me.tbTransparencyNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbTransparencyNone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbTransparencyNone.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTransparencyNone.Image = CType(resources.GetObject("tbTransparencyNone.Image"), System.Drawing.Image)
        Me.tbTransparencyNone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTransparencyNone.Name = "tbTransparencyNone"
        Me.tbTransparencyNone.Size = New System.Drawing.Size(32, 16)
        Me.tbTransparencyNone.Text = "One"
        Me.tbTransparencyNone.ToolTipText = "No transparency will be used"
        '
        'tbTransparencyKeyed
        '
        Me.tbTransparencyKeyed.AutoSize = False
        Me.tbTransparencyKeyed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbTransparencyKeyed.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTransparencyKeyed.Image = CType(resources.GetObject("tbTransparencyKeyed.Image"), System.Drawing.Image)
        Me.tbTransparencyKeyed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTransparencyKeyed.Name = "tbTransparencyKeyed"
        Me.tbTransparencyKeyed.Size = New System.Drawing.Size(32, 16)
        Me.tbTransparencyKeyed.Text = "Two"
        Me.tbTransparencyKeyed.ToolTipText = "Background color specifies transparency key"
        '
        'tbTransparencyAlpha
        '
        Me.tbTransparencyAlpha.AutoSize = False
        Me.tbTransparencyAlpha.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbTransparencyAlpha.Enabled = False
        Me.tbTransparencyAlpha.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTransparencyAlpha.Image = CType(resources.GetObject("tbTransparencyAlpha.Image"), System.Drawing.Image)
        Me.tbTransparencyAlpha.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTransparencyAlpha.Name = "tbTransparencyAlpha"
        Me.tbTransparencyAlpha.Size = New System.Drawing.Size(32, 16)
        Me.tbTransparencyAlpha.Text = "Three"
        Me.tbTransparencyAlpha.ToolTipText = "Alpha channel specifies transparency"
        '
        'SampleMenuStrip
        '
        Me.SampleMenuStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.SampleMenuStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.SampleMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.SampleMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.SampleMenuStrip.Name = "SampleMenuStrip"
        Me.SampleMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.SampleMenuStrip.Size = New System.Drawing.Size(417, 24)
        Me.SampleMenuStrip.TabIndex = 0
        Me.SampleMenuStrip.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.toolStripSeparator2, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.toolStripSeparator3, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.toolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(140, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(140, 6)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(140, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator5, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.toolStripSeparator6, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.UndoToolStripMenuItem.Text = "&Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.RedoToolStripMenuItem.Text = "&Redo"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(131, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Enabled = False
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Enabled = False
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(131, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.Enabled = False
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.ToolStripMenuItem1, Me.CheckedToolStripMenuItem, Me.CheckedTooToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(139, 6)
        '
        'CheckedToolStripMenuItem
        '
        Me.CheckedToolStripMenuItem.Checked = True
        Me.CheckedToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckedToolStripMenuItem.Name = "CheckedToolStripMenuItem"
        Me.CheckedToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CheckedToolStripMenuItem.Text = "Checked"
        '
        'CheckedTooToolStripMenuItem
        '
        Me.CheckedTooToolStripMenuItem.Checked = True
        Me.CheckedTooToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckedTooToolStripMenuItem.Name = "CheckedTooToolStripMenuItem"
        Me.CheckedTooToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CheckedTooToolStripMenuItem.Text = "Checked Too"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.IndexToolStripMenuItem, Me.SearchToolStripMenuItem, Me.toolStripSeparator7, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.IndexToolStripMenuItem.Text = "&Index"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(119, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'SampleToolStrip
        '
        Me.SampleToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.SampleToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.PrintToolStripButton, Me.toolStripSeparator, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator1, Me.HelpToolStripButton})
        Me.SampleToolStrip.Location = New System.Drawing.Point(3, 24)
        Me.SampleToolStrip.Name = "SampleToolStrip"
        Me.SampleToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.SampleToolStrip.Size = New System.Drawing.Size(208, 25)
        Me.SampleToolStrip.TabIndex = 1
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Enabled = False
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Enabled = False
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'chkSystemMenu
        '
        Me.chkSystemMenu.AutoSize = True
        Me.chkSystemMenu.Location = New System.Drawing.Point(16, 344)
        Me.chkSystemMenu.Name = "chkSystemMenu"
        Me.chkSystemMenu.Size = New System.Drawing.Size(202, 17)
        Me.chkSystemMenu.TabIndex = 200
        Me.chkSystemMenu.Text = "Match window bar to window borders"
        Me.chkSystemMenu.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'pagColorScheme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.chkSystemMenu)
        Me.Controls.Add(Me.chkInterfaceEnableGradient)
        Me.Controls.Add(Me.lblSchemeVariant)
        Me.Controls.Add(Me.cboSchemeVariant)
        Me.Controls.Add(Me.cboColorScheme)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SampleWindowPanel)
        Me.Name = "pagColorScheme"
        Me.Size = New System.Drawing.Size(456, 384)
        Me.SampleWindowPanel.ResumeLayout(False)
        Me.SampleToolStripContainer.BottomToolStripPanel.ResumeLayout(False)
        Me.SampleToolStripContainer.BottomToolStripPanel.PerformLayout()
        Me.SampleToolStripContainer.ContentPanel.ResumeLayout(False)
        Me.SampleToolStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.SampleToolStripContainer.TopToolStripPanel.PerformLayout()
        Me.SampleToolStripContainer.ResumeLayout(False)
        Me.SampleToolStripContainer.PerformLayout()
        Me.SampleStatusStrip.ResumeLayout(False)
        Me.SampleStatusStrip.PerformLayout()
        Me.SampleGradientPanel.ResumeLayout(False)
        Me.SampleMinistrip.ResumeLayout(False)
        Me.SampleMinistrip.PerformLayout()
        Me.SampleMenuStrip.ResumeLayout(False)
        Me.SampleMenuStrip.PerformLayout()
        Me.SampleToolStrip.ResumeLayout(False)
        Me.SampleToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkInterfaceEnableGradient As System.Windows.Forms.CheckBox
    Friend WithEvents lblSchemeVariant As System.Windows.Forms.Label
    Friend WithEvents cboSchemeVariant As System.Windows.Forms.ComboBox
    Friend WithEvents cboColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SampleWindowPanel As System.Windows.Forms.Panel
    Friend WithEvents SampleToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SampleStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SampleGradientPanel As System.Windows.Forms.Panel
    Friend WithEvents SampleButton2 As System.Windows.Forms.Button
    Friend WithEvents SampleButton1 As System.Windows.Forms.Button
    Friend WithEvents SampleMinistrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tbTransparencyNone As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbTransparencyKeyed As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbTransparencyAlpha As System.Windows.Forms.ToolStripButton
    Friend WithEvents SampleMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SampleToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckedTooToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkSystemMenu As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
