Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Eyedropper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Eyedropper))
        Me.pnlToolsEyedropper = New System.Windows.Forms.Panel()
        Me.lblEyedropperColor = New System.Windows.Forms.Label()
        Me.tsSEyedropper = New System.Windows.Forms.ToolStrip()
        Me.tbEyedropperScope = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbEyedropperScopeLayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbEyedropperScopeAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbEyedropperScopeScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlToolsEyedropper.SuspendLayout()
        Me.tsSEyedropper.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsEyedropper
        '
        Me.pnlToolsEyedropper.Controls.Add(Me.lblEyedropperColor)
        Me.pnlToolsEyedropper.Controls.Add(Me.tsSEyedropper)
        Me.pnlToolsEyedropper.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsEyedropper.Name = "pnlToolsEyedropper"
        Me.pnlToolsEyedropper.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsEyedropper.TabIndex = 5
        '
        'lblEyedropperColor
        '
        Me.lblEyedropperColor.Location = New System.Drawing.Point(5, 24)
        Me.lblEyedropperColor.Name = "lblEyedropperColor"
        Me.lblEyedropperColor.Size = New System.Drawing.Size(52, 60)
        Me.lblEyedropperColor.TabIndex = 0
        '
        'tsSEyedropper
        '
        Me.tsSEyedropper.BackColor = System.Drawing.Color.Transparent
        Me.tsSEyedropper.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSEyedropper.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSEyedropper.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbEyedropperScope})
        Me.tsSEyedropper.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSEyedropper.Location = New System.Drawing.Point(9, 6)
        Me.tsSEyedropper.Name = "tsSEyedropper"
        Me.tsSEyedropper.Size = New System.Drawing.Size(47, 24)
        Me.tsSEyedropper.TabIndex = 61
        Me.tsSEyedropper.Text = "ToolStrip1"
        '
        'tbEyedropperScope
        '
        Me.tbEyedropperScope.AutoSize = False
        Me.tbEyedropperScope.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbEyedropperScope.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbEyedropperScopeLayer, Me.tbEyedropperScopeAll, Me.tbEyedropperScopeScreen})
        Me.tbEyedropperScope.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbEyedropperScope.Image = CType(resources.GetObject("tbEyedropperScope.Image"), System.Drawing.Image)
        Me.tbEyedropperScope.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbEyedropperScope.Name = "tbEyedropperScope"
        Me.tbEyedropperScope.Size = New System.Drawing.Size(46, 19)
        Me.tbEyedropperScope.Text = "Layer"
        Me.tbEyedropperScope.ToolTipText = "Choose where to sample color"
        '
        'tbEyedropperScopeLayer
        '
        Me.tbEyedropperScopeLayer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbEyedropperScopeLayer.Name = "tbEyedropperScopeLayer"
        Me.tbEyedropperScopeLayer.Size = New System.Drawing.Size(136, 22)
        Me.tbEyedropperScopeLayer.Text = "Active Layer"
        '
        'tbEyedropperScopeAll
        '
        Me.tbEyedropperScopeAll.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbEyedropperScopeAll.Name = "tbEyedropperScopeAll"
        Me.tbEyedropperScopeAll.Size = New System.Drawing.Size(136, 22)
        Me.tbEyedropperScopeAll.Text = "All Layers"
        '
        'tbEyedropperScopeScreen
        '
        Me.tbEyedropperScopeScreen.Enabled = False
        Me.tbEyedropperScopeScreen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tbEyedropperScopeScreen.Name = "tbEyedropperScopeScreen"
        Me.tbEyedropperScopeScreen.Size = New System.Drawing.Size(136, 22)
        Me.tbEyedropperScopeScreen.Text = "Screen"
        '
        'Eyedropper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsEyedropper)
        Me.Name = "Eyedropper"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsEyedropper.ResumeLayout(False)
        Me.pnlToolsEyedropper.PerformLayout()
        Me.tsSEyedropper.ResumeLayout(False)
        Me.tsSEyedropper.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsEyedropper As System.Windows.Forms.Panel
    Friend WithEvents lblEyedropperColor As System.Windows.Forms.Label
    Friend WithEvents tsSEyedropper As ToolStrip
    Friend WithEvents tbEyedropperScope As ToolStripDropDownButton
    Friend WithEvents tbEyedropperScopeLayer As ToolStripMenuItem
    Friend WithEvents tbEyedropperScopeAll As ToolStripMenuItem
    Friend WithEvents tbEyedropperScopeScreen As ToolStripMenuItem
End Class
End Namespace
