Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Filter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Filter))
        Me.pnlToolsFilter = New System.Windows.Forms.Panel()
        Me.tsSFilter = New System.Windows.Forms.ToolStrip()
        Me.tsSFilterChooser = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCurFilterTool = New System.Windows.Forms.ToolStripLabel()
        Me.pnlToolsFilter.SuspendLayout()
        Me.tsSFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsFilter
        '
        Me.pnlToolsFilter.Controls.Add(Me.tsSFilter)
        Me.pnlToolsFilter.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsFilter.Name = "pnlToolsFilter"
        Me.pnlToolsFilter.Size = New System.Drawing.Size(64, 64)
        Me.pnlToolsFilter.TabIndex = 13
        '
        'tsSFilter
        '
        Me.tsSFilter.BackColor = System.Drawing.Color.Transparent
        Me.tsSFilter.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSFilterChooser, Me.lblCurFilterTool})
        Me.tsSFilter.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSFilter.Location = New System.Drawing.Point(8, 8)
        Me.tsSFilter.Name = "tsSFilter"
        Me.tsSFilter.Size = New System.Drawing.Size(46, 51)
        Me.tsSFilter.TabIndex = 60
        Me.tsSFilter.Text = "ToolStrip1"
        '
        'tsSFilterChooser
        '
        Me.tsSFilterChooser.AutoSize = False
        Me.tsSFilterChooser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSFilterChooser.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem10})
        Me.tsSFilterChooser.Image = CType(resources.GetObject("tsSFilterChooser.Image"), System.Drawing.Image)
        Me.tsSFilterChooser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSFilterChooser.Name = "tsSFilterChooser"
        Me.tsSFilterChooser.Size = New System.Drawing.Size(45, 19)
        Me.tsSFilterChooser.Text = "Filter"
        Me.tsSFilterChooser.ToolTipText = "Choose from a list of custom brushes or create your own."
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Enabled = False
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(116, 22)
        Me.ToolStripMenuItem10.Text = "(Empty)"
        '
        'lblCurFilterTool
        '
        Me.lblCurFilterTool.Name = "lblCurFilterTool"
        Me.lblCurFilterTool.Size = New System.Drawing.Size(44, 15)
        Me.lblCurFilterTool.Text = " "
        Me.lblCurFilterTool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsFilter)
        Me.Name = "Filter"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsFilter.ResumeLayout(False)
        Me.pnlToolsFilter.PerformLayout()
        Me.tsSFilter.ResumeLayout(False)
        Me.tsSFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlToolsFilter As Panel
    Friend WithEvents tsSFilter As ToolStrip
    Friend WithEvents tsSFilterChooser As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem10 As ToolStripMenuItem
    Friend WithEvents lblCurFilterTool As ToolStripLabel
End Class
End Namespace
