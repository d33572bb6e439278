Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Selection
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Selection))
        pnlToolsSelection = New Panel()
        tsSSelection = New ToolStrip()
        tbSelectionCompositingMode = New ToolStripDropDownButton()
        tbSelectionInvert = New ToolStripButton()
        tbSelectionPlace = New ToolStripButton()
        mnuSelectionBlend = New ToolStripMenuItem()
        mnuSelectionOverwrite = New ToolStripMenuItem()
        pnlToolsSelection.SuspendLayout()
        tsSSelection.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlToolsSelection
        ' 
        pnlToolsSelection.Controls.Add(tsSSelection)
        pnlToolsSelection.Location = New Point(0, 0)
        pnlToolsSelection.Name = "pnlToolsSelection"
        pnlToolsSelection.Size = New Size(64, 88)
        pnlToolsSelection.TabIndex = 15
        ' 
        ' tsSSelection
        ' 
        tsSSelection.BackColor = Color.Transparent
        tsSSelection.Dock = DockStyle.None
        tsSSelection.Items.AddRange(New ToolStripItem() {tbSelectionCompositingMode, tbSelectionInvert, tbSelectionPlace})
        tsSSelection.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        tsSSelection.Location = New Point(8, 8)
        tsSSelection.Name = "tsSSelection"
        tsSSelection.Size = New Size(47, 96)
        tsSSelection.TabIndex = 60
        tsSSelection.Text = "ToolStrip1"
        ' 
        ' tbSelectionCompositingMode
        ' 
        tbSelectionCompositingMode.AutoSize = False
        tbSelectionCompositingMode.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbSelectionCompositingMode.DropDownItems.AddRange(New ToolStripItem() {mnuSelectionBlend, mnuSelectionOverwrite})
        tbSelectionCompositingMode.Font = New Font("Segoe UI", 6.75F, FontStyle.Regular, GraphicsUnit.Point)
        tbSelectionCompositingMode.Image = CType(resources.GetObject("tbSelectionCompositingMode.Image"), Image)
        tbSelectionCompositingMode.ImageTransparentColor = Color.Magenta
        tbSelectionCompositingMode.Name = "tbSelectionCompositingMode"
        tbSelectionCompositingMode.Size = New Size(46, 19)
        tbSelectionCompositingMode.Text = "Replace"
        tbSelectionCompositingMode.ToolTipText = "Choose the selection compositing mode"
        ' 
        ' tbSelectionInvert
        ' 
        tbSelectionInvert.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbSelectionInvert.Image = CType(resources.GetObject("tbSelectionInvert.Image"), Image)
        tbSelectionInvert.ImageTransparentColor = Color.Magenta
        tbSelectionInvert.Name = "tbSelectionInvert"
        tbSelectionInvert.Size = New Size(45, 19)
        tbSelectionInvert.Text = "Invert"
        tbSelectionInvert.ToolTipText = "Invert selected and non-selected areas"
        ' 
        ' tbSelectionPlace
        ' 
        tbSelectionPlace.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbSelectionPlace.Image = CType(resources.GetObject("tbSelectionPlace.Image"), Image)
        tbSelectionPlace.ImageTransparentColor = Color.Magenta
        tbSelectionPlace.Name = "tbSelectionPlace"
        tbSelectionPlace.Size = New Size(45, 19)
        tbSelectionPlace.Text = "Place"
        ' 
        ' mnuSelectionBlend
        ' 
        mnuSelectionBlend.Name = "mnuSelectionBlend"
        mnuSelectionBlend.Size = New Size(180, 22)
        mnuSelectionBlend.Text = "Blend"
        ' 
        ' mnuSelectionOverwrite
        ' 
        mnuSelectionOverwrite.Name = "mnuSelectionOverwrite"
        mnuSelectionOverwrite.Size = New Size(180, 22)
        mnuSelectionOverwrite.Text = "Overwrite"
        ' 
        ' Selection
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Controls.Add(pnlToolsSelection)
        Name = "Selection"
        Size = New Size(64, 88)
        pnlToolsSelection.ResumeLayout(False)
        pnlToolsSelection.PerformLayout()
        tsSSelection.ResumeLayout(False)
        tsSSelection.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlToolsSelection As Panel
    Friend WithEvents tsSSelection As ToolStrip
    Friend WithEvents tbSelectionCompositingMode As ToolStripDropDownButton
    Friend WithEvents tbSelectionInvert As ToolStripButton
    Friend WithEvents tbSelectionPlace As ToolStripButton
    Friend WithEvents mnuSelectionBlend As ToolStripMenuItem
    Friend WithEvents mnuSelectionOverwrite As ToolStripMenuItem
End Class
End Namespace
