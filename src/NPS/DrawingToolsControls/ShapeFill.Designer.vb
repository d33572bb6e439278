Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShapeFill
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShapeFill))
        Me.pnlToolsShapeFill = New System.Windows.Forms.Panel()
        Me.tsSShapeFill = New System.Windows.Forms.ToolStrip()
        Me.tbFill1 = New System.Windows.Forms.ToolStripButton()
        Me.tbFill2 = New System.Windows.Forms.ToolStripButton()
        Me.tbFill3 = New System.Windows.Forms.ToolStripButton()
        Me.pnlToolsShapeFill.SuspendLayout()
        Me.tsSShapeFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsShapeFill
        '
        Me.pnlToolsShapeFill.BackColor = System.Drawing.Color.Transparent
        Me.pnlToolsShapeFill.Controls.Add(Me.tsSShapeFill)
        Me.pnlToolsShapeFill.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsShapeFill.Name = "pnlToolsShapeFill"
        Me.pnlToolsShapeFill.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsShapeFill.TabIndex = 6
        '
        'tsSShapeFill
        '
        Me.tsSShapeFill.BackColor = System.Drawing.Color.Transparent
        Me.tsSShapeFill.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSShapeFill.ImageScalingSize = New System.Drawing.Size(38, 14)
        Me.tsSShapeFill.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFill1, Me.tbFill2, Me.tbFill3})
        Me.tsSShapeFill.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSShapeFill.Location = New System.Drawing.Point(8, 8)
        Me.tsSShapeFill.Name = "tsSShapeFill"
        Me.tsSShapeFill.Size = New System.Drawing.Size(46, 80)
        Me.tsSShapeFill.TabIndex = 59
        Me.tsSShapeFill.Text = "ToolStrip1"
        '
        'tbFill1
        '
        Me.tbFill1.AutoSize = False
        Me.tbFill1.Checked = True
        Me.tbFill1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbFill1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFill1.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbFill1.Image = CType(resources.GetObject("tbFill1.Image"), System.Drawing.Image)
        Me.tbFill1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFill1.Name = "tbFill1"
        Me.tbFill1.Size = New System.Drawing.Size(45, 20)
        Me.tbFill1.Text = "Outline Only"
        Me.tbFill1.ToolTipText = "Outline Only"
        '
        'tbFill2
        '
        Me.tbFill2.AutoSize = False
        Me.tbFill2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFill2.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbFill2.Image = CType(resources.GetObject("tbFill2.Image"), System.Drawing.Image)
        Me.tbFill2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFill2.Name = "tbFill2"
        Me.tbFill2.Size = New System.Drawing.Size(45, 20)
        Me.tbFill2.Text = "Outline and Fill"
        Me.tbFill2.ToolTipText = "Outline and Fill"
        '
        'tbFill3
        '
        Me.tbFill3.AutoSize = False
        Me.tbFill3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFill3.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbFill3.Image = CType(resources.GetObject("tbFill3.Image"), System.Drawing.Image)
        Me.tbFill3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFill3.Name = "tbFill3"
        Me.tbFill3.Size = New System.Drawing.Size(45, 20)
        Me.tbFill3.Text = "Fill Only"
        Me.tbFill3.ToolTipText = "Fill Only"
        '
        'ShapeFill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsShapeFill)
        Me.Name = "ShapeFill"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsShapeFill.ResumeLayout(False)
        Me.pnlToolsShapeFill.PerformLayout()
        Me.tsSShapeFill.ResumeLayout(False)
        Me.tsSShapeFill.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlToolsShapeFill As Panel
    Friend WithEvents tsSShapeFill As ToolStrip
    Friend WithEvents tbFill1 As ToolStripButton
    Friend WithEvents tbFill2 As ToolStripButton
    Friend WithEvents tbFill3 As ToolStripButton
End Class
End Namespace
