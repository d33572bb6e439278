Namespace WinForms.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DirectionPicker
    Inherits System.Windows.Forms.UserControl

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
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.optDirectionNW = New System.Windows.Forms.RadioButton()
        Me.optDirectionW = New System.Windows.Forms.RadioButton()
        Me.optDirectionSW = New System.Windows.Forms.RadioButton()
        Me.optDirectionS = New System.Windows.Forms.RadioButton()
        Me.optDirectionSE = New System.Windows.Forms.RadioButton()
        Me.optDirectionE = New System.Windows.Forms.RadioButton()
        Me.optDirectionNE = New System.Windows.Forms.RadioButton()
        Me.optDirectionN = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(58, 15)
        Me.lblCaption.TabIndex = 44
        Me.lblCaption.Text = "Direction:"
        '
        'optDirectionNW
        '
        Me.optDirectionNW.AutoSize = True
        Me.optDirectionNW.Location = New System.Drawing.Point(96, 8)
        Me.optDirectionNW.Name = "optDirectionNW"
        Me.optDirectionNW.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionNW.TabIndex = 43
        Me.optDirectionNW.UseVisualStyleBackColor = True
        '
        'optDirectionW
        '
        Me.optDirectionW.AutoSize = True
        Me.optDirectionW.Location = New System.Drawing.Point(88, 32)
        Me.optDirectionW.Name = "optDirectionW"
        Me.optDirectionW.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionW.TabIndex = 42
        Me.optDirectionW.UseVisualStyleBackColor = True
        '
        'optDirectionSW
        '
        Me.optDirectionSW.AutoSize = True
        Me.optDirectionSW.Location = New System.Drawing.Point(96, 56)
        Me.optDirectionSW.Name = "optDirectionSW"
        Me.optDirectionSW.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionSW.TabIndex = 41
        Me.optDirectionSW.UseVisualStyleBackColor = True
        '
        'optDirectionS
        '
        Me.optDirectionS.AutoSize = True
        Me.optDirectionS.Location = New System.Drawing.Point(120, 64)
        Me.optDirectionS.Name = "optDirectionS"
        Me.optDirectionS.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionS.TabIndex = 40
        Me.optDirectionS.UseVisualStyleBackColor = True
        '
        'optDirectionSE
        '
        Me.optDirectionSE.AutoSize = True
        Me.optDirectionSE.Checked = True
        Me.optDirectionSE.Location = New System.Drawing.Point(144, 56)
        Me.optDirectionSE.Name = "optDirectionSE"
        Me.optDirectionSE.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionSE.TabIndex = 39
        Me.optDirectionSE.TabStop = True
        Me.optDirectionSE.UseVisualStyleBackColor = True
        '
        'optDirectionE
        '
        Me.optDirectionE.AutoSize = True
        Me.optDirectionE.Location = New System.Drawing.Point(152, 32)
        Me.optDirectionE.Name = "optDirectionE"
        Me.optDirectionE.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionE.TabIndex = 38
        Me.optDirectionE.UseVisualStyleBackColor = True
        '
        'optDirectionNE
        '
        Me.optDirectionNE.AutoSize = True
        Me.optDirectionNE.Location = New System.Drawing.Point(144, 8)
        Me.optDirectionNE.Name = "optDirectionNE"
        Me.optDirectionNE.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionNE.TabIndex = 37
        Me.optDirectionNE.UseVisualStyleBackColor = True
        '
        'optDirectionN
        '
        Me.optDirectionN.AutoSize = True
        Me.optDirectionN.Location = New System.Drawing.Point(120, 0)
        Me.optDirectionN.Name = "optDirectionN"
        Me.optDirectionN.Size = New System.Drawing.Size(14, 13)
        Me.optDirectionN.TabIndex = 36
        Me.optDirectionN.UseVisualStyleBackColor = True
        '
        'DirectionPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.optDirectionNW)
        Me.Controls.Add(Me.optDirectionW)
        Me.Controls.Add(Me.optDirectionSW)
        Me.Controls.Add(Me.optDirectionS)
        Me.Controls.Add(Me.optDirectionSE)
        Me.Controls.Add(Me.optDirectionE)
        Me.Controls.Add(Me.optDirectionNE)
        Me.Controls.Add(Me.optDirectionN)
        Me.Name = "DirectionPicker"
        Me.Size = New System.Drawing.Size(175, 87)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCaption As Label
    Friend WithEvents optDirectionNW As RadioButton
    Friend WithEvents optDirectionW As RadioButton
    Friend WithEvents optDirectionSW As RadioButton
    Friend WithEvents optDirectionS As RadioButton
    Friend WithEvents optDirectionSE As RadioButton
    Friend WithEvents optDirectionE As RadioButton
    Friend WithEvents optDirectionNE As RadioButton
    Friend WithEvents optDirectionN As RadioButton
End Class
End Namespace
