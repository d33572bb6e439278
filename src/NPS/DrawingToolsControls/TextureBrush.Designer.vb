Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextureBrush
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextureBrush))
        Me.pnlToolsTextureBrush = New System.Windows.Forms.Panel()
        Me.picTextureBrushPreview = New System.Windows.Forms.PictureBox()
        Me.tsSTextureBrush = New System.Windows.Forms.ToolStrip()
        Me.tsSTextureBrushTextures = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlToolsTextureBrush.SuspendLayout()
        CType(Me.picTextureBrushPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSTextureBrush.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsTextureBrush
        '
        Me.pnlToolsTextureBrush.Controls.Add(Me.picTextureBrushPreview)
        Me.pnlToolsTextureBrush.Controls.Add(Me.tsSTextureBrush)
        Me.pnlToolsTextureBrush.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsTextureBrush.Name = "pnlToolsTextureBrush"
        Me.pnlToolsTextureBrush.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsTextureBrush.TabIndex = 11
        '
        'picTextureBrushPreview
        '
        Me.picTextureBrushPreview.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picTextureBrushPreview.BackColor = System.Drawing.Color.White
        Me.picTextureBrushPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picTextureBrushPreview.Location = New System.Drawing.Point(14, 16)
        Me.picTextureBrushPreview.Name = "picTextureBrushPreview"
        Me.picTextureBrushPreview.Size = New System.Drawing.Size(34, 34)
        Me.picTextureBrushPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picTextureBrushPreview.TabIndex = 61
        Me.picTextureBrushPreview.TabStop = False
        '
        'tsSTextureBrush
        '
        Me.tsSTextureBrush.BackColor = System.Drawing.Color.Transparent
        Me.tsSTextureBrush.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSTextureBrush.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSTextureBrushTextures})
        Me.tsSTextureBrush.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSTextureBrush.Location = New System.Drawing.Point(8, 56)
        Me.tsSTextureBrush.Name = "tsSTextureBrush"
        Me.tsSTextureBrush.Size = New System.Drawing.Size(55, 52)
        Me.tsSTextureBrush.TabIndex = 60
        Me.tsSTextureBrush.Text = "ToolStrip1"
        '
        'tsSTextureBrushTextures
        '
        Me.tsSTextureBrushTextures.AutoSize = False
        Me.tsSTextureBrushTextures.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSTextureBrushTextures.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem9})
        Me.tsSTextureBrushTextures.Image = CType(resources.GetObject("tsSTextureBrushTextures.Image"), System.Drawing.Image)
        Me.tsSTextureBrushTextures.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSTextureBrushTextures.Name = "tsSTextureBrushTextures"
        Me.tsSTextureBrushTextures.Size = New System.Drawing.Size(54, 19)
        Me.tsSTextureBrushTextures.Text = "Texture"
        Me.tsSTextureBrushTextures.ToolTipText = "Choose from a list of custom brushes or create your own."
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.CheckOnClick = True
        Me.ToolStripMenuItem9.Enabled = False
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(180, 22)
        Me.ToolStripMenuItem9.Text = "(Empty)"
        '
        'TextureBrush
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsTextureBrush)
        Me.Name = "TextureBrush"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsTextureBrush.ResumeLayout(False)
        Me.pnlToolsTextureBrush.PerformLayout()
        CType(Me.picTextureBrushPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSTextureBrush.ResumeLayout(False)
        Me.tsSTextureBrush.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsTextureBrush As Panel
    Friend WithEvents picTextureBrushPreview As PictureBox
    Friend WithEvents tsSTextureBrush As ToolStrip
    Friend WithEvents tsSTextureBrushTextures As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem9 As ToolStripMenuItem
End Class
End Namespace
