<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpriteToLayer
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
        Label1 = New Label()
        lblWidth = New Label()
        lblHeight = New Label()
        txtSpriteWidth = New NumericUpDown()
        txtSpriteHeight = New NumericUpDown()
        cboSizeUnits = New ComboBox()
        pnlControls = New Panel()
        cmdCancel = New Button()
        cmdOK = New Button()
        pnlDialogBody = New Panel()
        txtAnimationDuration = New NumericUpDown()
        lblAnimationDuration = New Label()
        optItemSize = New RadioButton()
        optNumItems = New RadioButton()
        txtItemsPerColumn = New NumericUpDown()
        txtItemsPerRow = New NumericUpDown()
        lblItemsPerColumn = New Label()
        lblItemsPerRow = New Label()
        cboSizeUnits2 = New ComboBox()
        PanelBottomBorder = New PictureBox()
        lblFrameDisposal = New Label()
        cboFrameDisposalMethod = New ComboBox()
        CType(txtSpriteWidth, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtSpriteHeight, ComponentModel.ISupportInitialize).BeginInit()
        pnlControls.SuspendLayout()
        pnlDialogBody.SuspendLayout()
        CType(txtAnimationDuration, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtItemsPerColumn, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtItemsPerRow, ComponentModel.ISupportInitialize).BeginInit()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Label1.Location = New Point(8, 8)
        Label1.Name = "Label1"
        Label1.Size = New Size(336, 40)
        Label1.TabIndex = 0
        Label1.Text = "Please specify how the current image should be split up into layers."
        ' 
        ' lblWidth
        ' 
        lblWidth.AutoSize = True
        lblWidth.Location = New Point(32, 176)
        lblWidth.Name = "lblWidth"
        lblWidth.Size = New Size(38, 13)
        lblWidth.TabIndex = 1
        lblWidth.Text = "Width:"
        ' 
        ' lblHeight
        ' 
        lblHeight.AutoSize = True
        lblHeight.Location = New Point(32, 208)
        lblHeight.Name = "lblHeight"
        lblHeight.Size = New Size(41, 13)
        lblHeight.TabIndex = 2
        lblHeight.Text = "Height:"
        ' 
        ' txtSpriteWidth
        ' 
        txtSpriteWidth.Location = New Point(120, 176)
        txtSpriteWidth.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtSpriteWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        txtSpriteWidth.Name = "txtSpriteWidth"
        txtSpriteWidth.Size = New Size(88, 20)
        txtSpriteWidth.TabIndex = 3
        txtSpriteWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' txtSpriteHeight
        ' 
        txtSpriteHeight.Location = New Point(120, 208)
        txtSpriteHeight.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtSpriteHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        txtSpriteHeight.Name = "txtSpriteHeight"
        txtSpriteHeight.Size = New Size(88, 20)
        txtSpriteHeight.TabIndex = 4
        txtSpriteHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' cboSizeUnits
        ' 
        cboSizeUnits.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits.Enabled = False
        cboSizeUnits.FormattingEnabled = True
        cboSizeUnits.Items.AddRange(New Object() {"Pixels", "Percent"})
        cboSizeUnits.Location = New Point(216, 176)
        cboSizeUnits.Name = "cboSizeUnits"
        cboSizeUnits.Size = New Size(80, 21)
        cboSizeUnits.TabIndex = 5
        ' 
        ' pnlControls
        ' 
        pnlControls.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlControls.BackColor = Color.Transparent
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Location = New Point(0, 320)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(349, 40)
        pnlControls.TabIndex = 6
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(264, 8)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(80, 24)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        cmdOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(176, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(80, 24)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlDialogBody
        ' 
        pnlDialogBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(lblFrameDisposal)
        pnlDialogBody.Controls.Add(cboFrameDisposalMethod)
        pnlDialogBody.Controls.Add(txtAnimationDuration)
        pnlDialogBody.Controls.Add(lblAnimationDuration)
        pnlDialogBody.Controls.Add(optItemSize)
        pnlDialogBody.Controls.Add(optNumItems)
        pnlDialogBody.Controls.Add(txtItemsPerColumn)
        pnlDialogBody.Controls.Add(txtItemsPerRow)
        pnlDialogBody.Controls.Add(lblItemsPerColumn)
        pnlDialogBody.Controls.Add(lblItemsPerRow)
        pnlDialogBody.Controls.Add(cboSizeUnits2)
        pnlDialogBody.Controls.Add(PanelBottomBorder)
        pnlDialogBody.Controls.Add(cboSizeUnits)
        pnlDialogBody.Controls.Add(txtSpriteHeight)
        pnlDialogBody.Controls.Add(txtSpriteWidth)
        pnlDialogBody.Controls.Add(lblHeight)
        pnlDialogBody.Controls.Add(lblWidth)
        pnlDialogBody.Controls.Add(Label1)
        pnlDialogBody.Location = New Point(0, 0)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(349, 320)
        pnlDialogBody.TabIndex = 8
        ' 
        ' txtAnimationDuration
        ' 
        txtAnimationDuration.Location = New Point(152, 248)
        txtAnimationDuration.Maximum = New Decimal(New Integer() {655360, 0, 0, 0})
        txtAnimationDuration.Name = "txtAnimationDuration"
        txtAnimationDuration.Size = New Size(88, 20)
        txtAnimationDuration.TabIndex = 19
        ' 
        ' lblAnimationDuration
        ' 
        lblAnimationDuration.AutoSize = True
        lblAnimationDuration.Location = New Point(16, 250)
        lblAnimationDuration.Name = "lblAnimationDuration"
        lblAnimationDuration.Size = New Size(89, 13)
        lblAnimationDuration.TabIndex = 18
        lblAnimationDuration.Text = "Frame delay (ms):"
        ' 
        ' optItemSize
        ' 
        optItemSize.AutoSize = True
        optItemSize.Location = New Point(16, 144)
        optItemSize.Name = "optItemSize"
        optItemSize.Size = New Size(66, 17)
        optItemSize.TabIndex = 17
        optItemSize.Text = "Item size"
        optItemSize.UseVisualStyleBackColor = True
        ' 
        ' optNumItems
        ' 
        optNumItems.AutoSize = True
        optNumItems.Checked = True
        optNumItems.Location = New Point(16, 48)
        optNumItems.Name = "optNumItems"
        optNumItems.Size = New Size(101, 17)
        optNumItems.TabIndex = 16
        optNumItems.TabStop = True
        optNumItems.Text = "Number of items"
        optNumItems.UseVisualStyleBackColor = True
        ' 
        ' txtItemsPerColumn
        ' 
        txtItemsPerColumn.Location = New Point(120, 112)
        txtItemsPerColumn.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtItemsPerColumn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        txtItemsPerColumn.Name = "txtItemsPerColumn"
        txtItemsPerColumn.Size = New Size(88, 20)
        txtItemsPerColumn.TabIndex = 15
        txtItemsPerColumn.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' txtItemsPerRow
        ' 
        txtItemsPerRow.Location = New Point(120, 80)
        txtItemsPerRow.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtItemsPerRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        txtItemsPerRow.Name = "txtItemsPerRow"
        txtItemsPerRow.Size = New Size(88, 20)
        txtItemsPerRow.TabIndex = 14
        txtItemsPerRow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' lblItemsPerColumn
        ' 
        lblItemsPerColumn.AutoSize = True
        lblItemsPerColumn.Location = New Point(32, 112)
        lblItemsPerColumn.Name = "lblItemsPerColumn"
        lblItemsPerColumn.Size = New Size(91, 13)
        lblItemsPerColumn.TabIndex = 13
        lblItemsPerColumn.Text = "Items per Column:"
        ' 
        ' lblItemsPerRow
        ' 
        lblItemsPerRow.AutoSize = True
        lblItemsPerRow.Location = New Point(32, 80)
        lblItemsPerRow.Name = "lblItemsPerRow"
        lblItemsPerRow.Size = New Size(78, 13)
        lblItemsPerRow.TabIndex = 12
        lblItemsPerRow.Text = "Items per Row:"
        ' 
        ' cboSizeUnits2
        ' 
        cboSizeUnits2.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits2.Enabled = False
        cboSizeUnits2.FormattingEnabled = True
        cboSizeUnits2.Items.AddRange(New Object() {"Pixels", "Percent"})
        cboSizeUnits2.Location = New Point(216, 208)
        cboSizeUnits2.Name = "cboSizeUnits2"
        cboSizeUnits2.Size = New Size(80, 21)
        cboSizeUnits2.TabIndex = 11
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Dock = DockStyle.Bottom
        PanelBottomBorder.Location = New Point(0, 319)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New Size(349, 1)
        PanelBottomBorder.TabIndex = 8
        PanelBottomBorder.TabStop = False
        ' 
        ' lblFrameDisposal
        ' 
        lblFrameDisposal.AutoSize = True
        lblFrameDisposal.Location = New Point(16, 280)
        lblFrameDisposal.Name = "lblFrameDisposal"
        lblFrameDisposal.Size = New Size(118, 13)
        lblFrameDisposal.TabIndex = 38
        lblFrameDisposal.Text = "Frame disposal method:"
        ' 
        ' cboFrameDisposalMethod
        ' 
        cboFrameDisposalMethod.DropDownStyle = ComboBoxStyle.DropDownList
        cboFrameDisposalMethod.FormattingEnabled = True
        cboFrameDisposalMethod.Items.AddRange(New Object() {"Default", "Combine", "Restore Background", "Restore Previous"})
        cboFrameDisposalMethod.Location = New Point(152, 280)
        cboFrameDisposalMethod.Name = "cboFrameDisposalMethod"
        cboFrameDisposalMethod.Size = New Size(192, 21)
        cboFrameDisposalMethod.TabIndex = 37
        ' 
        ' frmSpriteToLayer
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New Size(350, 360)
        Controls.Add(pnlDialogBody)
        Controls.Add(pnlControls)
        Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmSpriteToLayer"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Spritesheet to Layers"
        CType(txtSpriteWidth, ComponentModel.ISupportInitialize).EndInit()
        CType(txtSpriteHeight, ComponentModel.ISupportInitialize).EndInit()
        pnlControls.ResumeLayout(False)
        pnlDialogBody.ResumeLayout(False)
        pnlDialogBody.PerformLayout()
        CType(txtAnimationDuration, ComponentModel.ISupportInitialize).EndInit()
        CType(txtItemsPerColumn, ComponentModel.ISupportInitialize).EndInit()
        CType(txtItemsPerRow, ComponentModel.ISupportInitialize).EndInit()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents lblWidth As Label
    Friend WithEvents lblHeight As Label
    Friend WithEvents txtSpriteWidth As NumericUpDown
    Friend WithEvents txtSpriteHeight As NumericUpDown
    Friend WithEvents cboSizeUnits As ComboBox
    Friend WithEvents pnlControls As Panel
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cboSizeUnits2 As ComboBox
    Friend WithEvents txtItemsPerColumn As NumericUpDown
    Friend WithEvents txtItemsPerRow As NumericUpDown
    Friend WithEvents lblItemsPerColumn As Label
    Friend WithEvents lblItemsPerRow As Label
    Friend WithEvents optNumItems As RadioButton
    Friend WithEvents optItemSize As RadioButton
    Friend WithEvents txtAnimationDuration As NumericUpDown
    Friend WithEvents lblAnimationDuration As Label
    Friend WithEvents lblFrameDisposal As Label
    Friend WithEvents cboFrameDisposalMethod As ComboBox
End Class
