<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnimationSpin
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
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.lblDirection = New System.Windows.Forms.Label()
        Me.txtDuration = New System.Windows.Forms.NumericUpDown()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.txtFrames = New System.Windows.Forms.NumericUpDown()
        Me.lblFrames = New System.Windows.Forms.Label()
        Me.optCounterclockwise = New System.Windows.Forms.RadioButton()
        Me.optClockwise = New System.Windows.Forms.RadioButton()
        Me.cboInterpolationMode = New System.Windows.Forms.ComboBox()
        Me.lblInterpolationMode = New System.Windows.Forms.Label()
        Me.cboFillWith = New System.Windows.Forms.ComboBox()
        Me.lblFillWith = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.txtDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.lblDirection)
        Me.pnlDialogBody.Controls.Add(Me.txtDuration)
        Me.pnlDialogBody.Controls.Add(Me.lblDuration)
        Me.pnlDialogBody.Controls.Add(Me.txtFrames)
        Me.pnlDialogBody.Controls.Add(Me.lblFrames)
        Me.pnlDialogBody.Controls.Add(Me.optCounterclockwise)
        Me.pnlDialogBody.Controls.Add(Me.optClockwise)
        Me.pnlDialogBody.Controls.Add(Me.cboInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.lblInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.cboFillWith)
        Me.pnlDialogBody.Controls.Add(Me.lblFillWith)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(275, 300)
        Me.pnlDialogBody.TabIndex = 14
        '
        'lblDirection
        '
        Me.lblDirection.AutoSize = True
        Me.lblDirection.Location = New System.Drawing.Point(24, 120)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.Size = New System.Drawing.Size(52, 13)
        Me.lblDirection.TabIndex = 41
        Me.lblDirection.Text = "Direction:"
        '
        'txtDuration
        '
        Me.txtDuration.Location = New System.Drawing.Point(136, 56)
        Me.txtDuration.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtDuration.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.Size = New System.Drawing.Size(96, 20)
        Me.txtDuration.TabIndex = 40
        Me.txtDuration.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(24, 56)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(97, 13)
        Me.lblDuration.TabIndex = 39
        Me.lblDuration.Text = "Total duration (ms):"
        '
        'txtFrames
        '
        Me.txtFrames.Location = New System.Drawing.Point(136, 88)
        Me.txtFrames.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtFrames.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtFrames.Name = "txtFrames"
        Me.txtFrames.Size = New System.Drawing.Size(96, 20)
        Me.txtFrames.TabIndex = 38
        Me.txtFrames.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblFrames
        '
        Me.lblFrames.AutoSize = True
        Me.lblFrames.Location = New System.Drawing.Point(24, 88)
        Me.lblFrames.Name = "lblFrames"
        Me.lblFrames.Size = New System.Drawing.Size(93, 13)
        Me.lblFrames.TabIndex = 37
        Me.lblFrames.Text = "Number of frames:"
        '
        'optCounterclockwise
        '
        Me.optCounterclockwise.AutoSize = True
        Me.optCounterclockwise.Location = New System.Drawing.Point(104, 144)
        Me.optCounterclockwise.Name = "optCounterclockwise"
        Me.optCounterclockwise.Size = New System.Drawing.Size(109, 17)
        Me.optCounterclockwise.TabIndex = 36
        Me.optCounterclockwise.TabStop = True
        Me.optCounterclockwise.Text = "Counterclockwise"
        Me.optCounterclockwise.UseVisualStyleBackColor = True
        '
        'optClockwise
        '
        Me.optClockwise.AutoSize = True
        Me.optClockwise.Checked = True
        Me.optClockwise.Location = New System.Drawing.Point(24, 144)
        Me.optClockwise.Name = "optClockwise"
        Me.optClockwise.Size = New System.Drawing.Size(73, 17)
        Me.optClockwise.TabIndex = 35
        Me.optClockwise.TabStop = True
        Me.optClockwise.Text = "Clockwise"
        Me.optClockwise.UseVisualStyleBackColor = True
        '
        'cboInterpolationMode
        '
        Me.cboInterpolationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterpolationMode.FormattingEnabled = True
        Me.cboInterpolationMode.Items.AddRange(New Object() {"Nearest Neighbor (no resampling)", "Bilinear (fastest)", "Bicubic", "Bilinear with prefiltering", "Bicubic with prefiltering (best quality)", "Optimal (optimized based on image size)"})
        Me.cboInterpolationMode.Location = New System.Drawing.Point(24, 200)
        Me.cboInterpolationMode.Name = "cboInterpolationMode"
        Me.cboInterpolationMode.Size = New System.Drawing.Size(224, 21)
        Me.cboInterpolationMode.TabIndex = 31
        '
        'lblInterpolationMode
        '
        Me.lblInterpolationMode.AutoSize = True
        Me.lblInterpolationMode.Location = New System.Drawing.Point(24, 184)
        Me.lblInterpolationMode.Name = "lblInterpolationMode"
        Me.lblInterpolationMode.Size = New System.Drawing.Size(97, 13)
        Me.lblInterpolationMode.TabIndex = 34
        Me.lblInterpolationMode.Text = "Interpolation mode:"
        '
        'cboFillWith
        '
        Me.cboFillWith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFillWith.FormattingEnabled = True
        Me.cboFillWith.Items.AddRange(New Object() {"Transparency", "Background color", "White"})
        Me.cboFillWith.Location = New System.Drawing.Point(24, 256)
        Me.cboFillWith.Name = "cboFillWith"
        Me.cboFillWith.Size = New System.Drawing.Size(224, 21)
        Me.cboFillWith.TabIndex = 32
        '
        'lblFillWith
        '
        Me.lblFillWith.AutoSize = True
        Me.lblFillWith.Location = New System.Drawing.Point(24, 240)
        Me.lblFillWith.Name = "lblFillWith"
        Me.lblFillWith.Size = New System.Drawing.Size(81, 13)
        Me.lblFillWith.TabIndex = 33
        Me.lblFillWith.Text = "Fill outside with:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(253, 40)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Please choose your options for the Spin operation"
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 299)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(275, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(186, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(98, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 300)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(275, 40)
        Me.pnlControls.TabIndex = 13
        '
        'frmAnimationSpin
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(276, 340)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnimationSpin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spin"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.txtDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFrames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents cboInterpolationMode As ComboBox
    Friend WithEvents lblInterpolationMode As Label
    Friend WithEvents cboFillWith As ComboBox
    Friend WithEvents lblFillWith As Label
    Friend WithEvents optCounterclockwise As RadioButton
    Friend WithEvents optClockwise As RadioButton
    Friend WithEvents txtDuration As NumericUpDown
    Friend WithEvents lblDuration As Label
    Friend WithEvents txtFrames As NumericUpDown
    Friend WithEvents lblFrames As Label
    Friend WithEvents lblDirection As Label
End Class
