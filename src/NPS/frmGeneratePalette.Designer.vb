<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneratePalette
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
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.optManual = New System.Windows.Forms.RadioButton()
        Me.picPalettePreview = New System.Windows.Forms.PictureBox()
        Me.chkEditAfterCreating = New System.Windows.Forms.CheckBox()
        Me.cboFixedPalette = New System.Windows.Forms.ComboBox()
        Me.lblFixedPalette = New System.Windows.Forms.Label()
        Me.cboGenerateMethod = New System.Windows.Forms.ComboBox()
        Me.lblGenerateMethod = New System.Windows.Forms.Label()
        Me.chkAllowTransparency = New System.Windows.Forms.CheckBox()
        Me.txtNumColors = New System.Windows.Forms.NumericUpDown()
        Me.lblNumColors = New System.Windows.Forms.Label()
        Me.optFixed = New System.Windows.Forms.RadioButton()
        Me.optGenerate = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.picPalettePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumColors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.cmdImport)
        Me.pnlDialogBody.Controls.Add(Me.optManual)
        Me.pnlDialogBody.Controls.Add(Me.picPalettePreview)
        Me.pnlDialogBody.Controls.Add(Me.chkEditAfterCreating)
        Me.pnlDialogBody.Controls.Add(Me.cboFixedPalette)
        Me.pnlDialogBody.Controls.Add(Me.lblFixedPalette)
        Me.pnlDialogBody.Controls.Add(Me.cboGenerateMethod)
        Me.pnlDialogBody.Controls.Add(Me.lblGenerateMethod)
        Me.pnlDialogBody.Controls.Add(Me.chkAllowTransparency)
        Me.pnlDialogBody.Controls.Add(Me.txtNumColors)
        Me.pnlDialogBody.Controls.Add(Me.lblNumColors)
        Me.pnlDialogBody.Controls.Add(Me.optFixed)
        Me.pnlDialogBody.Controls.Add(Me.optGenerate)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Location = New System.Drawing.Point(1, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(375, 327)
        Me.pnlDialogBody.TabIndex = 12
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdImport.Location = New System.Drawing.Point(280, 168)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdImport.TabIndex = 9
        Me.cmdImport.Text = "&Import..."
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'optManual
        '
        Me.optManual.AutoSize = True
        Me.optManual.Location = New System.Drawing.Point(16, 264)
        Me.optManual.Name = "optManual"
        Me.optManual.Size = New System.Drawing.Size(129, 17)
        Me.optManual.TabIndex = 10
        Me.optManual.Text = "Enter palette manually"
        Me.optManual.UseVisualStyleBackColor = True
        '
        'picPalettePreview
        '
        Me.picPalettePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPalettePreview.Location = New System.Drawing.Point(103, 232)
        Me.picPalettePreview.Name = "picPalettePreview"
        Me.picPalettePreview.Size = New System.Drawing.Size(258, 16)
        Me.picPalettePreview.TabIndex = 23
        Me.picPalettePreview.TabStop = False
        '
        'chkEditAfterCreating
        '
        Me.chkEditAfterCreating.AutoSize = True
        Me.chkEditAfterCreating.Location = New System.Drawing.Point(16, 296)
        Me.chkEditAfterCreating.Name = "chkEditAfterCreating"
        Me.chkEditAfterCreating.Size = New System.Drawing.Size(144, 17)
        Me.chkEditAfterCreating.TabIndex = 11
        Me.chkEditAfterCreating.Text = "Edit palette after creating"
        Me.chkEditAfterCreating.UseVisualStyleBackColor = True
        '
        'cboFixedPalette
        '
        Me.cboFixedPalette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFixedPalette.FormattingEnabled = True
        Me.cboFixedPalette.Items.AddRange(New Object() {"Halftone (256 colors)", "VGA (16 colors)", "Windows system (20 colors)", "Macintosh system (16 colors)", "Web Safe (216 colors + transparent)", "Grayscale (256 shades)", "Monochrome", "Import from file..."})
        Me.cboFixedPalette.Location = New System.Drawing.Point(104, 200)
        Me.cboFixedPalette.Name = "cboFixedPalette"
        Me.cboFixedPalette.Size = New System.Drawing.Size(257, 21)
        Me.cboFixedPalette.TabIndex = 8
        '
        'lblFixedPalette
        '
        Me.lblFixedPalette.AutoSize = True
        Me.lblFixedPalette.Location = New System.Drawing.Point(32, 200)
        Me.lblFixedPalette.Name = "lblFixedPalette"
        Me.lblFixedPalette.Size = New System.Drawing.Size(43, 13)
        Me.lblFixedPalette.TabIndex = 20
        Me.lblFixedPalette.Text = "Palette:"
        '
        'cboGenerateMethod
        '
        Me.cboGenerateMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenerateMethod.FormattingEnabled = True
        Me.cboGenerateMethod.Items.AddRange(New Object() {"Median cut", "Uniform - RGB", "Uniform - HSL", "Uniform - Lab", "Most common", "First X"})
        Me.cboGenerateMethod.Location = New System.Drawing.Point(104, 64)
        Me.cboGenerateMethod.Name = "cboGenerateMethod"
        Me.cboGenerateMethod.Size = New System.Drawing.Size(257, 21)
        Me.cboGenerateMethod.TabIndex = 3
        '
        'lblGenerateMethod
        '
        Me.lblGenerateMethod.AutoSize = True
        Me.lblGenerateMethod.Location = New System.Drawing.Point(32, 64)
        Me.lblGenerateMethod.Name = "lblGenerateMethod"
        Me.lblGenerateMethod.Size = New System.Drawing.Size(46, 13)
        Me.lblGenerateMethod.TabIndex = 18
        Me.lblGenerateMethod.Text = "Method:"
        '
        'chkAllowTransparency
        '
        Me.chkAllowTransparency.AutoSize = True
        Me.chkAllowTransparency.Location = New System.Drawing.Point(32, 128)
        Me.chkAllowTransparency.Name = "chkAllowTransparency"
        Me.chkAllowTransparency.Size = New System.Drawing.Size(127, 17)
        Me.chkAllowTransparency.TabIndex = 6
        Me.chkAllowTransparency.Text = "Add transparent color"
        Me.chkAllowTransparency.UseVisualStyleBackColor = True
        '
        'txtNumColors
        '
        Me.txtNumColors.Location = New System.Drawing.Point(104, 96)
        Me.txtNumColors.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.txtNumColors.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtNumColors.Name = "txtNumColors"
        Me.txtNumColors.Size = New System.Drawing.Size(103, 20)
        Me.txtNumColors.TabIndex = 5
        Me.txtNumColors.Value = New Decimal(New Integer() {256, 0, 0, 0})
        '
        'lblNumColors
        '
        Me.lblNumColors.AutoSize = True
        Me.lblNumColors.Location = New System.Drawing.Point(32, 96)
        Me.lblNumColors.Name = "lblNumColors"
        Me.lblNumColors.Size = New System.Drawing.Size(64, 13)
        Me.lblNumColors.TabIndex = 15
        Me.lblNumColors.Text = "Max. colors:"
        '
        'optFixed
        '
        Me.optFixed.AutoSize = True
        Me.optFixed.Location = New System.Drawing.Point(16, 168)
        Me.optFixed.Name = "optFixed"
        Me.optFixed.Size = New System.Drawing.Size(88, 17)
        Me.optFixed.TabIndex = 7
        Me.optFixed.Text = "Fixed palette:"
        Me.optFixed.UseVisualStyleBackColor = True
        '
        'optGenerate
        '
        Me.optGenerate.AutoSize = True
        Me.optGenerate.Checked = True
        Me.optGenerate.Location = New System.Drawing.Point(16, 32)
        Me.optGenerate.Name = "optGenerate"
        Me.optGenerate.Size = New System.Drawing.Size(126, 17)
        Me.optGenerate.TabIndex = 2
        Me.optGenerate.TabStop = True
        Me.optGenerate.Text = "Generate from image:"
        Me.optGenerate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Choose how to generate a palette."
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 326)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(375, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(200, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(286, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(1, 327)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(375, 40)
        Me.pnlControls.TabIndex = 11
        '
        'frmGeneratePalette
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(376, 368)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGeneratePalette"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Palette"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.picPalettePreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumColors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optFixed As System.Windows.Forms.RadioButton
    Friend WithEvents optGenerate As System.Windows.Forms.RadioButton
    Friend WithEvents txtNumColors As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNumColors As System.Windows.Forms.Label
    Friend WithEvents chkAllowTransparency As System.Windows.Forms.CheckBox
    Friend WithEvents cboGenerateMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblGenerateMethod As System.Windows.Forms.Label
    Friend WithEvents cboFixedPalette As System.Windows.Forms.ComboBox
    Friend WithEvents lblFixedPalette As System.Windows.Forms.Label
    Friend WithEvents chkEditAfterCreating As System.Windows.Forms.CheckBox
    Friend WithEvents picPalettePreview As System.Windows.Forms.PictureBox
    Friend WithEvents optManual As System.Windows.Forms.RadioButton
    Friend WithEvents cmdImport As System.Windows.Forms.Button
End Class
