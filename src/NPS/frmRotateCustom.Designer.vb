<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRotateCustom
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRotateCustom))
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.pnlDialogBody = New System.Windows.Forms.Panel
        Me.picPreviewSource = New System.Windows.Forms.PictureBox
        Me.picSample = New System.Windows.Forms.PictureBox
        Me.cboInterpolationMode = New System.Windows.Forms.ComboBox
        Me.lblInterpolationMode = New System.Windows.Forms.Label
        Me.optCounterclockwise = New System.Windows.Forms.RadioButton
        Me.optClockwise = New System.Windows.Forms.RadioButton
        Me.cboFillWith = New System.Windows.Forms.ComboBox
        Me.lblFillWith = New System.Windows.Forms.Label
        Me.chkGrow = New System.Windows.Forms.CheckBox
        Me.txtAngle = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlControls.SuspendLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.picPreviewSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 284)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(487, 40)
        Me.pnlControls.TabIndex = 12
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(400, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(312, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 283)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(488, 1)
        Me.PanelBottomBorder.TabIndex = 11
        Me.PanelBottomBorder.TabStop = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(472, 32)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Specify the angle, in degrees, by which you want to rotate the image."
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.picPreviewSource)
        Me.pnlDialogBody.Controls.Add(Me.picSample)
        Me.pnlDialogBody.Controls.Add(Me.cboInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.lblInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.optCounterclockwise)
        Me.pnlDialogBody.Controls.Add(Me.optClockwise)
        Me.pnlDialogBody.Controls.Add(Me.cboFillWith)
        Me.pnlDialogBody.Controls.Add(Me.lblFillWith)
        Me.pnlDialogBody.Controls.Add(Me.chkGrow)
        Me.pnlDialogBody.Controls.Add(Me.txtAngle)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.Label6)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(488, 284)
        Me.pnlDialogBody.TabIndex = 13
        '
        'picPreviewSource
        '
        Me.picPreviewSource.Image = CType(resources.GetObject("picPreviewSource.Image"), System.Drawing.Image)
        Me.picPreviewSource.Location = New System.Drawing.Point(424, 160)
        Me.picPreviewSource.Name = "picPreviewSource"
        Me.picPreviewSource.Size = New System.Drawing.Size(100, 50)
        Me.picPreviewSource.TabIndex = 33
        Me.picPreviewSource.TabStop = False
        Me.picPreviewSource.Visible = False
        '
        'picSample
        '
        Me.picSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSample.Location = New System.Drawing.Point(352, 48)
        Me.picSample.Name = "picSample"
        Me.picSample.Size = New System.Drawing.Size(48, 80)
        Me.picSample.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSample.TabIndex = 32
        Me.picSample.TabStop = False
        '
        'cboInterpolationMode
        '
        Me.cboInterpolationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterpolationMode.FormattingEnabled = True
        Me.cboInterpolationMode.Items.AddRange(New Object() {"Nearest Neighbor (no resampling)", "Bilinear (fastest)", "Bicubic", "Bilinear with prefiltering", "Bicubic with prefiltering (best quality)", "Optimal (optimized based on image size)"})
        Me.cboInterpolationMode.Location = New System.Drawing.Point(24, 192)
        Me.cboInterpolationMode.Name = "cboInterpolationMode"
        Me.cboInterpolationMode.Size = New System.Drawing.Size(224, 21)
        Me.cboInterpolationMode.TabIndex = 4
        '
        'lblInterpolationMode
        '
        Me.lblInterpolationMode.AutoSize = True
        Me.lblInterpolationMode.Location = New System.Drawing.Point(24, 176)
        Me.lblInterpolationMode.Name = "lblInterpolationMode"
        Me.lblInterpolationMode.Size = New System.Drawing.Size(97, 13)
        Me.lblInterpolationMode.TabIndex = 30
        Me.lblInterpolationMode.Text = "Interpolation mode:"
        '
        'optCounterclockwise
        '
        Me.optCounterclockwise.AutoSize = True
        Me.optCounterclockwise.Location = New System.Drawing.Point(48, 104)
        Me.optCounterclockwise.Name = "optCounterclockwise"
        Me.optCounterclockwise.Size = New System.Drawing.Size(109, 17)
        Me.optCounterclockwise.TabIndex = 2
        Me.optCounterclockwise.TabStop = True
        Me.optCounterclockwise.Text = "Counterclockwise"
        Me.optCounterclockwise.UseVisualStyleBackColor = True
        '
        'optClockwise
        '
        Me.optClockwise.AutoSize = True
        Me.optClockwise.Checked = True
        Me.optClockwise.Location = New System.Drawing.Point(48, 80)
        Me.optClockwise.Name = "optClockwise"
        Me.optClockwise.Size = New System.Drawing.Size(73, 17)
        Me.optClockwise.TabIndex = 1
        Me.optClockwise.TabStop = True
        Me.optClockwise.Text = "Clockwise"
        Me.optClockwise.UseVisualStyleBackColor = True
        '
        'cboFillWith
        '
        Me.cboFillWith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFillWith.FormattingEnabled = True
        Me.cboFillWith.Items.AddRange(New Object() {"Transparency", "Background color", "White"})
        Me.cboFillWith.Location = New System.Drawing.Point(24, 248)
        Me.cboFillWith.Name = "cboFillWith"
        Me.cboFillWith.Size = New System.Drawing.Size(224, 21)
        Me.cboFillWith.TabIndex = 5
        '
        'lblFillWith
        '
        Me.lblFillWith.AutoSize = True
        Me.lblFillWith.Location = New System.Drawing.Point(24, 232)
        Me.lblFillWith.Name = "lblFillWith"
        Me.lblFillWith.Size = New System.Drawing.Size(81, 13)
        Me.lblFillWith.TabIndex = 15
        Me.lblFillWith.Text = "Fill outside with:"
        '
        'chkGrow
        '
        Me.chkGrow.AutoSize = True
        Me.chkGrow.Location = New System.Drawing.Point(24, 136)
        Me.chkGrow.Name = "chkGrow"
        Me.chkGrow.Size = New System.Drawing.Size(267, 17)
        Me.chkGrow.TabIndex = 3
        Me.chkGrow.Text = "Enlarge canvas to accommodate the rotated image"
        Me.chkGrow.UseVisualStyleBackColor = True
        '
        'txtAngle
        '
        Me.txtAngle.Location = New System.Drawing.Point(88, 48)
        Me.txtAngle.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtAngle.Name = "txtAngle"
        Me.txtAngle.Size = New System.Drawing.Size(120, 20)
        Me.txtAngle.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Angle:"
        '
        'frmRotateCustom
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(489, 323)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRotateCustom"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Rotate"
        Me.pnlControls.ResumeLayout(False)
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.picPreviewSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents txtAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFillWith As System.Windows.Forms.Label
    Friend WithEvents chkGrow As System.Windows.Forms.CheckBox
    Friend WithEvents cboFillWith As System.Windows.Forms.ComboBox
    Friend WithEvents optCounterclockwise As System.Windows.Forms.RadioButton
    Friend WithEvents optClockwise As System.Windows.Forms.RadioButton
    Friend WithEvents cboInterpolationMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblInterpolationMode As System.Windows.Forms.Label
    Friend WithEvents picSample As System.Windows.Forms.PictureBox
    Friend WithEvents picPreviewSource As System.Windows.Forms.PictureBox
End Class
