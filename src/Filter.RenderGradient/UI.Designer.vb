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
        Me.cmdSwap = New System.Windows.Forms.Button()
        Me.chkFillEdges = New System.Windows.Forms.CheckBox()
        Me.picColor2 = New System.Windows.Forms.PictureBox()
        Me.picColor1 = New System.Windows.Forms.PictureBox()
        Me.picGradientPreview = New System.Windows.Forms.PictureBox()
        Me.cboColorMode = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.sldScale = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.sldAngle = New System.Windows.Forms.TrackBar()
        Me.lblAngleDesc = New System.Windows.Forms.Label()
        Me.cboGradientType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.picColor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picColor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGradientPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sldAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSwap
        '
        Me.cmdSwap.Location = New System.Drawing.Point(116, 360)
        Me.cmdSwap.Name = "cmdSwap"
        Me.cmdSwap.Size = New System.Drawing.Size(112, 24)
        Me.cmdSwap.TabIndex = 46
        Me.cmdSwap.Text = "< swap >"
        Me.cmdSwap.UseVisualStyleBackColor = True
        '
        'chkFillEdges
        '
        Me.chkFillEdges.AutoSize = True
        Me.chkFillEdges.Checked = True
        Me.chkFillEdges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFillEdges.Location = New System.Drawing.Point(20, 216)
        Me.chkFillEdges.Name = "chkFillEdges"
        Me.chkFillEdges.Size = New System.Drawing.Size(244, 19)
        Me.chkFillEdges.TabIndex = 45
        Me.chkFillEdges.Text = "Extend gradient to cover the entire image"
        Me.chkFillEdges.UseVisualStyleBackColor = True
        '
        'picColor2
        '
        Me.picColor2.BackColor = System.Drawing.Color.White
        Me.picColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColor2.Location = New System.Drawing.Point(284, 352)
        Me.picColor2.Name = "picColor2"
        Me.picColor2.Size = New System.Drawing.Size(40, 40)
        Me.picColor2.TabIndex = 44
        Me.picColor2.TabStop = False
        '
        'picColor1
        '
        Me.picColor1.BackColor = System.Drawing.Color.Black
        Me.picColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColor1.Location = New System.Drawing.Point(12, 352)
        Me.picColor1.Name = "picColor1"
        Me.picColor1.Size = New System.Drawing.Size(40, 40)
        Me.picColor1.TabIndex = 43
        Me.picColor1.TabStop = False
        '
        'picGradientPreview
        '
        Me.picGradientPreview.BackColor = System.Drawing.Color.White
        Me.picGradientPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGradientPreview.Location = New System.Drawing.Point(12, 320)
        Me.picGradientPreview.Name = "picGradientPreview"
        Me.picGradientPreview.Size = New System.Drawing.Size(312, 24)
        Me.picGradientPreview.TabIndex = 42
        Me.picGradientPreview.TabStop = False
        '
        'cboColorMode
        '
        Me.cboColorMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorMode.FormattingEnabled = True
        Me.cboColorMode.Items.AddRange(New Object() {"Overlay", "Replace", "Mask"})
        Me.cboColorMode.Location = New System.Drawing.Point(12, 272)
        Me.cboColorMode.Name = "cboColorMode"
        Me.cboColorMode.Size = New System.Drawing.Size(312, 23)
        Me.cboColorMode.TabIndex = 41
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 15)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Color mode"
        '
        'lblScale
        '
        Me.lblScale.Location = New System.Drawing.Point(252, 144)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(80, 16)
        Me.lblScale.TabIndex = 39
        Me.lblScale.Text = "100%"
        Me.lblScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldScale
        '
        Me.sldScale.Location = New System.Drawing.Point(12, 168)
        Me.sldScale.Maximum = 200
        Me.sldScale.Minimum = 1
        Me.sldScale.Name = "sldScale"
        Me.sldScale.Size = New System.Drawing.Size(320, 45)
        Me.sldScale.TabIndex = 37
        Me.sldScale.TickFrequency = 8
        Me.sldScale.Value = 100
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 15)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Scale"
        '
        'lblAngle
        '
        Me.lblAngle.Location = New System.Drawing.Point(300, 72)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(32, 16)
        Me.lblAngle.TabIndex = 36
        Me.lblAngle.Text = "0"
        Me.lblAngle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldAngle
        '
        Me.sldAngle.Location = New System.Drawing.Point(12, 96)
        Me.sldAngle.Maximum = 360
        Me.sldAngle.Name = "sldAngle"
        Me.sldAngle.Size = New System.Drawing.Size(320, 45)
        Me.sldAngle.TabIndex = 34
        Me.sldAngle.TickFrequency = 8
        '
        'lblAngleDesc
        '
        Me.lblAngleDesc.AutoSize = True
        Me.lblAngleDesc.Location = New System.Drawing.Point(12, 72)
        Me.lblAngleDesc.Name = "lblAngleDesc"
        Me.lblAngleDesc.Size = New System.Drawing.Size(41, 15)
        Me.lblAngleDesc.TabIndex = 35
        Me.lblAngleDesc.Text = "Angle"
        '
        'cboGradientType
        '
        Me.cboGradientType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGradientType.FormattingEnabled = True
        Me.cboGradientType.Items.AddRange(New Object() {"Linear", "Reflected", "Diamond", "Radial"})
        Me.cboGradientType.Location = New System.Drawing.Point(12, 32)
        Me.cboGradientType.Name = "cboGradientType"
        Me.cboGradientType.Size = New System.Drawing.Size(312, 23)
        Me.cboGradientType.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 15)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Gradient type"
        '
        'UI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.cmdSwap)
        Me.Controls.Add(Me.chkFillEdges)
        Me.Controls.Add(Me.picColor2)
        Me.Controls.Add(Me.picColor1)
        Me.Controls.Add(Me.picGradientPreview)
        Me.Controls.Add(Me.cboColorMode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblScale)
        Me.Controls.Add(Me.sldScale)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblAngle)
        Me.Controls.Add(Me.sldAngle)
        Me.Controls.Add(Me.lblAngleDesc)
        Me.Controls.Add(Me.cboGradientType)
        Me.Controls.Add(Me.Label1)
        Me.Name = "UI"
        Me.Size = New System.Drawing.Size(344, 400)
        CType(Me.picColor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picColor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGradientPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sldAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdSwap As Button
    Friend WithEvents chkFillEdges As CheckBox
    Friend WithEvents picColor2 As PictureBox
    Friend WithEvents picColor1 As PictureBox
    Friend WithEvents picGradientPreview As PictureBox
    Friend WithEvents cboColorMode As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents lblScale As Label
    Friend WithEvents sldScale As TrackBar
    Friend WithEvents Label5 As Label
    Friend WithEvents lblAngle As Label
    Friend WithEvents sldAngle As TrackBar
    Friend WithEvents lblAngleDesc As Label
    Friend WithEvents cboGradientType As ComboBox
    Friend WithEvents Label1 As Label
End Class
