<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
partial class pagGray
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picGrayBias_Indicator = New System.Windows.Forms.PictureBox()
        Me.picGrayBias = New System.Windows.Forms.PictureBox()
        Me.cmdGrayLighter = New System.Windows.Forms.Label()
        Me.cmdGrayDarker = New System.Windows.Forms.Label()
        Me.picGrayGradient = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.picGrayBias_Indicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrayBias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrayGradient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.picGrayBias_Indicator)
        Me.Panel1.Controls.Add(Me.picGrayBias)
        Me.Panel1.Controls.Add(Me.cmdGrayLighter)
        Me.Panel1.Controls.Add(Me.cmdGrayDarker)
        Me.Panel1.Controls.Add(Me.picGrayGradient)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 288
        '
        'picGrayBias_Indicator
        '
        Me.picGrayBias_Indicator.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowu
        Me.picGrayBias_Indicator.Location = New System.Drawing.Point(272, 264)
        Me.picGrayBias_Indicator.Name = "picGrayBias_Indicator"
        Me.picGrayBias_Indicator.Size = New System.Drawing.Size(10, 5)
        Me.picGrayBias_Indicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picGrayBias_Indicator.TabIndex = 8
        Me.picGrayBias_Indicator.TabStop = False
        '
        'picGrayBias
        '
        Me.picGrayBias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGrayBias.Location = New System.Drawing.Point(48, 240)
        Me.picGrayBias.Name = "picGrayBias"
        Me.picGrayBias.Size = New System.Drawing.Size(264, 24)
        Me.picGrayBias.TabIndex = 3
        Me.picGrayBias.TabStop = False
        '
        'cmdGrayLighter
        '
        Me.cmdGrayLighter.BackColor = System.Drawing.Color.White
        Me.cmdGrayLighter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdGrayLighter.Location = New System.Drawing.Point(320, 240)
        Me.cmdGrayLighter.Name = "cmdGrayLighter"
        Me.cmdGrayLighter.Size = New System.Drawing.Size(24, 24)
        Me.cmdGrayLighter.TabIndex = 2
        '
        'cmdGrayDarker
        '
        Me.cmdGrayDarker.BackColor = System.Drawing.Color.Black
        Me.cmdGrayDarker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdGrayDarker.Location = New System.Drawing.Point(16, 240)
        Me.cmdGrayDarker.Name = "cmdGrayDarker"
        Me.cmdGrayDarker.Size = New System.Drawing.Size(24, 24)
        Me.cmdGrayDarker.TabIndex = 1
        '
        'picGrayGradient
        '
        Me.picGrayGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGrayGradient.Location = New System.Drawing.Point(16, 24)
        Me.picGrayGradient.Name = "picGrayGradient"
        Me.picGrayGradient.Size = New System.Drawing.Size(328, 208)
        Me.picGrayGradient.TabIndex = 0
        Me.picGrayGradient.TabStop = False
        '
        'pagGray
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagGray"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picGrayBias_Indicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrayBias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrayGradient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents picGrayBias_Indicator As PictureBox
    Friend WithEvents picGrayBias As PictureBox
    Friend WithEvents cmdGrayLighter As Label
    Friend WithEvents cmdGrayDarker As Label
    Friend WithEvents picGrayGradient As PictureBox
End Class
