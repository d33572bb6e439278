<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UI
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
        Me.lblLightness = New System.Windows.Forms.Label()
        Me.sldLightness = New System.Windows.Forms.TrackBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.sldOpacity = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.sldScale = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.sldAngle = New System.Windows.Forms.TrackBar()
        Me.lblAngleDesc = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.sldLightness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLightness
        '
        Me.lblLightness.Location = New System.Drawing.Point(300, 330)
        Me.lblLightness.Name = "lblLightness"
        Me.lblLightness.Size = New System.Drawing.Size(32, 16)
        Me.lblLightness.TabIndex = 53
        Me.lblLightness.Text = "0"
        Me.lblLightness.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldLightness
        '
        Me.sldLightness.Location = New System.Drawing.Point(12, 354)
        Me.sldLightness.Maximum = 255
        Me.sldLightness.Name = "sldLightness"
        Me.sldLightness.Size = New System.Drawing.Size(320, 45)
        Me.sldLightness.TabIndex = 41
        Me.sldLightness.TickFrequency = 8
        Me.sldLightness.Value = 128
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 330)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Lightness"
        '
        'lblOpacity
        '
        Me.lblOpacity.Location = New System.Drawing.Point(300, 250)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.Size = New System.Drawing.Size(32, 16)
        Me.lblOpacity.TabIndex = 51
        Me.lblOpacity.Text = "0"
        Me.lblOpacity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldOpacity
        '
        Me.sldOpacity.Location = New System.Drawing.Point(12, 274)
        Me.sldOpacity.Maximum = 255
        Me.sldOpacity.Name = "sldOpacity"
        Me.sldOpacity.Size = New System.Drawing.Size(320, 45)
        Me.sldOpacity.TabIndex = 40
        Me.sldOpacity.TickFrequency = 8
        Me.sldOpacity.Value = 128
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 250)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 50
        Me.Label7.Text = "Intensity"
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFont.Location = New System.Drawing.Point(12, 74)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(33, 16)
        Me.lblFont.TabIndex = 49
        Me.lblFont.Text = "Arial"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Font"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(12, 18)
        Me.txtText.Name = "txtText"
        Me.txtText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtText.Size = New System.Drawing.Size(312, 20)
        Me.txtText.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "Text"
        '
        'lblScale
        '
        Me.lblScale.Location = New System.Drawing.Point(252, 178)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(80, 16)
        Me.lblScale.TabIndex = 46
        Me.lblScale.Text = "100%"
        Me.lblScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldScale
        '
        Me.sldScale.Location = New System.Drawing.Point(12, 202)
        Me.sldScale.Maximum = 200
        Me.sldScale.Minimum = 1
        Me.sldScale.Name = "sldScale"
        Me.sldScale.Size = New System.Drawing.Size(320, 45)
        Me.sldScale.TabIndex = 39
        Me.sldScale.TickFrequency = 8
        Me.sldScale.Value = 100
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 13)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Scale"
        '
        'lblAngle
        '
        Me.lblAngle.Location = New System.Drawing.Point(300, 106)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(32, 16)
        Me.lblAngle.TabIndex = 44
        Me.lblAngle.Text = "0"
        Me.lblAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldAngle
        '
        Me.sldAngle.Location = New System.Drawing.Point(12, 130)
        Me.sldAngle.Maximum = 360
        Me.sldAngle.Name = "sldAngle"
        Me.sldAngle.Size = New System.Drawing.Size(320, 45)
        Me.sldAngle.TabIndex = 38
        Me.sldAngle.TickFrequency = 8
        '
        'lblAngleDesc
        '
        Me.lblAngleDesc.AutoSize = True
        Me.lblAngleDesc.Location = New System.Drawing.Point(12, 106)
        Me.lblAngleDesc.Name = "lblAngleDesc"
        Me.lblAngleDesc.Size = New System.Drawing.Size(37, 13)
        Me.lblAngleDesc.TabIndex = 43
        Me.lblAngleDesc.Text = "Angle"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(12, 373)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Apply to channels:"
        Me.Label2.Visible = False
        '
        'UI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lblLightness)
        Me.Controls.Add(Me.sldLightness)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblOpacity)
        Me.Controls.Add(Me.sldOpacity)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblFont)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblScale)
        Me.Controls.Add(Me.sldScale)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblAngle)
        Me.Controls.Add(Me.sldAngle)
        Me.Controls.Add(Me.lblAngleDesc)
        Me.Controls.Add(Me.Label2)
        Me.Name = "UI"
        Me.Size = New System.Drawing.Size(344, 400)
        CType(Me.sldLightness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLightness As System.Windows.Forms.Label
    Friend WithEvents sldLightness As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblOpacity As System.Windows.Forms.Label
    Friend WithEvents sldOpacity As System.Windows.Forms.TrackBar
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblScale As System.Windows.Forms.Label
    Friend WithEvents sldScale As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblAngle As System.Windows.Forms.Label
    Friend WithEvents sldAngle As System.Windows.Forms.TrackBar
    Friend WithEvents lblAngleDesc As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
