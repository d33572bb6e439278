Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Clone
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Clone))
        Me.pnlToolsClone = New System.Windows.Forms.Panel()
        Me.tsSClone = New System.Windows.Forms.ToolStrip()
        Me.tsSCloneSource = New System.Windows.Forms.ToolStripButton()
        Me.pnlToolsClone.SuspendLayout()
        Me.tsSClone.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsClone
        '
        Me.pnlToolsClone.Controls.Add(Me.tsSClone)
        Me.pnlToolsClone.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsClone.Name = "pnlToolsClone"
        Me.pnlToolsClone.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsClone.TabIndex = 16
        '
        'tsSClone
        '
        Me.tsSClone.BackColor = System.Drawing.Color.Transparent
        Me.tsSClone.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSClone.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSCloneSource})
        Me.tsSClone.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSClone.Location = New System.Drawing.Point(8, 8)
        Me.tsSClone.Name = "tsSClone"
        Me.tsSClone.Size = New System.Drawing.Size(47, 33)
        Me.tsSClone.TabIndex = 60
        Me.tsSClone.Text = "ToolStrip1"
        '
        'tsSCloneSource
        '
        Me.tsSCloneSource.CheckOnClick = True
        Me.tsSCloneSource.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSCloneSource.Image = CType(resources.GetObject("tsSCloneSource.Image"), System.Drawing.Image)
        Me.tsSCloneSource.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSCloneSource.Name = "tsSCloneSource"
        Me.tsSCloneSource.Size = New System.Drawing.Size(45, 19)
        Me.tsSCloneSource.Text = "Set Src"
        Me.tsSCloneSource.ToolTipText = "Click to define the clone source (Alt)"
        '
        'Clone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsClone)
        Me.Name = "Clone"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsClone.ResumeLayout(False)
        Me.pnlToolsClone.PerformLayout()
        Me.tsSClone.ResumeLayout(False)
        Me.tsSClone.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlToolsClone As Panel
    Friend WithEvents tsSClone As ToolStrip
    Friend WithEvents tsSCloneSource As ToolStripButton
End Class
End Namespace
