<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NPSLayerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NPSLayerControl))
        lblName = New Label()
        picThumbnail = New PictureBox()
        tsLayer = New ToolStrip()
        tbShowHide = New ToolStripButton()
        tbLockUnlock = New ToolStripButton()
        tbMore = New ToolStripDropDownButton()
        CType(picThumbnail, ComponentModel.ISupportInitialize).BeginInit()
        tsLayer.SuspendLayout()
        SuspendLayout()
        ' 
        ' lblName
        ' 
        lblName.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblName.AutoEllipsis = True
        lblName.BackColor = Color.Transparent
        lblName.Location = New Point(0, 42)
        lblName.Name = "lblName"
        lblName.Size = New Size(95, 16)
        lblName.TabIndex = 0
        lblName.Text = "Layer 0"
        ' 
        ' picThumbnail
        ' 
        picThumbnail.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        picThumbnail.BackColor = Color.Transparent
        picThumbnail.Location = New Point(24, 4)
        picThumbnail.Name = "picThumbnail"
        picThumbnail.Size = New Size(68, 36)
        picThumbnail.TabIndex = 1
        picThumbnail.TabStop = False
        ' 
        ' tsLayer
        ' 
        tsLayer.Dock = DockStyle.None
        tsLayer.GripStyle = ToolStripGripStyle.Hidden
        tsLayer.Items.AddRange(New ToolStripItem() {tbShowHide, tbLockUnlock, tbMore})
        tsLayer.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        tsLayer.Location = New Point(0, 4)
        tsLayer.Name = "tsLayer"
        tsLayer.Size = New Size(24, 38)
        tsLayer.TabIndex = 2
        tsLayer.Text = "ToolStrip1"
        ' 
        ' tbShowHide
        ' 
        tbShowHide.AutoSize = False
        tbShowHide.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbShowHide.Image = CType(resources.GetObject("tbShowHide.Image"), Image)
        tbShowHide.ImageScaling = ToolStripItemImageScaling.None
        tbShowHide.ImageTransparentColor = Color.Magenta
        tbShowHide.Name = "tbShowHide"
        tbShowHide.Size = New Size(23, 15)
        tbShowHide.Text = "Visible"
        ' 
        ' tbLockUnlock
        ' 
        tbLockUnlock.AutoSize = False
        tbLockUnlock.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbLockUnlock.Image = CType(resources.GetObject("tbLockUnlock.Image"), Image)
        tbLockUnlock.ImageScaling = ToolStripItemImageScaling.None
        tbLockUnlock.ImageTransparentColor = Color.Magenta
        tbLockUnlock.Name = "tbLockUnlock"
        tbLockUnlock.Size = New Size(23, 15)
        tbLockUnlock.Text = "Locked"
        ' 
        ' tbMore
        ' 
        tbMore.AutoSize = False
        tbMore.DisplayStyle = ToolStripItemDisplayStyle.Image
        tbMore.Image = My.Resources.Resources.blank_gif
        tbMore.ImageScaling = ToolStripItemImageScaling.None
        tbMore.ImageTransparentColor = Color.Magenta
        tbMore.Name = "tbMore"
        tbMore.Size = New Size(23, 15)
        tbMore.Text = "ToolStripDropDownButton1"
        tbMore.Visible = False
        ' 
        ' NPSLayerControl
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(lblName)
        Controls.Add(tsLayer)
        Controls.Add(picThumbnail)
        Name = "NPSLayerControl"
        Size = New Size(96, 64)
        CType(picThumbnail, ComponentModel.ISupportInitialize).EndInit()
        tsLayer.ResumeLayout(False)
        tsLayer.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents lblName As Label
    Friend WithEvents picThumbnail As PictureBox
    Friend WithEvents tsLayer As ToolStrip
    Friend WithEvents tbShowHide As ToolStripButton
    Friend WithEvents tbMore As ToolStripDropDownButton
    Friend WithEvents tbLockUnlock As ToolStripButton

End Class
