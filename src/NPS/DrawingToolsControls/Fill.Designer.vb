Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Fill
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Fill))
        Me.pnlToolsFill = New System.Windows.Forms.Panel()
        Me.tsSFill = New System.Windows.Forms.ToolStrip()
        Me.tbFillOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuFillContiguous = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFillBounded = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFillAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFillInverse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator29 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFill4D = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFill8D = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFillTransparencyAware = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.cboFillTolerance = New System.Windows.Forms.ToolStripComboBox()
        Me.pnlToolsFill.SuspendLayout()
        Me.tsSFill.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolsFill
        '
        Me.pnlToolsFill.Controls.Add(Me.tsSFill)
        Me.pnlToolsFill.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsFill.Name = "pnlToolsFill"
        Me.pnlToolsFill.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsFill.TabIndex = 3
        '
        'tsSFill
        '
        Me.tsSFill.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSFill.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFillOptions, Me.ToolStripLabel1, Me.ToolStripLabel3, Me.cboFillTolerance})
        Me.tsSFill.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.tsSFill.Location = New System.Drawing.Point(8, 8)
        Me.tsSFill.Name = "tsSFill"
        Me.tsSFill.Size = New System.Drawing.Size(49, 68)
        Me.tsSFill.TabIndex = 59
        Me.tsSFill.Text = "ToolStrip1"
        '
        'tbFillOptions
        '
        Me.tbFillOptions.AutoSize = False
        Me.tbFillOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbFillOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFillContiguous, Me.mnuFillBounded, Me.mnuFillAll, Me.mnuFillInverse, Me.ToolStripSeparator29, Me.mnuFill4D, Me.mnuFill8D, Me.ToolStripMenuItem14, Me.mnuFillTransparencyAware})
        Me.tbFillOptions.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.tbFillOptions.Image = CType(resources.GetObject("tbFillOptions.Image"), System.Drawing.Image)
        Me.tbFillOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFillOptions.Name = "tbFillOptions"
        Me.tbFillOptions.Size = New System.Drawing.Size(48, 16)
        Me.tbFillOptions.Text = "Options"
        '
        'mnuFillContiguous
        '
        Me.mnuFillContiguous.Checked = True
        Me.mnuFillContiguous.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFillContiguous.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFillContiguous.Name = "mnuFillContiguous"
        Me.mnuFillContiguous.Size = New System.Drawing.Size(177, 22)
        Me.mnuFillContiguous.Text = "Contiguous"
        '
        'mnuFillBounded
        '
        Me.mnuFillBounded.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFillBounded.Name = "mnuFillBounded"
        Me.mnuFillBounded.Size = New System.Drawing.Size(177, 22)
        Me.mnuFillBounded.Text = "Bounded"
        '
        'mnuFillAll
        '
        Me.mnuFillAll.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFillAll.Name = "mnuFillAll"
        Me.mnuFillAll.Size = New System.Drawing.Size(177, 22)
        Me.mnuFillAll.Text = "All"
        '
        'mnuFillInverse
        '
        Me.mnuFillInverse.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFillInverse.Name = "mnuFillInverse"
        Me.mnuFillInverse.Size = New System.Drawing.Size(177, 22)
        Me.mnuFillInverse.Text = "Inverse"
        '
        'ToolStripSeparator29
        '
        Me.ToolStripSeparator29.Name = "ToolStripSeparator29"
        Me.ToolStripSeparator29.Size = New System.Drawing.Size(174, 6)
        '
        'mnuFill4D
        '
        Me.mnuFill4D.Checked = True
        Me.mnuFill4D.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFill4D.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFill4D.Name = "mnuFill4D"
        Me.mnuFill4D.Size = New System.Drawing.Size(177, 22)
        Me.mnuFill4D.Text = "4 direction"
        '
        'mnuFill8D
        '
        Me.mnuFill8D.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFill8D.Name = "mnuFill8D"
        Me.mnuFill8D.Size = New System.Drawing.Size(177, 22)
        Me.mnuFill8D.Text = "8 direction"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(174, 6)
        '
        'mnuFillTransparencyAware
        '
        Me.mnuFillTransparencyAware.Checked = True
        Me.mnuFillTransparencyAware.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuFillTransparencyAware.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuFillTransparencyAware.Name = "mnuFillTransparencyAware"
        Me.mnuFillTransparencyAware.Size = New System.Drawing.Size(177, 22)
        Me.mnuFillTransparencyAware.Text = "Transparency Aware"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(45, 5)
        Me.ToolStripLabel1.Tag = "noresize"
        Me.ToolStripLabel1.Text = " "
        Me.ToolStripLabel1.Visible = False
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.AutoSize = False
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(44, 12)
        Me.ToolStripLabel3.Text = "Tolerance:"
        '
        'cboFillTolerance
        '
        Me.cboFillTolerance.AutoSize = False
        Me.cboFillTolerance.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "8", "10", "12", "15", "16", "20", "24", "25", "30", "32", "36", "40", "48", "50", "55", "60", "64", "70", "75", "80", "85", "90", "95", "100", "105", "110", "115", "120", "128", "144", "150", "160", "170", "180", "190", "200", "210", "220", "230", "240", "250", "255"})
        Me.cboFillTolerance.Name = "cboFillTolerance"
        Me.cboFillTolerance.Size = New System.Drawing.Size(44, 23)
        Me.cboFillTolerance.Text = "0"
        Me.cboFillTolerance.ToolTipText = "Tolerance"
        '
        'Fill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsFill)
        Me.Name = "Fill"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsFill.ResumeLayout(False)
        Me.pnlToolsFill.PerformLayout()
        Me.tsSFill.ResumeLayout(False)
        Me.tsSFill.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlToolsFill As Panel
    Friend WithEvents tsSFill As ToolStrip
    Friend WithEvents tbFillOptions As ToolStripDropDownButton
    Friend WithEvents mnuFillContiguous As ToolStripMenuItem
    Friend WithEvents mnuFillBounded As ToolStripMenuItem
    Friend WithEvents mnuFillAll As ToolStripMenuItem
    Friend WithEvents mnuFillInverse As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As ToolStripSeparator
    Friend WithEvents mnuFill4D As ToolStripMenuItem
    Friend WithEvents mnuFill8D As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As ToolStripSeparator
    Friend WithEvents mnuFillTransparencyAware As ToolStripMenuItem
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents cboFillTolerance As ToolStripComboBox
End Class
End Namespace
