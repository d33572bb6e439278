<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagFileOpenSave
	Inherits DialogPage

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		cmdFileSupportedFormats = New Button()
		chkFileDocumentRecovery = New CheckBox()
		cboFileDefaultFormat = New ComboBox()
		txtFileMRUCount = New NumericUpDown()
		Label11 = New Label()
		Label3 = New Label()
		txtDocRecoveryInterval = New NumericUpDown()
		lblDocRecoveryInterval = New Label()
		CType(txtFileMRUCount, ComponentModel.ISupportInitialize).BeginInit()
		CType(txtDocRecoveryInterval, ComponentModel.ISupportInitialize).BeginInit()
		SuspendLayout()
		' 
		' cmdFileSupportedFormats
		' 
		cmdFileSupportedFormats.Location = New Point(328, 32)
		cmdFileSupportedFormats.Name = "cmdFileSupportedFormats"
		cmdFileSupportedFormats.Size = New Size(128, 23)
		cmdFileSupportedFormats.TabIndex = 107
		cmdFileSupportedFormats.Text = "Supported &Formats..."
		cmdFileSupportedFormats.UseVisualStyleBackColor = True
		' 
		' chkFileDocumentRecovery
		' 
		chkFileDocumentRecovery.AutoSize = True
		chkFileDocumentRecovery.Location = New Point(16, 112)
		chkFileDocumentRecovery.Name = "chkFileDocumentRecovery"
		chkFileDocumentRecovery.Size = New Size(300, 17)
		chkFileDocumentRecovery.TabIndex = 106
		chkFileDocumentRecovery.Text = "Attempt to recover documents after NPS closes improperly"
		chkFileDocumentRecovery.UseVisualStyleBackColor = True
		' 
		' cboFileDefaultFormat
		' 
		cboFileDefaultFormat.BackColor = SystemColors.Window
		cboFileDefaultFormat.Cursor = Cursors.Default
		cboFileDefaultFormat.DropDownStyle = ComboBoxStyle.DropDownList
		cboFileDefaultFormat.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
		cboFileDefaultFormat.ForeColor = SystemColors.WindowText
		cboFileDefaultFormat.Items.AddRange(New Object() {"Windows Bitmap (BMP)", "Joint Photo Experts Group (JPG)", "Graphics Interchange Format (GIF)", "Portable Network Graphics (PNG)", "Tagged Image File Format (TIFF)"})
		cboFileDefaultFormat.Location = New Point(8, 32)
		cboFileDefaultFormat.Name = "cboFileDefaultFormat"
		cboFileDefaultFormat.RightToLeft = RightToLeft.No
		cboFileDefaultFormat.Size = New Size(312, 22)
		cboFileDefaultFormat.TabIndex = 105
		' 
		' txtFileMRUCount
		' 
		txtFileMRUCount.Location = New Point(328, 72)
		txtFileMRUCount.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
		txtFileMRUCount.Name = "txtFileMRUCount"
		txtFileMRUCount.Size = New Size(64, 20)
		txtFileMRUCount.TabIndex = 2
		' 
		' Label11
		' 
		Label11.AutoSize = True
		Label11.Location = New Point(8, 72)
		Label11.Name = "Label11"
		Label11.Size = New Size(278, 13)
		Label11.TabIndex = 1
		Label11.Text = "Keep a list of this many MRU (Most Recently Used) items:"
		' 
		' Label3
		' 
		Label3.AutoSize = True
		Label3.Location = New Point(8, 16)
		Label3.Name = "Label3"
		Label3.Size = New Size(111, 13)
		Label3.TabIndex = 0
		Label3.Text = "Default Image Format:"
		' 
		' txtDocRecoveryInterval
		' 
		txtDocRecoveryInterval.Location = New Point(328, 144)
		txtDocRecoveryInterval.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
		txtDocRecoveryInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		txtDocRecoveryInterval.Name = "txtDocRecoveryInterval"
		txtDocRecoveryInterval.Size = New Size(64, 20)
		txtDocRecoveryInterval.TabIndex = 109
		txtDocRecoveryInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
		' 
		' lblDocRecoveryInterval
		' 
		lblDocRecoveryInterval.AutoSize = True
		lblDocRecoveryInterval.Location = New Point(8, 144)
		lblDocRecoveryInterval.Name = "lblDocRecoveryInterval"
		lblDocRecoveryInterval.Size = New Size(137, 13)
		lblDocRecoveryInterval.TabIndex = 108
		lblDocRecoveryInterval.Text = "Auto-save interval (minutes)"
		' 
		' pagFileOpenSave
		' 
		AutoScaleDimensions = New SizeF(6F, 13F)
		AutoScaleMode = AutoScaleMode.Font
		Controls.Add(txtDocRecoveryInterval)
		Controls.Add(lblDocRecoveryInterval)
		Controls.Add(cmdFileSupportedFormats)
		Controls.Add(chkFileDocumentRecovery)
		Controls.Add(cboFileDefaultFormat)
		Controls.Add(txtFileMRUCount)
		Controls.Add(Label11)
		Controls.Add(Label3)
		Name = "pagFileOpenSave"
		Size = New Size(472, 184)
		CType(txtFileMRUCount, ComponentModel.ISupportInitialize).EndInit()
		CType(txtDocRecoveryInterval, ComponentModel.ISupportInitialize).EndInit()
		ResumeLayout(False)
		PerformLayout()
	End Sub
	Friend WithEvents cmdFileSupportedFormats As Button
	Friend WithEvents chkFileDocumentRecovery As CheckBox
	Public WithEvents cboFileDefaultFormat As ComboBox
	Friend WithEvents txtFileMRUCount As NumericUpDown
	Friend WithEvents Label11 As Label
	Friend WithEvents Label3 As Label
	Friend WithEvents txtDocRecoveryInterval As NumericUpDown
	Friend WithEvents lblDocRecoveryInterval As Label
End Class
