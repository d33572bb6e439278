Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomBrush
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomBrush))
        Me.pnlToolsCustomBrush = New System.Windows.Forms.Panel
        Me.picCustomBrushPreview = New System.Windows.Forms.PictureBox
        Me.tsSCustomBrush = New System.Windows.Forms.ToolStrip
        Me.tsSCustomBrushBrushes = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlToolsCustomBrush.SuspendLayout()
        CType(Me.picCustomBrushPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSCustomBrush.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsCustomBrush
        '
        Me.pnlToolsCustomBrush.Controls.Add(Me.picCustomBrushPreview)
        Me.pnlToolsCustomBrush.Controls.Add(Me.tsSCustomBrush)
        Me.pnlToolsCustomBrush.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsCustomBrush.Name = "pnlToolsCustomBrush"
        Me.pnlToolsCustomBrush.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsCustomBrush.TabIndex = 9
        '
        'picCustomBrushPreview
        '
        Me.picCustomBrushPreview.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picCustomBrushPreview.BackColor = System.Drawing.Color.White
        Me.picCustomBrushPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCustomBrushPreview.Location = New System.Drawing.Point(14, 16)
        Me.picCustomBrushPreview.Name = "picCustomBrushPreview"
        Me.picCustomBrushPreview.Size = New System.Drawing.Size(34, 34)
        Me.picCustomBrushPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCustomBrushPreview.TabIndex = 61
        Me.picCustomBrushPreview.TabStop = False
        '
        'tsSCustomBrush
        '
        Me.tsSCustomBrush.BackColor = System.Drawing.Color.Transparent
        Me.tsSCustomBrush.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSCustomBrush.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSCustomBrushBrushes})
        Me.tsSCustomBrush.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSCustomBrush.Location = New System.Drawing.Point(8, 56)
        Me.tsSCustomBrush.Name = "tsSCustomBrush"
        Me.tsSCustomBrush.Size = New System.Drawing.Size(52, 33)
        Me.tsSCustomBrush.TabIndex = 60
        Me.tsSCustomBrush.Text = "ToolStrip1"
        '
        'tsSCustomBrushBrushes
        '
        Me.tsSCustomBrushBrushes.AutoSize = False
        Me.tsSCustomBrushBrushes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSCustomBrushBrushes.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem13})
        Me.tsSCustomBrushBrushes.Image = CType(resources.GetObject("tsSCustomBrushBrushes.Image"), System.Drawing.Image)
        Me.tsSCustomBrushBrushes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSCustomBrushBrushes.Name = "tsSCustomBrushBrushes"
        Me.tsSCustomBrushBrushes.Size = New System.Drawing.Size(51, 19)
        Me.tsSCustomBrushBrushes.Text = "Shape"
        Me.tsSCustomBrushBrushes.ToolTipText = "Choose from a list of custom brushes or create your own."
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Enabled = False
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(116, 22)
        Me.ToolStripMenuItem13.Text = "(Empty)"
        '
        'CustomBrush
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsCustomBrush)
        Me.Name = "CustomBrush"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsCustomBrush.ResumeLayout(False)
        Me.pnlToolsCustomBrush.PerformLayout()
        CType(Me.picCustomBrushPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSCustomBrush.ResumeLayout(False)
        Me.tsSCustomBrush.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsCustomBrush As System.Windows.Forms.Panel
    Friend WithEvents picCustomBrushPreview As System.Windows.Forms.PictureBox
    Friend WithEvents tsSCustomBrush As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSCustomBrushBrushes As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
