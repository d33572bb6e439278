<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagGHSV
    Inherits DialogPage

    'UserControl returnidarja ett åsidosăttande för att rensa upp komponentlistan.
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

    'KrÀvs av Windows Designer
    Private components As System.ComponentModel.IContainer

    'OBS: Följande prodecur krÀvs av Windows Form Designer
    'Det kan ĂĄnd göras med Windows Form Designer. Använd dock inte kodredigeraren vid ändring.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picGHSVArrow2 = New System.Windows.Forms.PictureBox()
        Me.picGHSVArrow1 = New System.Windows.Forms.PictureBox()
        Me.picGHSVPrimary = New System.Windows.Forms.PictureBox()
        Me.picGHSVGradient = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.picGHSVArrow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGHSVArrow1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGHSVPrimary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGHSVGradient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.picGHSVArrow2)
        Me.Panel1.Controls.Add(Me.picGHSVArrow1)
        Me.Panel1.Controls.Add(Me.picGHSVPrimary)
        Me.Panel1.Controls.Add(Me.picGHSVGradient)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 287
        '
        'picGHSVArrow2
        '
        Me.picGHSVArrow2.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowl
        Me.picGHSVArrow2.Location = New System.Drawing.Point(340, 8)
        Me.picGHSVArrow2.Name = "picGHSVArrow2"
        Me.picGHSVArrow2.Size = New System.Drawing.Size(5, 10)
        Me.picGHSVArrow2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGHSVArrow2.TabIndex = 3
        Me.picGHSVArrow2.TabStop = False
        '
        'picGHSVArrow1
        '
        Me.picGHSVArrow1.Image = Global.Zentavia.NPS.My.Resources.Resources.arrowr
        Me.picGHSVArrow1.Location = New System.Drawing.Point(308, 8)
        Me.picGHSVArrow1.Name = "picGHSVArrow1"
        Me.picGHSVArrow1.Size = New System.Drawing.Size(5, 10)
        Me.picGHSVArrow1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGHSVArrow1.TabIndex = 2
        Me.picGHSVArrow1.TabStop = False
        '
        'picGHSVPrimary
        '
        Me.picGHSVPrimary.BackColor = System.Drawing.Color.White
        Me.picGHSVPrimary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGHSVPrimary.Location = New System.Drawing.Point(314, 8)
        Me.picGHSVPrimary.Name = "picGHSVPrimary"
        Me.picGHSVPrimary.Size = New System.Drawing.Size(24, 296)
        Me.picGHSVPrimary.TabIndex = 1
        Me.picGHSVPrimary.TabStop = False
        '
        'picGHSVGradient
        '
        Me.picGHSVGradient.BackColor = System.Drawing.Color.White
        Me.picGHSVGradient.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picGHSVGradient.Location = New System.Drawing.Point(8, 8)
        Me.picGHSVGradient.Name = "picGHSVGradient"
        Me.picGHSVGradient.Size = New System.Drawing.Size(296, 296)
        Me.picGHSVGradient.TabIndex = 0
        Me.picGHSVGradient.TabStop = False
        '
        'pagGHSV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagGHSV"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picGHSVArrow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGHSVArrow1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGHSVPrimary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGHSVGradient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents picGHSVArrow2 As PictureBox
    Friend WithEvents picGHSVArrow1 As PictureBox
    Friend WithEvents picGHSVPrimary As PictureBox
    Friend WithEvents picGHSVGradient As PictureBox
End Class
