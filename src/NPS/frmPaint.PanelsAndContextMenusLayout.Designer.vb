Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPaint))
        Dim NPSTextureBrush1 As NPSTextureBrush = New NPSTextureBrush()
        Me.pnlDragon.Location = New System.Drawing.Point(360, 218)
        Me.pnlDragon.Name = "pnlDragon"
        Me.pnlDragon.Size = New System.Drawing.Size(232, 168)
        Me.pnlDragon.TabIndex = 23
        Me.pnlDragon.Visible = False
        Me.cmdFileDropNewLayer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFileDropNewLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFileDropNewLayer.Location = New System.Drawing.Point(120, 88)
        Me.cmdFileDropNewLayer.Name = "cmdFileDropNewLayer"
        Me.cmdFileDropNewLayer.Size = New System.Drawing.Size(104, 72)
        Me.cmdFileDropNewLayer.TabIndex = 3
        Me.cmdFileDropNewLayer.Text = "Add as New Layer"
        Me.cmdFileDropNewLayer.UseVisualStyleBackColor = False
        Me.cmdFileDropSelection.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFileDropSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFileDropSelection.Location = New System.Drawing.Point(8, 88)
        Me.cmdFileDropSelection.Name = "cmdFileDropSelection"
        Me.cmdFileDropSelection.Size = New System.Drawing.Size(104, 72)
        Me.cmdFileDropSelection.TabIndex = 2
        Me.cmdFileDropSelection.Text = "Create Selection"
        Me.cmdFileDropSelection.UseVisualStyleBackColor = False
        Me.cmdFileDropNewWindow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFileDropNewWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFileDropNewWindow.Location = New System.Drawing.Point(120, 8)
        Me.cmdFileDropNewWindow.Name = "cmdFileDropNewWindow"
        Me.cmdFileDropNewWindow.Size = New System.Drawing.Size(104, 72)
        Me.cmdFileDropNewWindow.TabIndex = 1
        Me.cmdFileDropNewWindow.Text = "Open in New Window"
        Me.cmdFileDropNewWindow.UseVisualStyleBackColor = False
        Me.cmdFileDropCurrentWindow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFileDropCurrentWindow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFileDropCurrentWindow.Location = New System.Drawing.Point(8, 8)
        Me.cmdFileDropCurrentWindow.Name = "cmdFileDropCurrentWindow"
        Me.cmdFileDropCurrentWindow.Size = New System.Drawing.Size(104, 72)
        Me.cmdFileDropCurrentWindow.TabIndex = 0
        Me.cmdFileDropCurrentWindow.Text = "Open in This Window"
        Me.cmdFileDropCurrentWindow.UseVisualStyleBackColor = False
        '
        'Canvas
        '
        Me.Canvas.AnimationRepeat = False
        Me.Canvas.BlockVisualUpdates = False
        Me.Canvas.CanvasContextMenuStrip = Nothing
        Me.Canvas.CloneSourceDefining = CType(False, Object)
        Me.Canvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Canvas.LineWidth = 0
        Me.Canvas.Location = New System.Drawing.Point(0, 0)
        Me.Canvas.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Canvas.MaskEditMode = False
        Me.Canvas.Name = "Canvas"
        Me.Canvas.PaintCursor = mdlPaintForm.NPSPaintCursor.Unavailable
        Me.Canvas.PaintDashCustomPattern = resources.GetString("Canvas.PaintDashCustomPattern")
        Me.Canvas.SelectionContextMenuStrip = Me.mnuCSelection
        Me.Canvas.Size = New System.Drawing.Size(649, 533)
        Me.Canvas.TabIndex = 0
        Me.Canvas.TextureBrushTexture = NPSTextureBrush1
        '
        'mnuCSelection
        '
        Me.mnuCSelection.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCSelectionPlaceSelection, Me.mnuCSelectionNewLayer, Me.ToolStripSeparator19, Me.mnuCSelectionCut, Me.mnuCSelectionCopy, Me.mnuCSelectionCopyMerged, Me.mnuCSelectionPaste, Me.mnuCSelectionDelete, Me.mnuCSelectionRippleDelete, Me.ToolStripSeparator18, Me.mnuCSelectionCrop, Me.ToolStripMenuItem9, Me.mnuCSelectionSelectAll, Me.mnuCSelectionDeselect, Me.mnuCSelectionInvert, Me.mnuCSelectionRefine, Me.mnuCSelectionMove, Me.ToolStripMenuItem27, Me.mnuCSelectionCompositingMode})
        Me.mnuCSelection.Name = "mnuCSelection"
        Me.mnuCSelection.Size = New System.Drawing.Size(229, 358)
        '
        'mnuCSelectionPlaceSelection
        '
        Me.mnuCSelectionPlaceSelection.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuCSelectionPlaceSelection.Name = "mnuCSelectionPlaceSelection"
        Me.mnuCSelectionPlaceSelection.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionPlaceSelection.Text = "Place Selection"
        '
        'mnuCSelectionNewLayer
        '
        Me.mnuCSelectionNewLayer.Name = "mnuCSelectionNewLayer"
        Me.mnuCSelectionNewLayer.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionNewLayer.Text = "New Layer from Selection"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(225, 6)
        '
        'mnuCSelectionCut
        '
        Me.mnuCSelectionCut.Name = "mnuCSelectionCut"
        Me.mnuCSelectionCut.ShortcutKeyDisplayString = "Ctrl+X"
        Me.mnuCSelectionCut.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionCut.Text = "Cut"
        '
        'mnuCSelectionCopy
        '
        Me.mnuCSelectionCopy.Name = "mnuCSelectionCopy"
        Me.mnuCSelectionCopy.ShortcutKeyDisplayString = "Ctrl+C"
        Me.mnuCSelectionCopy.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionCopy.Text = "Copy"
        '
        'mnuCSelectionCopyMerged
        '
        Me.mnuCSelectionCopyMerged.Name = "mnuCSelectionCopyMerged"
        Me.mnuCSelectionCopyMerged.ShortcutKeyDisplayString = "Ctrl+Shift+C"
        Me.mnuCSelectionCopyMerged.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionCopyMerged.Text = "Copy Merged"
        '
        'mnuCSelectionPaste
        '
        Me.mnuCSelectionPaste.Name = "mnuCSelectionPaste"
        Me.mnuCSelectionPaste.ShortcutKeyDisplayString = "Ctrl+V"
        Me.mnuCSelectionPaste.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionPaste.Text = "Paste"
        '
        'mnuCSelectionDelete
        '
        Me.mnuCSelectionDelete.Name = "mnuCSelectionDelete"
        Me.mnuCSelectionDelete.ShortcutKeyDisplayString = "Del"
        Me.mnuCSelectionDelete.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionDelete.Text = "Delete"
        '
        'mnuCSelectionRippleDelete
        '
        Me.mnuCSelectionRippleDelete.Name = "mnuCSelectionRippleDelete"
        Me.mnuCSelectionRippleDelete.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionRippleDelete.Text = "Ripple Delete"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(225, 6)
        '
        'mnuCSelectionCrop
        '
        Me.mnuCSelectionCrop.Name = "mnuCSelectionCrop"
        Me.mnuCSelectionCrop.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionCrop.Text = "Crop Image to Selection"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(225, 6)
        '
        'mnuCSelectionSelectAll
        '
        Me.mnuCSelectionSelectAll.Name = "mnuCSelectionSelectAll"
        Me.mnuCSelectionSelectAll.ShortcutKeyDisplayString = "Ctrl+A"
        Me.mnuCSelectionSelectAll.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionSelectAll.Text = "Select All"
        '
        'mnuCSelectionDeselect
        '
        Me.mnuCSelectionDeselect.Name = "mnuCSelectionDeselect"
        Me.mnuCSelectionDeselect.ShortcutKeyDisplayString = "Ctrl+D"
        Me.mnuCSelectionDeselect.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionDeselect.Text = "Deselect"
        '
        'mnuCSelectionInvert
        '
        Me.mnuCSelectionInvert.Name = "mnuCSelectionInvert"
        Me.mnuCSelectionInvert.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionInvert.Text = "Invert"
        '
        'mnuCSelectionRefine
        '
        Me.mnuCSelectionRefine.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCSelectionRefineFillWidth, Me.mnuCSelectionRefineFillHeight, Me.ToolStripMenuItem8, Me.mnuCSelectionRefineFillLeft, Me.mnuCSelectionRefineFillRight, Me.mnuCSelectionRefineFillUp, Me.mnuCSelectionRefineFillDown, Me.ToolStripMenuItem10, Me.mnuCSelectionRefineExpand, Me.mnuCSelectionRefineShrink})
        Me.mnuCSelectionRefine.Name = "mnuCSelectionRefine"
        Me.mnuCSelectionRefine.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionRefine.Text = "Refine"
        '
        'mnuCSelectionRefineFillWidth
        '
        Me.mnuCSelectionRefineFillWidth.Name = "mnuCSelectionRefineFillWidth"
        Me.mnuCSelectionRefineFillWidth.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillWidth.Text = "Fill Width"
        '
        'mnuCSelectionRefineFillHeight
        '
        Me.mnuCSelectionRefineFillHeight.Name = "mnuCSelectionRefineFillHeight"
        Me.mnuCSelectionRefineFillHeight.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillHeight.Text = "Fill Height"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(125, 6)
        '
        'mnuCSelectionRefineFillLeft
        '
        Me.mnuCSelectionRefineFillLeft.Name = "mnuCSelectionRefineFillLeft"
        Me.mnuCSelectionRefineFillLeft.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillLeft.Text = "Fill Left"
        '
        'mnuCSelectionRefineFillRight
        '
        Me.mnuCSelectionRefineFillRight.Name = "mnuCSelectionRefineFillRight"
        Me.mnuCSelectionRefineFillRight.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillRight.Text = "Fill Right"
        '
        'mnuCSelectionRefineFillUp
        '
        Me.mnuCSelectionRefineFillUp.Name = "mnuCSelectionRefineFillUp"
        Me.mnuCSelectionRefineFillUp.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillUp.Text = "Fill Up"
        '
        'mnuCSelectionRefineFillDown
        '
        Me.mnuCSelectionRefineFillDown.Name = "mnuCSelectionRefineFillDown"
        Me.mnuCSelectionRefineFillDown.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineFillDown.Text = "Fill Down"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(125, 6)
        '
        'mnuCSelectionRefineExpand
        '
        Me.mnuCSelectionRefineExpand.Name = "mnuCSelectionRefineExpand"
        Me.mnuCSelectionRefineExpand.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineExpand.Text = "Expand"
        '
        'mnuCSelectionRefineShrink
        '
        Me.mnuCSelectionRefineShrink.Name = "mnuCSelectionRefineShrink"
        Me.mnuCSelectionRefineShrink.Size = New System.Drawing.Size(128, 22)
        Me.mnuCSelectionRefineShrink.Text = "Shrink"
        '
        'mnuCSelectionMove
        '
        Me.mnuCSelectionMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCSelectionMoveLeft, Me.mnuCSelectionMoveRight, Me.mnuCSelectionMoveTop, Me.mnuCSelectionMoveBottom, Me.ToolStripMenuItem29, Me.mnuCSelectionMoveCenter, Me.mnuCSelectionMoveCenterHoriz, Me.mnuCSelectionMoveCenterVert, Me.ToolStripMenuItem3, Me.mnuCSelectionMoveOriginCanvas, Me.mnuCSelectionMoveOriginLayer, Me.mnuCSelectionMoveOriginViewport})
        Me.mnuCSelectionMove.Name = "mnuCSelectionMove"
        Me.mnuCSelectionMove.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionMove.Text = "Move"
        '
        'mnuCSelectionMoveLeft
        '
        Me.mnuCSelectionMoveLeft.Name = "mnuCSelectionMoveLeft"
        Me.mnuCSelectionMoveLeft.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveLeft.Text = "Left"
        '
        'mnuCSelectionMoveRight
        '
        Me.mnuCSelectionMoveRight.Name = "mnuCSelectionMoveRight"
        Me.mnuCSelectionMoveRight.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveRight.Text = "Right"
        '
        'mnuCSelectionMoveTop
        '
        Me.mnuCSelectionMoveTop.Name = "mnuCSelectionMoveTop"
        Me.mnuCSelectionMoveTop.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveTop.Text = "Top"
        '
        'mnuCSelectionMoveBottom
        '
        Me.mnuCSelectionMoveBottom.Name = "mnuCSelectionMoveBottom"
        Me.mnuCSelectionMoveBottom.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveBottom.Text = "Bottom"
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(173, 6)
        '
        'mnuCSelectionMoveCenter
        '
        Me.mnuCSelectionMoveCenter.Name = "mnuCSelectionMoveCenter"
        Me.mnuCSelectionMoveCenter.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveCenter.Text = "Center"
        '
        'mnuCSelectionMoveCenterHoriz
        '
        Me.mnuCSelectionMoveCenterHoriz.Name = "mnuCSelectionMoveCenterHoriz"
        Me.mnuCSelectionMoveCenterHoriz.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveCenterHoriz.Text = "Center Horizontally"
        '
        'mnuCSelectionMoveCenterVert
        '
        Me.mnuCSelectionMoveCenterVert.Name = "mnuCSelectionMoveCenterVert"
        Me.mnuCSelectionMoveCenterVert.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveCenterVert.Text = "Center Vertically"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(173, 6)
        '
        'mnuCSelectionMoveOriginCanvas
        '
        Me.mnuCSelectionMoveOriginCanvas.Name = "mnuCSelectionMoveOriginCanvas"
        Me.mnuCSelectionMoveOriginCanvas.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveOriginCanvas.Text = "Canvas Origin"
        '
        'mnuCSelectionMoveOriginLayer
        '
        Me.mnuCSelectionMoveOriginLayer.Name = "mnuCSelectionMoveOriginLayer"
        Me.mnuCSelectionMoveOriginLayer.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveOriginLayer.Text = "Layer Origin"
        '
        'mnuCSelectionMoveOriginViewport
        '
        Me.mnuCSelectionMoveOriginViewport.Name = "mnuCSelectionMoveOriginViewport"
        Me.mnuCSelectionMoveOriginViewport.Size = New System.Drawing.Size(176, 22)
        Me.mnuCSelectionMoveOriginViewport.Text = "Viewport Origin"
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Size = New System.Drawing.Size(225, 6)
        '
        'mnuCSelectionCompositingMode
        '
        Me.mnuCSelectionCompositingMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCSelectionCompositingBlend, Me.mnuCSelectionCompositingOverwrite})
        Me.mnuCSelectionCompositingMode.Name = "mnuCSelectionCompositingMode"
        Me.mnuCSelectionCompositingMode.Size = New System.Drawing.Size(228, 22)
        Me.mnuCSelectionCompositingMode.Text = "Selection Compositing Mode"
        '
        'mnuCSelectionCompositingBlend
        '
        Me.mnuCSelectionCompositingBlend.Name = "mnuCSelectionCompositingBlend"
        Me.mnuCSelectionCompositingBlend.Size = New System.Drawing.Size(125, 22)
        Me.mnuCSelectionCompositingBlend.Text = "Blend"
        '
        'mnuCSelectionCompositingOverwrite
        '
        Me.mnuCSelectionCompositingOverwrite.Name = "mnuCSelectionCompositingOverwrite"
        Me.mnuCSelectionCompositingOverwrite.Size = New System.Drawing.Size(125, 22)
        Me.mnuCSelectionCompositingOverwrite.Text = "Overwrite"
        '
        'RightPanel
        '
        Me.RightPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RightPanel.Controls.Add(Me.cmdShowLayers)
        Me.RightPanel.Controls.Add(Me.LayerList)
        Me.RightPanel.Controls.Add(Me.RightPanelLeftLine)
        Me.RightPanel.Controls.Add(Me.pnlSwatchEditor)
        Me.RightPanel.Controls.Add(Me.picTBack)
        Me.RightPanel.Controls.Add(Me.tsSSidebar)
        Me.RightPanel.Controls.Add(Me.picPGradient)
        Me.RightPanel.Controls.Add(Me.RightPanelTopLine)
        Me.RightPanel.Controls.Add(Me.tsSPaletteHdr)
        Me.RightPanel.Location = New System.Drawing.Point(713, 0)
        Me.RightPanel.Name = "RightPanel"
        Me.RightPanel.Size = New System.Drawing.Size(115, 534)
        Me.RightPanel.TabIndex = 1
        '
        'cmdShowLayers
        '
        Me.cmdShowLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdShowLayers.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.cmdShowLayers.Location = New System.Drawing.Point(1, 448)
        Me.cmdShowLayers.Name = "cmdShowLayers"
        Me.cmdShowLayers.Size = New System.Drawing.Size(113, 20)
        Me.cmdShowLayers.TabIndex = 71
        Me.cmdShowLayers.Text = "Layers"
        Me.WelcomeTooltip.SetToolTip(Me.cmdShowLayers, "Show Layer List")
        Me.cmdShowLayers.UseVisualStyleBackColor = True
        '
        'LayerList
        '
        Me.LayerList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LayerList.BackColor = System.Drawing.Color.Transparent
        Me.LayerList.Canvas = Nothing
        Me.LayerList.CompactMode = False
        Me.LayerList.Location = New System.Drawing.Point(8, 408)
        Me.LayerList.Name = "LayerList"
        Me.LayerList.Size = New System.Drawing.Size(110, 49)
        Me.LayerList.TabIndex = 70
        '
        'RightPanelLeftLine
        '
        Me.RightPanelLeftLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.RightPanelLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.RightPanelLeftLine.Location = New System.Drawing.Point(0, 1)
        Me.RightPanelLeftLine.Name = "RightPanelLeftLine"
        Me.RightPanelLeftLine.Size = New System.Drawing.Size(1, 533)
        Me.RightPanelLeftLine.TabIndex = 1
        Me.RightPanelLeftLine.TabStop = False
        '
        'pnlSwatchEditor
        '
        Me.pnlSwatchEditor.BackColor = System.Drawing.Color.Transparent
        Me.pnlSwatchEditor.Controls.Add(Me.SwatchPalette)
        Me.pnlSwatchEditor.Controls.Add(Me.pnlPaletteControls)
        Me.pnlSwatchEditor.Controls.Add(Me.lblPaletteDelete)
        Me.pnlSwatchEditor.Location = New System.Drawing.Point(0, 104)
        Me.pnlSwatchEditor.Name = "pnlSwatchEditor"
        Me.pnlSwatchEditor.Size = New System.Drawing.Size(128, 184)
        Me.pnlSwatchEditor.TabIndex = 69
        '
        'SwatchPalette
        '
        Me.SwatchPalette.ColorMode = mdlColor.NPSColorMode.TrueColor
        Me.SwatchPalette.EditMode = False
        Me.SwatchPalette.Location = New System.Drawing.Point(8, 0)
        Me.SwatchPalette.Name = "SwatchPalette"
        Me.SwatchPalette.PaletteQuantizer = Nothing
        Me.SwatchPalette.Size = New System.Drawing.Size(110, 160)
        Me.SwatchPalette.TabIndex = 69
        '
        'pnlPaletteControls
        '
        Me.pnlPaletteControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlPaletteControls.Controls.Add(Me.tsSPalette)
        Me.pnlPaletteControls.Location = New System.Drawing.Point(8, 164)
        Me.pnlPaletteControls.Name = "pnlPaletteControls"
        Me.pnlPaletteControls.Size = New System.Drawing.Size(96, 24)
        Me.pnlPaletteControls.TabIndex = 61
        '
        'tsSPalette
        '
        Me.tsSPalette.AutoSize = False
        Me.tsSPalette.BackColor = System.Drawing.Color.Transparent
        Me.tsSPalette.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSPalette.Font = New System.Drawing.Font("Tahoma", 6.75!)
        Me.tsSPalette.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPaletteAdd, Me.tbPaletteEdit, Me.tbPaletteSave})
        Me.tsSPalette.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsSPalette.Location = New System.Drawing.Point(0, 0)
        Me.tsSPalette.Name = "tsSPalette"
        Me.tsSPalette.Size = New System.Drawing.Size(104, 24)
        Me.tsSPalette.TabIndex = 57
        Me.tsSPalette.Text = "ToolStrip1"
        '
        'tbPaletteAdd
        '
        Me.tbPaletteAdd.AutoSize = False
        Me.tbPaletteAdd.AutoToolTip = False
        Me.tbPaletteAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPaletteAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPaletteAddQuick, Me.tbPaletteAddNewSwatch})
        Me.tbPaletteAdd.Image = CType(resources.GetObject("tbPaletteAdd.Image"), System.Drawing.Image)
        Me.tbPaletteAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPaletteAdd.Name = "tbPaletteAdd"
        Me.tbPaletteAdd.Size = New System.Drawing.Size(32, 16)
        Me.tbPaletteAdd.Text = "Add"
        Me.tbPaletteAdd.ToolTipText = "Add the current foreground color to the current palette"
        '
        'tbPaletteAddQuick
        '
        Me.tbPaletteAddQuick.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteAddQuick.Name = "tbPaletteAddQuick"
        Me.tbPaletteAddQuick.Size = New System.Drawing.Size(146, 22)
        Me.tbPaletteAddQuick.Text = "Quick Add"
        '
        'tbPaletteAddNewSwatch
        '
        Me.tbPaletteAddNewSwatch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteAddNewSwatch.Name = "tbPaletteAddNewSwatch"
        Me.tbPaletteAddNewSwatch.Size = New System.Drawing.Size(146, 22)
        Me.tbPaletteAddNewSwatch.Text = "New Swatch..."
        '
        'tbPaletteEdit
        '
        Me.tbPaletteEdit.AutoSize = False
        Me.tbPaletteEdit.AutoToolTip = False
        Me.tbPaletteEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPaletteEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPaletteEditMode, Me.ToolStripMenuItem17, Me.tbPaletteEditNew, Me.tbPaletteEditCopy, Me.tbPaletteEditRename, Me.tbPaletteEditDelete, Me.tbPaletteEditProperties, Me.ToolStripMenuItem23, Me.tbPaletteEditManage})
        Me.tbPaletteEdit.Image = CType(resources.GetObject("tbPaletteEdit.Image"), System.Drawing.Image)
        Me.tbPaletteEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPaletteEdit.Name = "tbPaletteEdit"
        Me.tbPaletteEdit.Size = New System.Drawing.Size(34, 15)
        Me.tbPaletteEdit.Text = "Edit"
        '
        'tbPaletteEditMode
        '
        Me.tbPaletteEditMode.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPaletteEditMode.Name = "tbPaletteEditMode"
        Me.tbPaletteEditMode.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditMode.Text = "Enable Drag to Rearrange"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(202, 6)
        '
        'tbPaletteEditNew
        '
        Me.tbPaletteEditNew.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditNew.Name = "tbPaletteEditNew"
        Me.tbPaletteEditNew.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditNew.Text = "New Palette..."
        '
        'tbPaletteEditCopy
        '
        Me.tbPaletteEditCopy.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditCopy.Name = "tbPaletteEditCopy"
        Me.tbPaletteEditCopy.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditCopy.Text = "Copy Palette"
        Me.tbPaletteEditCopy.Visible = False
        '
        'tbPaletteEditRename
        '
        Me.tbPaletteEditRename.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditRename.Name = "tbPaletteEditRename"
        Me.tbPaletteEditRename.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditRename.Text = "Rename Palette"
        '
        'tbPaletteEditDelete
        '
        Me.tbPaletteEditDelete.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditDelete.Name = "tbPaletteEditDelete"
        Me.tbPaletteEditDelete.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditDelete.Text = "Delete Palette"
        '
        'tbPaletteEditProperties
        '
        Me.tbPaletteEditProperties.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditProperties.Name = "tbPaletteEditProperties"
        Me.tbPaletteEditProperties.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditProperties.Text = "Properties"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(202, 6)
        '
        'tbPaletteEditManage
        '
        Me.tbPaletteEditManage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaletteEditManage.Name = "tbPaletteEditManage"
        Me.tbPaletteEditManage.Size = New System.Drawing.Size(205, 22)
        Me.tbPaletteEditManage.Text = "Manage Palettes..."
        '
        'tbPaletteSave
        '
        Me.tbPaletteSave.AutoSize = False
        Me.tbPaletteSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPaletteSave.Image = CType(resources.GetObject("tbPaletteSave.Image"), System.Drawing.Image)
        Me.tbPaletteSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPaletteSave.Name = "tbPaletteSave"
        Me.tbPaletteSave.Size = New System.Drawing.Size(32, 16)
        Me.tbPaletteSave.Text = "Save"
        Me.tbPaletteSave.ToolTipText = "Save changes to the current palette"
        '
        'lblPaletteDelete
        '
        Me.lblPaletteDelete.Font = New System.Drawing.Font("Arial", 6.75!)
        Me.lblPaletteDelete.Location = New System.Drawing.Point(8, 167)
        Me.lblPaletteDelete.Name = "lblPaletteDelete"
        Me.lblPaletteDelete.Size = New System.Drawing.Size(96, 16)
        Me.lblPaletteDelete.TabIndex = 68
        Me.lblPaletteDelete.Text = "Drag here to delete"
        Me.lblPaletteDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPaletteDelete.Visible = False
        '
        'picTBack
        '
        Me.picTBack.BackColor = System.Drawing.Color.Transparent
        Me.picTBack.Controls.Add(Me.picForeColor)
        Me.picTBack.Controls.Add(Me.picFillColor)
        Me.picTBack.Controls.Add(Me.ShiftColors)
        Me.picTBack.Controls.Add(Me.RestoreColors)
        Me.picTBack.Location = New System.Drawing.Point(24, 8)
        Me.picTBack.Name = "picTBack"
        Me.picTBack.Size = New System.Drawing.Size(64, 56)
        Me.picTBack.TabIndex = 65
        '
        'picForeColor
        '
        Me.picForeColor.BackColor = System.Drawing.Color.Black
        Me.picForeColor.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picForeColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picForeColor.ContextMenuStrip = Me.mnuCColorPicker
        Me.picForeColor.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.picForeColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picForeColor.Location = New System.Drawing.Point(8, 8)
        Me.picForeColor.Name = "picForeColor"
        Me.picForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picForeColor.Size = New System.Drawing.Size(29, 25)
        Me.picForeColor.TabIndex = 54
        Me.picForeColor.TabStop = False
        '
        'mnuCColorPicker
        '
        Me.mnuCColorPicker.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCColorPickerWeb, Me.mnuCColorPickerNPS, Me.mnuCColorPickerSystem, Me.mnuCColorPickerQuickEval})
        Me.mnuCColorPicker.Name = "mnuCColorPicker"
        Me.mnuCColorPicker.Size = New System.Drawing.Size(199, 92)
        '
        'mnuCColorPickerWeb
        '
        Me.mnuCColorPickerWeb.Name = "mnuCColorPickerWeb"
        Me.mnuCColorPickerWeb.Size = New System.Drawing.Size(198, 22)
        Me.mnuCColorPickerWeb.Text = "NPS Color Picker (New)"
        '
        'mnuCColorPickerNPS
        '
        Me.mnuCColorPickerNPS.Name = "mnuCColorPickerNPS"
        Me.mnuCColorPickerNPS.Size = New System.Drawing.Size(198, 22)
        Me.mnuCColorPickerNPS.Text = "NPS Color Picker"
        '
        'mnuCColorPickerSystem
        '
        Me.mnuCColorPickerSystem.Name = "mnuCColorPickerSystem"
        Me.mnuCColorPickerSystem.Size = New System.Drawing.Size(198, 22)
        Me.mnuCColorPickerSystem.Text = "Windows Color Dialog"
        '
        'mnuCColorPickerQuickEval
        '
        Me.mnuCColorPickerQuickEval.Name = "mnuCColorPickerQuickEval"
        Me.mnuCColorPickerQuickEval.Size = New System.Drawing.Size(198, 22)
        Me.mnuCColorPickerQuickEval.Text = "Quick Evaluator"
        '
        'picFillColor
        '
        Me.picFillColor.BackColor = System.Drawing.Color.White
        Me.picFillColor.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picFillColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFillColor.ContextMenuStrip = Me.mnuCColorPicker
        Me.picFillColor.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.picFillColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picFillColor.Location = New System.Drawing.Point(24, 24)
        Me.picFillColor.Name = "picFillColor"
        Me.picFillColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFillColor.Size = New System.Drawing.Size(29, 25)
        Me.picFillColor.TabIndex = 55
        Me.picFillColor.TabStop = False
        '
        'ShiftColors
        '
        Me.ShiftColors.BackColor = System.Drawing.Color.Transparent
        Me.ShiftColors.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.ShiftColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShiftColors.Image = CType(resources.GetObject("ShiftColors.Image"), System.Drawing.Image)
        Me.ShiftColors.Location = New System.Drawing.Point(40, 12)
        Me.ShiftColors.Name = "ShiftColors"
        Me.ShiftColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShiftColors.Size = New System.Drawing.Size(10, 10)
        Me.ShiftColors.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ShiftColors.TabIndex = 53
        Me.ShiftColors.TabStop = False
        '
        'RestoreColors
        '
        Me.RestoreColors.BackColor = System.Drawing.Color.Transparent
        Me.RestoreColors.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.RestoreColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RestoreColors.Image = CType(resources.GetObject("RestoreColors.Image"), System.Drawing.Image)
        Me.RestoreColors.Location = New System.Drawing.Point(12, 36)
        Me.RestoreColors.Name = "RestoreColors"
        Me.RestoreColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RestoreColors.Size = New System.Drawing.Size(10, 10)
        Me.RestoreColors.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.RestoreColors.TabIndex = 52
        Me.RestoreColors.TabStop = False
        '
        'tsSSidebar
        '
        Me.tsSSidebar.AutoSize = False
        Me.tsSSidebar.BackColor = System.Drawing.Color.Transparent
        Me.tsSSidebar.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSSidebar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbColorCyclingMode, Me.tbColorCompositingMode, Me.tbTransparencyEditingMode})
        Me.tsSSidebar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsSSidebar.Location = New System.Drawing.Point(8, 296)
        Me.tsSSidebar.Name = "tsSSidebar"
        Me.tsSSidebar.Size = New System.Drawing.Size(104, 104)
        Me.tsSSidebar.TabIndex = 64
        Me.tsSSidebar.Text = "ToolStrip1"
        '
        'tbColorCyclingMode
        '
        Me.tbColorCyclingMode.AutoSize = False
        Me.tbColorCyclingMode.AutoToolTip = False
        Me.tbColorCyclingMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbColorCyclingMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoneToolStripMenuItem1})
        Me.tbColorCyclingMode.Image = CType(resources.GetObject("tbColorCyclingMode.Image"), System.Drawing.Image)
        Me.tbColorCyclingMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbColorCyclingMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 6)
        Me.tbColorCyclingMode.Name = "tbColorCyclingMode"
        Me.tbColorCyclingMode.Size = New System.Drawing.Size(96, 19)
        Me.tbColorCyclingMode.Text = "Pick Color"
        Me.tbColorCyclingMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbColorCyclingMode.ToolTipText = "Set how the color used for drawing is determined"
        '
        'NoneToolStripMenuItem1
        '
        Me.NoneToolStripMenuItem1.Enabled = False
        Me.NoneToolStripMenuItem1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.NoneToolStripMenuItem1.Name = "NoneToolStripMenuItem1"
        Me.NoneToolStripMenuItem1.Size = New System.Drawing.Size(116, 22)
        Me.NoneToolStripMenuItem1.Text = "(Empty)"
        '
        'tbColorCompositingMode
        '
        Me.tbColorCompositingMode.AutoSize = False
        Me.tbColorCompositingMode.AutoToolTip = False
        Me.tbColorCompositingMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbColorCompositingMode.Image = CType(resources.GetObject("tbColorCompositingMode.Image"), System.Drawing.Image)
        Me.tbColorCompositingMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbColorCompositingMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 6)
        Me.tbColorCompositingMode.Name = "tbColorCompositingMode"
        Me.tbColorCompositingMode.Size = New System.Drawing.Size(96, 19)
        Me.tbColorCompositingMode.Text = "Blend"
        Me.tbColorCompositingMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbColorCompositingMode.ToolTipText = "Set how transparent colors are drawn"
        '
        'tbTransparencyEditingMode
        '
        Me.tbTransparencyEditingMode.AutoSize = False
        Me.tbTransparencyEditingMode.AutoToolTip = False
        Me.tbTransparencyEditingMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbTransparencyEditingMode.Image = CType(resources.GetObject("tbTransparencyEditingMode.Image"), System.Drawing.Image)
        Me.tbTransparencyEditingMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTransparencyEditingMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 6)
        Me.tbTransparencyEditingMode.Name = "tbTransparencyEditingMode"
        Me.tbTransparencyEditingMode.Size = New System.Drawing.Size(96, 19)
        Me.tbTransparencyEditingMode.Text = "Opaque"
        Me.tbTransparencyEditingMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbTransparencyEditingMode.ToolTipText = "Set how transparency is edited"
        '
        'picPGradient
        '
        Me.picPGradient.BackColor = System.Drawing.SystemColors.Window
        Me.picPGradient.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picPGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPGradient.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.picPGradient.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picPGradient.Location = New System.Drawing.Point(8, 64)
        Me.picPGradient.Name = "picPGradient"
        Me.picPGradient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picPGradient.Size = New System.Drawing.Size(96, 17)
        Me.picPGradient.TabIndex = 51
        Me.picPGradient.TabStop = False
        '
        'RightPanelTopLine
        '
        Me.RightPanelTopLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.RightPanelTopLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.RightPanelTopLine.Location = New System.Drawing.Point(0, 0)
        Me.RightPanelTopLine.Name = "RightPanelTopLine"
        Me.RightPanelTopLine.Size = New System.Drawing.Size(115, 1)
        Me.RightPanelTopLine.TabIndex = 0
        Me.RightPanelTopLine.TabStop = False
        '
        'tsSPaletteHdr
        '
        Me.tsSPaletteHdr.AutoSize = False
        Me.tsSPaletteHdr.BackColor = System.Drawing.Color.Transparent
        Me.tsSPaletteHdr.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSPaletteHdr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPaletteLoad})
        Me.tsSPaletteHdr.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsSPaletteHdr.Location = New System.Drawing.Point(8, 88)
        Me.tsSPaletteHdr.Name = "tsSPaletteHdr"
        Me.tsSPaletteHdr.Size = New System.Drawing.Size(104, 24)
        Me.tsSPaletteHdr.TabIndex = 66
        Me.tsSPaletteHdr.Text = "ToolStrip1"
        '
        'tbPaletteLoad
        '
        Me.tbPaletteLoad.AutoSize = False
        Me.tbPaletteLoad.AutoToolTip = False
        Me.tbPaletteLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPaletteLoad.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSPaletteEmpty})
        Me.tbPaletteLoad.Image = CType(resources.GetObject("tbPaletteLoad.Image"), System.Drawing.Image)
        Me.tbPaletteLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPaletteLoad.Name = "tbPaletteLoad"
        Me.tbPaletteLoad.Size = New System.Drawing.Size(96, 19)
        Me.tbPaletteLoad.Text = "Palette"
        Me.tbPaletteLoad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuSPaletteEmpty
        '
        Me.mnuSPaletteEmpty.Checked = True
        Me.mnuSPaletteEmpty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSPaletteEmpty.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.mnuSPaletteEmpty.Name = "mnuSPaletteEmpty"
        Me.mnuSPaletteEmpty.Size = New System.Drawing.Size(99, 22)
        Me.mnuSPaletteEmpty.Text = "None"
        '
        'LeftPanel
        '
        Me.LeftPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftPanel.Controls.Add(Me.LeftPanelRightLine)
        Me.LeftPanel.Controls.Add(Me.LeftPanelTopLine)
        Me.LeftPanel.Controls.Add(Me.ToolboxPanel)
        Me.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanel.Name = "LeftPanel"
        Me.LeftPanel.Size = New System.Drawing.Size(64, 534)
        Me.LeftPanel.TabIndex = 0
        '
        'LeftPanelRightLine
        '
        Me.LeftPanelRightLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LeftPanelRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.LeftPanelRightLine.Location = New System.Drawing.Point(63, 1)
        Me.LeftPanelRightLine.Name = "LeftPanelRightLine"
        Me.LeftPanelRightLine.Size = New System.Drawing.Size(1, 533)
        Me.LeftPanelRightLine.TabIndex = 2
        Me.LeftPanelRightLine.TabStop = False
        '
        'LeftPanelTopLine
        '
        Me.LeftPanelTopLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LeftPanelTopLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.LeftPanelTopLine.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanelTopLine.Name = "LeftPanelTopLine"
        Me.LeftPanelTopLine.Size = New System.Drawing.Size(64, 1)
        Me.LeftPanelTopLine.TabIndex = 1
        Me.LeftPanelTopLine.TabStop = False
        '
        'ToolboxPanel
        '
        Me.ToolboxPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolboxPanel.BackColor = System.Drawing.Color.Transparent
        Me.ToolboxPanel.Controls.Add(Me.ToolPropertiesPanel)
        Me.ToolboxPanel.Controls.Add(Me.tsToolbox)
        Me.ToolboxPanel.Location = New System.Drawing.Point(0, 0)
        Me.ToolboxPanel.Name = "ToolboxPanel"
        Me.ToolboxPanel.Size = New System.Drawing.Size(64, 471)
        Me.ToolboxPanel.TabIndex = 0
        Me.ToolboxPanel.TabStop = True
        '
        'ToolPropertiesPanel
        '
        Me.ToolPropertiesPanel.AutoSize = True
        Me.ToolPropertiesPanel.BackColor = System.Drawing.Color.Transparent
        Me.ToolPropertiesPanel.Location = New System.Drawing.Point(0, 208)
        Me.ToolPropertiesPanel.Name = "ToolPropertiesPanel"
        Me.ToolPropertiesPanel.Size = New System.Drawing.Size(123, 355)
        Me.ToolPropertiesPanel.TabIndex = 19
        '
        'tsToolbox
        '
        Me.tsToolbox.AllowItemReorder = True
        Me.tsToolbox.AutoSize = False
        Me.tsToolbox.BackColor = System.Drawing.Color.Transparent
        Me.tsToolbox.Dock = System.Windows.Forms.DockStyle.None
        Me.HelpProvider.SetHelpNavigator(Me.tsToolbox, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.tsToolbox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPointer, Me.tbMove, Me.tbRectangularSelect, Me.tbHand, Me.tbFreeformSelect, Me.tbZoom, Me.tbMagicWand, Me.tbGradient, Me.tbEyedropper, Me.tbFill, Me.tbPencil, Me.tbEraser, Me.tbAirbrush, Me.tbWarp, Me.tbLine, Me.tbBezier, Me.tbBasicRectangle, Me.tbRoundedRectangle, Me.tbEllipse, Me.tbPolygon, Me.tbText, Me.tbClone, Me.tbBrush, Me.tbTextureBrush, Me.tbCustomBrush, Me.tbFilterTool})
        Me.tsToolbox.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsToolbox.Location = New System.Drawing.Point(8, 8)
        Me.tsToolbox.Name = "tsToolbox"
        Me.HelpProvider.SetShowHelp(Me.tsToolbox, True)
        Me.tsToolbox.Size = New System.Drawing.Size(48, 552)
        Me.tsToolbox.TabIndex = 18
        Me.tsToolbox.Text = "NPSToolbox"
        '
        'tbPointer
        '
        Me.tbPointer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPointer.Image = CType(resources.GetObject("tbPointer.Image"), System.Drawing.Image)
        Me.tbPointer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPointer.Name = "tbPointer"
        Me.tbPointer.Size = New System.Drawing.Size(23, 20)
        Me.tbPointer.Text = "Pointer"
        '
        'tbMove
        '
        Me.tbMove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbMove.Image = CType(resources.GetObject("tbMove.Image"), System.Drawing.Image)
        Me.tbMove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbMove.Name = "tbMove"
        Me.tbMove.Size = New System.Drawing.Size(23, 20)
        Me.tbMove.Text = "Layer Move Tool"
        '
        'tbRectangularSelect
        '
        Me.tbRectangularSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRectangularSelect.Image = CType(resources.GetObject("tbRectangularSelect.Image"), System.Drawing.Image)
        Me.tbRectangularSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRectangularSelect.Name = "tbRectangularSelect"
        Me.tbRectangularSelect.Size = New System.Drawing.Size(23, 20)
        Me.tbRectangularSelect.Text = "Rectangular Select"
        '
        'tbHand
        '
        Me.tbHand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbHand.Image = CType(resources.GetObject("tbHand.Image"), System.Drawing.Image)
        Me.tbHand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHand.Name = "tbHand"
        Me.tbHand.Size = New System.Drawing.Size(23, 20)
        Me.tbHand.Text = "Hand Tool"
        '
        'tbFreeformSelect
        '
        Me.tbFreeformSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFreeformSelect.Image = CType(resources.GetObject("tbFreeformSelect.Image"), System.Drawing.Image)
        Me.tbFreeformSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFreeformSelect.Name = "tbFreeformSelect"
        Me.tbFreeformSelect.Size = New System.Drawing.Size(23, 20)
        Me.tbFreeformSelect.Text = "Freeform Select"
        '
        'tbZoom
        '
        Me.tbZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbZoom.Image = CType(resources.GetObject("tbZoom.Image"), System.Drawing.Image)
        Me.tbZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbZoom.Name = "tbZoom"
        Me.tbZoom.Size = New System.Drawing.Size(23, 20)

    End Sub

End Class
