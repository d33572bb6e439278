<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagFavorites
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(pagFavorites))
        pnlMain = New FlowLayoutPanel()
        pnlTempHeader = New Panel()
        tsPalette = New ToolStrip()
        tbPalette = New ToolStripDropDownButton()
        tbPaletteQuick = New ToolStripMenuItem()
        tbPaletteRecent = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        tbSaveAs = New ToolStripButton()
        tbClear = New ToolStripButton()
        pnlTempColors = New FlowLayoutPanel()
        lblNoColors = New Label()
        mnuContext = New ContextMenuStrip(components)
        mnuContextSelect = New ToolStripMenuItem()
        mnuContextRemove = New ToolStripMenuItem()
        pnlMain.SuspendLayout()
        pnlTempHeader.SuspendLayout()
        tsPalette.SuspendLayout()
        mnuContext.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlMain
        ' 
        pnlMain.Controls.Add(pnlTempHeader)
        pnlMain.Controls.Add(pnlTempColors)
        pnlMain.Dock = DockStyle.Fill
        pnlMain.Location = New Point(0, 0)
        pnlMain.Name = "pnlMain"
        pnlMain.Size = New Size(360, 312)
        pnlMain.TabIndex = 0
        ' 
        ' pnlTempHeader
        ' 
        pnlTempHeader.AutoSize = True
        pnlTempHeader.Controls.Add(tsPalette)
        pnlTempHeader.Location = New Point(3, 3)
        pnlTempHeader.MinimumSize = New Size(333, 0)
        pnlTempHeader.Name = "pnlTempHeader"
        pnlTempHeader.Size = New Size(333, 25)
        pnlTempHeader.TabIndex = 0
        ' 
        ' tsPalette
        ' 
        tsPalette.BackColor = Color.Transparent
        tsPalette.GripStyle = ToolStripGripStyle.Hidden
        tsPalette.Items.AddRange(New ToolStripItem() {tbPalette, tbSaveAs, tbClear})
        tsPalette.Location = New Point(0, 0)
        tsPalette.Name = "tsPalette"
        tsPalette.Size = New Size(333, 25)
        tsPalette.TabIndex = 0
        tsPalette.Text = "ToolStrip1"
        ' 
        ' tbPalette
        ' 
        tbPalette.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbPalette.DropDownItems.AddRange(New ToolStripItem() {tbPaletteQuick, tbPaletteRecent, ToolStripMenuItem1})
        tbPalette.Font = New Font("Segoe UI", 9F)
        tbPalette.Image = CType(resources.GetObject("tbPalette.Image"), Image)
        tbPalette.ImageTransparentColor = Color.Magenta
        tbPalette.Name = "tbPalette"
        tbPalette.Size = New Size(90, 22)
        tbPalette.Text = "Quick Palette"
        ' 
        ' tbPaletteQuick
        ' 
        tbPaletteQuick.Checked = True
        tbPaletteQuick.CheckState = CheckState.Checked
        tbPaletteQuick.Name = "tbPaletteQuick"
        tbPaletteQuick.Size = New Size(148, 22)
        tbPaletteQuick.Text = "Quick Palette"
        ' 
        ' tbPaletteRecent
        ' 
        tbPaletteRecent.Name = "tbPaletteRecent"
        tbPaletteRecent.Size = New Size(148, 22)
        tbPaletteRecent.Text = "Recently Used"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(145, 6)
        ToolStripMenuItem1.Visible = False
        ' 
        ' tbSaveAs
        ' 
        tbSaveAs.Alignment = ToolStripItemAlignment.Right
        tbSaveAs.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbSaveAs.Image = CType(resources.GetObject("tbSaveAs.Image"), Image)
        tbSaveAs.ImageTransparentColor = Color.Magenta
        tbSaveAs.Name = "tbSaveAs"
        tbSaveAs.Size = New Size(60, 22)
        tbSaveAs.Text = "Save As..."
        tbSaveAs.Visible = False
        ' 
        ' tbClear
        ' 
        tbClear.Alignment = ToolStripItemAlignment.Right
        tbClear.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbClear.Image = CType(resources.GetObject("tbClear.Image"), Image)
        tbClear.ImageTransparentColor = Color.Magenta
        tbClear.Name = "tbClear"
        tbClear.Size = New Size(38, 22)
        tbClear.Text = "Clear"
        ' 
        ' pnlTempColors
        ' 
        pnlTempColors.AutoSize = True
        pnlTempColors.Location = New Point(3, 34)
        pnlTempColors.MinimumSize = New Size(333, 34)
        pnlTempColors.Name = "pnlTempColors"
        pnlTempColors.Size = New Size(333, 34)
        pnlTempColors.TabIndex = 3
        ' 
        ' lblNoColors
        ' 
        lblNoColors.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblNoColors.ForeColor = SystemColors.ControlDark
        lblNoColors.Location = New Point(8, 48)
        lblNoColors.Name = "lblNoColors"
        lblNoColors.Size = New Size(333, 240)
        lblNoColors.TabIndex = 5
        lblNoColors.Text = "You don't have any colors in your palette." & vbCrLf & vbCrLf & "Add colors by clicking ""Add to Palette"" when using any color picker. Or load a saved palette by clicking the selector above."
        lblNoColors.TextAlign = ContentAlignment.TopCenter
        ' 
        ' mnuContext
        ' 
        mnuContext.Items.AddRange(New ToolStripItem() {mnuContextSelect, mnuContextRemove})
        mnuContext.Name = "mnuContext"
        mnuContext.Size = New Size(118, 48)
        ' 
        ' mnuContextSelect
        ' 
        mnuContextSelect.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        mnuContextSelect.Name = "mnuContextSelect"
        mnuContextSelect.Size = New Size(117, 22)
        mnuContextSelect.Text = "Select"
        ' 
        ' mnuContextRemove
        ' 
        mnuContextRemove.Name = "mnuContextRemove"
        mnuContextRemove.Size = New Size(117, 22)
        mnuContextRemove.Text = "Remove"
        ' 
        ' pagFavorites
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(lblNoColors)
        Controls.Add(pnlMain)
        Name = "pagFavorites"
        Size = New Size(360, 312)
        pnlMain.ResumeLayout(False)
        pnlMain.PerformLayout()
        pnlTempHeader.ResumeLayout(False)
        pnlTempHeader.PerformLayout()
        tsPalette.ResumeLayout(False)
        tsPalette.PerformLayout()
        mnuContext.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlMain As FlowLayoutPanel
    Friend WithEvents pnlTempHeader As Panel
    Friend WithEvents pnlTempColors As FlowLayoutPanel
    Friend WithEvents tsPalette As ToolStrip
    Friend WithEvents tbPalette As ToolStripDropDownButton
    Friend WithEvents tbSaveAs As ToolStripButton
    Friend WithEvents tbClear As ToolStripButton
    Friend WithEvents tbPaletteQuick As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents lblNoColors As Label
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents mnuContextSelect As ToolStripMenuItem
    Friend WithEvents mnuContextRemove As ToolStripMenuItem
    Friend WithEvents tbPaletteRecent As ToolStripMenuItem
End Class
