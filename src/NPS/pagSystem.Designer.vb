<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagSystem
    Inherits DialogPage

    'Dialog overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSystemCurColor = New System.Windows.Forms.Label()
        Me.lvwSystemColors = New System.Windows.Forms.ListView()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lblSystemCurColor)
        Me.Panel1.Controls.Add(Me.lvwSystemColors)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 296
        '
        'lblSystemCurColor
        '
        Me.lblSystemCurColor.AutoSize = True
        Me.lblSystemCurColor.Location = New System.Drawing.Point(16, 280)
        Me.lblSystemCurColor.Name = "lblSystemCurColor"
        Me.lblSystemCurColor.Size = New System.Drawing.Size(91, 13)
        Me.lblSystemCurColor.TabIndex = 1
        Me.lblSystemCurColor.Text = "Current Selection:"
        '
        'lvwSystemColors
        '
        Me.lvwSystemColors.HideSelection = False
        Me.lvwSystemColors.Location = New System.Drawing.Point(16, 16)
        Me.lvwSystemColors.MultiSelect = False
        Me.lvwSystemColors.Name = "lvwSystemColors"
        Me.lvwSystemColors.Size = New System.Drawing.Size(328, 256)
        Me.lvwSystemColors.TabIndex = 0
        Me.lvwSystemColors.UseCompatibleStateImageBehavior = False
        '
        'pagSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagSystem"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblSystemCurColor As Label
    Friend WithEvents lvwSystemColors As ListView
End Class
