Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineWidth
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LineWidth))
        Me.pnlToolsLineWidth = New System.Windows.Forms.Panel
        Me.lblDrawWidth = New System.Windows.Forms.Label
        Me.tsSShape = New System.Windows.Forms.ToolStrip
        Me.tsSShapeSquare = New System.Windows.Forms.ToolStripButton
        Me.tsSShapeRound = New System.Windows.Forms.ToolStripButton
        Me.tsSDrawWidth = New System.Windows.Forms.ToolStrip
        Me.cboDrawWidth = New System.Windows.Forms.ToolStripComboBox
        Me.pnlToolsLineWidth.SuspendLayout()
        Me.tsSShape.SuspendLayout()
        Me.tsSDrawWidth.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsLineWidth
        '
        Me.pnlToolsLineWidth.Controls.Add(Me.lblDrawWidth)
        Me.pnlToolsLineWidth.Controls.Add(Me.tsSShape)
        Me.pnlToolsLineWidth.Controls.Add(Me.tsSDrawWidth)
        Me.pnlToolsLineWidth.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsLineWidth.Name = "pnlToolsLineWidth"
        Me.pnlToolsLineWidth.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsLineWidth.TabIndex = 1
        '
        'lblDrawWidth
        '
        Me.lblDrawWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDrawWidth.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lblDrawWidth.Location = New System.Drawing.Point(8, 8)
        Me.lblDrawWidth.Name = "lblDrawWidth"
        Me.lblDrawWidth.Size = New System.Drawing.Size(48, 16)
        Me.lblDrawWidth.TabIndex = 63
        Me.lblDrawWidth.Text = "Width:"
        Me.lblDrawWidth.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tsSShape
        '
        Me.tsSShape.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSShape.ImageScalingSize = New System.Drawing.Size(9, 9)
        Me.tsSShape.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSShapeSquare, Me.tsSShapeRound})
        Me.tsSShape.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsSShape.Location = New System.Drawing.Point(8, 64)
        Me.tsSShape.Name = "tsSShape"
        Me.tsSShape.Size = New System.Drawing.Size(47, 18)
        Me.tsSShape.TabIndex = 62
        Me.tsSShape.Text = "tsSFilterShape"
        '
        'tsSShapeSquare
        '
        Me.tsSShapeSquare.AutoSize = False
        Me.tsSShapeSquare.Checked = True
        Me.tsSShapeSquare.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsSShapeSquare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSShapeSquare.Image = CType(resources.GetObject("tsSShapeSquare.Image"), System.Drawing.Image)
        Me.tsSShapeSquare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSShapeSquare.Name = "tsSShapeSquare"
        Me.tsSShapeSquare.Size = New System.Drawing.Size(23, 15)
        Me.tsSShapeSquare.Text = " "
        Me.tsSShapeSquare.ToolTipText = "Filled Square"
        '
        'tsSShapeRound
        '
        Me.tsSShapeRound.AutoSize = False
        Me.tsSShapeRound.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSShapeRound.Image = CType(resources.GetObject("tsSShapeRound.Image"), System.Drawing.Image)
        Me.tsSShapeRound.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSShapeRound.Name = "tsSShapeRound"
        Me.tsSShapeRound.Size = New System.Drawing.Size(23, 15)
        Me.tsSShapeRound.Text = " "
        Me.tsSShapeRound.ToolTipText = "Filled Circle"
        '
        'tsSDrawWidth
        '
        Me.tsSDrawWidth.AutoSize = False
        Me.tsSDrawWidth.BackColor = System.Drawing.Color.Transparent
        Me.tsSDrawWidth.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSDrawWidth.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboDrawWidth})
        Me.tsSDrawWidth.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSDrawWidth.Location = New System.Drawing.Point(8, 24)
        Me.tsSDrawWidth.Name = "tsSDrawWidth"
        Me.tsSDrawWidth.Padding = New System.Windows.Forms.Padding(0)
        Me.tsSDrawWidth.Size = New System.Drawing.Size(48, 80)
        Me.tsSDrawWidth.TabIndex = 60
        Me.tsSDrawWidth.Text = "ToolStrip1"
        '
        'cboDrawWidth
        '
        Me.cboDrawWidth.AutoSize = False
        Me.cboDrawWidth.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "8", "10", "12", "14", "16", "20", "25", "32", "40", "50", "64", "75", "100", "128", "150", "200", "256"})
        Me.cboDrawWidth.Margin = New System.Windows.Forms.Padding(0)
        Me.cboDrawWidth.Name = "cboDrawWidth"
        Me.cboDrawWidth.Size = New System.Drawing.Size(44, 23)
        Me.cboDrawWidth.ToolTipText = "Drawing width"
        '
        'LineWidth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsLineWidth)
        Me.Name = "LineWidth"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsLineWidth.ResumeLayout(False)
        Me.pnlToolsLineWidth.PerformLayout()
        Me.tsSShape.ResumeLayout(False)
        Me.tsSShape.PerformLayout()
        Me.tsSDrawWidth.ResumeLayout(False)
        Me.tsSDrawWidth.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsLineWidth As System.Windows.Forms.Panel
    Friend WithEvents lblDrawWidth As System.Windows.Forms.Label
    Friend WithEvents tsSShape As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSShapeSquare As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSShapeRound As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSDrawWidth As System.Windows.Forms.ToolStrip
    Friend WithEvents cboDrawWidth As System.Windows.Forms.ToolStripComboBox

End Class
End Namespace
