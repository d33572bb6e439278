Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Airbrush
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Airbrush))
        Me.pnlToolsAirbrush = New System.Windows.Forms.Panel()
        Me.tsSAirbrushIntensity = New System.Windows.Forms.ToolStrip()
        Me.cboAirbrushIntensity = New System.Windows.Forms.ToolStripComboBox()
        Me.tsSAirbrushShape = New System.Windows.Forms.ToolStrip()
        Me.tbAirbrushShapeSquareNoise = New System.Windows.Forms.ToolStripButton()
        Me.tbAirbrushShapeRoundNoise = New System.Windows.Forms.ToolStripButton()
        Me.tbAirbrushShapeSquareSmooth = New System.Windows.Forms.ToolStripButton()
        Me.tbAirbrushShapeRoundSmooth = New System.Windows.Forms.ToolStripButton()
        Me.pnlToolsAirbrush.SuspendLayout()
        Me.tsSAirbrushIntensity.SuspendLayout()
        Me.tsSAirbrushShape.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsAirbrush
        '
        Me.pnlToolsAirbrush.Controls.Add(Me.tsSAirbrushIntensity)
        Me.pnlToolsAirbrush.Controls.Add(Me.tsSAirbrushShape)
        Me.pnlToolsAirbrush.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsAirbrush.Name = "pnlToolsAirbrush"
        Me.pnlToolsAirbrush.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsAirbrush.TabIndex = 7
        '
        'tsSAirbrushIntensity
        '
        Me.tsSAirbrushIntensity.AutoSize = False
        Me.tsSAirbrushIntensity.BackColor = System.Drawing.Color.Transparent
        Me.tsSAirbrushIntensity.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSAirbrushIntensity.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSAirbrushIntensity.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboAirbrushIntensity})
        Me.tsSAirbrushIntensity.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSAirbrushIntensity.Location = New System.Drawing.Point(8, 48)
        Me.tsSAirbrushIntensity.Name = "tsSAirbrushIntensity"
        Me.tsSAirbrushIntensity.Size = New System.Drawing.Size(48, 56)
        Me.tsSAirbrushIntensity.TabIndex = 61
        Me.tsSAirbrushIntensity.Text = "ToolStrip1"
        '
        'cboAirbrushIntensity
        '
        Me.cboAirbrushIntensity.AutoSize = False
        Me.cboAirbrushIntensity.Items.AddRange(New Object() {"1", "10", "25", "50", "75", "90", "99"})
        Me.cboAirbrushIntensity.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAirbrushIntensity.Name = "cboAirbrushIntensity"
        Me.cboAirbrushIntensity.Size = New System.Drawing.Size(44, 23)
        Me.cboAirbrushIntensity.Text = "50"
        Me.cboAirbrushIntensity.ToolTipText = "Airbrush Intensity"
        '
        'tsSAirbrushShape
        '
        Me.tsSAirbrushShape.BackColor = System.Drawing.Color.Transparent
        Me.tsSAirbrushShape.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSAirbrushShape.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbAirbrushShapeSquareNoise, Me.tbAirbrushShapeRoundNoise, Me.tbAirbrushShapeSquareSmooth, Me.tbAirbrushShapeRoundSmooth})
        Me.tsSAirbrushShape.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSAirbrushShape.Location = New System.Drawing.Point(8, 8)
        Me.tsSAirbrushShape.Name = "tsSAirbrushShape"
        Me.tsSAirbrushShape.Size = New System.Drawing.Size(24, 83)
        Me.tsSAirbrushShape.TabIndex = 60
        Me.tsSAirbrushShape.Text = "ToolStrip1"
        '
        'tbAirbrushShapeSquareNoise
        '
        Me.tbAirbrushShapeSquareNoise.AutoSize = False
        Me.tbAirbrushShapeSquareNoise.Checked = True
        Me.tbAirbrushShapeSquareNoise.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbAirbrushShapeSquareNoise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAirbrushShapeSquareNoise.Image = CType(resources.GetObject("tbAirbrushShapeSquareNoise.Image"), System.Drawing.Image)
        Me.tbAirbrushShapeSquareNoise.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAirbrushShapeSquareNoise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAirbrushShapeSquareNoise.Name = "tbAirbrushShapeSquareNoise"
        Me.tbAirbrushShapeSquareNoise.Size = New System.Drawing.Size(23, 15)
        Me.tbAirbrushShapeSquareNoise.Text = "Square Noise"
        '
        'tbAirbrushShapeRoundNoise
        '
        Me.tbAirbrushShapeRoundNoise.AutoSize = False
        Me.tbAirbrushShapeRoundNoise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAirbrushShapeRoundNoise.Image = CType(resources.GetObject("tbAirbrushShapeRoundNoise.Image"), System.Drawing.Image)
        Me.tbAirbrushShapeRoundNoise.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAirbrushShapeRoundNoise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAirbrushShapeRoundNoise.Name = "tbAirbrushShapeRoundNoise"
        Me.tbAirbrushShapeRoundNoise.Size = New System.Drawing.Size(23, 15)
        Me.tbAirbrushShapeRoundNoise.Text = "Round Noise"
        '
        'tbAirbrushShapeSquareSmooth
        '
        Me.tbAirbrushShapeSquareSmooth.AutoSize = False
        Me.tbAirbrushShapeSquareSmooth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAirbrushShapeSquareSmooth.Image = CType(resources.GetObject("tbAirbrushShapeSquareSmooth.Image"), System.Drawing.Image)
        Me.tbAirbrushShapeSquareSmooth.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAirbrushShapeSquareSmooth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAirbrushShapeSquareSmooth.Name = "tbAirbrushShapeSquareSmooth"
        Me.tbAirbrushShapeSquareSmooth.Size = New System.Drawing.Size(23, 15)
        Me.tbAirbrushShapeSquareSmooth.Text = "Square Smooth"
        '
        'tbAirbrushShapeRoundSmooth
        '
        Me.tbAirbrushShapeRoundSmooth.AutoSize = False
        Me.tbAirbrushShapeRoundSmooth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAirbrushShapeRoundSmooth.Image = CType(resources.GetObject("tbAirbrushShapeRoundSmooth.Image"), System.Drawing.Image)
        Me.tbAirbrushShapeRoundSmooth.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAirbrushShapeRoundSmooth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAirbrushShapeRoundSmooth.Name = "tbAirbrushShapeRoundSmooth"
        Me.tbAirbrushShapeRoundSmooth.Size = New System.Drawing.Size(23, 15)
        Me.tbAirbrushShapeRoundSmooth.Text = "Round Smooth"
        '
        'Airbrush
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsAirbrush)
        Me.Name = "Airbrush"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsAirbrush.ResumeLayout(False)
        Me.pnlToolsAirbrush.PerformLayout()
        Me.tsSAirbrushIntensity.ResumeLayout(False)
        Me.tsSAirbrushIntensity.PerformLayout()
        Me.tsSAirbrushShape.ResumeLayout(False)
        Me.tsSAirbrushShape.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsAirbrush As Panel
    Friend WithEvents tsSAirbrushIntensity As ToolStrip
    Friend WithEvents cboAirbrushIntensity As ToolStripComboBox
    Friend WithEvents tsSAirbrushShape As ToolStrip
    Friend WithEvents tbAirbrushShapeSquareNoise As ToolStripButton
    Friend WithEvents tbAirbrushShapeRoundNoise As ToolStripButton
    Friend WithEvents tbAirbrushShapeSquareSmooth As ToolStripButton
    Friend WithEvents tbAirbrushShapeRoundSmooth As ToolStripButton
End Class
End Namespace
