Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrushShape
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BrushShape))
        Me.pnlToolsBrushShape = New System.Windows.Forms.Panel()
        Me.tsSBrushShape = New System.Windows.Forms.ToolStrip()
        Me.tbBrushShape1 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape2 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape3 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape4 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape5 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape6 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape7 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape8 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape9 = New System.Windows.Forms.ToolStripButton()
        Me.tbBrushShape10 = New System.Windows.Forms.ToolStripButton()
        Me.pnlToolsBrushShape.SuspendLayout()
        Me.tsSBrushShape.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsBrushShape
        '
        Me.pnlToolsBrushShape.Controls.Add(Me.tsSBrushShape)
        Me.pnlToolsBrushShape.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsBrushShape.Name = "pnlToolsBrushShape"
        Me.pnlToolsBrushShape.Size = New System.Drawing.Size(64, 104)
        Me.pnlToolsBrushShape.TabIndex = 4
        '
        'tsSBrushShape
        '
        Me.tsSBrushShape.BackColor = System.Drawing.Color.Transparent
        Me.tsSBrushShape.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSBrushShape.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbBrushShape1, Me.tbBrushShape2, Me.tbBrushShape3, Me.tbBrushShape4, Me.tbBrushShape5, Me.tbBrushShape6, Me.tbBrushShape7, Me.tbBrushShape8, Me.tbBrushShape9, Me.tbBrushShape10})
        Me.tsSBrushShape.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSBrushShape.Location = New System.Drawing.Point(8, 8)
        Me.tsSBrushShape.Name = "tsSBrushShape"
        Me.tsSBrushShape.Size = New System.Drawing.Size(24, 191)
        Me.tsSBrushShape.TabIndex = 59
        Me.tsSBrushShape.Text = "ToolStrip1"
        '
        'tbBrushShape1
        '
        Me.tbBrushShape1.AutoSize = False
        Me.tbBrushShape1.Checked = True
        Me.tbBrushShape1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbBrushShape1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape1.Image = CType(resources.GetObject("tbBrushShape1.Image"), System.Drawing.Image)
        Me.tbBrushShape1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape1.Name = "tbBrushShape1"
        Me.tbBrushShape1.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape1.Text = " "
        Me.tbBrushShape1.ToolTipText = "Filled Square"
        '
        'tbBrushShape2
        '
        Me.tbBrushShape2.AutoSize = False
        Me.tbBrushShape2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape2.Image = CType(resources.GetObject("tbBrushShape2.Image"), System.Drawing.Image)
        Me.tbBrushShape2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape2.Name = "tbBrushShape2"
        Me.tbBrushShape2.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape2.Text = " "
        Me.tbBrushShape2.ToolTipText = "Filled Circle"
        '
        'tbBrushShape3
        '
        Me.tbBrushShape3.AutoSize = False
        Me.tbBrushShape3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape3.Image = CType(resources.GetObject("tbBrushShape3.Image"), System.Drawing.Image)
        Me.tbBrushShape3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape3.Name = "tbBrushShape3"
        Me.tbBrushShape3.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape3.Text = " "
        Me.tbBrushShape3.ToolTipText = "Hollow Square"
        '
        'tbBrushShape4
        '
        Me.tbBrushShape4.AutoSize = False
        Me.tbBrushShape4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape4.Image = CType(resources.GetObject("tbBrushShape4.Image"), System.Drawing.Image)
        Me.tbBrushShape4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape4.Name = "tbBrushShape4"
        Me.tbBrushShape4.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape4.Text = " "
        Me.tbBrushShape4.ToolTipText = "Hollow Circle"
        '
        'tbBrushShape5
        '
        Me.tbBrushShape5.AutoSize = False
        Me.tbBrushShape5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape5.Image = CType(resources.GetObject("tbBrushShape5.Image"), System.Drawing.Image)
        Me.tbBrushShape5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape5.Name = "tbBrushShape5"
        Me.tbBrushShape5.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape5.Text = " "
        Me.tbBrushShape5.ToolTipText = "Straight Cross"
        '
        'tbBrushShape6
        '
        Me.tbBrushShape6.AutoSize = False
        Me.tbBrushShape6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape6.Image = CType(resources.GetObject("tbBrushShape6.Image"), System.Drawing.Image)
        Me.tbBrushShape6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape6.Name = "tbBrushShape6"
        Me.tbBrushShape6.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape6.Text = " "
        Me.tbBrushShape6.ToolTipText = "Diagonal Cross"
        '
        'tbBrushShape7
        '
        Me.tbBrushShape7.AutoSize = False
        Me.tbBrushShape7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape7.Image = CType(resources.GetObject("tbBrushShape7.Image"), System.Drawing.Image)
        Me.tbBrushShape7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape7.Name = "tbBrushShape7"
        Me.tbBrushShape7.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape7.Text = " "
        Me.tbBrushShape7.ToolTipText = "Caligraphy 1"
        '
        'tbBrushShape8
        '
        Me.tbBrushShape8.AutoSize = False
        Me.tbBrushShape8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape8.Image = CType(resources.GetObject("tbBrushShape8.Image"), System.Drawing.Image)
        Me.tbBrushShape8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape8.Name = "tbBrushShape8"
        Me.tbBrushShape8.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape8.Text = " "
        Me.tbBrushShape8.ToolTipText = " Caligraphy 2"
        '
        'tbBrushShape9
        '
        Me.tbBrushShape9.AutoSize = False
        Me.tbBrushShape9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape9.Image = CType(resources.GetObject("tbBrushShape9.Image"), System.Drawing.Image)
        Me.tbBrushShape9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape9.Name = "tbBrushShape9"
        Me.tbBrushShape9.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape9.Text = " "
        Me.tbBrushShape9.ToolTipText = "Horizontal Line"
        '
        'tbBrushShape10
        '
        Me.tbBrushShape10.AutoSize = False
        Me.tbBrushShape10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBrushShape10.Image = CType(resources.GetObject("tbBrushShape10.Image"), System.Drawing.Image)
        Me.tbBrushShape10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBrushShape10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBrushShape10.Name = "tbBrushShape10"
        Me.tbBrushShape10.Size = New System.Drawing.Size(23, 15)
        Me.tbBrushShape10.Text = " "
        Me.tbBrushShape10.ToolTipText = "Vertical Line"
        '
        'BrushShape
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsBrushShape)
        Me.Name = "BrushShape"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsBrushShape.ResumeLayout(False)
        Me.pnlToolsBrushShape.PerformLayout()
        Me.tsSBrushShape.ResumeLayout(False)
        Me.tsSBrushShape.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlToolsBrushShape As Panel
    Friend WithEvents tsSBrushShape As ToolStrip
    Friend WithEvents tbBrushShape1 As ToolStripButton
    Friend WithEvents tbBrushShape2 As ToolStripButton
    Friend WithEvents tbBrushShape3 As ToolStripButton
    Friend WithEvents tbBrushShape4 As ToolStripButton
    Friend WithEvents tbBrushShape5 As ToolStripButton
    Friend WithEvents tbBrushShape6 As ToolStripButton
    Friend WithEvents tbBrushShape7 As ToolStripButton
    Friend WithEvents tbBrushShape8 As ToolStripButton
    Friend WithEvents tbBrushShape9 As ToolStripButton
    Friend WithEvents tbBrushShape10 As ToolStripButton
End Class
End Namespace
