<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagBitwise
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Panel1 = New Panel()
        lblBitwiseDecimal = New Label()
        lblBitwiseHex = New Label()
        pnlBitwiseBits = New Panel()
        chkBitwiseEnableAlpha = New CheckBox()
        Label38 = New Label()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.Transparent
        Panel1.Controls.Add(lblBitwiseDecimal)
        Panel1.Controls.Add(lblBitwiseHex)
        Panel1.Controls.Add(pnlBitwiseBits)
        Panel1.Controls.Add(chkBitwiseEnableAlpha)
        Panel1.Controls.Add(Label38)
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(360, 312)
        Panel1.TabIndex = 298
        ' 
        ' lblBitwiseDecimal
        ' 
        lblBitwiseDecimal.AutoSize = True
        lblBitwiseDecimal.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblBitwiseDecimal.Location = New Point(184, 40)
        lblBitwiseDecimal.Name = "lblBitwiseDecimal"
        lblBitwiseDecimal.Size = New Size(20, 24)
        lblBitwiseDecimal.TabIndex = 5
        lblBitwiseDecimal.Text = "0"
        ' 
        ' lblBitwiseHex
        ' 
        lblBitwiseHex.AutoSize = True
        lblBitwiseHex.Font = New Font("Microsoft Sans Serif", 14.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblBitwiseHex.Location = New Point(16, 40)
        lblBitwiseHex.Name = "lblBitwiseHex"
        lblBitwiseHex.Size = New Size(110, 24)
        lblBitwiseHex.TabIndex = 4
        lblBitwiseHex.Text = "0x00000000"
        ' 
        ' pnlBitwiseBits
        ' 
        pnlBitwiseBits.Location = New Point(8, 112)
        pnlBitwiseBits.Name = "pnlBitwiseBits"
        pnlBitwiseBits.Size = New Size(344, 56)
        pnlBitwiseBits.TabIndex = 3
        ' 
        ' chkBitwiseEnableAlpha
        ' 
        chkBitwiseEnableAlpha.AutoSize = True
        chkBitwiseEnableAlpha.Location = New Point(16, 200)
        chkBitwiseEnableAlpha.Name = "chkBitwiseEnableAlpha"
        chkBitwiseEnableAlpha.Size = New Size(130, 17)
        chkBitwiseEnableAlpha.TabIndex = 1
        chkBitwiseEnableAlpha.Text = "Enable &Alpha channel"
        chkBitwiseEnableAlpha.UseVisualStyleBackColor = True
        ' 
        ' Label38
        ' 
        Label38.AutoSize = True
        Label38.Location = New Point(16, 96)
        Label38.Name = "Label38"
        Label38.Size = New Size(141, 13)
        Label38.TabIndex = 0
        Label38.Text = "Click on each bit to toggle it:"
        ' 
        ' pagBitwise
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(Panel1)
        Name = "pagBitwise"
        Size = New Size(360, 312)
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblBitwiseDecimal As Label
    Friend WithEvents lblBitwiseHex As Label
    Friend WithEvents pnlBitwiseBits As Panel
    Friend WithEvents chkBitwiseEnableAlpha As CheckBox
    Friend WithEvents Label38 As Label
End Class
