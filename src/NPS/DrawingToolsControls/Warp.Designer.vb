Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Warp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Warp))
        Me.pnlToolsWarp = New System.Windows.Forms.Panel()
        Me.tsSWarp = New System.Windows.Forms.ToolStrip()
        Me.tsSWarpDirection = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsSWarpDirectionN = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionNE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionS = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionSW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionNW = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSWarpDirectionAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cboWarpOpacity = New System.Windows.Forms.ToolStripComboBox()
        Me.pnlToolsWarp.SuspendLayout()
        Me.tsSWarp.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsWarp
        '
        Me.pnlToolsWarp.Controls.Add(Me.tsSWarp)
        Me.pnlToolsWarp.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsWarp.Name = "pnlToolsWarp"
        Me.pnlToolsWarp.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsWarp.TabIndex = 12
        '
        'tsSWarp
        '
        Me.tsSWarp.BackColor = System.Drawing.Color.Transparent
        Me.tsSWarp.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSWarp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSWarpDirection, Me.ToolStripLabel5, Me.cboWarpOpacity})
        Me.tsSWarp.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSWarp.Location = New System.Drawing.Point(8, 8)
        Me.tsSWarp.Name = "tsSWarp"
        Me.tsSWarp.Size = New System.Drawing.Size(48, 72)
        Me.tsSWarp.TabIndex = 60
        Me.tsSWarp.Text = "ToolStrip1"
        '
        'tsSWarpDirection
        '
        Me.tsSWarpDirection.AutoSize = False
        Me.tsSWarpDirection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSWarpDirection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSWarpDirectionN, Me.tsSWarpDirectionNE, Me.tsSWarpDirectionE, Me.tsSWarpDirectionSE, Me.tsSWarpDirectionS, Me.tsSWarpDirectionSW, Me.tsSWarpDirectionW, Me.tsSWarpDirectionNW, Me.tsSWarpDirectionAuto})
        Me.tsSWarpDirection.Image = CType(resources.GetObject("tsSWarpDirection.Image"), System.Drawing.Image)
        Me.tsSWarpDirection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSWarpDirection.Name = "tsSWarpDirection"
        Me.tsSWarpDirection.Size = New System.Drawing.Size(47, 20)
        Me.tsSWarpDirection.Text = "Direction"
        Me.tsSWarpDirection.ToolTipText = "Choose warp direction"
        '
        'tsSWarpDirectionN
        '
        Me.tsSWarpDirectionN.Image = CType(resources.GetObject("tsSWarpDirectionN.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionN.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionN.Name = "tsSWarpDirectionN"
        Me.tsSWarpDirectionN.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionN.Text = "North"
        '
        'tsSWarpDirectionNE
        '
        Me.tsSWarpDirectionNE.Image = CType(resources.GetObject("tsSWarpDirectionNE.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionNE.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionNE.Name = "tsSWarpDirectionNE"
        Me.tsSWarpDirectionNE.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionNE.Text = "Northeast"
        '
        'tsSWarpDirectionE
        '
        Me.tsSWarpDirectionE.Image = CType(resources.GetObject("tsSWarpDirectionE.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionE.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionE.Name = "tsSWarpDirectionE"
        Me.tsSWarpDirectionE.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionE.Text = "East"
        '
        'tsSWarpDirectionSE
        '
        Me.tsSWarpDirectionSE.Image = CType(resources.GetObject("tsSWarpDirectionSE.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionSE.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionSE.Name = "tsSWarpDirectionSE"
        Me.tsSWarpDirectionSE.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionSE.Text = "Southeast"
        '
        'tsSWarpDirectionS
        '
        Me.tsSWarpDirectionS.Image = CType(resources.GetObject("tsSWarpDirectionS.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionS.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionS.Name = "tsSWarpDirectionS"
        Me.tsSWarpDirectionS.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionS.Text = "South"
        '
        'tsSWarpDirectionSW
        '
        Me.tsSWarpDirectionSW.Image = CType(resources.GetObject("tsSWarpDirectionSW.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionSW.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionSW.Name = "tsSWarpDirectionSW"
        Me.tsSWarpDirectionSW.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionSW.Text = "Southwest"
        '
        'tsSWarpDirectionW
        '
        Me.tsSWarpDirectionW.Image = CType(resources.GetObject("tsSWarpDirectionW.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionW.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionW.Name = "tsSWarpDirectionW"
        Me.tsSWarpDirectionW.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionW.Text = "West"
        '
        'tsSWarpDirectionNW
        '
        Me.tsSWarpDirectionNW.Image = CType(resources.GetObject("tsSWarpDirectionNW.Image"), System.Drawing.Image)
        Me.tsSWarpDirectionNW.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsSWarpDirectionNW.Name = "tsSWarpDirectionNW"
        Me.tsSWarpDirectionNW.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionNW.Text = "Northwest"
        '
        'tsSWarpDirectionAuto
        '
        Me.tsSWarpDirectionAuto.Name = "tsSWarpDirectionAuto"
        Me.tsSWarpDirectionAuto.Size = New System.Drawing.Size(130, 22)
        Me.tsSWarpDirectionAuto.Text = "Automatic"
        Me.tsSWarpDirectionAuto.Visible = False
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(46, 12)
        Me.ToolStripLabel5.Text = "Strength:"
        '
        'cboWarpOpacity
        '
        Me.cboWarpOpacity.AutoSize = False
        Me.cboWarpOpacity.Items.AddRange(New Object() {"1", "10", "32", "64", "128", "192", "240", "255"})
        Me.cboWarpOpacity.Margin = New System.Windows.Forms.Padding(0)
        Me.cboWarpOpacity.Name = "cboWarpOpacity"
        Me.cboWarpOpacity.Size = New System.Drawing.Size(44, 23)
        Me.cboWarpOpacity.Text = "240"
        Me.cboWarpOpacity.ToolTipText = "Opacity"
        '
        'Warp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsWarp)
        Me.Name = "Warp"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsWarp.ResumeLayout(False)
        Me.pnlToolsWarp.PerformLayout()
        Me.tsSWarp.ResumeLayout(False)
        Me.tsSWarp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsWarp As Panel
    Friend WithEvents tsSWarp As ToolStrip
    Friend WithEvents tsSWarpDirection As ToolStripDropDownButton
    Friend WithEvents tsSWarpDirectionN As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionNE As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionE As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionSE As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionS As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionSW As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionW As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionNW As ToolStripMenuItem
    Friend WithEvents tsSWarpDirectionAuto As ToolStripMenuItem
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents cboWarpOpacity As ToolStripComboBox
End Class
End Namespace
