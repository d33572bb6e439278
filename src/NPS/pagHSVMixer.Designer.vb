<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagHSVMixer
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagHSVMixer))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tsSHSVMixer = New System.Windows.Forms.ToolStrip()
        Me.tsSHSVMixer_Static = New System.Windows.Forms.ToolStripButton()
        Me.tsSHSVMixer_Dynamic = New System.Windows.Forms.ToolStripButton()
        Me.txtHSV_V = New System.Windows.Forms.NumericUpDown()
        Me.txtHSV_S = New System.Windows.Forms.NumericUpDown()
        Me.txtHSV_H = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.picHSV_VIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSV_V = New System.Windows.Forms.PictureBox()
        Me.picHSV_SIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSV_S = New System.Windows.Forms.PictureBox()
        Me.picHSV_HIndicator = New System.Windows.Forms.PictureBox()
        Me.picHSV_H = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.tsSHSVMixer.SuspendLayout()
        CType(Me.txtHSV_V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHSV_S, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHSV_H, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_VIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_SIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_S, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_HIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHSV_H, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.tsSHSVMixer)
        Me.Panel1.Controls.Add(Me.txtHSV_V)
        Me.Panel1.Controls.Add(Me.txtHSV_S)
        Me.Panel1.Controls.Add(Me.txtHSV_H)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.picHSV_VIndicator)
        Me.Panel1.Controls.Add(Me.picHSV_V)
        Me.Panel1.Controls.Add(Me.picHSV_SIndicator)
        Me.Panel1.Controls.Add(Me.picHSV_S)
        Me.Panel1.Controls.Add(Me.picHSV_HIndicator)
        Me.Panel1.Controls.Add(Me.picHSV_H)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 312)
        Me.Panel1.TabIndex = 286
        '
        'tsSHSVMixer
        '
        Me.tsSHSVMixer.AutoSize = False
        Me.tsSHSVMixer.BackColor = System.Drawing.Color.Transparent
        Me.tsSHSVMixer.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSHSVMixer.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSHSVMixer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSHSVMixer_Static, Me.tsSHSVMixer_Dynamic})
        Me.tsSHSVMixer.Location = New System.Drawing.Point(0, 0)
        Me.tsSHSVMixer.Name = "tsSHSVMixer"
        Me.tsSHSVMixer.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.tsSHSVMixer.Size = New System.Drawing.Size(224, 24)
        Me.tsSHSVMixer.TabIndex = 22
        '
        'tsSHSVMixer_Static
        '
        Me.tsSHSVMixer_Static.Checked = True
        Me.tsSHSVMixer_Static.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsSHSVMixer_Static.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSHSVMixer_Static.Image = CType(resources.GetObject("tsSHSVMixer_Static.Image"), System.Drawing.Image)
        Me.tsSHSVMixer_Static.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSHSVMixer_Static.Name = "tsSHSVMixer_Static"
        Me.tsSHSVMixer_Static.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSHSVMixer_Static.Size = New System.Drawing.Size(46, 21)
        Me.tsSHSVMixer_Static.Text = "Static"
        '
        'tsSHSVMixer_Dynamic
        '
        Me.tsSHSVMixer_Dynamic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSHSVMixer_Dynamic.Image = CType(resources.GetObject("tsSHSVMixer_Dynamic.Image"), System.Drawing.Image)
        Me.tsSHSVMixer_Dynamic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSHSVMixer_Dynamic.Name = "tsSHSVMixer_Dynamic"
        Me.tsSHSVMixer_Dynamic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSHSVMixer_Dynamic.Size = New System.Drawing.Size(64, 21)
        Me.tsSHSVMixer_Dynamic.Text = "Dynamic"
        '
        'txtHSV_V
        '
        Me.txtHSV_V.Location = New System.Drawing.Point(264, 240)
        Me.txtHSV_V.Name = "txtHSV_V"
        Me.txtHSV_V.Size = New System.Drawing.Size(64, 20)
        Me.txtHSV_V.TabIndex = 20
        '
        'txtHSV_S
        '
        Me.txtHSV_S.Location = New System.Drawing.Point(144, 240)
        Me.txtHSV_S.Name = "txtHSV_S"
        Me.txtHSV_S.Size = New System.Drawing.Size(64, 20)
        Me.txtHSV_S.TabIndex = 19
        '
        'txtHSV_H
        '
        Me.txtHSV_H.Location = New System.Drawing.Point(24, 240)
        Me.txtHSV_H.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txtHSV_H.Name = "txtHSV_H"
        Me.txtHSV_H.Size = New System.Drawing.Size(64, 20)
        Me.txtHSV_H.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(264, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Value:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(144, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Saturation:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(24, 224)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Hue:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "V:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(19, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "S:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(0, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "H:"
        '
        'picHSV_VIndicator
        '
        Me.picHSV_VIndicator.Image = My.Resources.Resources.arrowu
        Me.picHSV_VIndicator.Location = New System.Drawing.Point(304, 178)
        Me.picHSV_VIndicator.Name = "picHSV_VIndicator"
        Me.picHSV_VIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSV_VIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSV_VIndicator.TabIndex = 11
        Me.picHSV_VIndicator.TabStop = False
        '
        'picHSV_V
        '
        Me.picHSV_V.BackColor = System.Drawing.Color.White
        Me.picHSV_V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSV_V.Location = New System.Drawing.Point(24, 152)
        Me.picHSV_V.Name = "picHSV_V"
        Me.picHSV_V.Size = New System.Drawing.Size(328, 26)
        Me.picHSV_V.TabIndex = 10
        Me.picHSV_V.TabStop = False
        '
        'picHSV_SIndicator
        '
        Me.picHSV_SIndicator.Image = My.Resources.Resources.arrowu
        Me.picHSV_SIndicator.Location = New System.Drawing.Point(304, 121)
        Me.picHSV_SIndicator.Name = "picHSV_SIndicator"
        Me.picHSV_SIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSV_SIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSV_SIndicator.TabIndex = 9
        Me.picHSV_SIndicator.TabStop = False
        '
        'picHSV_S
        '
        Me.picHSV_S.BackColor = System.Drawing.Color.White
        Me.picHSV_S.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSV_S.Location = New System.Drawing.Point(24, 96)
        Me.picHSV_S.Name = "picHSV_S"
        Me.picHSV_S.Size = New System.Drawing.Size(328, 25)
        Me.picHSV_S.TabIndex = 8
        Me.picHSV_S.TabStop = False
        '
        'picHSV_HIndicator
        '
        Me.picHSV_HIndicator.Image = My.Resources.Resources.arrowu
        Me.picHSV_HIndicator.Location = New System.Drawing.Point(304, 66)
        Me.picHSV_HIndicator.Name = "picHSV_HIndicator"
        Me.picHSV_HIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picHSV_HIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHSV_HIndicator.TabIndex = 7
        Me.picHSV_HIndicator.TabStop = False
        '
        'picHSV_H
        '
        Me.picHSV_H.BackColor = System.Drawing.Color.White
        Me.picHSV_H.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picHSV_H.Location = New System.Drawing.Point(24, 40)
        Me.picHSV_H.Name = "picHSV_H"
        Me.picHSV_H.Size = New System.Drawing.Size(328, 26)
        Me.picHSV_H.TabIndex = 6
        Me.picHSV_H.TabStop = False
        '
        'pagHSVMixer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagHSVMixer"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tsSHSVMixer.ResumeLayout(False)
        Me.tsSHSVMixer.PerformLayout()
        CType(Me.txtHSV_V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHSV_S, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHSV_H, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_VIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_SIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_S, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_HIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHSV_H, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsSHSVMixer As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSHSVMixer_Static As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSHSVMixer_Dynamic As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtHSV_V As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHSV_S As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHSV_H As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents picHSV_VIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picHSV_V As System.Windows.Forms.PictureBox
    Friend WithEvents picHSV_SIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picHSV_S As System.Windows.Forms.PictureBox
    Friend WithEvents picHSV_HIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picHSV_H As System.Windows.Forms.PictureBox

End Class
