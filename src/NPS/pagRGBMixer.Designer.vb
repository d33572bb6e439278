<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagRGBMixer
    Inherits DialogPage

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagRGBMixer))
        Me.txtRGB_A = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.picRGB_AIndicator = New System.Windows.Forms.PictureBox()
        Me.picRGB_A = New System.Windows.Forms.PictureBox()
        Me.txtRGB_B = New System.Windows.Forms.NumericUpDown()
        Me.txtRGB_G = New System.Windows.Forms.NumericUpDown()
        Me.txtRGB_R = New System.Windows.Forms.NumericUpDown()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tsSRGBMixer = New System.Windows.Forms.ToolStrip()
        Me.tsSRGBMixer_Static = New System.Windows.Forms.ToolStripButton()
        Me.tsSRGBMixer_Dynamic = New System.Windows.Forms.ToolStripButton()
        Me.picRGB_BIndicator = New System.Windows.Forms.PictureBox()
        Me.picRGB_B = New System.Windows.Forms.PictureBox()
        Me.picRGB_GIndicator = New System.Windows.Forms.PictureBox()
        Me.picRGB_G = New System.Windows.Forms.PictureBox()
        Me.picRGB_RIndicator = New System.Windows.Forms.PictureBox()
        Me.picRGB_R = New System.Windows.Forms.PictureBox()
        CType(Me.txtRGB_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_AIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRGB_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRGB_G, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRGB_R, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSRGBMixer.SuspendLayout()
        CType(Me.picRGB_BIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_GIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_G, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_RIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRGB_R, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtRGB_A
        '
        Me.txtRGB_A.Location = New System.Drawing.Point(280, 280)
        Me.txtRGB_A.Maximum = 255D
        Me.txtRGB_A.Name = "txtRGB_A"
        Me.txtRGB_A.Size = New System.Drawing.Size(64, 20)
        Me.txtRGB_A.TabIndex = 326
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(280, 264)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(34, 13)
        Me.Label42.TabIndex = 325
        Me.Label42.Text = "Alpha"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.Black
        Me.Label41.Location = New System.Drawing.Point(0, 216)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 13)
        Me.Label41.TabIndex = 324
        Me.Label41.Text = "A:"
        '
        'picRGB_AIndicator
        '
        Me.picRGB_AIndicator.Image = My.Resources.Resources.arrowu
        Me.picRGB_AIndicator.Location = New System.Drawing.Point(304, 240)
        Me.picRGB_AIndicator.Name = "picRGB_AIndicator"
        Me.picRGB_AIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picRGB_AIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRGB_AIndicator.TabIndex = 323
        Me.picRGB_AIndicator.TabStop = False
        '
        'picRGB_A
        '
        Me.picRGB_A.BackColor = System.Drawing.Color.White
        Me.picRGB_A.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picRGB_A.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRGB_A.Location = New System.Drawing.Point(24, 208)
        Me.picRGB_A.Name = "picRGB_A"
        Me.picRGB_A.Size = New System.Drawing.Size(320, 32)
        Me.picRGB_A.TabIndex = 322
        Me.picRGB_A.TabStop = False
        '
        'txtRGB_B
        '
        Me.txtRGB_B.Location = New System.Drawing.Point(192, 280)
        Me.txtRGB_B.Maximum = 255D
        Me.txtRGB_B.Name = "txtRGB_B"
        Me.txtRGB_B.Size = New System.Drawing.Size(64, 20)
        Me.txtRGB_B.TabIndex = 321
        '
        'txtRGB_G
        '
        Me.txtRGB_G.Location = New System.Drawing.Point(104, 280)
        Me.txtRGB_G.Maximum = 255D
        Me.txtRGB_G.Name = "txtRGB_G"
        Me.txtRGB_G.Size = New System.Drawing.Size(64, 20)
        Me.txtRGB_G.TabIndex = 320
        '
        'txtRGB_R
        '
        Me.txtRGB_R.Location = New System.Drawing.Point(16, 280)
        Me.txtRGB_R.Maximum = 255D
        Me.txtRGB_R.Name = "txtRGB_R"
        Me.txtRGB_R.Size = New System.Drawing.Size(64, 20)
        Me.txtRGB_R.TabIndex = 319
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(192, 264)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(28, 13)
        Me.Label27.TabIndex = 318
        Me.Label27.Text = "Blue"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(104, 264)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(39, 13)
        Me.Label28.TabIndex = 317
        Me.Label28.Text = "Green:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(16, 264)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(30, 13)
        Me.Label29.TabIndex = 316
        Me.Label29.Text = "Red:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(0, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 13)
        Me.Label14.TabIndex = 314
        Me.Label14.Text = "G:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(0, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 13)
        Me.Label15.TabIndex = 315
        Me.Label15.Text = "B:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Red
        Me.Label13.Location = New System.Drawing.Point(0, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 13)
        Me.Label13.TabIndex = 313
        Me.Label13.Text = "R:"
        '
        'tsSRGBMixer
        '
        Me.tsSRGBMixer.AutoSize = False
        Me.tsSRGBMixer.BackColor = System.Drawing.Color.Transparent
        Me.tsSRGBMixer.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSRGBMixer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSRGBMixer_Static, Me.tsSRGBMixer_Dynamic})
        Me.tsSRGBMixer.Location = New System.Drawing.Point(0, 0)
        Me.tsSRGBMixer.Name = "tsSRGBMixer"
        Me.tsSRGBMixer.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.tsSRGBMixer.Size = New System.Drawing.Size(224, 24)
        Me.tsSRGBMixer.TabIndex = 312
        '
        'tsSRGBMixer_Static
        '
        Me.tsSRGBMixer_Static.Checked = True
        Me.tsSRGBMixer_Static.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsSRGBMixer_Static.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSRGBMixer_Static.Image = CType(resources.GetObject("tsSRGBMixer_Static.Image"), System.Drawing.Image)
        Me.tsSRGBMixer_Static.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSRGBMixer_Static.Name = "tsSRGBMixer_Static"
        Me.tsSRGBMixer_Static.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSRGBMixer_Static.Size = New System.Drawing.Size(46, 21)
        Me.tsSRGBMixer_Static.Text = "Static"
        '
        'tsSRGBMixer_Dynamic
        '
        Me.tsSRGBMixer_Dynamic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSRGBMixer_Dynamic.Image = CType(resources.GetObject("tsSRGBMixer_Dynamic.Image"), System.Drawing.Image)
        Me.tsSRGBMixer_Dynamic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSRGBMixer_Dynamic.Name = "tsSRGBMixer_Dynamic"
        Me.tsSRGBMixer_Dynamic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSRGBMixer_Dynamic.Size = New System.Drawing.Size(64, 21)
        Me.tsSRGBMixer_Dynamic.Text = "Dynamic"
        '
        'picRGB_BIndicator
        '
        Me.picRGB_BIndicator.Image = My.Resources.Resources.arrowu
        Me.picRGB_BIndicator.Location = New System.Drawing.Point(304, 184)
        Me.picRGB_BIndicator.Name = "picRGB_BIndicator"
        Me.picRGB_BIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picRGB_BIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRGB_BIndicator.TabIndex = 311
        Me.picRGB_BIndicator.TabStop = False
        '
        'picRGB_B
        '
        Me.picRGB_B.BackColor = System.Drawing.Color.White
        Me.picRGB_B.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picRGB_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRGB_B.Location = New System.Drawing.Point(24, 152)
        Me.picRGB_B.Name = "picRGB_B"
        Me.picRGB_B.Size = New System.Drawing.Size(320, 32)
        Me.picRGB_B.TabIndex = 310
        Me.picRGB_B.TabStop = False
        '
        'picRGB_GIndicator
        '
        Me.picRGB_GIndicator.Image = My.Resources.Resources.arrowu
        Me.picRGB_GIndicator.Location = New System.Drawing.Point(304, 127)
        Me.picRGB_GIndicator.Name = "picRGB_GIndicator"
        Me.picRGB_GIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picRGB_GIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRGB_GIndicator.TabIndex = 309
        Me.picRGB_GIndicator.TabStop = False
        '
        'picRGB_G
        '
        Me.picRGB_G.BackColor = System.Drawing.Color.White
        Me.picRGB_G.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picRGB_G.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRGB_G.Location = New System.Drawing.Point(24, 97)
        Me.picRGB_G.Name = "picRGB_G"
        Me.picRGB_G.Size = New System.Drawing.Size(320, 30)
        Me.picRGB_G.TabIndex = 308
        Me.picRGB_G.TabStop = False
        '
        'picRGB_RIndicator
        '
        Me.picRGB_RIndicator.Image = My.Resources.Resources.arrowu
        Me.picRGB_RIndicator.Location = New System.Drawing.Point(304, 73)
        Me.picRGB_RIndicator.Name = "picRGB_RIndicator"
        Me.picRGB_RIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picRGB_RIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRGB_RIndicator.TabIndex = 307
        Me.picRGB_RIndicator.TabStop = False
        '
        'picRGB_R
        '
        Me.picRGB_R.BackColor = System.Drawing.Color.White
        Me.picRGB_R.BackgroundImage = My.Resources.Resources.transparency_back
        Me.picRGB_R.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picRGB_R.Location = New System.Drawing.Point(24, 41)
        Me.picRGB_R.Name = "picRGB_R"
        Me.picRGB_R.Size = New System.Drawing.Size(320, 32)
        Me.picRGB_R.TabIndex = 306
        Me.picRGB_R.TabStop = False
        '
        'pagRGBMixer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.txtRGB_A)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.picRGB_AIndicator)
        Me.Controls.Add(Me.picRGB_A)
        Me.Controls.Add(Me.txtRGB_B)
        Me.Controls.Add(Me.txtRGB_G)
        Me.Controls.Add(Me.txtRGB_R)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.tsSRGBMixer)
        Me.Controls.Add(Me.picRGB_BIndicator)
        Me.Controls.Add(Me.picRGB_B)
        Me.Controls.Add(Me.picRGB_GIndicator)
        Me.Controls.Add(Me.picRGB_G)
        Me.Controls.Add(Me.picRGB_RIndicator)
        Me.Controls.Add(Me.picRGB_R)
        Me.Name = "pagRGBMixer"
        Me.Size = New System.Drawing.Size(360, 312)
        CType(Me.txtRGB_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_AIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRGB_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRGB_G, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRGB_R, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSRGBMixer.ResumeLayout(False)
        Me.tsSRGBMixer.PerformLayout()
        CType(Me.picRGB_BIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_GIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_G, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_RIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRGB_R, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtRGB_A As NumericUpDown
    Friend WithEvents Label42 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents picRGB_AIndicator As PictureBox
    Friend WithEvents picRGB_A As PictureBox
    Friend WithEvents txtRGB_B As NumericUpDown
    Friend WithEvents txtRGB_G As NumericUpDown
    Friend WithEvents txtRGB_R As NumericUpDown
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents tsSRGBMixer As ToolStrip
    Friend WithEvents tsSRGBMixer_Static As ToolStripButton
    Friend WithEvents tsSRGBMixer_Dynamic As ToolStripButton
    Friend WithEvents picRGB_BIndicator As PictureBox
    Friend WithEvents picRGB_B As PictureBox
    Friend WithEvents picRGB_GIndicator As PictureBox
    Friend WithEvents picRGB_G As PictureBox
    Friend WithEvents picRGB_RIndicator As PictureBox
    Friend WithEvents picRGB_R As PictureBox
End Class
