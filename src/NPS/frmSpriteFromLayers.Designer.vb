<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpriteFromLayers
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtItemsPerRow = New System.Windows.Forms.NumericUpDown()
        Me.txtItemsPerColumn = New System.Windows.Forms.NumericUpDown()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        CType(Me.txtItemsPerRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemsPerColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please specify how the current set of layers should be transformed into a spritesh" & _
            "eet. All sprites will use the size of the background layer."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Items per Row:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Number of Rows:"
        '
        'txtItemsPerRow
        '
        Me.txtItemsPerRow.Location = New System.Drawing.Point(110, 51)
        Me.txtItemsPerRow.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtItemsPerRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtItemsPerRow.Name = "txtItemsPerRow"
        Me.txtItemsPerRow.Size = New System.Drawing.Size(72, 20)
        Me.txtItemsPerRow.TabIndex = 3
        Me.txtItemsPerRow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtItemsPerColumn
        '
        Me.txtItemsPerColumn.Location = New System.Drawing.Point(110, 83)
        Me.txtItemsPerColumn.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtItemsPerColumn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtItemsPerColumn.Name = "txtItemsPerColumn"
        Me.txtItemsPerColumn.ReadOnly = True
        Me.txtItemsPerColumn.Size = New System.Drawing.Size(72, 20)
        Me.txtItemsPerColumn.TabIndex = 4
        Me.txtItemsPerColumn.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 125)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(349, 40)
        Me.pnlControls.TabIndex = 6
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(264, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(176, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.txtItemsPerColumn)
        Me.pnlDialogBody.Controls.Add(Me.txtItemsPerRow)
        Me.pnlDialogBody.Controls.Add(Me.Label3)
        Me.pnlDialogBody.Controls.Add(Me.Label2)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(349, 125)
        Me.pnlDialogBody.TabIndex = 8
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 124)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(349, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'frmSpriteFromLayers
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(350, 165)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpriteFromLayers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Layers to Spritesheet"
        CType(Me.txtItemsPerRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemsPerColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtItemsPerRow As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtItemsPerColumn As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents PanelBottomBorder As PictureBox
End Class
