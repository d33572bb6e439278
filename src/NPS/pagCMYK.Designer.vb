<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagCMYK
    Inherits DialogPage

    'Dialog overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtCMYK_K = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtCMYK_Y = New System.Windows.Forms.NumericUpDown()
        Me.txtCMYK_M = New System.Windows.Forms.NumericUpDown()
        Me.txtCMYK_C = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmdCMYKOptimize = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.picCMYK_KIndicator = New System.Windows.Forms.PictureBox()
        Me.picCMYK_K = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.picCMYK_YIndicator = New System.Windows.Forms.PictureBox()
        Me.picCMYK_Y = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.picCMYK_MIndicator = New System.Windows.Forms.PictureBox()
        Me.picCMYK_M = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.picCMYK_CIndicator = New System.Windows.Forms.PictureBox()
        Me.picCMYK_C = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.txtCMYK_K, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCMYK_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCMYK_M, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCMYK_C, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_KIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_K, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_YIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_Y, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_MIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_M, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_CIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCMYK_C, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.txtCMYK_K)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.txtCMYK_Y)
        Me.Panel1.Controls.Add(Me.txtCMYK_M)
        Me.Panel1.Controls.Add(Me.txtCMYK_C)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.cmdCMYKOptimize)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.picCMYK_KIndicator)
        Me.Panel1.Controls.Add(Me.picCMYK_K)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.picCMYK_YIndicator)
        Me.Panel1.Controls.Add(Me.picCMYK_Y)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.picCMYK_MIndicator)
        Me.Panel1.Controls.Add(Me.picCMYK_M)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.picCMYK_CIndicator)
        Me.Panel1.Controls.Add(Me.picCMYK_C)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 285
        '
        'txtCMYK_K
        '
        Me.txtCMYK_K.Location = New System.Drawing.Point(280, 264)
        Me.txtCMYK_K.Name = "txtCMYK_K"
        Me.txtCMYK_K.Size = New System.Drawing.Size(64, 20)
        Me.txtCMYK_K.TabIndex = 34
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(280, 248)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 13)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "Key (black):"
        '
        'txtCMYK_Y
        '
        Me.txtCMYK_Y.Location = New System.Drawing.Point(192, 264)
        Me.txtCMYK_Y.Name = "txtCMYK_Y"
        Me.txtCMYK_Y.Size = New System.Drawing.Size(64, 20)
        Me.txtCMYK_Y.TabIndex = 32
        '
        'txtCMYK_M
        '
        Me.txtCMYK_M.Location = New System.Drawing.Point(104, 264)
        Me.txtCMYK_M.Name = "txtCMYK_M"
        Me.txtCMYK_M.Size = New System.Drawing.Size(64, 20)
        Me.txtCMYK_M.TabIndex = 31
        '
        'txtCMYK_C
        '
        Me.txtCMYK_C.Location = New System.Drawing.Point(24, 264)
        Me.txtCMYK_C.Name = "txtCMYK_C"
        Me.txtCMYK_C.Size = New System.Drawing.Size(56, 20)
        Me.txtCMYK_C.TabIndex = 30
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(192, 248)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 13)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Yellow:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(104, 248)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(52, 13)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Magenta:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(24, 248)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(34, 13)
        Me.Label25.TabIndex = 27
        Me.Label25.Text = "Cyan:"
        '
        'cmdCMYKOptimize
        '
        Me.cmdCMYKOptimize.Location = New System.Drawing.Point(224, 208)
        Me.cmdCMYKOptimize.Name = "cmdCMYKOptimize"
        Me.cmdCMYKOptimize.Size = New System.Drawing.Size(120, 24)
        Me.cmdCMYKOptimize.TabIndex = 26
        Me.cmdCMYKOptimize.Text = "Optimize Key"
        Me.cmdCMYKOptimize.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(0, 176)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "K:"
        '
        'picCMYK_KIndicator
        '
        Me.picCMYK_KIndicator.Image = My.Resources.Resources.arrowu
        Me.picCMYK_KIndicator.Location = New System.Drawing.Point(296, 194)
        Me.picCMYK_KIndicator.Name = "picCMYK_KIndicator"
        Me.picCMYK_KIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picCMYK_KIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCMYK_KIndicator.TabIndex = 23
        Me.picCMYK_KIndicator.TabStop = False
        '
        'picCMYK_K
        '
        Me.picCMYK_K.BackColor = System.Drawing.Color.White
        Me.picCMYK_K.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCMYK_K.Location = New System.Drawing.Point(24, 168)
        Me.picCMYK_K.Name = "picCMYK_K"
        Me.picCMYK_K.Size = New System.Drawing.Size(320, 26)
        Me.picCMYK_K.TabIndex = 22
        Me.picCMYK_K.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(0, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Y:"
        '
        'picCMYK_YIndicator
        '
        Me.picCMYK_YIndicator.Image = My.Resources.Resources.arrowu
        Me.picCMYK_YIndicator.Location = New System.Drawing.Point(296, 146)
        Me.picCMYK_YIndicator.Name = "picCMYK_YIndicator"
        Me.picCMYK_YIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picCMYK_YIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCMYK_YIndicator.TabIndex = 20
        Me.picCMYK_YIndicator.TabStop = False
        '
        'picCMYK_Y
        '
        Me.picCMYK_Y.BackColor = System.Drawing.Color.White
        Me.picCMYK_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCMYK_Y.Location = New System.Drawing.Point(24, 120)
        Me.picCMYK_Y.Name = "picCMYK_Y"
        Me.picCMYK_Y.Size = New System.Drawing.Size(320, 26)
        Me.picCMYK_Y.TabIndex = 19
        Me.picCMYK_Y.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(0, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "M:"
        '
        'picCMYK_MIndicator
        '
        Me.picCMYK_MIndicator.Image = My.Resources.Resources.arrowu
        Me.picCMYK_MIndicator.Location = New System.Drawing.Point(296, 98)
        Me.picCMYK_MIndicator.Name = "picCMYK_MIndicator"
        Me.picCMYK_MIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picCMYK_MIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCMYK_MIndicator.TabIndex = 17
        Me.picCMYK_MIndicator.TabStop = False
        '
        'picCMYK_M
        '
        Me.picCMYK_M.BackColor = System.Drawing.Color.White
        Me.picCMYK_M.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCMYK_M.Location = New System.Drawing.Point(24, 72)
        Me.picCMYK_M.Name = "picCMYK_M"
        Me.picCMYK_M.Size = New System.Drawing.Size(320, 26)
        Me.picCMYK_M.TabIndex = 16
        Me.picCMYK_M.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(0, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(19, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "C:"
        '
        'picCMYK_CIndicator
        '
        Me.picCMYK_CIndicator.Image = My.Resources.Resources.arrowu
        Me.picCMYK_CIndicator.Location = New System.Drawing.Point(296, 50)
        Me.picCMYK_CIndicator.Name = "picCMYK_CIndicator"
        Me.picCMYK_CIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picCMYK_CIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCMYK_CIndicator.TabIndex = 14
        Me.picCMYK_CIndicator.TabStop = False
        '
        'picCMYK_C
        '
        Me.picCMYK_C.BackColor = System.Drawing.Color.White
        Me.picCMYK_C.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCMYK_C.Location = New System.Drawing.Point(24, 24)
        Me.picCMYK_C.Name = "picCMYK_C"
        Me.picCMYK_C.Size = New System.Drawing.Size(320, 26)
        Me.picCMYK_C.TabIndex = 13
        Me.picCMYK_C.TabStop = False
        '
        'pagCMYK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagCMYK"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtCMYK_K, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCMYK_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCMYK_M, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCMYK_C, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_KIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_K, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_YIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_Y, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_MIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_M, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_CIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCMYK_C, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtCMYK_K As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtCMYK_Y As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtCMYK_M As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtCMYK_C As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cmdCMYKOptimize As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents picCMYK_KIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picCMYK_K As System.Windows.Forms.PictureBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents picCMYK_YIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picCMYK_Y As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents picCMYK_MIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picCMYK_M As System.Windows.Forms.PictureBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents picCMYK_CIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picCMYK_C As System.Windows.Forms.PictureBox
End Class
