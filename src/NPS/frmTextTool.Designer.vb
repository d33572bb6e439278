<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextTool))
        txtText = New System.Windows.Forms.TextBox()
        cmdCancel = New System.Windows.Forms.Button()
        cmdOK = New System.Windows.Forms.Button()
        pnlControls = New System.Windows.Forms.Panel()
        PanelTopBorder = New System.Windows.Forms.PictureBox()
        lblAccept = New System.Windows.Forms.Label()
        ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        tsFormatting = New System.Windows.Forms.ToolStrip()
        cmdFont = New System.Windows.Forms.ToolStripButton()
        tbAlignment = New System.Windows.Forms.ToolStripDropDownButton()
        mnuAlignLeft = New System.Windows.Forms.ToolStripMenuItem()
        mnuAlignCenter = New System.Windows.Forms.ToolStripMenuItem()
        mnuAlignRight = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        mnuAlignTop = New System.Windows.Forms.ToolStripMenuItem()
        mnuAlignMiddle = New System.Windows.Forms.ToolStripMenuItem()
        mnuAlignBottom = New System.Windows.Forms.ToolStripMenuItem()
        pnlControls.SuspendLayout()
        CType(PanelTopBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        ToolStripContainer1.ContentPanel.SuspendLayout()
        ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        ToolStripContainer1.SuspendLayout()
        tsFormatting.SuspendLayout()
        SuspendLayout()
        ' 
        ' txtText
        ' 
        txtText.BorderStyle = System.Windows.Forms.BorderStyle.None
        txtText.Dock = System.Windows.Forms.DockStyle.Fill
        txtText.Location = New System.Drawing.Point(0, 0)
        txtText.Multiline = True
        txtText.Name = "txtText"
        txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        txtText.Size = New System.Drawing.Size(374, 111)
        txtText.TabIndex = 0
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        cmdCancel.Location = New System.Drawing.Point(288, 8)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New System.Drawing.Size(80, 24)
        cmdCancel.TabIndex = 2
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        cmdOK.Location = New System.Drawing.Point(200, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New System.Drawing.Size(80, 24)
        cmdOK.TabIndex = 1
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlControls
        ' 
        pnlControls.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        pnlControls.BackColor = System.Drawing.Color.Transparent
        pnlControls.Controls.Add(PanelTopBorder)
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Controls.Add(lblAccept)
        pnlControls.Location = New System.Drawing.Point(0, 136)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New System.Drawing.Size(374, 40)
        pnlControls.TabIndex = 9
        ' 
        ' PanelTopBorder
        ' 
        PanelTopBorder.BackColor = System.Drawing.SystemColors.ControlDark
        PanelTopBorder.Dock = System.Windows.Forms.DockStyle.Top
        PanelTopBorder.Location = New System.Drawing.Point(0, 0)
        PanelTopBorder.Name = "PanelTopBorder"
        PanelTopBorder.Size = New System.Drawing.Size(374, 1)
        PanelTopBorder.TabIndex = 9
        PanelTopBorder.TabStop = False
        ' 
        ' lblAccept
        ' 
        lblAccept.AutoSize = True
        lblAccept.ForeColor = System.Drawing.SystemColors.ControlDark
        lblAccept.Location = New System.Drawing.Point(8, 12)
        lblAccept.Name = "lblAccept"
        lblAccept.Size = New System.Drawing.Size(133, 13)
        lblAccept.TabIndex = 3
        lblAccept.Text = "Press Ctrl+Enter to accept."
        ' 
        ' ToolStripContainer1
        ' 
        ToolStripContainer1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        ' 
        ' ToolStripContainer1.ContentPanel
        ' 
        ToolStripContainer1.ContentPanel.Controls.Add(txtText)
        ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(374, 111)
        ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        ToolStripContainer1.Name = "ToolStripContainer1"
        ToolStripContainer1.Size = New System.Drawing.Size(374, 136)
        ToolStripContainer1.TabIndex = 11
        ToolStripContainer1.Text = "ToolStripContainer1"
        ' 
        ' ToolStripContainer1.TopToolStripPanel
        ' 
        ToolStripContainer1.TopToolStripPanel.Controls.Add(tsFormatting)
        ' 
        ' tsFormatting
        ' 
        tsFormatting.Dock = System.Windows.Forms.DockStyle.None
        tsFormatting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {cmdFont, tbAlignment})
        tsFormatting.Location = New System.Drawing.Point(3, 0)
        tsFormatting.Name = "tsFormatting"
        tsFormatting.Size = New System.Drawing.Size(123, 25)
        tsFormatting.TabIndex = 13
        tsFormatting.Text = "ToolStrip1"
        ' 
        ' cmdFont
        ' 
        cmdFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        cmdFont.Image = CType(resources.GetObject("cmdFont.Image"), System.Drawing.Image)
        cmdFont.ImageTransparentColor = System.Drawing.Color.Magenta
        cmdFont.Name = "cmdFont"
        cmdFont.Size = New System.Drawing.Size(35, 22)
        cmdFont.Text = "Font"
        ' 
        ' tbAlignment
        ' 
        tbAlignment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        tbAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuAlignLeft, mnuAlignCenter, mnuAlignRight, ToolStripMenuItem1, mnuAlignTop, mnuAlignMiddle, mnuAlignBottom})
        tbAlignment.Image = CType(resources.GetObject("tbAlignment.Image"), System.Drawing.Image)
        tbAlignment.ImageTransparentColor = System.Drawing.Color.Magenta
        tbAlignment.Name = "tbAlignment"
        tbAlignment.Size = New System.Drawing.Size(76, 22)
        tbAlignment.Text = "Alignment"
        ' 
        ' mnuAlignLeft
        ' 
        mnuAlignLeft.Checked = True
        mnuAlignLeft.CheckState = System.Windows.Forms.CheckState.Checked
        mnuAlignLeft.Name = "mnuAlignLeft"
        mnuAlignLeft.Size = New System.Drawing.Size(114, 22)
        mnuAlignLeft.Text = "Left"
        ' 
        ' mnuAlignCenter
        ' 
        mnuAlignCenter.Name = "mnuAlignCenter"
        mnuAlignCenter.Size = New System.Drawing.Size(114, 22)
        mnuAlignCenter.Text = "Center"
        ' 
        ' mnuAlignRight
        ' 
        mnuAlignRight.Name = "mnuAlignRight"
        mnuAlignRight.Size = New System.Drawing.Size(114, 22)
        mnuAlignRight.Text = "Right"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(111, 6)
        ' 
        ' mnuAlignTop
        ' 
        mnuAlignTop.Checked = True
        mnuAlignTop.CheckState = System.Windows.Forms.CheckState.Checked
        mnuAlignTop.Name = "mnuAlignTop"
        mnuAlignTop.Size = New System.Drawing.Size(114, 22)
        mnuAlignTop.Text = "Top"
        ' 
        ' mnuAlignMiddle
        ' 
        mnuAlignMiddle.Name = "mnuAlignMiddle"
        mnuAlignMiddle.Size = New System.Drawing.Size(114, 22)
        mnuAlignMiddle.Text = "Middle"
        ' 
        ' mnuAlignBottom
        ' 
        mnuAlignBottom.Name = "mnuAlignBottom"
        mnuAlignBottom.Size = New System.Drawing.Size(114, 22)
        mnuAlignBottom.Text = "Bottom"
        ' 
        ' frmTextTool
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New System.Drawing.Size(374, 176)
        Controls.Add(ToolStripContainer1)
        Controls.Add(pnlControls)
        KeyPreview = True
        MaximizeBox = False
        MinimizeBox = False
        MinimumSize = New System.Drawing.Size(200, 160)
        Name = "frmTextTool"
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Text = "Text Editor"
        pnlControls.ResumeLayout(False)
        pnlControls.PerformLayout()
        CType(PanelTopBorder, System.ComponentModel.ISupportInitialize).EndInit()
        ToolStripContainer1.ContentPanel.ResumeLayout(False)
        ToolStripContainer1.ContentPanel.PerformLayout()
        ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.PerformLayout()
        ToolStripContainer1.ResumeLayout(False)
        ToolStripContainer1.PerformLayout()
        tsFormatting.ResumeLayout(False)
        tsFormatting.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lblAccept As System.Windows.Forms.Label
    Friend WithEvents PanelTopBorder As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsFormatting As System.Windows.Forms.ToolStrip
    Friend WithEvents tbAlignment As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cmdFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuAlignLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAlignTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignMiddle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignBottom As System.Windows.Forms.ToolStripMenuItem
End Class
