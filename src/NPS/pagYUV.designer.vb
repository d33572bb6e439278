<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagYUV
    Inherits DialogPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagYUV))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtYUV_V = New System.Windows.Forms.NumericUpDown()
        Me.txtYUV_U = New System.Windows.Forms.NumericUpDown()
        Me.txtYUV_Y = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tsSYUV = New System.Windows.Forms.ToolStrip()
        Me.tsSYUV_Static = New System.Windows.Forms.ToolStripButton()
        Me.tsSYUV_Dynamic = New System.Windows.Forms.ToolStripButton()
        Me.picYUV_VIndicator2 = New System.Windows.Forms.PictureBox()
        Me.picYUV_VIndicator1 = New System.Windows.Forms.PictureBox()
        Me.picYUV_V = New System.Windows.Forms.PictureBox()
        Me.picYUV_UIndicator2 = New System.Windows.Forms.PictureBox()
        Me.picYUV_UIndicator1 = New System.Windows.Forms.PictureBox()
        Me.picYUV_U = New System.Windows.Forms.PictureBox()
        Me.picYUV_YIndicator2 = New System.Windows.Forms.PictureBox()
        Me.picYUV_YIndicator1 = New System.Windows.Forms.PictureBox()
        Me.picYUV_Y = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.txtYUV_V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYUV_U, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYUV_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSYUV.SuspendLayout()
        CType(Me.picYUV_VIndicator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_VIndicator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_V, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_UIndicator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_UIndicator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_U, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_YIndicator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_YIndicator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYUV_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.txtYUV_V)
        Me.Panel1.Controls.Add(Me.txtYUV_U)
        Me.Panel1.Controls.Add(Me.txtYUV_Y)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.tsSYUV)
        Me.Panel1.Controls.Add(Me.picYUV_VIndicator2)
        Me.Panel1.Controls.Add(Me.picYUV_VIndicator1)
        Me.Panel1.Controls.Add(Me.picYUV_V)
        Me.Panel1.Controls.Add(Me.picYUV_UIndicator2)
        Me.Panel1.Controls.Add(Me.picYUV_UIndicator1)
        Me.Panel1.Controls.Add(Me.picYUV_U)
        Me.Panel1.Controls.Add(Me.picYUV_YIndicator2)
        Me.Panel1.Controls.Add(Me.picYUV_YIndicator1)
        Me.Panel1.Controls.Add(Me.picYUV_Y)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(364, 312)
        Me.Panel1.TabIndex = 294
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 13)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Slider mode:"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(288, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 16)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "V:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(200, 12)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 16)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "U:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(112, 12)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 16)
        Me.Label19.TabIndex = 27
        Me.Label19.Text = "Y:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtYUV_V
        '
        Me.txtYUV_V.Location = New System.Drawing.Point(16, 256)
        Me.txtYUV_V.Maximum = New Decimal(New Integer() {239, 0, 0, 0})
        Me.txtYUV_V.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.txtYUV_V.Name = "txtYUV_V"
        Me.txtYUV_V.Size = New System.Drawing.Size(64, 20)
        Me.txtYUV_V.TabIndex = 26
        Me.txtYUV_V.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'txtYUV_U
        '
        Me.txtYUV_U.Location = New System.Drawing.Point(16, 192)
        Me.txtYUV_U.Maximum = New Decimal(New Integer() {239, 0, 0, 0})
        Me.txtYUV_U.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.txtYUV_U.Name = "txtYUV_U"
        Me.txtYUV_U.Size = New System.Drawing.Size(64, 20)
        Me.txtYUV_U.TabIndex = 25
        Me.txtYUV_U.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'txtYUV_Y
        '
        Me.txtYUV_Y.Location = New System.Drawing.Point(16, 128)
        Me.txtYUV_Y.Maximum = New Decimal(New Integer() {235, 0, 0, 0})
        Me.txtYUV_Y.Minimum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.txtYUV_Y.Name = "txtYUV_Y"
        Me.txtYUV_Y.Size = New System.Drawing.Size(64, 20)
        Me.txtYUV_Y.TabIndex = 24
        Me.txtYUV_Y.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 240)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 13)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "V (red):"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 176)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 22
        Me.Label17.Text = "U (blue):"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 112)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Y (luma):"
        '
        'tsSYUV
        '
        Me.tsSYUV.BackColor = System.Drawing.Color.Transparent
        Me.tsSYUV.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSYUV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSYUV_Static, Me.tsSYUV_Dynamic})
        Me.tsSYUV.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSYUV.Location = New System.Drawing.Point(16, 32)
        Me.tsSYUV.Name = "tsSYUV"
        Me.tsSYUV.Padding = New System.Windows.Forms.Padding(0, 1, 1, 2)
        Me.tsSYUV.Size = New System.Drawing.Size(65, 60)
        Me.tsSYUV.TabIndex = 17
        Me.tsSYUV.Text = "ToolStrip1"
        '
        'tsSYUV_Static
        '
        Me.tsSYUV_Static.AutoSize = False
        Me.tsSYUV_Static.Checked = True
        Me.tsSYUV_Static.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsSYUV_Static.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSYUV_Static.Image = CType(resources.GetObject("tsSYUV_Static.Image"), System.Drawing.Image)
        Me.tsSYUV_Static.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSYUV_Static.Margin = New System.Windows.Forms.Padding(0)
        Me.tsSYUV_Static.Name = "tsSYUV_Static"
        Me.tsSYUV_Static.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSYUV_Static.Size = New System.Drawing.Size(64, 23)
        Me.tsSYUV_Static.Text = "Static"
        '
        'tsSYUV_Dynamic
        '
        Me.tsSYUV_Dynamic.AutoSize = False
        Me.tsSYUV_Dynamic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSYUV_Dynamic.Image = CType(resources.GetObject("tsSYUV_Dynamic.Image"), System.Drawing.Image)
        Me.tsSYUV_Dynamic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSYUV_Dynamic.Margin = New System.Windows.Forms.Padding(0)
        Me.tsSYUV_Dynamic.Name = "tsSYUV_Dynamic"
        Me.tsSYUV_Dynamic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tsSYUV_Dynamic.Size = New System.Drawing.Size(64, 23)
        Me.tsSYUV_Dynamic.Text = "Dynamic"
        '
        'picYUV_VIndicator2
        '
        Me.picYUV_VIndicator2.Image = My.Resources.Resources.arrowl
        Me.picYUV_VIndicator2.Location = New System.Drawing.Point(336, 32)
        Me.picYUV_VIndicator2.Name = "picYUV_VIndicator2"
        Me.picYUV_VIndicator2.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_VIndicator2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_VIndicator2.TabIndex = 16
        Me.picYUV_VIndicator2.TabStop = False
        '
        'picYUV_VIndicator1
        '
        Me.picYUV_VIndicator1.Image = My.Resources.Resources.arrowr
        Me.picYUV_VIndicator1.Location = New System.Drawing.Point(282, 32)
        Me.picYUV_VIndicator1.Name = "picYUV_VIndicator1"
        Me.picYUV_VIndicator1.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_VIndicator1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_VIndicator1.TabIndex = 15
        Me.picYUV_VIndicator1.TabStop = False
        '
        'picYUV_V
        '
        Me.picYUV_V.BackColor = System.Drawing.Color.White
        Me.picYUV_V.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picYUV_V.Location = New System.Drawing.Point(288, 32)
        Me.picYUV_V.Name = "picYUV_V"
        Me.picYUV_V.Size = New System.Drawing.Size(48, 272)
        Me.picYUV_V.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picYUV_V.TabIndex = 14
        Me.picYUV_V.TabStop = False
        '
        'picYUV_UIndicator2
        '
        Me.picYUV_UIndicator2.Image = My.Resources.Resources.arrowl
        Me.picYUV_UIndicator2.Location = New System.Drawing.Point(248, 32)
        Me.picYUV_UIndicator2.Name = "picYUV_UIndicator2"
        Me.picYUV_UIndicator2.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_UIndicator2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_UIndicator2.TabIndex = 13
        Me.picYUV_UIndicator2.TabStop = False
        '
        'picYUV_UIndicator1
        '
        Me.picYUV_UIndicator1.Image = My.Resources.Resources.arrowr
        Me.picYUV_UIndicator1.Location = New System.Drawing.Point(194, 32)
        Me.picYUV_UIndicator1.Name = "picYUV_UIndicator1"
        Me.picYUV_UIndicator1.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_UIndicator1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_UIndicator1.TabIndex = 12
        Me.picYUV_UIndicator1.TabStop = False
        '
        'picYUV_U
        '
        Me.picYUV_U.BackColor = System.Drawing.Color.White
        Me.picYUV_U.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picYUV_U.Location = New System.Drawing.Point(200, 32)
        Me.picYUV_U.Name = "picYUV_U"
        Me.picYUV_U.Size = New System.Drawing.Size(48, 272)
        Me.picYUV_U.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picYUV_U.TabIndex = 11
        Me.picYUV_U.TabStop = False
        '
        'picYUV_YIndicator2
        '
        Me.picYUV_YIndicator2.Image = My.Resources.Resources.arrowl
        Me.picYUV_YIndicator2.Location = New System.Drawing.Point(160, 32)
        Me.picYUV_YIndicator2.Name = "picYUV_YIndicator2"
        Me.picYUV_YIndicator2.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_YIndicator2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_YIndicator2.TabIndex = 10
        Me.picYUV_YIndicator2.TabStop = False
        '
        'picYUV_YIndicator1
        '
        Me.picYUV_YIndicator1.Image = My.Resources.Resources.arrowr
        Me.picYUV_YIndicator1.Location = New System.Drawing.Point(106, 32)
        Me.picYUV_YIndicator1.Name = "picYUV_YIndicator1"
        Me.picYUV_YIndicator1.Size = New System.Drawing.Size(5, 10)
        Me.picYUV_YIndicator1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYUV_YIndicator1.TabIndex = 9
        Me.picYUV_YIndicator1.TabStop = False
        '
        'picYUV_Y
        '
        Me.picYUV_Y.BackColor = System.Drawing.Color.White
        Me.picYUV_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picYUV_Y.Location = New System.Drawing.Point(112, 32)
        Me.picYUV_Y.Name = "picYUV_Y"
        Me.picYUV_Y.Size = New System.Drawing.Size(48, 272)
        Me.picYUV_Y.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picYUV_Y.TabIndex = 8
        Me.picYUV_Y.TabStop = False
        '
        'pagYUV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagYUV"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtYUV_V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYUV_U, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYUV_Y, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSYUV.ResumeLayout(False)
        Me.tsSYUV.PerformLayout()
        CType(Me.picYUV_VIndicator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_VIndicator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_V, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_UIndicator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_UIndicator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_U, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_YIndicator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_YIndicator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYUV_Y, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents txtYUV_V As NumericUpDown
    Friend WithEvents txtYUV_U As NumericUpDown
    Friend WithEvents txtYUV_Y As NumericUpDown
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents tsSYUV As ToolStrip
    Friend WithEvents tsSYUV_Static As ToolStripButton
    Friend WithEvents tsSYUV_Dynamic As ToolStripButton
    Friend WithEvents picYUV_VIndicator2 As PictureBox
    Friend WithEvents picYUV_VIndicator1 As PictureBox
    Friend WithEvents picYUV_V As PictureBox
    Friend WithEvents picYUV_UIndicator2 As PictureBox
    Friend WithEvents picYUV_UIndicator1 As PictureBox
    Friend WithEvents picYUV_U As PictureBox
    Friend WithEvents picYUV_YIndicator2 As PictureBox
    Friend WithEvents picYUV_YIndicator1 As PictureBox
    Friend WithEvents picYUV_Y As PictureBox
End Class
