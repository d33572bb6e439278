<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NPSLayerList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NPSLayerList))
        Me.tsOperations = New System.Windows.Forms.ToolStrip()
        Me.tbNewLayer = New System.Windows.Forms.ToolStripButton()
        Me.tbDeleteLayer = New System.Windows.Forms.ToolStripButton()
        Me.tbMergeDown = New System.Windows.Forms.ToolStripButton()
        Me.tbDuplicate = New System.Windows.Forms.ToolStripButton()
        Me.tbHideList = New System.Windows.Forms.ToolStripButton()
        Me.tbAlwaysShowLayerList = New System.Windows.Forms.ToolStripButton()
        Me.tbCompact = New System.Windows.Forms.ToolStripButton()
        Me.tbFrameMode = New System.Windows.Forms.ToolStripButton()
        Me.tbShowAll = New System.Windows.Forms.ToolStripButton()
        Me.tbHideAll = New System.Windows.Forms.ToolStripButton()
        Me.pnlLayersOuter = New System.Windows.Forms.Panel()
        Me.pnlLayersInner = New System.Windows.Forms.Panel()
        Me.LayerScroll = New System.Windows.Forms.VScrollBar()
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextLocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOutline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextBlendingMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextBlendingModeAlpha = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextColorMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextColorModeTrueColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextTransparencyMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlphaChannelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacity10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextOpacityCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToSetCustomOpacityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HoldCtrlAndRollMouseWheelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMask = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskEnable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextMaskSwap = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskToLayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMaskFromAbove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextSepBlendingMode = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextDuplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextPasteAsNewLayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextCropToContent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFitToCanvas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextScroll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextRasterize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextDecompose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextCompose = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuContextMergeDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextMergeVisible = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContextFlattenImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsOperations.SuspendLayout()
        Me.pnlLayersOuter.SuspendLayout()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsOperations
        '
        Me.tsOperations.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOperations.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbNewLayer, Me.tbDeleteLayer, Me.tbMergeDown, Me.tbDuplicate, Me.tbHideList, Me.tbAlwaysShowLayerList, Me.tbCompact, Me.tbFrameMode, Me.tbShowAll, Me.tbHideAll})
        Me.tsOperations.Location = New System.Drawing.Point(0, 0)
        Me.tsOperations.Name = "tsOperations"
        Me.tsOperations.Size = New System.Drawing.Size(110, 25)
        Me.tsOperations.TabIndex = 0
        Me.tsOperations.Text = "ToolStrip1"
        '
        'tbNewLayer
        '
        Me.tbNewLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbNewLayer.Image = CType(resources.GetObject("tbNewLayer.Image"), System.Drawing.Image)
        Me.tbNewLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbNewLayer.Name = "tbNewLayer"
        Me.tbNewLayer.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.tbNewLayer.Size = New System.Drawing.Size(23, 22)
        Me.tbNewLayer.Text = "New Layer"
        '
        'tbDeleteLayer
        '
        Me.tbDeleteLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDeleteLayer.Image = CType(resources.GetObject("tbDeleteLayer.Image"), System.Drawing.Image)
        Me.tbDeleteLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDeleteLayer.Name = "tbDeleteLayer"
        Me.tbDeleteLayer.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.tbDeleteLayer.Size = New System.Drawing.Size(23, 22)
        Me.tbDeleteLayer.Text = "Delete Layer"
        '
        'tbMergeDown
        '
        Me.tbMergeDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMergeDown.Image = My.Resources.Resources.arrow_bottom_center
        Me.tbMergeDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMergeDown.Name = "tbMergeDown"
        Me.tbMergeDown.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.tbMergeDown.Size = New System.Drawing.Size(23, 22)
        Me.tbMergeDown.Text = "Merge Down"
        '
        'tbDuplicate
        '
        Me.tbDuplicate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDuplicate.Image = CType(resources.GetObject("tbDuplicate.Image"), System.Drawing.Image)
        Me.tbDuplicate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDuplicate.Name = "tbDuplicate"
        Me.tbDuplicate.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.tbDuplicate.Size = New System.Drawing.Size(23, 22)
        Me.tbDuplicate.Text = "Duplicate"
        '
        'tbHideList
        '
        Me.tbHideList.AutoSize = False
        Me.tbHideList.AutoToolTip = False
        Me.tbHideList.Image = My.Resources.Resources.Close
        Me.tbHideList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbHideList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHideList.Margin = New System.Windows.Forms.Padding(0)
        Me.tbHideList.Name = "tbHideList"
        Me.tbHideList.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbHideList.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbHideList.Size = New System.Drawing.Size(180, 22)
        Me.tbHideList.Tag = "noscale"
        Me.tbHideList.Text = "Close Layer List"
        Me.tbHideList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbAlwaysShowLayerList
        '
        Me.tbAlwaysShowLayerList.AutoSize = False
        Me.tbAlwaysShowLayerList.AutoToolTip = False
        Me.tbAlwaysShowLayerList.CheckOnClick = True
        Me.tbAlwaysShowLayerList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbAlwaysShowLayerList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAlwaysShowLayerList.Margin = New System.Windows.Forms.Padding(0)
        Me.tbAlwaysShowLayerList.Name = "tbAlwaysShowLayerList"
        Me.tbAlwaysShowLayerList.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbAlwaysShowLayerList.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbAlwaysShowLayerList.Size = New System.Drawing.Size(180, 22)
        Me.tbAlwaysShowLayerList.Tag = "noscale"
        Me.tbAlwaysShowLayerList.Text = "Always Show Layer List"
        Me.tbAlwaysShowLayerList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbCompact
        '
        Me.tbCompact.AutoSize = False
        Me.tbCompact.AutoToolTip = False
        Me.tbCompact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCompact.Name = "tbCompact"
        Me.tbCompact.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbCompact.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbCompact.Size = New System.Drawing.Size(180, 22)
        Me.tbCompact.Tag = "noscale"
        Me.tbCompact.Text = "Compact List"
        Me.tbCompact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbFrameMode
        '
        Me.tbFrameMode.AutoSize = False
        Me.tbFrameMode.AutoToolTip = False
        Me.tbFrameMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFrameMode.Name = "tbFrameMode"
        Me.tbFrameMode.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbFrameMode.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbFrameMode.Size = New System.Drawing.Size(180, 22)
        Me.tbFrameMode.Text = "Display Layers as Frames"
        Me.tbFrameMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbShowAll
        '
        Me.tbShowAll.AutoSize = False
        Me.tbShowAll.AutoToolTip = False
        Me.tbShowAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbShowAll.Name = "tbShowAll"
        Me.tbShowAll.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbShowAll.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbShowAll.Size = New System.Drawing.Size(180, 22)
        Me.tbShowAll.Tag = "noscale"
        Me.tbShowAll.Text = "Show All"
        Me.tbShowAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbHideAll
        '
        Me.tbHideAll.AutoSize = False
        Me.tbHideAll.AutoToolTip = False
        Me.tbHideAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHideAll.Name = "tbHideAll"
        Me.tbHideAll.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbHideAll.Padding = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.tbHideAll.Size = New System.Drawing.Size(180, 22)
        Me.tbHideAll.Tag = "noscale"
        Me.tbHideAll.Text = "Hide All"
        Me.tbHideAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLayersOuter
        '
        Me.pnlLayersOuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlLayersOuter.Controls.Add(Me.pnlLayersInner)
        Me.pnlLayersOuter.Location = New System.Drawing.Point(0, 24)
        Me.pnlLayersOuter.Name = "pnlLayersOuter"
        Me.pnlLayersOuter.Size = New System.Drawing.Size(96, 200)
        Me.pnlLayersOuter.TabIndex = 1
        '
        'pnlLayersInner
        '
        Me.pnlLayersInner.Location = New System.Drawing.Point(0, 0)
        Me.pnlLayersInner.Name = "pnlLayersInner"
        Me.pnlLayersInner.Size = New System.Drawing.Size(96, 128)
        Me.pnlLayersInner.TabIndex = 0
        '
        'LayerScroll
        '
        Me.LayerScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LayerScroll.LargeChange = 4
        Me.LayerScroll.Location = New System.Drawing.Point(96, 24)
        Me.LayerScroll.Name = "LayerScroll"
        Me.LayerScroll.Size = New System.Drawing.Size(16, 200)
        Me.LayerScroll.TabIndex = 2
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextProperties, Me.ToolStripMenuItem10, Me.mnuContextVisible, Me.mnuContextLocked, Me.mnuContextOutline, Me.ToolStripMenuItem5, Me.mnuContextBlendingMode, Me.mnuContextColorMode, Me.mnuContextTransparencyMode, Me.mnuContextOpacity, Me.mnuContextMask, Me.mnuContextSepBlendingMode, Me.mnuContextDuplicate, Me.mnuContextRename, Me.mnuContextDelete, Me.ToolStripMenuItem2, Me.mnuContextCopyToClipboard, Me.mnuContextPasteAsNewLayer, Me.ToolStripMenuItem3, Me.mnuContextCropToContent, Me.mnuContextFitToCanvas, Me.mnuContextScroll, Me.ToolStripMenuItem11, Me.mnuContextRasterize, Me.ToolStripMenuItem4, Me.mnuContextDecompose, Me.mnuContextCompose, Me.ToolStripMenuItem6, Me.mnuContextMergeDown, Me.mnuContextMergeVisible, Me.mnuContextFlattenImage})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(181, 580)
        '
        'mnuContextProperties
        '
        Me.mnuContextProperties.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuContextProperties.Name = "mnuContextProperties"
        Me.mnuContextProperties.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextProperties.Tag = "UiActiveLayerProperties"
        Me.mnuContextProperties.Text = "Properties..."
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextVisible
        '
        Me.mnuContextVisible.Name = "mnuContextVisible"
        Me.mnuContextVisible.ShortcutKeyDisplayString = "Shift+Space"
        Me.mnuContextVisible.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextVisible.Text = "Visible"
        '
        'mnuContextLocked
        '
        Me.mnuContextLocked.Name = "mnuContextLocked"
        Me.mnuContextLocked.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextLocked.Text = "Locked"
        '
        'mnuContextOutline
        '
        Me.mnuContextOutline.Name = "mnuContextOutline"
        Me.mnuContextOutline.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextOutline.Text = "Outline"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextBlendingMode
        '
        Me.mnuContextBlendingMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextBlendingModeAlpha})
        Me.mnuContextBlendingMode.Name = "mnuContextBlendingMode"
        Me.mnuContextBlendingMode.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextBlendingMode.Text = "Blending Mode"
        '
        'mnuContextBlendingModeAlpha
        '
        Me.mnuContextBlendingModeAlpha.Checked = True
        Me.mnuContextBlendingModeAlpha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextBlendingModeAlpha.Name = "mnuContextBlendingModeAlpha"
        Me.mnuContextBlendingModeAlpha.Size = New System.Drawing.Size(114, 22)
        Me.mnuContextBlendingModeAlpha.Text = "Normal"
        '
        'mnuContextColorMode
        '
        Me.mnuContextColorMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextColorModeTrueColor})
        Me.mnuContextColorMode.Name = "mnuContextColorMode"
        Me.mnuContextColorMode.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextColorMode.Text = "Color Mode"
        '
        'mnuContextColorModeTrueColor
        '
        Me.mnuContextColorModeTrueColor.Checked = True
        Me.mnuContextColorModeTrueColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextColorModeTrueColor.Name = "mnuContextColorModeTrueColor"
        Me.mnuContextColorModeTrueColor.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextColorModeTrueColor.Text = "True Color"
        '
        'mnuContextTransparencyMode
        '
        Me.mnuContextTransparencyMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlphaChannelToolStripMenuItem})
        Me.mnuContextTransparencyMode.Name = "mnuContextTransparencyMode"
        Me.mnuContextTransparencyMode.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextTransparencyMode.Text = "Transparency Mode"
        '
        'AlphaChannelToolStripMenuItem
        '
        Me.AlphaChannelToolStripMenuItem.Checked = True
        Me.AlphaChannelToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlphaChannelToolStripMenuItem.Name = "AlphaChannelToolStripMenuItem"
        Me.AlphaChannelToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AlphaChannelToolStripMenuItem.Text = "Alpha Channel"
        '
        'mnuContextOpacity
        '
        Me.mnuContextOpacity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextOpacity100, Me.mnuContextOpacity90, Me.mnuContextOpacity75, Me.mnuContextOpacity50, Me.mnuContextOpacity25, Me.mnuContextOpacity10, Me.mnuContextOpacityCustom, Me.ToolStripMenuItem1, Me.ToSetCustomOpacityToolStripMenuItem, Me.HoldCtrlAndRollMouseWheelToolStripMenuItem})
        Me.mnuContextOpacity.Name = "mnuContextOpacity"
        Me.mnuContextOpacity.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextOpacity.Text = "Opacity"
        '
        'mnuContextOpacity100
        '
        Me.mnuContextOpacity100.Name = "mnuContextOpacity100"
        Me.mnuContextOpacity100.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity100.Text = "100%"
        '
        'mnuContextOpacity90
        '
        Me.mnuContextOpacity90.Name = "mnuContextOpacity90"
        Me.mnuContextOpacity90.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity90.Text = "90%"
        '
        'mnuContextOpacity75
        '
        Me.mnuContextOpacity75.Name = "mnuContextOpacity75"
        Me.mnuContextOpacity75.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity75.Text = "75%"
        '
        'mnuContextOpacity50
        '
        Me.mnuContextOpacity50.Name = "mnuContextOpacity50"
        Me.mnuContextOpacity50.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity50.Text = "50%"
        '
        'mnuContextOpacity25
        '
        Me.mnuContextOpacity25.Name = "mnuContextOpacity25"
        Me.mnuContextOpacity25.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity25.Text = "25%"
        '
        'mnuContextOpacity10
        '
        Me.mnuContextOpacity10.Name = "mnuContextOpacity10"
        Me.mnuContextOpacity10.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacity10.Text = "10%"
        '
        'mnuContextOpacityCustom
        '
        Me.mnuContextOpacityCustom.Checked = True
        Me.mnuContextOpacityCustom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextOpacityCustom.Name = "mnuContextOpacityCustom"
        Me.mnuContextOpacityCustom.Size = New System.Drawing.Size(242, 22)
        Me.mnuContextOpacityCustom.Text = "Custom"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(239, 6)
        '
        'ToSetCustomOpacityToolStripMenuItem
        '
        Me.ToSetCustomOpacityToolStripMenuItem.Enabled = False
        Me.ToSetCustomOpacityToolStripMenuItem.Name = "ToSetCustomOpacityToolStripMenuItem"
        Me.ToSetCustomOpacityToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.ToSetCustomOpacityToolStripMenuItem.Text = "To set custom opacity, hold Ctrl"
        '
        'HoldCtrlAndRollMouseWheelToolStripMenuItem
        '
        Me.HoldCtrlAndRollMouseWheelToolStripMenuItem.Enabled = False
        Me.HoldCtrlAndRollMouseWheelToolStripMenuItem.Name = "HoldCtrlAndRollMouseWheelToolStripMenuItem"
        Me.HoldCtrlAndRollMouseWheelToolStripMenuItem.Size = New System.Drawing.Size(242, 22)
        Me.HoldCtrlAndRollMouseWheelToolStripMenuItem.Text = "and roll mouse wheel over layer"
        '
        'mnuContextMask
        '
        Me.mnuContextMask.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextMaskEnable, Me.mnuContextMaskCreate, Me.mnuContextMaskDelete, Me.ToolStripMenuItem7, Me.mnuContextMaskSwap, Me.mnuContextMaskEdit, Me.mnuContextMaskToLayer, Me.mnuContextMaskFromAbove})
        Me.mnuContextMask.Name = "mnuContextMask"
        Me.mnuContextMask.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextMask.Text = "Mask"
        '
        'mnuContextMaskEnable
        '
        Me.mnuContextMaskEnable.Checked = True
        Me.mnuContextMaskEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuContextMaskEnable.Name = "mnuContextMaskEnable"
        Me.mnuContextMaskEnable.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskEnable.Text = "Enable Mask"
        '
        'mnuContextMaskCreate
        '
        Me.mnuContextMaskCreate.Name = "mnuContextMaskCreate"
        Me.mnuContextMaskCreate.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskCreate.Text = "Create New Empty Mask"
        '
        'mnuContextMaskDelete
        '
        Me.mnuContextMaskDelete.Name = "mnuContextMaskDelete"
        Me.mnuContextMaskDelete.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskDelete.Text = "Delete Mask"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(200, 6)
        '
        'mnuContextMaskSwap
        '
        Me.mnuContextMaskSwap.Name = "mnuContextMaskSwap"
        Me.mnuContextMaskSwap.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskSwap.Text = "Swap Alpha and Mask"
        '
        'mnuContextMaskEdit
        '
        Me.mnuContextMaskEdit.Name = "mnuContextMaskEdit"
        Me.mnuContextMaskEdit.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskEdit.Text = "Edit Mask"
        Me.mnuContextMaskEdit.Visible = False
        '
        'mnuContextMaskToLayer
        '
        Me.mnuContextMaskToLayer.Name = "mnuContextMaskToLayer"
        Me.mnuContextMaskToLayer.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskToLayer.Text = "Mask to Layer"
        '
        'mnuContextMaskFromAbove
        '
        Me.mnuContextMaskFromAbove.Name = "mnuContextMaskFromAbove"
        Me.mnuContextMaskFromAbove.Size = New System.Drawing.Size(203, 22)
        Me.mnuContextMaskFromAbove.Text = "Mask from Layer Above"
        '
        'mnuContextSepBlendingMode
        '
        Me.mnuContextSepBlendingMode.Name = "mnuContextSepBlendingMode"
        Me.mnuContextSepBlendingMode.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextDuplicate
        '
        Me.mnuContextDuplicate.Name = "mnuContextDuplicate"
        Me.mnuContextDuplicate.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextDuplicate.Text = "Duplicate"
        '
        'mnuContextRename
        '
        Me.mnuContextRename.Name = "mnuContextRename"
        Me.mnuContextRename.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRename.Tag = "UiRenameActiveLayer"
        Me.mnuContextRename.Text = "Rename"
        '
        'mnuContextDelete
        '
        Me.mnuContextDelete.Name = "mnuContextDelete"
        Me.mnuContextDelete.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextDelete.Text = "Delete"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextCopyToClipboard
        '
        Me.mnuContextCopyToClipboard.Name = "mnuContextCopyToClipboard"
        Me.mnuContextCopyToClipboard.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextCopyToClipboard.Tag = "CopyActiveLayerToClipboard"
        Me.mnuContextCopyToClipboard.Text = "Copy to Clipboard"
        '
        'mnuContextPasteAsNewLayer
        '
        Me.mnuContextPasteAsNewLayer.Enabled = False
        Me.mnuContextPasteAsNewLayer.Name = "mnuContextPasteAsNewLayer"
        Me.mnuContextPasteAsNewLayer.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextPasteAsNewLayer.Text = "Paste as New Layer"
        Me.mnuContextPasteAsNewLayer.Visible = False
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextCropToContent
        '
        Me.mnuContextCropToContent.Name = "mnuContextCropToContent"
        Me.mnuContextCropToContent.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextCropToContent.Tag = "CropToContent"
        Me.mnuContextCropToContent.Text = "Crop to Content"
        '
        'mnuContextFitToCanvas
        '
        Me.mnuContextFitToCanvas.Name = "mnuContextFitToCanvas"
        Me.mnuContextFitToCanvas.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFitToCanvas.Tag = "FitToCanvas"
        Me.mnuContextFitToCanvas.Text = "Fit to Canvas"
        '
        'mnuContextScroll
        '
        Me.mnuContextScroll.Name = "mnuContextScroll"
        Me.mnuContextScroll.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextScroll.Text = "Scroll into View"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextRasterize
        '
        Me.mnuContextRasterize.Enabled = False
        Me.mnuContextRasterize.Name = "mnuContextRasterize"
        Me.mnuContextRasterize.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextRasterize.Tag = "RasterizeActiveLayer"
        Me.mnuContextRasterize.Text = "Rasterize"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextDecompose
        '
        Me.mnuContextDecompose.Name = "mnuContextDecompose"
        Me.mnuContextDecompose.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextDecompose.Text = "Decompose"
        '
        'mnuContextCompose
        '
        Me.mnuContextCompose.Name = "mnuContextCompose"
        Me.mnuContextCompose.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextCompose.Text = "Compose"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(177, 6)
        '
        'mnuContextMergeDown
        '
        Me.mnuContextMergeDown.Name = "mnuContextMergeDown"
        Me.mnuContextMergeDown.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextMergeDown.Text = "Merge Down"
        '
        'mnuContextMergeVisible
        '
        Me.mnuContextMergeVisible.Name = "mnuContextMergeVisible"
        Me.mnuContextMergeVisible.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextMergeVisible.Tag = "MergeVisible"
        Me.mnuContextMergeVisible.Text = "Merge Visible"
        '
        'mnuContextFlattenImage
        '
        Me.mnuContextFlattenImage.Name = "mnuContextFlattenImage"
        Me.mnuContextFlattenImage.Size = New System.Drawing.Size(180, 22)
        Me.mnuContextFlattenImage.Tag = "FlattenImage"
        Me.mnuContextFlattenImage.Text = "Flatten Image"
        '
        'NPSLayerList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.LayerScroll)
        Me.Controls.Add(Me.pnlLayersOuter)
        Me.Controls.Add(Me.tsOperations)
        Me.Name = "NPSLayerList"
        Me.Size = New System.Drawing.Size(110, 226)
        Me.tsOperations.ResumeLayout(False)
        Me.tsOperations.PerformLayout()
        Me.pnlLayersOuter.ResumeLayout(False)
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsOperations As ToolStrip
    Friend WithEvents tbNewLayer As ToolStripButton
    Friend WithEvents tbDeleteLayer As ToolStripButton
    Friend WithEvents tbMergeDown As ToolStripButton
    Friend WithEvents pnlLayersOuter As Panel
    Friend WithEvents LayerScroll As VScrollBar
    Friend WithEvents pnlLayersInner As Panel
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents mnuContextVisible As ToolStripMenuItem
    Friend WithEvents mnuContextSepBlendingMode As ToolStripSeparator
    Friend WithEvents mnuContextDuplicate As ToolStripMenuItem
    Friend WithEvents mnuContextRename As ToolStripMenuItem
    Friend WithEvents mnuContextDelete As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuContextCopyToClipboard As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents mnuContextBlendingMode As ToolStripMenuItem
    Friend WithEvents mnuContextPasteAsNewLayer As ToolStripMenuItem
    Friend WithEvents mnuContextRasterize As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents mnuContextMergeDown As ToolStripMenuItem
    Friend WithEvents mnuContextMergeVisible As ToolStripMenuItem
    Friend WithEvents mnuContextFlattenImage As ToolStripMenuItem
    Friend WithEvents mnuContextBlendingModeAlpha As ToolStripMenuItem
    Friend WithEvents tbDuplicate As ToolStripButton
    Friend WithEvents tbHideList As ToolStripButton
    Friend WithEvents tbAlwaysShowLayerList As ToolStripButton
    Friend WithEvents mnuContextLocked As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents mnuContextProperties As ToolStripMenuItem
    Friend WithEvents tbCompact As ToolStripButton
    Friend WithEvents mnuContextCropToContent As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents mnuContextOpacity As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity100 As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity90 As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity75 As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity50 As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity25 As ToolStripMenuItem
    Friend WithEvents mnuContextOpacity10 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ToSetCustomOpacityToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HoldCtrlAndRollMouseWheelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuContextOpacityCustom As ToolStripMenuItem
    Friend WithEvents mnuContextDecompose As ToolStripMenuItem
    Friend WithEvents mnuContextCompose As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents mnuContextMask As ToolStripMenuItem
    Friend WithEvents mnuContextMaskCreate As ToolStripMenuItem
    Friend WithEvents mnuContextMaskDelete As ToolStripMenuItem
    Friend WithEvents mnuContextMaskSwap As ToolStripMenuItem
    Friend WithEvents mnuContextMaskEdit As ToolStripMenuItem
    Friend WithEvents mnuContextMaskEnable As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents mnuContextMaskToLayer As ToolStripMenuItem
    Friend WithEvents mnuContextMaskFromAbove As ToolStripMenuItem
    Friend WithEvents mnuContextColorMode As ToolStripMenuItem
    Friend WithEvents mnuContextColorModeTrueColor As ToolStripMenuItem
    Friend WithEvents mnuContextOutline As ToolStripMenuItem
    Friend WithEvents mnuContextFitToCanvas As ToolStripMenuItem
    Friend WithEvents mnuContextScroll As ToolStripMenuItem
    Friend WithEvents mnuContextTransparencyMode As ToolStripMenuItem
    Friend WithEvents AlphaChannelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tbShowAll As ToolStripButton
    Friend WithEvents tbHideAll As ToolStripButton
    Friend WithEvents tbFrameMode As ToolStripButton
End Class
