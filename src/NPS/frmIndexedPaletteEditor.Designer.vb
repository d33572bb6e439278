<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndexedPaletteEditor
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIndexedPaletteEditor))
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.chkReIndex = New System.Windows.Forms.CheckBox()
        Me.pnlSwatches = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.tsImport = New System.Windows.Forms.ToolStrip()
        Me.mnuDropdown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplaceWithRawGrays = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDeduplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTrim = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortRGB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortBrightness = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortHue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortSaturation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRandomize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwatchContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSwatchContextEditColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwatchContextMakeTransparent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwatchContextInsertBefore = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwatchContextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.tsImport.SuspendLayout()
        Me.mnuSwatchContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.chkReIndex)
        Me.pnlDialogBody.Controls.Add(Me.pnlSwatches)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, 0)
        Me.pnlDialogBody.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(374, 432)
        Me.pnlDialogBody.TabIndex = 12
        '
        'chkReIndex
        '
        Me.chkReIndex.AutoSize = True
        Me.chkReIndex.Location = New System.Drawing.Point(16, 408)
        Me.chkReIndex.Name = "chkReIndex"
        Me.chkReIndex.Size = New System.Drawing.Size(226, 17)
        Me.chkReIndex.TabIndex = 14
        Me.chkReIndex.Text = "Re-index palette to maintain existing colors"
        Me.chkReIndex.UseVisualStyleBackColor = True
        '
        'pnlSwatches
        '
        Me.pnlSwatches.Location = New System.Drawing.Point(8, 40)
        Me.pnlSwatches.Name = "pnlSwatches"
        Me.pnlSwatches.Size = New System.Drawing.Size(358, 358)
        Me.pnlSwatches.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 28)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Edit the layer's palette below"
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 431)
        Me.PanelBottomBorder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(374, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(199, 8)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(285, 8)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.tsImport)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 432)
        Me.pnlControls.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(374, 40)
        Me.pnlControls.TabIndex = 11
        '
        'tsImport
        '
        Me.tsImport.Dock = System.Windows.Forms.DockStyle.None
        Me.tsImport.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDropdown})
        Me.tsImport.Location = New System.Drawing.Point(19, 9)
        Me.tsImport.Name = "tsImport"
        Me.tsImport.Size = New System.Drawing.Size(90, 25)
        Me.tsImport.TabIndex = 4
        Me.tsImport.TabStop = True
        Me.tsImport.Text = "ToolStrip1"
        '
        'mnuDropdown
        '
        Me.mnuDropdown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuDropdown.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImport, Me.mnuExport, Me.mnuReplaceWithRawGrays, Me.ToolStripMenuItem1, Me.mnuDeduplicate, Me.mnuTrim, Me.mnuPad, Me.ToolStripMenuItem2, Me.mnuSort, Me.mnuRandomize, Me.mnuReverse})
        Me.mnuDropdown.Image = CType(resources.GetObject("mnuDropdown.Image"), System.Drawing.Image)
        Me.mnuDropdown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuDropdown.Name = "mnuDropdown"
        Me.mnuDropdown.Size = New System.Drawing.Size(56, 22)
        Me.mnuDropdown.Text = "Palette"
        '
        'mnuImport
        '
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(199, 22)
        Me.mnuImport.Text = "Import..."
        '
        'mnuExport
        '
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(199, 22)
        Me.mnuExport.Text = "Export..."
        '
        'mnuReplaceWithRawGrays
        '
        Me.mnuReplaceWithRawGrays.Name = "mnuReplaceWithRawGrays"
        Me.mnuReplaceWithRawGrays.Size = New System.Drawing.Size(199, 22)
        Me.mnuReplaceWithRawGrays.Text = "Replace with raw values"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(196, 6)
        '
        'mnuDeduplicate
        '
        Me.mnuDeduplicate.Name = "mnuDeduplicate"
        Me.mnuDeduplicate.Size = New System.Drawing.Size(199, 22)
        Me.mnuDeduplicate.Text = "Remove duplicates"
        '
        'mnuTrim
        '
        Me.mnuTrim.Name = "mnuTrim"
        Me.mnuTrim.Size = New System.Drawing.Size(199, 22)
        Me.mnuTrim.Text = "Trim from end"
        '
        'mnuPad
        '
        Me.mnuPad.Name = "mnuPad"
        Me.mnuPad.Size = New System.Drawing.Size(199, 22)
        Me.mnuPad.Text = "Pad to 256"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(196, 6)
        '
        'mnuSort
        '
        Me.mnuSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSortRGB, Me.mnuSortBrightness, Me.mnuSortHue, Me.mnuSortSaturation})
        Me.mnuSort.Name = "mnuSort"
        Me.mnuSort.Size = New System.Drawing.Size(199, 22)
        Me.mnuSort.Text = "Sort"
        '
        'mnuSortRGB
        '
        Me.mnuSortRGB.Name = "mnuSortRGB"
        Me.mnuSortRGB.Size = New System.Drawing.Size(180, 22)
        Me.mnuSortRGB.Text = "RGB"
        '
        'mnuSortBrightness
        '
        Me.mnuSortBrightness.Name = "mnuSortBrightness"
        Me.mnuSortBrightness.Size = New System.Drawing.Size(180, 22)
        Me.mnuSortBrightness.Text = "Brightness"
        '
        'mnuSortHue
        '
        Me.mnuSortHue.Name = "mnuSortHue"
        Me.mnuSortHue.Size = New System.Drawing.Size(180, 22)
        Me.mnuSortHue.Text = "Hue"
        '
        'mnuSortSaturation
        '
        Me.mnuSortSaturation.Name = "mnuSortSaturation"
        Me.mnuSortSaturation.Size = New System.Drawing.Size(180, 22)
        Me.mnuSortSaturation.Text = "Saturation"
        '
        'mnuRandomize
        '
        Me.mnuRandomize.Name = "mnuRandomize"
        Me.mnuRandomize.Size = New System.Drawing.Size(199, 22)
        Me.mnuRandomize.Text = "Randomize"
        '
        'mnuReverse
        '
        Me.mnuReverse.Name = "mnuReverse"
        Me.mnuReverse.Size = New System.Drawing.Size(199, 22)
        Me.mnuReverse.Text = "Reverse"
        '
        'mnuSwatchContext
        '
        Me.mnuSwatchContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSwatchContextEditColor, Me.mnuSwatchContextMakeTransparent, Me.mnuSwatchContextInsertBefore, Me.mnuSwatchContextDelete})
        Me.mnuSwatchContext.Name = "mnuSwatchContext"
        Me.mnuSwatchContext.Size = New System.Drawing.Size(167, 92)
        '
        'mnuSwatchContextEditColor
        '
        Me.mnuSwatchContextEditColor.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.mnuSwatchContextEditColor.Name = "mnuSwatchContextEditColor"
        Me.mnuSwatchContextEditColor.Size = New System.Drawing.Size(166, 22)
        Me.mnuSwatchContextEditColor.Text = "Edit color"
        '
        'mnuSwatchContextMakeTransparent
        '
        Me.mnuSwatchContextMakeTransparent.Name = "mnuSwatchContextMakeTransparent"
        Me.mnuSwatchContextMakeTransparent.Size = New System.Drawing.Size(166, 22)
        Me.mnuSwatchContextMakeTransparent.Text = "Make transparent"
        '
        'mnuSwatchContextInsertBefore
        '
        Me.mnuSwatchContextInsertBefore.Name = "mnuSwatchContextInsertBefore"
        Me.mnuSwatchContextInsertBefore.Size = New System.Drawing.Size(166, 22)
        Me.mnuSwatchContextInsertBefore.Text = "Insert before"
        '
        'mnuSwatchContextDelete
        '
        Me.mnuSwatchContextDelete.Name = "mnuSwatchContextDelete"
        Me.mnuSwatchContextDelete.Size = New System.Drawing.Size(166, 22)
        Me.mnuSwatchContextDelete.Text = "Delete"
        '
        'frmIndexedPaletteEditor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(375, 472)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmIndexedPaletteEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Palette Editor"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.tsImport.ResumeLayout(False)
        Me.tsImport.PerformLayout()
        Me.mnuSwatchContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlSwatches As FlowLayoutPanel
    Friend WithEvents chkReIndex As CheckBox
    Friend WithEvents mnuSwatchContext As ContextMenuStrip
    Friend WithEvents mnuSwatchContextEditColor As ToolStripMenuItem
    Friend WithEvents mnuSwatchContextMakeTransparent As ToolStripMenuItem
    Friend WithEvents mnuSwatchContextDelete As ToolStripMenuItem
    Friend WithEvents mnuSwatchContextInsertBefore As ToolStripMenuItem
    Friend WithEvents tsImport As ToolStrip
    Friend WithEvents mnuDropdown As ToolStripDropDownButton
    Friend WithEvents mnuImport As ToolStripMenuItem
    Friend WithEvents mnuExport As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuDeduplicate As ToolStripMenuItem
    Friend WithEvents mnuTrim As ToolStripMenuItem
    Friend WithEvents mnuPad As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuSort As ToolStripMenuItem
    Friend WithEvents mnuSortRGB As ToolStripMenuItem
    Friend WithEvents mnuSortBrightness As ToolStripMenuItem
    Friend WithEvents mnuSortHue As ToolStripMenuItem
    Friend WithEvents mnuSortSaturation As ToolStripMenuItem
    Friend WithEvents mnuRandomize As ToolStripMenuItem
    Friend WithEvents mnuReverse As ToolStripMenuItem
    Friend WithEvents mnuReplaceWithRawGrays As ToolStripMenuItem
End Class
