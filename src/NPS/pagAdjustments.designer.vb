<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagAdjustments
    Inherits DialogPage

    'DialogPage overrides dispose to clean up the component list.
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picOpacityIndicator = New System.Windows.Forms.PictureBox()
        Me.picOpacity = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.pnlSaturation = New System.Windows.Forms.Panel()
        Me.pnlLightness = New System.Windows.Forms.Panel()
        Me.pnlRed = New System.Windows.Forms.Panel()
        Me.pnlGreen = New System.Windows.Forms.Panel()
        Me.pnlBlue = New System.Windows.Forms.Panel()
        Me.pnlInvert = New System.Windows.Forms.Panel()
        Me.pnlGrayscale = New System.Windows.Forms.Panel()
        Me.pnlTriads = New System.Windows.Forms.Panel()
        Me.pnlTemperature = New System.Windows.Forms.Panel()
        Me.pnlHue = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.picOpacityIndicator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picOpacityIndicator
        '
        Me.picOpacityIndicator.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowu
        Me.picOpacityIndicator.Location = New System.Drawing.Point(288, 52)
        Me.picOpacityIndicator.Name = "picOpacityIndicator"
        Me.picOpacityIndicator.Size = New System.Drawing.Size(10, 5)
        Me.picOpacityIndicator.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picOpacityIndicator.TabIndex = 325
        Me.picOpacityIndicator.TabStop = False
        '
        'picOpacity
        '
        Me.picOpacity.BackColor = System.Drawing.Color.White
        Me.picOpacity.BackgroundImage = Global.Zentavia.NPS.My.Resources.Resources.transparency_back
        Me.picOpacity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picOpacity.Location = New System.Drawing.Point(8, 24)
        Me.picOpacity.Name = "picOpacity"
        Me.picOpacity.Size = New System.Drawing.Size(336, 28)
        Me.picOpacity.TabIndex = 324
        Me.picOpacity.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 326
        Me.Label1.Text = "Opacity (Alpha):"
        '
        'lblOpacity
        '
        Me.lblOpacity.Location = New System.Drawing.Point(296, 8)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.Size = New System.Drawing.Size(46, 13)
        Me.lblOpacity.TabIndex = 328
        Me.lblOpacity.Text = "0"
        Me.lblOpacity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlSaturation
        '
        Me.pnlSaturation.Location = New System.Drawing.Point(8, 88)
        Me.pnlSaturation.Name = "pnlSaturation"
        Me.pnlSaturation.Size = New System.Drawing.Size(334, 28)
        Me.pnlSaturation.TabIndex = 329
        '
        'pnlLightness
        '
        Me.pnlLightness.Location = New System.Drawing.Point(8, 144)
        Me.pnlLightness.Name = "pnlLightness"
        Me.pnlLightness.Size = New System.Drawing.Size(334, 28)
        Me.pnlLightness.TabIndex = 330
        '
        'pnlRed
        '
        Me.pnlRed.Location = New System.Drawing.Point(8, 200)
        Me.pnlRed.Name = "pnlRed"
        Me.pnlRed.Size = New System.Drawing.Size(62, 28)
        Me.pnlRed.TabIndex = 331
        '
        'pnlGreen
        '
        Me.pnlGreen.Location = New System.Drawing.Point(110, 200)
        Me.pnlGreen.Name = "pnlGreen"
        Me.pnlGreen.Size = New System.Drawing.Size(62, 28)
        Me.pnlGreen.TabIndex = 332
        '
        'pnlBlue
        '
        Me.pnlBlue.Location = New System.Drawing.Point(212, 200)
        Me.pnlBlue.Name = "pnlBlue"
        Me.pnlBlue.Size = New System.Drawing.Size(62, 28)
        Me.pnlBlue.TabIndex = 333
        '
        'pnlInvert
        '
        Me.pnlInvert.Location = New System.Drawing.Point(314, 256)
        Me.pnlInvert.Name = "pnlInvert"
        Me.pnlInvert.Size = New System.Drawing.Size(28, 28)
        Me.pnlInvert.TabIndex = 334
        '
        'pnlGrayscale
        '
        Me.pnlGrayscale.Location = New System.Drawing.Point(314, 200)
        Me.pnlGrayscale.Name = "pnlGrayscale"
        Me.pnlGrayscale.Size = New System.Drawing.Size(28, 28)
        Me.pnlGrayscale.TabIndex = 338
        '
        'pnlTriads
        '
        Me.pnlTriads.Location = New System.Drawing.Point(212, 256)
        Me.pnlTriads.Name = "pnlTriads"
        Me.pnlTriads.Size = New System.Drawing.Size(62, 28)
        Me.pnlTriads.TabIndex = 337
        '
        'pnlTemperature
        '
        Me.pnlTemperature.Location = New System.Drawing.Point(110, 256)
        Me.pnlTemperature.Name = "pnlTemperature"
        Me.pnlTemperature.Size = New System.Drawing.Size(62, 28)
        Me.pnlTemperature.TabIndex = 336
        '
        'pnlHue
        '
        Me.pnlHue.Location = New System.Drawing.Point(8, 256)
        Me.pnlHue.Name = "pnlHue"
        Me.pnlHue.Size = New System.Drawing.Size(62, 28)
        Me.pnlHue.TabIndex = 335
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 13)
        Me.Label3.TabIndex = 339
        Me.Label3.Text = "Vibrance"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 340
        Me.Label4.Text = "Brightness"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 341
        Me.Label5.Text = "Red"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(110, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 342
        Me.Label6.Text = "Green"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(212, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(28, 13)
        Me.Label7.TabIndex = 343
        Me.Label7.Text = "Blue"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(314, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 344
        Me.Label8.Text = "Gray"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 13)
        Me.Label9.TabIndex = 345
        Me.Label9.Text = "Tint"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(110, 240)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 346
        Me.Label10.Text = "Temperature"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(212, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 13)
        Me.Label11.TabIndex = 347
        Me.Label11.Text = "Triads"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(314, 240)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 348
        Me.Label12.Text = "Invert"
        '
        'pagAdjustments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.pnlGrayscale)
        Me.Controls.Add(Me.pnlTriads)
        Me.Controls.Add(Me.pnlTemperature)
        Me.Controls.Add(Me.pnlHue)
        Me.Controls.Add(Me.pnlInvert)
        Me.Controls.Add(Me.pnlBlue)
        Me.Controls.Add(Me.pnlGreen)
        Me.Controls.Add(Me.pnlRed)
        Me.Controls.Add(Me.pnlLightness)
        Me.Controls.Add(Me.pnlSaturation)
        Me.Controls.Add(Me.lblOpacity)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.picOpacityIndicator)
        Me.Controls.Add(Me.picOpacity)
        Me.Name = "pagAdjustments"
        Me.Size = New System.Drawing.Size(360, 312)
        CType(Me.picOpacityIndicator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picOpacityIndicator As System.Windows.Forms.PictureBox
    Friend WithEvents picOpacity As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOpacity As System.Windows.Forms.Label
    Friend WithEvents pnlSaturation As System.Windows.Forms.Panel
    Friend WithEvents pnlLightness As System.Windows.Forms.Panel
    Friend WithEvents pnlRed As System.Windows.Forms.Panel
    Friend WithEvents pnlGreen As System.Windows.Forms.Panel
    Friend WithEvents pnlBlue As System.Windows.Forms.Panel
    Friend WithEvents pnlInvert As System.Windows.Forms.Panel
    Friend WithEvents pnlGrayscale As System.Windows.Forms.Panel
    Friend WithEvents pnlTriads As System.Windows.Forms.Panel
    Friend WithEvents pnlTemperature As System.Windows.Forms.Panel
    Friend WithEvents pnlHue As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
