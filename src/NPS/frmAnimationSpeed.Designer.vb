<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnimationSpeed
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnimationSpeed))
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.tsPreset = New System.Windows.Forms.ToolStrip()
        Me.tb10 = New System.Windows.Forms.ToolStripButton()
        Me.tb25 = New System.Windows.Forms.ToolStripButton()
        Me.tb50 = New System.Windows.Forms.ToolStripButton()
        Me.tb75 = New System.Windows.Forms.ToolStripButton()
        Me.tb100 = New System.Windows.Forms.ToolStripButton()
        Me.tb125 = New System.Windows.Forms.ToolStripButton()
        Me.tb150 = New System.Windows.Forms.ToolStripButton()
        Me.tb200 = New System.Windows.Forms.ToolStripButton()
        Me.tb400 = New System.Windows.Forms.ToolStripButton()
        Me.tb800 = New System.Windows.Forms.ToolStripButton()
        Me.txtScale = New System.Windows.Forms.NumericUpDown()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pnlDialogBody.SuspendLayout()
        Me.tsPreset.SuspendLayout()
        CType(Me.txtScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.tsPreset)
        Me.pnlDialogBody.Controls.Add(Me.txtScale)
        Me.pnlDialogBody.Controls.Add(Me.lblScale)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(388, 102)
        Me.pnlDialogBody.TabIndex = 14
        '
        'tsPreset
        '
        Me.tsPreset.Dock = System.Windows.Forms.DockStyle.None
        Me.tsPreset.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPreset.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tb10, Me.tb25, Me.tb50, Me.tb75, Me.tb100, Me.tb125, Me.tb150, Me.tb200, Me.tb400, Me.tb800})
        Me.tsPreset.Location = New System.Drawing.Point(8, 64)
        Me.tsPreset.Name = "tsPreset"
        Me.tsPreset.Size = New System.Drawing.Size(369, 25)
        Me.tsPreset.TabIndex = 18
        Me.tsPreset.Text = "ToolStrip1"
        '
        'tb10
        '
        Me.tb10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb10.Image = CType(resources.GetObject("tb10.Image"), System.Drawing.Image)
        Me.tb10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb10.Name = "tb10"
        Me.tb10.Size = New System.Drawing.Size(33, 22)
        Me.tb10.Text = "10%"
        '
        'tb25
        '
        Me.tb25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb25.Image = CType(resources.GetObject("tb25.Image"), System.Drawing.Image)
        Me.tb25.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb25.Name = "tb25"
        Me.tb25.Size = New System.Drawing.Size(33, 22)
        Me.tb25.Text = "25%"
        '
        'tb50
        '
        Me.tb50.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb50.Image = CType(resources.GetObject("tb50.Image"), System.Drawing.Image)
        Me.tb50.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb50.Name = "tb50"
        Me.tb50.Size = New System.Drawing.Size(33, 22)
        Me.tb50.Text = "50%"
        '
        'tb75
        '
        Me.tb75.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb75.Image = CType(resources.GetObject("tb75.Image"), System.Drawing.Image)
        Me.tb75.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb75.Name = "tb75"
        Me.tb75.Size = New System.Drawing.Size(33, 22)
        Me.tb75.Text = "75%"
        '
        'tb100
        '
        Me.tb100.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb100.Image = CType(resources.GetObject("tb100.Image"), System.Drawing.Image)
        Me.tb100.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb100.Name = "tb100"
        Me.tb100.Size = New System.Drawing.Size(39, 22)
        Me.tb100.Text = "100%"
        '
        'tb125
        '
        Me.tb125.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb125.Image = CType(resources.GetObject("tb125.Image"), System.Drawing.Image)
        Me.tb125.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb125.Name = "tb125"
        Me.tb125.Size = New System.Drawing.Size(39, 22)
        Me.tb125.Text = "125%"
        '
        'tb150
        '
        Me.tb150.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb150.Image = CType(resources.GetObject("tb150.Image"), System.Drawing.Image)
        Me.tb150.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb150.Name = "tb150"
        Me.tb150.Size = New System.Drawing.Size(39, 22)
        Me.tb150.Text = "150%"
        '
        'tb200
        '
        Me.tb200.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb200.Image = CType(resources.GetObject("tb200.Image"), System.Drawing.Image)
        Me.tb200.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb200.Name = "tb200"
        Me.tb200.Size = New System.Drawing.Size(39, 22)
        Me.tb200.Text = "200%"
        '
        'tb400
        '
        Me.tb400.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb400.Image = CType(resources.GetObject("tb400.Image"), System.Drawing.Image)
        Me.tb400.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb400.Name = "tb400"
        Me.tb400.Size = New System.Drawing.Size(39, 22)
        Me.tb400.Text = "400%"
        '
        'tb800
        '
        Me.tb800.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tb800.Image = CType(resources.GetObject("tb800.Image"), System.Drawing.Image)
        Me.tb800.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tb800.Name = "tb800"
        Me.tb800.Size = New System.Drawing.Size(39, 22)
        Me.tb800.Text = "800%"
        '
        'txtScale
        '
        Me.txtScale.Location = New System.Drawing.Point(80, 40)
        Me.txtScale.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtScale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtScale.Name = "txtScale"
        Me.txtScale.Size = New System.Drawing.Size(96, 20)
        Me.txtScale.TabIndex = 17
        Me.txtScale.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lblScale
        '
        Me.lblScale.AutoSize = True
        Me.lblScale.Location = New System.Drawing.Point(16, 40)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(47, 13)
        Me.lblScale.TabIndex = 16
        Me.lblScale.Text = "Percent:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(367, 40)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Adjust the relative speed of the animation"
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 101)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(388, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(299, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(211, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 102)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(388, 40)
        Me.pnlControls.TabIndex = 13
        '
        'frmAnimationSpeed
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(389, 142)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnimationSpeed"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Animation Speed"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        Me.tsPreset.ResumeLayout(False)
        Me.tsPreset.PerformLayout()
        CType(Me.txtScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblScale As System.Windows.Forms.Label
    Friend WithEvents tsPreset As System.Windows.Forms.ToolStrip
    Friend WithEvents tb10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb50 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb75 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb100 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb800 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb125 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb150 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb200 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb400 As System.Windows.Forms.ToolStripButton
End Class
