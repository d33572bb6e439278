<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSkew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSkew))
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.txtBottomRightY = New System.Windows.Forms.NumericUpDown()
        Me.txtBottomLeftY = New System.Windows.Forms.NumericUpDown()
        Me.txtTopRightY = New System.Windows.Forms.NumericUpDown()
        Me.txtTopLeftY = New System.Windows.Forms.NumericUpDown()
        Me.cboInterpolationMode = New System.Windows.Forms.ComboBox()
        Me.lblInterpolationMode = New System.Windows.Forms.Label()
        Me.cboFillWith = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBottomRightX = New System.Windows.Forms.NumericUpDown()
        Me.txtBottomLeftX = New System.Windows.Forms.NumericUpDown()
        Me.txtTopRightX = New System.Windows.Forms.NumericUpDown()
        Me.txtTopLeftX = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picPreviewSource = New System.Windows.Forms.PictureBox()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.picSample = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkGrow = New System.Windows.Forms.CheckBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.txtBottomRightY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBottomLeftY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTopRightY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTopLeftY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBottomRightX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBottomLeftX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTopRightX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTopLeftX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreviewSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.txtBottomRightY)
        Me.pnlDialogBody.Controls.Add(Me.txtBottomLeftY)
        Me.pnlDialogBody.Controls.Add(Me.txtTopRightY)
        Me.pnlDialogBody.Controls.Add(Me.txtTopLeftY)
        Me.pnlDialogBody.Controls.Add(Me.cboInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.lblInterpolationMode)
        Me.pnlDialogBody.Controls.Add(Me.cboFillWith)
        Me.pnlDialogBody.Controls.Add(Me.Label7)
        Me.pnlDialogBody.Controls.Add(Me.txtBottomRightX)
        Me.pnlDialogBody.Controls.Add(Me.txtBottomLeftX)
        Me.pnlDialogBody.Controls.Add(Me.txtTopRightX)
        Me.pnlDialogBody.Controls.Add(Me.txtTopLeftX)
        Me.pnlDialogBody.Controls.Add(Me.Label4)
        Me.pnlDialogBody.Controls.Add(Me.Label3)
        Me.pnlDialogBody.Controls.Add(Me.Label2)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.picPreviewSource)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.picSample)
        Me.pnlDialogBody.Controls.Add(Me.Label6)
        Me.pnlDialogBody.Controls.Add(Me.chkGrow)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(488, 371)
        Me.pnlDialogBody.TabIndex = 10
        '
        'txtBottomRightY
        '
        Me.txtBottomRightY.Enabled = False
        Me.txtBottomRightY.Location = New System.Drawing.Point(184, 176)
        Me.txtBottomRightY.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtBottomRightY.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtBottomRightY.Name = "txtBottomRightY"
        Me.txtBottomRightY.ReadOnly = True
        Me.txtBottomRightY.Size = New System.Drawing.Size(72, 20)
        Me.txtBottomRightY.TabIndex = 53
        '
        'txtBottomLeftY
        '
        Me.txtBottomLeftY.Location = New System.Drawing.Point(24, 176)
        Me.txtBottomLeftY.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtBottomLeftY.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtBottomLeftY.Name = "txtBottomLeftY"
        Me.txtBottomLeftY.Size = New System.Drawing.Size(72, 20)
        Me.txtBottomLeftY.TabIndex = 52
        '
        'txtTopRightY
        '
        Me.txtTopRightY.Location = New System.Drawing.Point(184, 96)
        Me.txtTopRightY.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTopRightY.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtTopRightY.Name = "txtTopRightY"
        Me.txtTopRightY.Size = New System.Drawing.Size(72, 20)
        Me.txtTopRightY.TabIndex = 51
        '
        'txtTopLeftY
        '
        Me.txtTopLeftY.Location = New System.Drawing.Point(24, 96)
        Me.txtTopLeftY.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTopLeftY.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtTopLeftY.Name = "txtTopLeftY"
        Me.txtTopLeftY.Size = New System.Drawing.Size(72, 20)
        Me.txtTopLeftY.TabIndex = 50
        '
        'cboInterpolationMode
        '
        Me.cboInterpolationMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterpolationMode.FormattingEnabled = True
        Me.cboInterpolationMode.Items.AddRange(New Object() {"Nearest Neighbor (no resampling)", "Bilinear (fastest)", "Bicubic", "Bilinear with prefiltering", "Bicubic with prefiltering (best quality)", "Optimal (optimized based on image size)"})
        Me.cboInterpolationMode.Location = New System.Drawing.Point(24, 272)
        Me.cboInterpolationMode.Name = "cboInterpolationMode"
        Me.cboInterpolationMode.Size = New System.Drawing.Size(224, 21)
        Me.cboInterpolationMode.TabIndex = 46
        '
        'lblInterpolationMode
        '
        Me.lblInterpolationMode.AutoSize = True
        Me.lblInterpolationMode.Location = New System.Drawing.Point(24, 256)
        Me.lblInterpolationMode.Name = "lblInterpolationMode"
        Me.lblInterpolationMode.Size = New System.Drawing.Size(97, 13)
        Me.lblInterpolationMode.TabIndex = 49
        Me.lblInterpolationMode.Text = "Interpolation mode:"
        '
        'cboFillWith
        '
        Me.cboFillWith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFillWith.FormattingEnabled = True
        Me.cboFillWith.Items.AddRange(New Object() {"Transparency", "Background color", "White"})
        Me.cboFillWith.Location = New System.Drawing.Point(24, 328)
        Me.cboFillWith.Name = "cboFillWith"
        Me.cboFillWith.Size = New System.Drawing.Size(224, 21)
        Me.cboFillWith.TabIndex = 47
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 312)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(47, 13)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "Fill With:"
        '
        'txtBottomRightX
        '
        Me.txtBottomRightX.Enabled = False
        Me.txtBottomRightX.Location = New System.Drawing.Point(184, 152)
        Me.txtBottomRightX.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtBottomRightX.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtBottomRightX.Name = "txtBottomRightX"
        Me.txtBottomRightX.ReadOnly = True
        Me.txtBottomRightX.Size = New System.Drawing.Size(72, 20)
        Me.txtBottomRightX.TabIndex = 45
        '
        'txtBottomLeftX
        '
        Me.txtBottomLeftX.Location = New System.Drawing.Point(24, 152)
        Me.txtBottomLeftX.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtBottomLeftX.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtBottomLeftX.Name = "txtBottomLeftX"
        Me.txtBottomLeftX.Size = New System.Drawing.Size(72, 20)
        Me.txtBottomLeftX.TabIndex = 44
        '
        'txtTopRightX
        '
        Me.txtTopRightX.Location = New System.Drawing.Point(184, 72)
        Me.txtTopRightX.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTopRightX.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtTopRightX.Name = "txtTopRightX"
        Me.txtTopRightX.Size = New System.Drawing.Size(72, 20)
        Me.txtTopRightX.TabIndex = 43
        '
        'txtTopLeftX
        '
        Me.txtTopLeftX.Location = New System.Drawing.Point(24, 72)
        Me.txtTopLeftX.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTopLeftX.Minimum = New Decimal(New Integer() {32768, 0, 0, -2147483648})
        Me.txtTopLeftX.Name = "txtTopLeftX"
        Me.txtTopLeftX.Size = New System.Drawing.Size(72, 20)
        Me.txtTopLeftX.TabIndex = 42
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(184, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "Bottom Right:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(184, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "Top Right:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Bottom Left:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Top Left:"
        '
        'picPreviewSource
        '
        Me.picPreviewSource.Image = CType(resources.GetObject("picPreviewSource.Image"), System.Drawing.Image)
        Me.picPreviewSource.Location = New System.Drawing.Point(424, 160)
        Me.picPreviewSource.Name = "picPreviewSource"
        Me.picPreviewSource.Size = New System.Drawing.Size(100, 50)
        Me.picPreviewSource.TabIndex = 37
        Me.picPreviewSource.TabStop = False
        Me.picPreviewSource.Visible = False
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 370)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(488, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'picSample
        '
        Me.picSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSample.Location = New System.Drawing.Point(352, 48)
        Me.picSample.Name = "picSample"
        Me.picSample.Size = New System.Drawing.Size(48, 80)
        Me.picSample.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSample.TabIndex = 36
        Me.picSample.TabStop = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(420, 32)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "Specify the points at which to skew the image."
        '
        'chkGrow
        '
        Me.chkGrow.AutoSize = True
        Me.chkGrow.Location = New System.Drawing.Point(24, 224)
        Me.chkGrow.Name = "chkGrow"
        Me.chkGrow.Size = New System.Drawing.Size(271, 17)
        Me.chkGrow.TabIndex = 34
        Me.chkGrow.Text = "Enlarge canvas to accommodate the skewed image"
        Me.chkGrow.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 371)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(488, 40)
        Me.pnlControls.TabIndex = 9
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(400, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(312, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmSkew
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(489, 411)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSkew"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Skew"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.txtBottomRightY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBottomLeftY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTopRightY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTopLeftY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBottomRightX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBottomLeftX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTopRightX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTopLeftX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreviewSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents picPreviewSource As PictureBox
    Friend WithEvents picSample As PictureBox
    Friend WithEvents Label6 As Label
    Friend WithEvents chkGrow As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtBottomRightX As NumericUpDown
    Friend WithEvents txtBottomLeftX As NumericUpDown
    Friend WithEvents txtTopRightX As NumericUpDown
    Friend WithEvents txtTopLeftX As NumericUpDown
    Friend WithEvents cboInterpolationMode As ComboBox
    Friend WithEvents lblInterpolationMode As Label
    Friend WithEvents cboFillWith As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtTopLeftY As NumericUpDown
    Friend WithEvents txtTopRightY As NumericUpDown
    Friend WithEvents txtBottomLeftY As NumericUpDown
    Friend WithEvents txtBottomRightY As NumericUpDown
End Class
