<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResize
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
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtWidth = New System.Windows.Forms.NumericUpDown
		Me.txtHeight = New System.Windows.Forms.NumericUpDown
		Me.cboSizeUnits = New System.Windows.Forms.ComboBox
		Me.pnlControls = New System.Windows.Forms.Panel
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.chkConstrainProportions = New System.Windows.Forms.CheckBox
		Me.pnlDialogBody = New System.Windows.Forms.Panel
		Me.chkRelative = New System.Windows.Forms.CheckBox
		Me.cboSizeUnits2 = New System.Windows.Forms.ComboBox
		Me.cboInterpolationMode = New System.Windows.Forms.ComboBox
		Me.lblInterpolationMode = New System.Windows.Forms.Label
		Me.PanelBottomBorder = New System.Windows.Forms.PictureBox
		CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlControls.SuspendLayout()
		Me.pnlDialogBody.SuspendLayout()
		CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(336, 40)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Please enter the dimensions to which you want the image or selection to be resize" & _
			"d."
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(16, 56)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(38, 13)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Width:"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(16, 88)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(41, 13)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Height:"
		'
		'txtWidth
		'
		Me.txtWidth.Location = New System.Drawing.Point(80, 56)
		Me.txtWidth.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
		Me.txtWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.txtWidth.Name = "txtWidth"
		Me.txtWidth.Size = New System.Drawing.Size(72, 20)
		Me.txtWidth.TabIndex = 3
		Me.txtWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'txtHeight
		'
		Me.txtHeight.Location = New System.Drawing.Point(80, 88)
		Me.txtHeight.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
		Me.txtHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.txtHeight.Name = "txtHeight"
		Me.txtHeight.Size = New System.Drawing.Size(72, 20)
		Me.txtHeight.TabIndex = 4
		Me.txtHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'cboSizeUnits
		'
		Me.cboSizeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSizeUnits.FormattingEnabled = True
		Me.cboSizeUnits.Items.AddRange(New Object() {"Pixels", "Percent"})
		Me.cboSizeUnits.Location = New System.Drawing.Point(160, 56)
		Me.cboSizeUnits.Name = "cboSizeUnits"
		Me.cboSizeUnits.Size = New System.Drawing.Size(80, 21)
		Me.cboSizeUnits.TabIndex = 5
		'
		'pnlControls
		'
		Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlControls.BackColor = System.Drawing.Color.Transparent
		Me.pnlControls.Controls.Add(Me.cmdCancel)
		Me.pnlControls.Controls.Add(Me.cmdOK)
		Me.pnlControls.Location = New System.Drawing.Point(0, 232)
		Me.pnlControls.Name = "pnlControls"
		Me.pnlControls.Size = New System.Drawing.Size(349, 40)
		Me.pnlControls.TabIndex = 6
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(264, 8)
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
		Me.cmdOK.Location = New System.Drawing.Point(176, 8)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(80, 24)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'chkConstrainProportions
		'
		Me.chkConstrainProportions.AutoSize = True
		Me.chkConstrainProportions.Location = New System.Drawing.Point(16, 144)
		Me.chkConstrainProportions.Name = "chkConstrainProportions"
		Me.chkConstrainProportions.Size = New System.Drawing.Size(126, 17)
		Me.chkConstrainProportions.TabIndex = 7
		Me.chkConstrainProportions.Text = "&Constrain Proportions"
		Me.chkConstrainProportions.UseVisualStyleBackColor = True
		'
		'pnlDialogBody
		'
		Me.pnlDialogBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
		Me.pnlDialogBody.Controls.Add(Me.chkRelative)
		Me.pnlDialogBody.Controls.Add(Me.cboSizeUnits2)
		Me.pnlDialogBody.Controls.Add(Me.cboInterpolationMode)
		Me.pnlDialogBody.Controls.Add(Me.lblInterpolationMode)
		Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
		Me.pnlDialogBody.Controls.Add(Me.chkConstrainProportions)
		Me.pnlDialogBody.Controls.Add(Me.cboSizeUnits)
		Me.pnlDialogBody.Controls.Add(Me.txtHeight)
		Me.pnlDialogBody.Controls.Add(Me.txtWidth)
		Me.pnlDialogBody.Controls.Add(Me.Label3)
		Me.pnlDialogBody.Controls.Add(Me.Label2)
		Me.pnlDialogBody.Controls.Add(Me.Label1)
		Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
		Me.pnlDialogBody.Name = "pnlDialogBody"
		Me.pnlDialogBody.Size = New System.Drawing.Size(349, 232)
		Me.pnlDialogBody.TabIndex = 8
		'
		'chkRelative
		'
		Me.chkRelative.AutoSize = True
		Me.chkRelative.Location = New System.Drawing.Point(16, 120)
		Me.chkRelative.Name = "chkRelative"
		Me.chkRelative.Size = New System.Drawing.Size(65, 17)
		Me.chkRelative.TabIndex = 12
		Me.chkRelative.Text = "&Relative"
		Me.chkRelative.UseVisualStyleBackColor = True
		'
		'cboSizeUnits2
		'
		Me.cboSizeUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboSizeUnits2.Enabled = False
		Me.cboSizeUnits2.FormattingEnabled = True
		Me.cboSizeUnits2.Items.AddRange(New Object() {"Pixels", "Percent"})
		Me.cboSizeUnits2.Location = New System.Drawing.Point(160, 88)
		Me.cboSizeUnits2.Name = "cboSizeUnits2"
		Me.cboSizeUnits2.Size = New System.Drawing.Size(80, 21)
		Me.cboSizeUnits2.TabIndex = 11
		'
		'cboInterpolationMode
		'
		Me.cboInterpolationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboInterpolationMode.FormattingEnabled = True
		Me.cboInterpolationMode.Items.AddRange(New Object() {"Nearest Neighbor (no resampling)", "Bilinear (fastest)", "Bicubic", "Bilinear with prefiltering", "Bicubic with prefiltering (best quality)", "Optimal (optimized based on image size)"})
		Me.cboInterpolationMode.Location = New System.Drawing.Point(16, 192)
		Me.cboInterpolationMode.Name = "cboInterpolationMode"
		Me.cboInterpolationMode.Size = New System.Drawing.Size(224, 21)
		Me.cboInterpolationMode.TabIndex = 10
		'
		'lblInterpolationMode
		'
		Me.lblInterpolationMode.AutoSize = True
		Me.lblInterpolationMode.Location = New System.Drawing.Point(16, 176)
		Me.lblInterpolationMode.Name = "lblInterpolationMode"
		Me.lblInterpolationMode.Size = New System.Drawing.Size(97, 13)
		Me.lblInterpolationMode.TabIndex = 9
		Me.lblInterpolationMode.Text = "Interpolation mode:"
		'
		'PanelBottomBorder
		'
		Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
		Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 231)
		Me.PanelBottomBorder.Name = "PanelBottomBorder"
		Me.PanelBottomBorder.Size = New System.Drawing.Size(349, 1)
		Me.PanelBottomBorder.TabIndex = 8
		Me.PanelBottomBorder.TabStop = False
		'
		'frmResize
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(350, 272)
		Me.Controls.Add(Me.pnlDialogBody)
		Me.Controls.Add(Me.pnlControls)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmResize"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Resize"
		CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlControls.ResumeLayout(False)
		Me.pnlDialogBody.ResumeLayout(False)
		Me.pnlDialogBody.PerformLayout()
		CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtWidth As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtHeight As System.Windows.Forms.NumericUpDown
	Friend WithEvents cboSizeUnits As System.Windows.Forms.ComboBox
	Friend WithEvents pnlControls As System.Windows.Forms.Panel
	Friend WithEvents chkConstrainProportions As System.Windows.Forms.CheckBox
	Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
	Friend WithEvents cboInterpolationMode As System.Windows.Forms.ComboBox
	Friend WithEvents lblInterpolationMode As System.Windows.Forms.Label
	Friend WithEvents cboSizeUnits2 As System.Windows.Forms.ComboBox
	Friend WithEvents chkRelative As System.Windows.Forms.CheckBox
End Class
