<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrushEditorBasic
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrushEditorBasic))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtAuthor = New System.Windows.Forms.TextBox()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.cboColorMode = New System.Windows.Forms.ComboBox()
        Me.cboAnimation = New System.Windows.Forms.ComboBox()
        Me.txtTileCount = New System.Windows.Forms.NumericUpDown()
        Me.txtTileHeight = New System.Windows.Forms.NumericUpDown()
        Me.txtSpacing = New System.Windows.Forms.NumericUpDown()
        Me.picBrush = New System.Windows.Forms.PictureBox()
        Me.cmdPrevTile = New System.Windows.Forms.Button()
        Me.cmdNextTile = New System.Windows.Forms.Button()
        Me.pnlMainControls = New System.Windows.Forms.Panel()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblHeaderInfo = New System.Windows.Forms.Label()
        Me.cmdCalculate = New System.Windows.Forms.Button()
        Me.chkAllowScaling = New System.Windows.Forms.CheckBox()
        Me.lblAniPosition = New System.Windows.Forms.Label()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        CType(Me.txtTileCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTileHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBrush, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMainControls.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Author:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Version:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Color mode:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Enabled = False
        Me.Label6.Location = New System.Drawing.Point(16, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Animation:"
        Me.Label6.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Enabled = False
        Me.Label7.Location = New System.Drawing.Point(16, 216)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Tile count:"
        Me.Label7.Visible = False
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.Location = New System.Drawing.Point(16, 248)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(437, 32)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "To create an animated brush, add one or more frames to the image and enable anima" &
    "tion in the Image menu"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Enabled = False
        Me.Label9.Location = New System.Drawing.Point(176, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Tile height:"
        Me.Label9.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 288)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Spacing:"
        Me.Label10.Visible = False
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 48)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(368, 20)
        Me.txtName.TabIndex = 15
        '
        'txtAuthor
        '
        Me.txtAuthor.Location = New System.Drawing.Point(80, 80)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(368, 20)
        Me.txtAuthor.TabIndex = 16
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(80, 112)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(368, 20)
        Me.txtVersion.TabIndex = 17
        '
        'cboColorMode
        '
        Me.cboColorMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorMode.FormattingEnabled = True
        Me.cboColorMode.Items.AddRange(New Object() {"Monochrome (uses paint foreground color)", "Full color (fixed)"})
        Me.cboColorMode.Location = New System.Drawing.Point(80, 144)
        Me.cboColorMode.Name = "cboColorMode"
        Me.cboColorMode.Size = New System.Drawing.Size(304, 21)
        Me.cboColorMode.TabIndex = 18
        '
        'cboAnimation
        '
        Me.cboAnimation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnimation.Enabled = False
        Me.cboAnimation.FormattingEnabled = True
        Me.cboAnimation.Items.AddRange(New Object() {"None", "Sequential", "Random"})
        Me.cboAnimation.Location = New System.Drawing.Point(80, 176)
        Me.cboAnimation.Name = "cboAnimation"
        Me.cboAnimation.Size = New System.Drawing.Size(304, 21)
        Me.cboAnimation.TabIndex = 19
        Me.cboAnimation.Visible = False
        '
        'txtTileCount
        '
        Me.txtTileCount.Enabled = False
        Me.txtTileCount.Location = New System.Drawing.Point(80, 216)
        Me.txtTileCount.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTileCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTileCount.Name = "txtTileCount"
        Me.txtTileCount.Size = New System.Drawing.Size(88, 20)
        Me.txtTileCount.TabIndex = 20
        Me.txtTileCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTileCount.Visible = False
        '
        'txtTileHeight
        '
        Me.txtTileHeight.Enabled = False
        Me.txtTileHeight.Location = New System.Drawing.Point(240, 216)
        Me.txtTileHeight.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtTileHeight.Name = "txtTileHeight"
        Me.txtTileHeight.Size = New System.Drawing.Size(104, 20)
        Me.txtTileHeight.TabIndex = 21
        Me.txtTileHeight.Visible = False
        '
        'txtSpacing
        '
        Me.txtSpacing.Location = New System.Drawing.Point(80, 288)
        Me.txtSpacing.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtSpacing.Name = "txtSpacing"
        Me.txtSpacing.Size = New System.Drawing.Size(112, 20)
        Me.txtSpacing.TabIndex = 22
        Me.txtSpacing.Visible = False
        '
        'picBrush
        '
        Me.picBrush.BackColor = System.Drawing.Color.White
        Me.picBrush.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBrush.Location = New System.Drawing.Point(16, 64)
        Me.picBrush.Name = "picBrush"
        Me.picBrush.Size = New System.Drawing.Size(34, 34)
        Me.picBrush.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBrush.TabIndex = 23
        Me.picBrush.TabStop = False
        Me.picBrush.Visible = False
        '
        'cmdPrevTile
        '
        Me.cmdPrevTile.Enabled = False
        Me.cmdPrevTile.Location = New System.Drawing.Point(16, 8)
        Me.cmdPrevTile.Name = "cmdPrevTile"
        Me.cmdPrevTile.Size = New System.Drawing.Size(24, 24)
        Me.cmdPrevTile.TabIndex = 24
        Me.cmdPrevTile.Text = "<"
        Me.cmdPrevTile.UseVisualStyleBackColor = True
        Me.cmdPrevTile.Visible = False
        '
        'cmdNextTile
        '
        Me.cmdNextTile.Enabled = False
        Me.cmdNextTile.Location = New System.Drawing.Point(40, 8)
        Me.cmdNextTile.Name = "cmdNextTile"
        Me.cmdNextTile.Size = New System.Drawing.Size(24, 24)
        Me.cmdNextTile.TabIndex = 25
        Me.cmdNextTile.Text = ">"
        Me.cmdNextTile.UseVisualStyleBackColor = True
        Me.cmdNextTile.Visible = False
        '
        'pnlMainControls
        '
        Me.pnlMainControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlMainControls.Controls.Add(Me.txtFilename)
        Me.pnlMainControls.Controls.Add(Me.Label4)
        Me.pnlMainControls.Controls.Add(Me.lblHeaderInfo)
        Me.pnlMainControls.Controls.Add(Me.cmdCalculate)
        Me.pnlMainControls.Controls.Add(Me.chkAllowScaling)
        Me.pnlMainControls.Controls.Add(Me.txtSpacing)
        Me.pnlMainControls.Controls.Add(Me.txtTileHeight)
        Me.pnlMainControls.Controls.Add(Me.txtTileCount)
        Me.pnlMainControls.Controls.Add(Me.cboAnimation)
        Me.pnlMainControls.Controls.Add(Me.cboColorMode)
        Me.pnlMainControls.Controls.Add(Me.txtVersion)
        Me.pnlMainControls.Controls.Add(Me.txtAuthor)
        Me.pnlMainControls.Controls.Add(Me.txtName)
        Me.pnlMainControls.Controls.Add(Me.Label10)
        Me.pnlMainControls.Controls.Add(Me.Label9)
        Me.pnlMainControls.Controls.Add(Me.Label8)
        Me.pnlMainControls.Controls.Add(Me.Label7)
        Me.pnlMainControls.Controls.Add(Me.Label6)
        Me.pnlMainControls.Controls.Add(Me.Label5)
        Me.pnlMainControls.Controls.Add(Me.Label3)
        Me.pnlMainControls.Controls.Add(Me.Label2)
        Me.pnlMainControls.Controls.Add(Me.Label1)
        Me.pnlMainControls.Location = New System.Drawing.Point(72, 0)
        Me.pnlMainControls.Name = "pnlMainControls"
        Me.pnlMainControls.Size = New System.Drawing.Size(480, 288)
        Me.pnlMainControls.TabIndex = 26
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(80, 16)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.ReadOnly = True
        Me.txtFilename.Size = New System.Drawing.Size(368, 20)
        Me.txtFilename.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Filename:"
        '
        'lblHeaderInfo
        '
        Me.lblHeaderInfo.Location = New System.Drawing.Point(16, 328)
        Me.lblHeaderInfo.Name = "lblHeaderInfo"
        Me.lblHeaderInfo.Size = New System.Drawing.Size(360, 56)
        Me.lblHeaderInfo.TabIndex = 25
        Me.lblHeaderInfo.Text = "Header Info:"
        Me.lblHeaderInfo.Visible = False
        '
        'cmdCalculate
        '
        Me.cmdCalculate.Enabled = False
        Me.cmdCalculate.Location = New System.Drawing.Point(360, 216)
        Me.cmdCalculate.Name = "cmdCalculate"
        Me.cmdCalculate.Size = New System.Drawing.Size(96, 24)
        Me.cmdCalculate.TabIndex = 24
        Me.cmdCalculate.Text = "&Calculate..."
        Me.cmdCalculate.UseVisualStyleBackColor = True
        Me.cmdCalculate.Visible = False
        '
        'chkAllowScaling
        '
        Me.chkAllowScaling.AutoSize = True
        Me.chkAllowScaling.Location = New System.Drawing.Point(312, 288)
        Me.chkAllowScaling.Name = "chkAllowScaling"
        Me.chkAllowScaling.Size = New System.Drawing.Size(87, 17)
        Me.chkAllowScaling.TabIndex = 23
        Me.chkAllowScaling.Text = "Allow &scaling"
        Me.chkAllowScaling.UseVisualStyleBackColor = True
        Me.chkAllowScaling.Visible = False
        '
        'lblAniPosition
        '
        Me.lblAniPosition.AutoSize = True
        Me.lblAniPosition.BackColor = System.Drawing.Color.Transparent
        Me.lblAniPosition.Location = New System.Drawing.Point(16, 40)
        Me.lblAniPosition.Name = "lblAniPosition"
        Me.lblAniPosition.Size = New System.Drawing.Size(34, 13)
        Me.lblAniPosition.TabIndex = 28
        Me.lblAniPosition.Text = "0 of 0"
        Me.lblAniPosition.Visible = False
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 287)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(552, 40)
        Me.pnlControls.TabIndex = 29
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(464, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(376, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PanelBottomBorder)
        Me.Panel1.Controls.Add(Me.lblAniPosition)
        Me.Panel1.Controls.Add(Me.pnlMainControls)
        Me.Panel1.Controls.Add(Me.cmdNextTile)
        Me.Panel1.Controls.Add(Me.cmdPrevTile)
        Me.Panel1.Controls.Add(Me.picBrush)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(552, 288)
        Me.Panel1.TabIndex = 30
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 287)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(552, 1)
        Me.PanelBottomBorder.TabIndex = 29
        Me.PanelBottomBorder.TabStop = False
        '
        'frmBrushEditorBasic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(554, 325)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmBrushEditorBasic"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Brush Properties"
        CType(Me.txtTileCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTileHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSpacing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBrush, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMainControls.ResumeLayout(False)
        Me.pnlMainControls.PerformLayout()
        Me.pnlControls.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents cboColorMode As System.Windows.Forms.ComboBox
    Friend WithEvents cboAnimation As System.Windows.Forms.ComboBox
    Friend WithEvents txtTileCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTileHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtSpacing As System.Windows.Forms.NumericUpDown
    Friend WithEvents picBrush As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPrevTile As System.Windows.Forms.Button
    Friend WithEvents cmdNextTile As System.Windows.Forms.Button
    Friend WithEvents pnlMainControls As System.Windows.Forms.Panel
    Friend WithEvents chkAllowScaling As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCalculate As System.Windows.Forms.Button
    Friend WithEvents lblHeaderInfo As System.Windows.Forms.Label
    Friend WithEvents lblAniPosition As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
End Class
