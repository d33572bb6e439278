<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagCustom
    Inherits DialogPage

    'Form重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Panel1 = New Panel()
        cboCustomGradientBase = New ComboBox()
        picCustomColor2 = New Label()
        picCustomColor1 = New Label()
        picCustomGradient = New PictureBox()
        dlgColor = New ColorDialog()
        Panel1.SuspendLayout()
        CType(picCustomGradient, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(cboCustomGradientBase)
        Panel1.Controls.Add(picCustomColor2)
        Panel1.Controls.Add(picCustomColor1)
        Panel1.Controls.Add(picCustomGradient)
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(360, 312)
        Panel1.TabIndex = 290
        ' 
        ' cboCustomGradientBase
        ' 
        cboCustomGradientBase.DropDownStyle = ComboBoxStyle.DropDownList
        cboCustomGradientBase.FormattingEnabled = True
        cboCustomGradientBase.Items.AddRange(New Object() {"Exact Gradient", "Inverse Gradient", "Redness Gradient", "Greenness Gradient", "Blueness Gradient", "Yellowness Gradient", "Cyanness Gradient", "Magentaness Gradient"})
        cboCustomGradientBase.Location = New Point(16, 280)
        cboCustomGradientBase.Name = "cboCustomGradientBase"
        cboCustomGradientBase.Size = New Size(264, 21)
        cboCustomGradientBase.TabIndex = 3
        ' 
        ' picCustomColor2
        ' 
        picCustomColor2.BackColor = Color.Lime
        picCustomColor2.BorderStyle = BorderStyle.Fixed3D
        picCustomColor2.Location = New Point(288, 280)
        picCustomColor2.Name = "picCustomColor2"
        picCustomColor2.Size = New Size(56, 16)
        picCustomColor2.TabIndex = 2
        ' 
        ' picCustomColor1
        ' 
        picCustomColor1.BackColor = Color.Red
        picCustomColor1.BorderStyle = BorderStyle.Fixed3D
        picCustomColor1.Location = New Point(288, 296)
        picCustomColor1.Name = "picCustomColor1"
        picCustomColor1.Size = New Size(56, 16)
        picCustomColor1.TabIndex = 1
        ' 
        ' picCustomGradient
        ' 
        picCustomGradient.BorderStyle = BorderStyle.Fixed3D
        picCustomGradient.Location = New Point(16, 8)
        picCustomGradient.Name = "picCustomGradient"
        picCustomGradient.Size = New Size(328, 264)
        picCustomGradient.TabIndex = 0
        picCustomGradient.TabStop = False
        ' 
        ' pagCustom
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(Panel1)
        Name = "pagCustom"
        Size = New Size(360, 312)
        Panel1.ResumeLayout(False)
        CType(picCustomGradient, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents cboCustomGradientBase As ComboBox
    Friend WithEvents picCustomColor2 As Label
    Friend WithEvents picCustomColor1 As Label
    Friend WithEvents picCustomGradient As PictureBox
    Friend WithEvents dlgColor As ColorDialog
End Class
