<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagGenericMixer
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagGenericMixer))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlPlane = New System.Windows.Forms.Panel()
        Me.picBaseArrow2 = New System.Windows.Forms.PictureBox()
        Me.picBaseArrow1 = New System.Windows.Forms.PictureBox()
        Me.picBase = New System.Windows.Forms.PictureBox()
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.picGradient = New System.Windows.Forms.PictureBox()
        Me.pnlSliders = New System.Windows.Forms.Panel()
        Me.txtChannelCValue = New System.Windows.Forms.NumericUpDown()
        Me.txtChannelBValue = New System.Windows.Forms.NumericUpDown()
        Me.txtChannelAValue = New System.Windows.Forms.NumericUpDown()
        Me.lblChannelCValue = New System.Windows.Forms.Label()
        Me.lblChannelBValue = New System.Windows.Forms.Label()
        Me.lblChannelAValue = New System.Windows.Forms.Label()
        Me.lblChannelCSlider = New System.Windows.Forms.Label()
        Me.lblChannelBSlider = New System.Windows.Forms.Label()
        Me.lblChannelASlider = New System.Windows.Forms.Label()
        Me.picChannelCArrow = New System.Windows.Forms.PictureBox()
        Me.picSliderC = New System.Windows.Forms.PictureBox()
        Me.picChannelBArrow = New System.Windows.Forms.PictureBox()
        Me.picSliderB = New System.Windows.Forms.PictureBox()
        Me.picChannelAArrow = New System.Windows.Forms.PictureBox()
        Me.picSliderA = New System.Windows.Forms.PictureBox()
        Me.tsBase = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tbBaseA = New System.Windows.Forms.ToolStripButton()
        Me.tbBaseB = New System.Windows.Forms.ToolStripButton()
        Me.tbBaseC = New System.Windows.Forms.ToolStripButton()
        Me.tbStatic = New System.Windows.Forms.ToolStripButton()
        Me.tbDynamic = New System.Windows.Forms.ToolStripButton()
        Me.Panel1.SuspendLayout()
        Me.pnlPlane.SuspendLayout()
        CType(Me.picBaseArrow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBaseArrow1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuContext.SuspendLayout()
        CType(Me.picGradient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSliders.SuspendLayout()
        CType(Me.txtChannelCValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChannelBValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChannelAValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChannelCArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSliderC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChannelBArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSliderB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChannelAArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSliderA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsBase.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.pnlPlane)
        Me.Panel1.Controls.Add(Me.pnlSliders)
        Me.Panel1.Controls.Add(Me.tsBase)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 293
        '
        'pnlPlane
        '
        Me.pnlPlane.Controls.Add(Me.picBaseArrow2)
        Me.pnlPlane.Controls.Add(Me.picBaseArrow1)
        Me.pnlPlane.Controls.Add(Me.picBase)
        Me.pnlPlane.Controls.Add(Me.picGradient)
        Me.pnlPlane.Location = New System.Drawing.Point(0, 24)
        Me.pnlPlane.Name = "pnlPlane"
        Me.pnlPlane.Size = New System.Drawing.Size(344, 288)
        Me.pnlPlane.TabIndex = 9
        '
        'picBaseArrow2
        '
        Me.picBaseArrow2.Image = My.Resources.Resources.arrowl
        Me.picBaseArrow2.Location = New System.Drawing.Point(321, 8)
        Me.picBaseArrow2.Name = "picBaseArrow2"
        Me.picBaseArrow2.Size = New System.Drawing.Size(5, 10)
        Me.picBaseArrow2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBaseArrow2.TabIndex = 7
        Me.picBaseArrow2.TabStop = False
        '
        'picBaseArrow1
        '
        Me.picBaseArrow1.Image = My.Resources.Resources.arrowr
        Me.picBaseArrow1.Location = New System.Drawing.Point(290, 8)
        Me.picBaseArrow1.Name = "picBaseArrow1"
        Me.picBaseArrow1.Size = New System.Drawing.Size(5, 10)
        Me.picBaseArrow1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBaseArrow1.TabIndex = 6
        Me.picBaseArrow1.TabStop = False
        '
        'picBase
        '
        Me.picBase.BackColor = System.Drawing.Color.White
        Me.picBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBase.ContextMenuStrip = Me.mnuContext
        Me.picBase.Location = New System.Drawing.Point(296, 8)
        Me.picBase.Name = "picBase"
        Me.picBase.Size = New System.Drawing.Size(24, 272)
        Me.picBase.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBase.TabIndex = 5
        Me.picBase.TabStop = False
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextCopy})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(151, 26)
        '
        'mnuContextCopy
        '
        Me.mnuContextCopy.Image = CType(resources.GetObject("mnuContextCopy.Image"), System.Drawing.Image)
        Me.mnuContextCopy.Name = "mnuContextCopy"
        Me.mnuContextCopy.Size = New System.Drawing.Size(150, 22)
        Me.mnuContextCopy.Text = "Copy Gradient"
        '
        'picGradient
        '
        Me.picGradient.BackColor = System.Drawing.Color.White
        Me.picGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGradient.ContextMenuStrip = Me.mnuContext
        Me.picGradient.Location = New System.Drawing.Point(8, 8)
        Me.picGradient.Name = "picGradient"
        Me.picGradient.Size = New System.Drawing.Size(279, 272)
        Me.picGradient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picGradient.TabIndex = 4
        Me.picGradient.TabStop = False
        '
        'pnlSliders
        '
        Me.pnlSliders.Controls.Add(Me.txtChannelCValue)
        Me.pnlSliders.Controls.Add(Me.txtChannelBValue)
        Me.pnlSliders.Controls.Add(Me.txtChannelAValue)
        Me.pnlSliders.Controls.Add(Me.lblChannelCValue)
        Me.pnlSliders.Controls.Add(Me.lblChannelBValue)
        Me.pnlSliders.Controls.Add(Me.lblChannelAValue)
        Me.pnlSliders.Controls.Add(Me.lblChannelCSlider)
        Me.pnlSliders.Controls.Add(Me.lblChannelBSlider)
        Me.pnlSliders.Controls.Add(Me.lblChannelASlider)
        Me.pnlSliders.Controls.Add(Me.picChannelCArrow)
        Me.pnlSliders.Controls.Add(Me.picSliderC)
        Me.pnlSliders.Controls.Add(Me.picChannelBArrow)
        Me.pnlSliders.Controls.Add(Me.picSliderB)
        Me.pnlSliders.Controls.Add(Me.picChannelAArrow)
        Me.pnlSliders.Controls.Add(Me.picSliderA)
        Me.pnlSliders.Location = New System.Drawing.Point(0, 24)
        Me.pnlSliders.Name = "pnlSliders"
        Me.pnlSliders.Size = New System.Drawing.Size(360, 288)
        Me.pnlSliders.TabIndex = 10
        Me.pnlSliders.Visible = False
        '
        'txtChannelCValue
        '
        Me.txtChannelCValue.Location = New System.Drawing.Point(264, 232)
        Me.txtChannelCValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtChannelCValue.Name = "txtChannelCValue"
        Me.txtChannelCValue.Size = New System.Drawing.Size(64, 20)
        Me.txtChannelCValue.TabIndex = 35
        '
        'txtChannelBValue
        '
        Me.txtChannelBValue.Location = New System.Drawing.Point(144, 232)
        Me.txtChannelBValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtChannelBValue.Name = "txtChannelBValue"
        Me.txtChannelBValue.Size = New System.Drawing.Size(64, 20)
        Me.txtChannelBValue.TabIndex = 34
        '
        'txtChannelAValue
        '
        Me.txtChannelAValue.Location = New System.Drawing.Point(24, 232)
        Me.txtChannelAValue.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtChannelAValue.Name = "txtChannelAValue"
        Me.txtChannelAValue.Size = New System.Drawing.Size(64, 20)
        Me.txtChannelAValue.TabIndex = 33
        '
        'lblChannelCValue
        '
        Me.lblChannelCValue.AutoSize = True
        Me.lblChannelCValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelCValue.Location = New System.Drawing.Point(264, 216)
        Me.lblChannelCValue.Name = "lblChannelCValue"
        Me.lblChannelCValue.Size = New System.Drawing.Size(56, 13)
        Me.lblChannelCValue.TabIndex = 32
        Me.lblChannelCValue.Text = "ChannelC:"
        '
        'lblChannelBValue
        '
        Me.lblChannelBValue.AutoSize = True
        Me.lblChannelBValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelBValue.Location = New System.Drawing.Point(144, 216)
        Me.lblChannelBValue.Name = "lblChannelBValue"
        Me.lblChannelBValue.Size = New System.Drawing.Size(56, 13)
        Me.lblChannelBValue.TabIndex = 31
        Me.lblChannelBValue.Text = "ChannelB:"
        '
        'lblChannelAValue
        '
        Me.lblChannelAValue.AutoSize = True
        Me.lblChannelAValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelAValue.Location = New System.Drawing.Point(24, 216)
        Me.lblChannelAValue.Name = "lblChannelAValue"
        Me.lblChannelAValue.Size = New System.Drawing.Size(56, 13)
        Me.lblChannelAValue.TabIndex = 30
        Me.lblChannelAValue.Text = "ChannelA:"
        '
        'lblChannelCSlider
        '
        Me.lblChannelCSlider.AutoSize = True
        Me.lblChannelCSlider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelCSlider.Location = New System.Drawing.Point(0, 152)
        Me.lblChannelCSlider.Name = "lblChannelCSlider"
        Me.lblChannelCSlider.Size = New System.Drawing.Size(19, 13)
        Me.lblChannelCSlider.TabIndex = 29
        Me.lblChannelCSlider.Text = "C:"
        '
        'lblChannelBSlider
        '
        Me.lblChannelBSlider.AutoSize = True
        Me.lblChannelBSlider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelBSlider.Location = New System.Drawing.Point(0, 96)
        Me.lblChannelBSlider.Name = "lblChannelBSlider"
        Me.lblChannelBSlider.Size = New System.Drawing.Size(19, 13)
        Me.lblChannelBSlider.TabIndex = 28
        Me.lblChannelBSlider.Text = "B:"
        '
        'lblChannelASlider
        '
        Me.lblChannelASlider.AutoSize = True
        Me.lblChannelASlider.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChannelASlider.Location = New System.Drawing.Point(0, 40)
        Me.lblChannelASlider.Name = "lblChannelASlider"
        Me.lblChannelASlider.Size = New System.Drawing.Size(19, 13)
        Me.lblChannelASlider.TabIndex = 27
        Me.lblChannelASlider.Text = "A:"
        '
        'picChannelCArrow
        '
        Me.picChannelCArrow.Image = My.Resources.Resources.arrowu
        Me.picChannelCArrow.Location = New System.Drawing.Point(304, 178)
        Me.picChannelCArrow.Name = "picChannelCArrow"
        Me.picChannelCArrow.Size = New System.Drawing.Size(10, 5)
        Me.picChannelCArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChannelCArrow.TabIndex = 26
        Me.picChannelCArrow.TabStop = False
        '
        'picSliderC
        '
        Me.picSliderC.BackColor = System.Drawing.Color.White
        Me.picSliderC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSliderC.ContextMenuStrip = Me.mnuContext
        Me.picSliderC.Location = New System.Drawing.Point(24, 144)
        Me.picSliderC.Name = "picSliderC"
        Me.picSliderC.Size = New System.Drawing.Size(328, 34)
        Me.picSliderC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSliderC.TabIndex = 25
        Me.picSliderC.TabStop = False
        '
        'picChannelBArrow
        '
        Me.picChannelBArrow.Image = My.Resources.Resources.arrowu
        Me.picChannelBArrow.Location = New System.Drawing.Point(304, 122)
        Me.picChannelBArrow.Name = "picChannelBArrow"
        Me.picChannelBArrow.Size = New System.Drawing.Size(10, 5)
        Me.picChannelBArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChannelBArrow.TabIndex = 24
        Me.picChannelBArrow.TabStop = False
        '
        'picSliderB
        '
        Me.picSliderB.BackColor = System.Drawing.Color.White
        Me.picSliderB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSliderB.ContextMenuStrip = Me.mnuContext
        Me.picSliderB.Location = New System.Drawing.Point(24, 88)
        Me.picSliderB.Name = "picSliderB"
        Me.picSliderB.Size = New System.Drawing.Size(328, 34)
        Me.picSliderB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSliderB.TabIndex = 23
        Me.picSliderB.TabStop = False
        '
        'picChannelAArrow
        '
        Me.picChannelAArrow.Image = My.Resources.Resources.arrowu
        Me.picChannelAArrow.Location = New System.Drawing.Point(304, 66)
        Me.picChannelAArrow.Name = "picChannelAArrow"
        Me.picChannelAArrow.Size = New System.Drawing.Size(10, 5)
        Me.picChannelAArrow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picChannelAArrow.TabIndex = 22
        Me.picChannelAArrow.TabStop = False
        '
        'picSliderA
        '
        Me.picSliderA.BackColor = System.Drawing.Color.White
        Me.picSliderA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSliderA.ContextMenuStrip = Me.mnuContext
        Me.picSliderA.Location = New System.Drawing.Point(24, 32)
        Me.picSliderA.Name = "picSliderA"
        Me.picSliderA.Size = New System.Drawing.Size(328, 34)
        Me.picSliderA.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSliderA.TabIndex = 21
        Me.picSliderA.TabStop = False
        '
        'tsBase
        '
        Me.tsBase.BackColor = System.Drawing.Color.Transparent
        Me.tsBase.Dock = System.Windows.Forms.DockStyle.None
        Me.tsBase.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsBase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.tbBaseA, Me.tbBaseB, Me.tbBaseC, Me.tbStatic, Me.tbDynamic})
        Me.tsBase.Location = New System.Drawing.Point(8, 0)
        Me.tsBase.Name = "tsBase"
        Me.tsBase.Size = New System.Drawing.Size(299, 26)
        Me.tsBase.TabIndex = 8
        Me.tsBase.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Padding = New System.Windows.Forms.Padding(3, 6, 3, 2)
        Me.ToolStripLabel2.Size = New System.Drawing.Size(40, 23)
        Me.ToolStripLabel2.Text = "Base:"
        '
        'tbBaseA
        '
        Me.tbBaseA.Checked = True
        Me.tbBaseA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbBaseA.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbBaseA.Image = CType(resources.GetObject("tbBaseA.Image"), System.Drawing.Image)
        Me.tbBaseA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBaseA.Name = "tbBaseA"
        Me.tbBaseA.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbBaseA.Size = New System.Drawing.Size(49, 23)
        Me.tbBaseA.Text = "BaseA"
        '
        'tbBaseB
        '
        Me.tbBaseB.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbBaseB.Image = CType(resources.GetObject("tbBaseB.Image"), System.Drawing.Image)
        Me.tbBaseB.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBaseB.Name = "tbBaseB"
        Me.tbBaseB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbBaseB.Size = New System.Drawing.Size(48, 23)
        Me.tbBaseB.Text = "BaseB"
        '
        'tbBaseC
        '
        Me.tbBaseC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbBaseC.Image = CType(resources.GetObject("tbBaseC.Image"), System.Drawing.Image)
        Me.tbBaseC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBaseC.Name = "tbBaseC"
        Me.tbBaseC.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbBaseC.Size = New System.Drawing.Size(49, 23)
        Me.tbBaseC.Text = "BaseC"
        '
        'tbStatic
        '
        Me.tbStatic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbStatic.Image = CType(resources.GetObject("tbStatic.Image"), System.Drawing.Image)
        Me.tbStatic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbStatic.Name = "tbStatic"
        Me.tbStatic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbStatic.Size = New System.Drawing.Size(46, 23)
        Me.tbStatic.Text = "Static"
        '
        'tbDynamic
        '
        Me.tbDynamic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbDynamic.Image = CType(resources.GetObject("tbDynamic.Image"), System.Drawing.Image)
        Me.tbDynamic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDynamic.Name = "tbDynamic"
        Me.tbDynamic.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbDynamic.Size = New System.Drawing.Size(64, 23)
        Me.tbDynamic.Text = "Dynamic"
        '
        'pagGenericMixer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagGenericMixer"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlPlane.ResumeLayout(False)
        Me.pnlPlane.PerformLayout()
        CType(Me.picBaseArrow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBaseArrow1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuContext.ResumeLayout(False)
        CType(Me.picGradient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSliders.ResumeLayout(False)
        Me.pnlSliders.PerformLayout()
        CType(Me.txtChannelCValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChannelBValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChannelAValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChannelCArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSliderC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChannelBArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSliderB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChannelAArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSliderA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsBase.ResumeLayout(False)
        Me.tsBase.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents tsBase As ToolStrip
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents tbBaseA As ToolStripButton
    Friend WithEvents tbBaseB As ToolStripButton
    Friend WithEvents tbBaseC As ToolStripButton
    Friend WithEvents picBaseArrow2 As System.Windows.Forms.PictureBox
    Friend WithEvents picBaseArrow1 As System.Windows.Forms.PictureBox
    Friend WithEvents picBase As System.Windows.Forms.PictureBox
    Friend WithEvents picGradient As System.Windows.Forms.PictureBox
    Friend WithEvents tbStatic As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDynamic As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlPlane As System.Windows.Forms.Panel
    Friend WithEvents pnlSliders As System.Windows.Forms.Panel
    Friend WithEvents txtChannelCValue As NumericUpDown
    Friend WithEvents txtChannelBValue As NumericUpDown
    Friend WithEvents txtChannelAValue As NumericUpDown
    Friend WithEvents lblChannelCValue As Label
    Friend WithEvents lblChannelBValue As Label
    Friend WithEvents lblChannelAValue As Label
    Friend WithEvents lblChannelCSlider As Label
    Friend WithEvents lblChannelBSlider As Label
    Friend WithEvents lblChannelASlider As Label
    Friend WithEvents picChannelCArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picSliderC As System.Windows.Forms.PictureBox
    Friend WithEvents picChannelBArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picSliderB As System.Windows.Forms.PictureBox
    Friend WithEvents picChannelAArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picSliderA As System.Windows.Forms.PictureBox
    Friend WithEvents mnuContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuContextCopy As System.Windows.Forms.ToolStripMenuItem
End Class
