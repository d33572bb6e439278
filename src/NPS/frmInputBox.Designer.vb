<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInputBox))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.tsControls = New System.Windows.Forms.ToolStrip()
        Me.cmdPaste = New System.Windows.Forms.ToolStripButton()
        Me.cmdClear = New System.Windows.Forms.ToolStripButton()
        Me.cmdExpand = New System.Windows.Forms.ToolStripButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.PanelBorder = New System.Windows.Forms.PictureBox()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.pnlControls.SuspendLayout()
        Me.tsControls.SuspendLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialogBody.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(447, 9)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 28)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.tsControls)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Location = New System.Drawing.Point(0, 98)
        Me.pnlControls.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(550, 46)
        Me.pnlControls.TabIndex = 24
        '
        'tsControls
        '
        Me.tsControls.Dock = System.Windows.Forms.DockStyle.None
        Me.tsControls.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsControls.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdPaste, Me.cmdClear, Me.cmdExpand})
        Me.tsControls.Location = New System.Drawing.Point(19, 9)
        Me.tsControls.Name = "tsControls"
        Me.tsControls.Size = New System.Drawing.Size(72, 25)
        Me.tsControls.TabIndex = 3
        Me.tsControls.TabStop = True
        Me.tsControls.Text = "ToolStrip1"
        '
        'cmdPaste
        '
        Me.cmdPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPaste.Image = CType(resources.GetObject("cmdPaste.Image"), System.Drawing.Image)
        Me.cmdPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdPaste.Name = "cmdPaste"
        Me.cmdPaste.Size = New System.Drawing.Size(23, 22)
        Me.cmdPaste.Text = "Paste (Ctrl+V)"
        '
        'cmdClear
        '
        Me.cmdClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdClear.Image = CType(resources.GetObject("cmdClear.Image"), System.Drawing.Image)
        Me.cmdClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(23, 22)
        Me.cmdClear.Text = "Clear (Ctrl+Del)"
        '
        'cmdExpand
        '
        Me.cmdExpand.CheckOnClick = True
        Me.cmdExpand.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExpand.Image = CType(resources.GetObject("cmdExpand.Image"), System.Drawing.Image)
        Me.cmdExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExpand.Name = "cmdExpand"
        Me.cmdExpand.Size = New System.Drawing.Size(23, 22)
        Me.cmdExpand.Text = "Multi Line (Ctrl+M)"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(344, 9)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(93, 28)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBorder.Location = New System.Drawing.Point(0, 97)
        Me.PanelBorder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(550, 1)
        Me.PanelBorder.TabIndex = 19
        Me.PanelBorder.TabStop = False
        '
        'lblCaption
        '
        Me.lblCaption.Location = New System.Drawing.Point(19, 18)
        Me.lblCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(513, 18)
        Me.lblCaption.TabIndex = 8
        Me.lblCaption.Text = "Prompt:"
        '
        'txtInput
        '
        Me.txtInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInput.Location = New System.Drawing.Point(19, 46)
        Me.txtInput.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtInput.Size = New System.Drawing.Size(513, 23)
        Me.txtInput.TabIndex = 0
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.PanelBorder)
        Me.pnlDialogBody.Controls.Add(Me.txtInput)
        Me.pnlDialogBody.Controls.Add(Me.lblCaption)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(550, 98)
        Me.pnlDialogBody.TabIndex = 23
        '
        'frmInputBox
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(551, 143)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Input"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.tsControls.ResumeLayout(False)
        Me.tsControls.PerformLayout()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdOK As Button
    Friend WithEvents PanelBorder As PictureBox
    Friend WithEvents lblCaption As Label
    Friend WithEvents txtInput As TextBox
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents tsControls As ToolStrip
    Friend WithEvents cmdPaste As ToolStripButton
    Friend WithEvents cmdExpand As ToolStripButton
    Friend WithEvents cmdClear As ToolStripButton
End Class
