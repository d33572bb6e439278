<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayerProperties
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
        Me.txtY = New System.Windows.Forms.NumericUpDown()
        Me.txtX = New System.Windows.Forms.NumericUpDown()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.lblAnimationDelayUnit = New System.Windows.Forms.Label()
        Me.cboTransparencyMode = New System.Windows.Forms.ComboBox()
        Me.lblTransparencyMode = New System.Windows.Forms.Label()
        Me.lblFrameDisposal = New System.Windows.Forms.Label()
        Me.txtFrameDelay = New System.Windows.Forms.NumericUpDown()
        Me.cboFrameDisposalMethod = New System.Windows.Forms.ComboBox()
        Me.lblFrameDelay = New System.Windows.Forms.Label()
        Me.chkMask = New System.Windows.Forms.CheckBox()
        Me.cboColorMode = New System.Windows.Forms.ComboBox()
        Me.lblColorMode = New System.Windows.Forms.Label()
        Me.chkOutline = New System.Windows.Forms.CheckBox()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.sldOpacity = New System.Windows.Forms.TrackBar()
        Me.lblOpacity0 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboBlendingMode = New System.Windows.Forms.ComboBox()
        Me.lblBlendingMode = New System.Windows.Forms.Label()
        Me.chkLocked = New System.Windows.Forms.CheckBox()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.txtLayerName = New System.Windows.Forms.TextBox()
        Me.lblLayerName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtZ = New System.Windows.Forms.NumericUpDown()
        Me.lblZ = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.txtUniqueID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.txtY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.txtFrameDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(144, 80)
        Me.txtY.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.txtY.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(72, 20)
        Me.txtY.TabIndex = 4
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(32, 80)
        Me.txtX.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.txtX.Minimum = New Decimal(New Integer() {2147483647, 0, 0, -2147483648})
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(72, 20)
        Me.txtX.TabIndex = 3
        '
        'lblY
        '
        Me.lblY.AutoSize = True
        Me.lblY.Location = New System.Drawing.Point(120, 80)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(17, 13)
        Me.lblY.TabIndex = 2
        Me.lblY.Text = "Y:"
        '
        'lblX
        '
        Me.lblX.AutoSize = True
        Me.lblX.Location = New System.Drawing.Point(8, 80)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(17, 13)
        Me.lblX.TabIndex = 1
        Me.lblX.Text = "X:"
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 546)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(354, 40)
        Me.pnlControls.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(269, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(181, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.lblAnimationDelayUnit)
        Me.pnlDialogBody.Controls.Add(Me.cboTransparencyMode)
        Me.pnlDialogBody.Controls.Add(Me.lblTransparencyMode)
        Me.pnlDialogBody.Controls.Add(Me.lblFrameDisposal)
        Me.pnlDialogBody.Controls.Add(Me.txtFrameDelay)
        Me.pnlDialogBody.Controls.Add(Me.cboFrameDisposalMethod)
        Me.pnlDialogBody.Controls.Add(Me.lblFrameDelay)
        Me.pnlDialogBody.Controls.Add(Me.chkMask)
        Me.pnlDialogBody.Controls.Add(Me.cboColorMode)
        Me.pnlDialogBody.Controls.Add(Me.lblColorMode)
        Me.pnlDialogBody.Controls.Add(Me.chkOutline)
        Me.pnlDialogBody.Controls.Add(Me.lblOpacity)
        Me.pnlDialogBody.Controls.Add(Me.sldOpacity)
        Me.pnlDialogBody.Controls.Add(Me.lblOpacity0)
        Me.pnlDialogBody.Controls.Add(Me.txtComments)
        Me.pnlDialogBody.Controls.Add(Me.Label7)
        Me.pnlDialogBody.Controls.Add(Me.cboBlendingMode)
        Me.pnlDialogBody.Controls.Add(Me.lblBlendingMode)
        Me.pnlDialogBody.Controls.Add(Me.chkLocked)
        Me.pnlDialogBody.Controls.Add(Me.chkVisible)
        Me.pnlDialogBody.Controls.Add(Me.txtLayerName)
        Me.pnlDialogBody.Controls.Add(Me.lblLayerName)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.txtZ)
        Me.pnlDialogBody.Controls.Add(Me.lblZ)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.txtY)
        Me.pnlDialogBody.Controls.Add(Me.txtX)
        Me.pnlDialogBody.Controls.Add(Me.lblY)
        Me.pnlDialogBody.Controls.Add(Me.lblX)
        Me.pnlDialogBody.Controls.Add(Me.txtUniqueID)
        Me.pnlDialogBody.Controls.Add(Me.Label6)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, -1)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(354, 547)
        Me.pnlDialogBody.TabIndex = 10
        '
        'lblAnimationDelayUnit
        '
        Me.lblAnimationDelayUnit.AutoSize = True
        Me.lblAnimationDelayUnit.Location = New System.Drawing.Point(96, 388)
        Me.lblAnimationDelayUnit.Name = "lblAnimationDelayUnit"
        Me.lblAnimationDelayUnit.Size = New System.Drawing.Size(20, 13)
        Me.lblAnimationDelayUnit.TabIndex = 37
        Me.lblAnimationDelayUnit.Text = "ms"
        '
        'cboTransparencyMode
        '
        Me.cboTransparencyMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransparencyMode.FormattingEnabled = True
        Me.cboTransparencyMode.Items.AddRange(New Object() {"Alpha Channel"})
        Me.cboTransparencyMode.Location = New System.Drawing.Point(104, 256)
        Me.cboTransparencyMode.Name = "cboTransparencyMode"
        Me.cboTransparencyMode.Size = New System.Drawing.Size(232, 21)
        Me.cboTransparencyMode.TabIndex = 36
        '
        'lblTransparencyMode
        '
        Me.lblTransparencyMode.AutoSize = True
        Me.lblTransparencyMode.Location = New System.Drawing.Point(8, 256)
        Me.lblTransparencyMode.Name = "lblTransparencyMode"
        Me.lblTransparencyMode.Size = New System.Drawing.Size(75, 13)
        Me.lblTransparencyMode.TabIndex = 35
        Me.lblTransparencyMode.Text = "Transparency:"
        '
        'lblFrameDisposal
        '
        Me.lblFrameDisposal.AutoSize = True
        Me.lblFrameDisposal.Location = New System.Drawing.Point(136, 360)
        Me.lblFrameDisposal.Name = "lblFrameDisposal"
        Me.lblFrameDisposal.Size = New System.Drawing.Size(118, 13)
        Me.lblFrameDisposal.TabIndex = 34
        Me.lblFrameDisposal.Text = "Frame disposal method:"
        '
        'txtFrameDelay
        '
        Me.txtFrameDelay.Location = New System.Drawing.Point(16, 384)
        Me.txtFrameDelay.Maximum = New Decimal(New Integer() {655350, 0, 0, 0})
        Me.txtFrameDelay.Name = "txtFrameDelay"
        Me.txtFrameDelay.Size = New System.Drawing.Size(72, 20)
        Me.txtFrameDelay.TabIndex = 33
        '
        'cboFrameDisposalMethod
        '
        Me.cboFrameDisposalMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrameDisposalMethod.FormattingEnabled = True
        Me.cboFrameDisposalMethod.Items.AddRange(New Object() {"Default", "Combine", "Restore Background", "Restore Previous"})
        Me.cboFrameDisposalMethod.Location = New System.Drawing.Point(136, 384)
        Me.cboFrameDisposalMethod.Name = "cboFrameDisposalMethod"
        Me.cboFrameDisposalMethod.Size = New System.Drawing.Size(200, 21)
        Me.cboFrameDisposalMethod.TabIndex = 32
        '
        'lblFrameDelay
        '
        Me.lblFrameDelay.AutoSize = True
        Me.lblFrameDelay.Location = New System.Drawing.Point(8, 360)
        Me.lblFrameDelay.Name = "lblFrameDelay"
        Me.lblFrameDelay.Size = New System.Drawing.Size(67, 13)
        Me.lblFrameDelay.TabIndex = 31
        Me.lblFrameDelay.Text = "Frame delay:"
        '
        'chkMask
        '
        Me.chkMask.AutoSize = True
        Me.chkMask.Location = New System.Drawing.Point(16, 152)
        Me.chkMask.Name = "chkMask"
        Me.chkMask.Size = New System.Drawing.Size(112, 17)
        Me.chkMask.TabIndex = 30
        Me.chkMask.Text = "Enable layer mask"
        Me.chkMask.UseVisualStyleBackColor = True
        '
        'cboColorMode
        '
        Me.cboColorMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorMode.FormattingEnabled = True
        Me.cboColorMode.Items.AddRange(New Object() {"True Color"})
        Me.cboColorMode.Location = New System.Drawing.Point(104, 224)
        Me.cboColorMode.Name = "cboColorMode"
        Me.cboColorMode.Size = New System.Drawing.Size(232, 21)
        Me.cboColorMode.TabIndex = 29
        '
        'lblColorMode
        '
        Me.lblColorMode.AutoSize = True
        Me.lblColorMode.Location = New System.Drawing.Point(8, 224)
        Me.lblColorMode.Name = "lblColorMode"
        Me.lblColorMode.Size = New System.Drawing.Size(63, 13)
        Me.lblColorMode.TabIndex = 28
        Me.lblColorMode.Text = "Color mode:"
        '
        'chkOutline
        '
        Me.chkOutline.AutoSize = True
        Me.chkOutline.Location = New System.Drawing.Point(243, 120)
        Me.chkOutline.Name = "chkOutline"
        Me.chkOutline.Size = New System.Drawing.Size(59, 17)
        Me.chkOutline.TabIndex = 27
        Me.chkOutline.Text = "Outline"
        Me.chkOutline.UseVisualStyleBackColor = True
        '
        'lblOpacity
        '
        Me.lblOpacity.Location = New System.Drawing.Point(232, 288)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.Size = New System.Drawing.Size(100, 23)
        Me.lblOpacity.TabIndex = 26
        Me.lblOpacity.Text = "100%"
        Me.lblOpacity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldOpacity
        '
        Me.sldOpacity.LargeChange = 16
        Me.sldOpacity.Location = New System.Drawing.Point(8, 312)
        Me.sldOpacity.Maximum = 255
        Me.sldOpacity.Name = "sldOpacity"
        Me.sldOpacity.Size = New System.Drawing.Size(328, 45)
        Me.sldOpacity.TabIndex = 25
        Me.sldOpacity.TickFrequency = 8
        '
        'lblOpacity0
        '
        Me.lblOpacity0.Location = New System.Drawing.Point(8, 288)
        Me.lblOpacity0.Name = "lblOpacity0"
        Me.lblOpacity0.Size = New System.Drawing.Size(111, 21)
        Me.lblOpacity0.TabIndex = 24
        Me.lblOpacity0.Text = "Opacity:"
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(8, 448)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(328, 80)
        Me.txtComments.TabIndex = 23
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 424)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Comments:"
        '
        'cboBlendingMode
        '
        Me.cboBlendingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBlendingMode.FormattingEnabled = True
        Me.cboBlendingMode.Items.AddRange(New Object() {"Alpha"})
        Me.cboBlendingMode.Location = New System.Drawing.Point(104, 192)
        Me.cboBlendingMode.Name = "cboBlendingMode"
        Me.cboBlendingMode.Size = New System.Drawing.Size(232, 21)
        Me.cboBlendingMode.TabIndex = 17
        '
        'lblBlendingMode
        '
        Me.lblBlendingMode.AutoSize = True
        Me.lblBlendingMode.Location = New System.Drawing.Point(8, 192)
        Me.lblBlendingMode.Name = "lblBlendingMode"
        Me.lblBlendingMode.Size = New System.Drawing.Size(80, 13)
        Me.lblBlendingMode.TabIndex = 16
        Me.lblBlendingMode.Text = "Blending mode:"
        '
        'chkLocked
        '
        Me.chkLocked.AutoSize = True
        Me.chkLocked.Location = New System.Drawing.Point(123, 120)
        Me.chkLocked.Name = "chkLocked"
        Me.chkLocked.Size = New System.Drawing.Size(62, 17)
        Me.chkLocked.TabIndex = 15
        Me.chkLocked.Text = "Locked"
        Me.chkLocked.UseVisualStyleBackColor = True
        '
        'chkVisible
        '
        Me.chkVisible.AutoSize = True
        Me.chkVisible.Location = New System.Drawing.Point(16, 120)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(56, 17)
        Me.chkVisible.TabIndex = 14
        Me.chkVisible.Text = "Visible"
        Me.chkVisible.UseVisualStyleBackColor = True
        '
        'txtLayerName
        '
        Me.txtLayerName.Location = New System.Drawing.Point(88, 16)
        Me.txtLayerName.Name = "txtLayerName"
        Me.txtLayerName.Size = New System.Drawing.Size(248, 20)
        Me.txtLayerName.TabIndex = 13
        '
        'lblLayerName
        '
        Me.lblLayerName.AutoSize = True
        Me.lblLayerName.Location = New System.Drawing.Point(8, 16)
        Me.lblLayerName.Name = "lblLayerName"
        Me.lblLayerName.Size = New System.Drawing.Size(38, 13)
        Me.lblLayerName.TabIndex = 12
        Me.lblLayerName.Text = "Name:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Position:"
        '
        'txtZ
        '
        Me.txtZ.Location = New System.Drawing.Point(264, 80)
        Me.txtZ.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtZ.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtZ.Name = "txtZ"
        Me.txtZ.Size = New System.Drawing.Size(72, 20)
        Me.txtZ.TabIndex = 10
        Me.txtZ.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblZ
        '
        Me.lblZ.AutoSize = True
        Me.lblZ.Location = New System.Drawing.Point(240, 80)
        Me.lblZ.Name = "lblZ"
        Me.lblZ.Size = New System.Drawing.Size(17, 13)
        Me.lblZ.TabIndex = 9
        Me.lblZ.Text = "Z:"
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 546)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(354, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'txtUniqueID
        '
        Me.txtUniqueID.Location = New System.Drawing.Point(88, 24)
        Me.txtUniqueID.Name = "txtUniqueID"
        Me.txtUniqueID.ReadOnly = True
        Me.txtUniqueID.Size = New System.Drawing.Size(248, 20)
        Me.txtUniqueID.TabIndex = 21
        Me.txtUniqueID.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Unique ID:"
        Me.Label6.Visible = False
        '
        'frmLayerProperties
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(355, 586)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLayerProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Layer Properties"
        CType(Me.txtY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.txtFrameDelay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtY As NumericUpDown
    Friend WithEvents txtX As NumericUpDown
    Friend WithEvents lblY As Label
    Friend WithEvents lblX As Label
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents txtZ As NumericUpDown
    Friend WithEvents lblZ As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents lblLayerName As Label
    Friend WithEvents txtLayerName As TextBox
    Friend WithEvents chkLocked As CheckBox
    Friend WithEvents chkVisible As CheckBox
    Friend WithEvents cboBlendingMode As ComboBox
    Friend WithEvents lblBlendingMode As Label
    Friend WithEvents txtUniqueID As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtComments As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents sldOpacity As TrackBar
    Friend WithEvents lblOpacity0 As Label
    Friend WithEvents lblOpacity As Label
    Friend WithEvents chkOutline As CheckBox
    Friend WithEvents cboColorMode As ComboBox
    Friend WithEvents lblColorMode As Label
    Friend WithEvents chkMask As CheckBox
    Friend WithEvents cboFrameDisposalMethod As ComboBox
    Friend WithEvents lblFrameDelay As Label
    Friend WithEvents txtFrameDelay As NumericUpDown
    Friend WithEvents lblFrameDisposal As Label
    Friend WithEvents cboTransparencyMode As ComboBox
    Friend WithEvents lblTransparencyMode As Label
    Friend WithEvents lblAnimationDelayUnit As Label
End Class
