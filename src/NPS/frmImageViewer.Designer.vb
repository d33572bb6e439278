<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmImageViewer))
        ToolStripContainer1 = New ToolStripContainer()
        PictureBox = New PictureBox()
        ToolStrip1 = New ToolStrip()
        cmdBack = New ToolStripButton()
        cmdNext = New ToolStripButton()
        ToolStripSeparator1 = New ToolStripSeparator()
        lblImgnbr = New ToolStripLabel()
        lblFmtName = New ToolStripLabel()
        ToolStripContainer1.ContentPanel.SuspendLayout()
        ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        ToolStripContainer1.SuspendLayout()
        CType(PictureBox, ComponentModel.ISupportInitialize).BeginInit()
        ToolStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStripContainer1
        ' 
        ' 
        ' ToolStripContainer1.ContentPanel
        ' 
        ToolStripContainer1.ContentPanel.BackColor = SystemColors.AppWorkspace
        ToolStripContainer1.ContentPanel.Controls.Add(PictureBox)
        ToolStripContainer1.ContentPanel.Margin = New Padding(4, 3, 4, 3)
        ToolStripContainer1.ContentPanel.Padding = New Padding(5)
        ToolStripContainer1.ContentPanel.Size = New Size(910, 523)
        ToolStripContainer1.Dock = DockStyle.Fill
        ToolStripContainer1.Location = New Point(0, 0)
        ToolStripContainer1.Margin = New Padding(4, 3, 4, 3)
        ToolStripContainer1.Name = "ToolStripContainer1"
        ToolStripContainer1.Size = New Size(910, 548)
        ToolStripContainer1.TabIndex = 0
        ToolStripContainer1.Text = "ToolStripContainer1"
        ' 
        ' ToolStripContainer1.TopToolStripPanel
        ' 
        ToolStripContainer1.TopToolStripPanel.Controls.Add(ToolStrip1)
        ' 
        ' PictureBox
        ' 
        PictureBox.BackColor = Color.White
        PictureBox.Location = New Point(5, 5)
        PictureBox.Margin = New Padding(4, 3, 4, 3)
        PictureBox.Name = "PictureBox"
        PictureBox.Size = New Size(192, 184)
        PictureBox.SizeMode = PictureBoxSizeMode.AutoSize
        PictureBox.TabIndex = 0
        PictureBox.TabStop = False
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.Dock = DockStyle.None
        ToolStrip1.Items.AddRange(New ToolStripItem() {cmdBack, cmdNext, ToolStripSeparator1, lblImgnbr, lblFmtName})
        ToolStrip1.Location = New Point(3, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New Size(187, 25)
        ToolStrip1.TabIndex = 0
        ' 
        ' cmdBack
        ' 
        cmdBack.AutoToolTip = False
        cmdBack.Image = CType(resources.GetObject("cmdBack.Image"), Image)
        cmdBack.ImageTransparentColor = Color.Magenta
        cmdBack.Name = "cmdBack"
        cmdBack.Size = New Size(72, 22)
        cmdBack.Text = "Previous"
        ' 
        ' cmdNext
        ' 
        cmdNext.AutoToolTip = False
        cmdNext.Image = CType(resources.GetObject("cmdNext.Image"), Image)
        cmdNext.ImageTransparentColor = Color.Magenta
        cmdNext.Name = "cmdNext"
        cmdNext.Size = New Size(51, 22)
        cmdNext.Text = "Next"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 25)
        ' 
        ' lblImgnbr
        ' 
        lblImgnbr.Name = "lblImgnbr"
        lblImgnbr.Size = New Size(36, 22)
        lblImgnbr.Text = "0 of 0"
        ' 
        ' lblFmtName
        ' 
        lblFmtName.Name = "lblFmtName"
        lblFmtName.Size = New Size(10, 22)
        lblFmtName.Text = " "
        ' 
        ' frmImageViewer
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(910, 548)
        Controls.Add(ToolStripContainer1)
        Margin = New Padding(4, 3, 4, 3)
        MaximizeBox = False
        Name = "frmImageViewer"
        StartPosition = FormStartPosition.CenterParent
        Text = "Debug Image Viewer"
        ToolStripContainer1.ContentPanel.ResumeLayout(False)
        ToolStripContainer1.ContentPanel.PerformLayout()
        ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        ToolStripContainer1.TopToolStripPanel.PerformLayout()
        ToolStripContainer1.ResumeLayout(False)
        ToolStripContainer1.PerformLayout()
        CType(PictureBox, ComponentModel.ISupportInitialize).EndInit()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents cmdBack As ToolStripButton
    Friend WithEvents cmdNext As ToolStripButton
    Friend WithEvents lblImgnbr As ToolStripLabel
    Friend WithEvents PictureBox As PictureBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents lblFmtName As ToolStripLabel
End Class
