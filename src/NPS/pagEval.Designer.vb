<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagEval
    Inherits DialogPage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()>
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
    <Global.System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagEval))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.lblEvalHint = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.picEvalStatus = New System.Windows.Forms.PictureBox()
        Me.txtEvalColor = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.picEvalStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblEvalHint)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.picEvalStatus)
        Me.Panel1.Controls.Add(Me.txtEvalColor)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 297
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.Label37)
        Me.Panel2.Location = New System.Drawing.Point(16, 112)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(336, 192)
        Me.Panel2.TabIndex = 7
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(0, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(304, 182)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = resources.GetString("Label37.Text")
        '
        'lblEvalHint
        '
        Me.lblEvalHint.AutoSize = False
        Me.lblEvalHint.BackColor = System.Drawing.SystemColors.Info
        Me.lblEvalHint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEvalHint.Location = New System.Drawing.Point(16, 64)
        Me.lblEvalHint.MaximumSize = New System.Drawing.Size(312, 200)
        Me.lblEvalHint.MinimumSize = New System.Drawing.Size(312, 21)
        Me.lblEvalHint.Name = "lblEvalHint"
        Me.lblEvalHint.Padding = New System.Windows.Forms.Padding(4, 1, 4, 1)
        Me.lblEvalHint.Size = New System.Drawing.Size(312, 32)
        Me.lblEvalHint.TabIndex = 6
        Me.lblEvalHint.Text = "Syntax is correct."
        Me.lblEvalHint.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(16, 96)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(145, 13)
        Me.Label36.TabIndex = 2
        Me.Label36.Text = "Try one of the following:"
        '
        'picEvalStatus
        '
        Me.picEvalStatus.Location = New System.Drawing.Point(336, 32)
        Me.picEvalStatus.Name = "picEvalStatus"
        Me.picEvalStatus.Size = New System.Drawing.Size(15, 16)
        Me.picEvalStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEvalStatus.TabIndex = 3
        Me.picEvalStatus.TabStop = False
        '
        'txtEvalColor
        '
        Me.txtEvalColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEvalColor.Location = New System.Drawing.Point(16, 32)
        Me.txtEvalColor.Name = "txtEvalColor"
        Me.txtEvalColor.Size = New System.Drawing.Size(312, 26)
        Me.txtEvalColor.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(16, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(169, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Please enter the color to evaluate:"
        '
        'pagEval
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagEval"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.picEvalStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label37 As Label
    Friend WithEvents lblEvalHint As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents picEvalStatus As PictureBox
    Friend WithEvents txtEvalColor As TextBox
    Friend WithEvents Label35 As Label
End Class
