<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagHSLMixer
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

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagHSLMixer))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tsSHSLMixer = New System.Windows.Forms.ToolStrip()
        Me.tsSHSLMixer_Static = New System.Windows.Forms.ToolStripButton()
        Me.tsSHSLMixer_Dynamic = New System.Windows.Forms.ToolStripButton()
        Me.txtHSL_L = New System.Windows.Forms.NumericUpDown()
        Me.txtHSL_S = New System.Windows.Forms.NumericUpDown()
        Me.txtHSL_H = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.picHSL_LIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSL_L = New System.Windows.Forms.PictureBox()
        Me.picHSL_SIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSL_S = New System.Windows.Forms.PictureBox()
        Me.picHSL_HIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSL_H = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.tsSHSLMixer.SuspendLayout()
        CType(Me.txtHSL_L, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHSL_S, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHSL_H, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_LIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_L, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_SIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_S, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_HIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSL_H, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.tsSHSLMixer)
        Me.Panel1.Controls.Add(Me.txtHSL_L)
        Me.Panel1.Controls.Add(Me.txtHSL_S)
        Me.Panel1.Controls.Add(Me.txtHSL_H)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Controls.Add(Me.Label48)
        Me.Panel1.Controls.Add(Me.picHSL_LIndicator)
        Me.Panel1.Controls.Add(Me.picHSL_L)
        Me.Panel1.Controls.Add(Me.picHSL_SIndicator)
        Me.Panel1.Controls.Add(Me.picHSL_S)
        Me.Panel1.Controls.Add(Me.picHSL_HIndicator)
        Me.Panel1.Controls.Add(Me.picHSL_H)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 312)
        Me.Panel1.TabIndex = 302
        '
        'tsSHSLMixer
        '
        Me.tsSHSLMixer.AutoSize = False
        Me.tsSHSLMixer.BackColor = System.Drawing.Color.Transparent
        Me.tsSHSLMixer.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSHSLMixer.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSHSLMixer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSHSLMixer_Static, Me.tsSHSLMixer_Dynamic})
        Me.tsSHSLMixer.Location = New System.Drawing.Point(0, 0)
        Me.tsSHSLMixer.Name = "tsSHSLMixer"
        Me.tsSHSLMixer.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.tsSHSLMixer.Size = New System.Drawing.Size(224, 24)
        Me.tsSHSLMixer.TabIndex = 21
        '
        'tsSHSLMixer_Static
        '
        Me.tsSHSLMixer_Static.Checked = True
        Me.tsSHSLMixer_Static.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsSHSLMixer_Static.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSHSLMixer_Static.Image = CType(resources.GetObject("tsSHSLMixer_Static.Image"), System.Drawing.Image)
        Me.tsSHSLMixer_Static.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSHSLMixer_Static.Name = "tsSHSLMixer_Static"
        Me.tsSHSLMixer_Static.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSHSLMixer_Static.Size = New System.Drawing.Size(46, 21)
        Me.tsSHSLMixer_Static.Text = "Static"
        '
        'tsSHSLMixer_Dynamic
        '
        Me.tsSHSLMixer_Dynamic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSHSLMixer_Dynamic.Image = CType(resources.GetObject("tsSHSLMixer_Dynamic.Image"), System.Drawing.Image)
        Me.tsSHSLMixer_Dynamic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSHSLMixer_Dynamic.Name = "tsSHSLMixer_Dynamic"
        Me.tsSHSLMixer_Dynamic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSHSLMixer_Dynamic.Size = New System.Drawing.Size(64, 21)
        Me.tsSHSLMixer_Dynamic.Text = "Dynamic"
        '
        'txtHSL_L
        '
        Me.txtHSL_L.Location = New System.Drawing.Point(264, 240)
        Me.txtHSL_L.Name = "txtHSL_L"
        Me.txtHSL_L.Size = New System.Drawing.Size(64, 20)
        Me.txtHSL_L.TabIndex = 20
        '
        'txtHSL_S
        '
        Me.txtHSL_S.Location = New System.Drawing.Point(144, 240)
        Me.txtHSL_S.Name = "txtHSL_S"
        Me.txtHSL_S.Size = New System.Drawing.Size(64, 20)
        Me.txtHSL_S.TabIndex = 19
        '
        'txtHSL_H
        '
        Me.txtHSL_H.Location = New System.Drawing.Point(24, 240)
        Me.txtHSL_H.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtHSL_H.Name = "txtHSL_H"
        Me.txtHSL_H.Size = New System.Drawing.Size(64, 20)
        Me.txtHSL_H.TabIndex = 18
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(264, 224)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(55, 13)
        Me.Label43.TabIndex = 17
        Me.Label43.Text = "Lightness:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(144, 224)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(58, 13)
        Me.Label44.TabIndex = 16
        Me.Label44.Text = "Saturation:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(24, 224)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(30, 13)
        Me.Label45.TabIndex = 15
        Me.Label45.Text = "Hue:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(0, 160)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(18, 13)
        Me.Label46.TabIndex = 14
        Me.Label46.Text = "L:"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(0, 104)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(19, 13)
        Me.Label47.TabIndex = 13
        Me.Label47.Text = "S:"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(0, 48)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(20, 13)
        Me.Label48.TabIndex = 12
        Me.Label48.Text = "H:"
        '
        'picHSL_LIndicator
        '
        Me.picHSL_LIndicator.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowu
        Me.picHSL_LIndicator.Location = New System.Drawing.Point(304, 178)
        Me.picHSL_LIndicator.Name = "picHSL_LIndicator"
        Me.picHSL_LIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSL_LIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSL_LIndicator.TabIndex = 11
        Me.picHSL_LIndicator.TabStop = False
        '
        'picHSL_L
        '
        Me.picHSL_L.BackColor = System.Drawing.Color.White
        Me.picHSL_L.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSL_L.Location = New System.Drawing.Point(24, 152)
        Me.picHSL_L.Name = "picHSL_L"
        Me.picHSL_L.Size = New System.Drawing.Size(328, 26)
        Me.picHSL_L.TabIndex = 10
        Me.picHSL_L.TabStop = False
        '
        'picHSL_SIndicator
        '
        Me.picHSL_SIndicator.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowu
        Me.picHSL_SIndicator.Location = New System.Drawing.Point(304, 121)
        Me.picHSL_SIndicator.Name = "picHSL_SIndicator"
        Me.picHSL_SIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSL_SIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSL_SIndicator.TabIndex = 9
        Me.picHSL_SIndicator.TabStop = False
        '
        'picHSL_S
        '
        Me.picHSL_S.BackColor = System.Drawing.Color.White
        Me.picHSL_S.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSL_S.Location = New System.Drawing.Point(24, 96)
        Me.picHSL_S.Name = "picHSL_S"
        Me.picHSL_S.Size = New System.Drawing.Size(328, 25)
        Me.picHSL_S.TabIndex = 8
        Me.picHSL_S.TabStop = False
        '
        'picHSL_HIndicator
        '
        Me.picHSL_HIndicator.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowu
        Me.picHSL_HIndicator.Location = New System.Drawing.Point(304, 66)
        Me.picHSL_HIndicator.Name = "picHSL_HIndicator"
        Me.picHSL_HIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSL_HIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSL_HIndicator.TabIndex = 7
        Me.picHSL_HIndicator.TabStop = False
        '
        'picHSL_H
        '
        Me.picHSL_H.BackColor = System.Drawing.Color.White
        Me.picHSL_H.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSL_H.Location = New System.Drawing.Point(24, 40)
        Me.picHSL_H.Name = "picHSL_H"
        Me.picHSL_H.Size = New System.Drawing.Size(328, 26)
        Me.picHSL_H.TabIndex = 6
        Me.picHSL_H.TabStop = False
        '
        'pagHSLMixer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagHSLMixer"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tsSHSLMixer.ResumeLayout(False)
        Me.tsSHSLMixer.PerformLayout()
        CType(Me.txtHSL_L, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHSL_S, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHSL_H, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_LIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_L, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_SIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_S, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_HIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSL_H, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsSHSLMixer As ToolStrip
    Friend WithEvents tsSHSLMixer_Static As ToolStripButton
    Friend WithEvents tsSHSLMixer_Dynamic As ToolStripButton
    Friend WithEvents txtHSL_L As NumericUpDown
    Friend WithEvents txtHSL_S As NumericUpDown
    Friend WithEvents txtHSL_H As NumericUpDown
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents picHSL_LIndicator As PictureBox
    Friend WithEvents picHSL_L As PictureBox
    Friend WithEvents picHSL_SIndicator As PictureBox
    Friend WithEvents picHSL_S As PictureBox
    Friend WithEvents picHSL_HIndicator As PictureBox
    Friend WithEvents picHSL_H As PictureBox
End Class
