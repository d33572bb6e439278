Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScriptEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScriptEditor))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.txtScript = New System.Windows.Forms.TextBox()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.mnuScript = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbNew = New System.Windows.Forms.ToolStripButton()
        Me.tbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tbSave = New System.Windows.Forms.ToolStripButton()
        Me.tbExport = New System.Windows.Forms.ToolStripButton()
        Me.tbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tbDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbCommands = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbExtensions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbSet = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbValues = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbValuesColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbValuesFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbRunOne = New System.Windows.Forms.ToolStripButton()
        Me.tbRun = New System.Windows.Forms.ToolStripButton()
        Me.tbStop = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbTransparent = New System.Windows.Forms.ToolStripButton()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtScript)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(770, 471)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(770, 496)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsMain)
        '
        'txtScript
        '
        Me.txtScript.AcceptsReturn = True
        Me.txtScript.AcceptsTab = True
        Me.txtScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtScript.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScript.Location = New System.Drawing.Point(0, 0)
        Me.txtScript.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtScript.Multiline = True
        Me.txtScript.Name = "txtScript"
        Me.txtScript.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtScript.Size = New System.Drawing.Size(770, 471)
        Me.txtScript.TabIndex = 0
        Me.txtScript.WordWrap = False
        '
        'tsMain
        '
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScript, Me.ToolStripSeparator1, Me.tbNew, Me.tbOpen, Me.tbSave, Me.tbExport, Me.tbCopy, Me.tbDelete, Me.ToolStripSeparator2, Me.tbCommands, Me.tbExtensions, Me.tbSet, Me.tbValues, Me.ToolStripSeparator3, Me.tbRunOne, Me.tbRun, Me.tbStop, Me.ToolStripSeparator4, Me.tbTransparent})
        Me.tsMain.Location = New System.Drawing.Point(3, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(662, 25)
        Me.tsMain.TabIndex = 1
        Me.tsMain.Text = "ToolStrip1"
        '
        'mnuScript
        '
        Me.mnuScript.AutoSize = False
        Me.mnuScript.AutoToolTip = False
        Me.mnuScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mnuScript.Image = CType(resources.GetObject("mnuScript.Image"), System.Drawing.Image)
        Me.mnuScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuScript.Name = "mnuScript"
        Me.mnuScript.Size = New System.Drawing.Size(150, 22)
        Me.mnuScript.Text = "New Script"
        Me.mnuScript.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tbNew
        '
        Me.tbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbNew.Image = CType(resources.GetObject("tbNew.Image"), System.Drawing.Image)
        Me.tbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbNew.Name = "tbNew"
        Me.tbNew.Size = New System.Drawing.Size(23, 22)
        Me.tbNew.Text = "New"
        '
        'tbOpen
        '
        Me.tbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpen.Image = CType(resources.GetObject("tbOpen.Image"), System.Drawing.Image)
        Me.tbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpen.Name = "tbOpen"
        Me.tbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tbOpen.Text = "Import from File"
        '
        'tbSave
        '
        Me.tbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSave.Image = CType(resources.GetObject("tbSave.Image"), System.Drawing.Image)
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(23, 22)
        Me.tbSave.Text = "Save"
        '
        'tbExport
        '
        Me.tbExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbExport.Image = CType(resources.GetObject("tbExport.Image"), System.Drawing.Image)
        Me.tbExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbExport.Name = "tbExport"
        Me.tbExport.Size = New System.Drawing.Size(23, 22)
        Me.tbExport.Text = "Export to File"
        '
        'tbCopy
        '
        Me.tbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbCopy.Image = CType(resources.GetObject("tbCopy.Image"), System.Drawing.Image)
        Me.tbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCopy.Name = "tbCopy"
        Me.tbCopy.Size = New System.Drawing.Size(23, 22)
        Me.tbCopy.Text = "Duplicate"
        '
        'tbDelete
        '
        Me.tbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbDelete.Image = CType(resources.GetObject("tbDelete.Image"), System.Drawing.Image)
        Me.tbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbDelete.Name = "tbDelete"
        Me.tbDelete.Size = New System.Drawing.Size(23, 22)
        Me.tbDelete.Text = "Delete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tbCommands
        '
        Me.tbCommands.AutoToolTip = False
        Me.tbCommands.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbCommands.Image = CType(resources.GetObject("tbCommands.Image"), System.Drawing.Image)
        Me.tbCommands.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbCommands.Name = "tbCommands"
        Me.tbCommands.Size = New System.Drawing.Size(82, 22)
        Me.tbCommands.Text = "Commands"
        '
        'tbExtensions
        '
        Me.tbExtensions.AutoToolTip = False
        Me.tbExtensions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbExtensions.Image = CType(resources.GetObject("tbExtensions.Image"), System.Drawing.Image)
        Me.tbExtensions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbExtensions.Name = "tbExtensions"
        Me.tbExtensions.Size = New System.Drawing.Size(75, 22)
        Me.tbExtensions.Text = "Extensions"
        '
        'tbSet
        '
        Me.tbSet.AutoToolTip = False
        Me.tbSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbSet.Image = CType(resources.GetObject("tbSet.Image"), System.Drawing.Image)
        Me.tbSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSet.Name = "tbSet"
        Me.tbSet.Size = New System.Drawing.Size(36, 22)
        Me.tbSet.Text = "Set"
        '
        'tbValues
        '
        Me.tbValues.AutoToolTip = False
        Me.tbValues.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbValues.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbValuesColor, Me.tbValuesFile})
        Me.tbValues.Image = CType(resources.GetObject("tbValues.Image"), System.Drawing.Image)
        Me.tbValues.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbValues.Name = "tbValues"
        Me.tbValues.Size = New System.Drawing.Size(53, 22)
        Me.tbValues.Text = "Values"
        '
        'tbValuesColor
        '
        Me.tbValuesColor.Name = "tbValuesColor"
        Me.tbValuesColor.Size = New System.Drawing.Size(103, 22)
        Me.tbValuesColor.Text = "Color"
        '
        'tbValuesFile
        '
        Me.tbValuesFile.Name = "tbValuesFile"
        Me.tbValuesFile.Size = New System.Drawing.Size(103, 22)
        Me.tbValuesFile.Text = "File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tbRunOne
        '
        Me.tbRunOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRunOne.Image = CType(resources.GetObject("tbRunOne.Image"), System.Drawing.Image)
        Me.tbRunOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRunOne.Name = "tbRunOne"
        Me.tbRunOne.Size = New System.Drawing.Size(23, 22)
        Me.tbRunOne.Text = "Run Command under Cursor"
        '
        'tbRun
        '
        Me.tbRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbRun.Image = CType(resources.GetObject("tbRun.Image"), System.Drawing.Image)
        Me.tbRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbRun.Name = "tbRun"
        Me.tbRun.Size = New System.Drawing.Size(23, 22)
        Me.tbRun.Text = "Run Script"
        '
        'tbStop
        '
        Me.tbStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbStop.Image = CType(resources.GetObject("tbStop.Image"), System.Drawing.Image)
        Me.tbStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbStop.Name = "tbStop"
        Me.tbStop.Size = New System.Drawing.Size(23, 22)
        Me.tbStop.Text = "Stop"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tbTransparent
        '
        Me.tbTransparent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbTransparent.Image = CType(resources.GetObject("tbTransparent.Image"), System.Drawing.Image)
        Me.tbTransparent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTransparent.Name = "tbTransparent"
        Me.tbTransparent.Size = New System.Drawing.Size(23, 22)
        Me.tbTransparent.Text = "Transparent"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus})
        Me.StatusBar.Location = New System.Drawing.Point(0, 474)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(770, 22)
        Me.StatusBar.TabIndex = 2
        Me.StatusBar.Text = "StatusStrip1"
        '
        'sbStatus
        '
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(39, 17)
        Me.sbStatus.Text = "Ready"
        '
        'frmScriptEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(770, 496)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "frmScriptEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Script Editor"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsMain As ToolStrip
    Friend WithEvents mnuScript As ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents txtScript As TextBox
    Friend WithEvents tbCommands As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbSet As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbExtensions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbRunOne As ToolStripButton
    Friend WithEvents tbRun As ToolStripButton
    Friend WithEvents tbStop As ToolStripButton
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents sbStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tbTransparent As ToolStripButton
    Friend WithEvents tbValues As ToolStripDropDownButton
    Friend WithEvents tbValuesColor As ToolStripMenuItem
    Friend WithEvents tbValuesFile As ToolStripMenuItem
    Friend WithEvents tbOpen As ToolStripButton
    Friend WithEvents tbExport As ToolStripButton
End Class
