<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBasicTemplate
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
        Label2 = New Label()
        Label3 = New Label()
        txtWidth = New NumericUpDown()
        txtHeight = New NumericUpDown()
        pnlControls = New Panel()
        cmdCancel = New Button()
        cmdOK = New Button()
        pnlDialogBody = New Panel()
        pnlColorOptions = New Panel()
        optColorWhite = New RadioButton()
        optColorTransparent = New RadioButton()
        optColorBlack = New RadioButton()
        optColorCustomn = New RadioButton()
        txtName = New TextBox()
        lblName = New Label()
        Label4 = New Label()
        picColor = New Zentavia.NPS.WinForms.Controls.ColorPicker()
        cboSizeUnits2 = New ComboBox()
        PanelBottomBorder = New PictureBox()
        cboSizeUnits = New ComboBox()
        CType(txtWidth, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtHeight, ComponentModel.ISupportInitialize).BeginInit()
        pnlControls.SuspendLayout()
        pnlDialogBody.SuspendLayout()
        pnlColorOptions.SuspendLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Label1.Location = New Point(9, 9)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(289, 31)
        Label1.TabIndex = 0
        Label1.Text = "Please specify the properties of the new document."
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(19, 89)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(42, 15)
        Label2.TabIndex = 1
        Label2.Text = "Width:"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(19, 126)
        Label3.Margin = New Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New Size(46, 15)
        Label3.TabIndex = 2
        Label3.Text = "Height:"
        ' 
        ' txtWidth
        ' 
        txtWidth.Location = New Point(93, 89)
        txtWidth.Margin = New Padding(4, 3, 4, 3)
        txtWidth.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtWidth.Name = "txtWidth"
        txtWidth.Size = New Size(84, 23)
        txtWidth.TabIndex = 3
        txtWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' txtHeight
        ' 
        txtHeight.Location = New Point(93, 126)
        txtHeight.Margin = New Padding(4, 3, 4, 3)
        txtHeight.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtHeight.Name = "txtHeight"
        txtHeight.Size = New Size(84, 23)
        txtHeight.TabIndex = 4
        txtHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' pnlControls
        ' 
        pnlControls.BackColor = Color.Transparent
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Location = New Point(0, 252)
        pnlControls.Margin = New Padding(4, 3, 4, 3)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(304, 46)
        pnlControls.TabIndex = 6
        ' 
        ' cmdCancel
        ' 
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(205, 9)
        cmdCancel.Margin = New Padding(4, 3, 4, 3)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(93, 28)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(102, 9)
        cmdOK.Margin = New Padding(4, 3, 4, 3)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(93, 28)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlDialogBody
        ' 
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(pnlColorOptions)
        pnlDialogBody.Controls.Add(txtName)
        pnlDialogBody.Controls.Add(lblName)
        pnlDialogBody.Controls.Add(Label4)
        pnlDialogBody.Controls.Add(picColor)
        pnlDialogBody.Controls.Add(cboSizeUnits2)
        pnlDialogBody.Controls.Add(PanelBottomBorder)
        pnlDialogBody.Controls.Add(cboSizeUnits)
        pnlDialogBody.Controls.Add(txtHeight)
        pnlDialogBody.Controls.Add(txtWidth)
        pnlDialogBody.Controls.Add(Label3)
        pnlDialogBody.Controls.Add(Label2)
        pnlDialogBody.Controls.Add(Label1)
        pnlDialogBody.Location = New Point(0, 0)
        pnlDialogBody.Margin = New Padding(4, 3, 4, 3)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(304, 252)
        pnlDialogBody.TabIndex = 8
        ' 
        ' pnlColorOptions
        ' 
        pnlColorOptions.Controls.Add(optColorWhite)
        pnlColorOptions.Controls.Add(optColorTransparent)
        pnlColorOptions.Controls.Add(optColorBlack)
        pnlColorOptions.Controls.Add(optColorCustomn)
        pnlColorOptions.Location = New Point(88, 184)
        pnlColorOptions.Name = "pnlColorOptions"
        pnlColorOptions.Size = New Size(200, 56)
        pnlColorOptions.TabIndex = 16
        ' 
        ' optColorWhite
        ' 
        optColorWhite.AutoSize = True
        optColorWhite.Checked = True
        optColorWhite.Location = New Point(3, 3)
        optColorWhite.Name = "optColorWhite"
        optColorWhite.Size = New Size(56, 19)
        optColorWhite.TabIndex = 0
        optColorWhite.TabStop = True
        optColorWhite.Text = "White"
        optColorWhite.UseVisualStyleBackColor = True
        ' 
        ' optColorTransparent
        ' 
        optColorTransparent.AutoSize = True
        optColorTransparent.Location = New Point(72, 3)
        optColorTransparent.Name = "optColorTransparent"
        optColorTransparent.Size = New Size(87, 19)
        optColorTransparent.TabIndex = 1
        optColorTransparent.Text = "Transparent"
        optColorTransparent.UseVisualStyleBackColor = True
        ' 
        ' optColorBlack
        ' 
        optColorBlack.AutoSize = True
        optColorBlack.Location = New Point(3, 28)
        optColorBlack.Name = "optColorBlack"
        optColorBlack.Size = New Size(53, 19)
        optColorBlack.TabIndex = 2
        optColorBlack.Text = "Black"
        optColorBlack.UseVisualStyleBackColor = True
        ' 
        ' optColorCustomn
        ' 
        optColorCustomn.AutoSize = True
        optColorCustomn.Location = New Point(72, 28)
        optColorCustomn.Name = "optColorCustomn"
        optColorCustomn.Size = New Size(76, 19)
        optColorCustomn.TabIndex = 3
        optColorCustomn.Text = "Custom..."
        optColorCustomn.UseVisualStyleBackColor = True
        ' 
        ' txtName
        ' 
        txtName.Location = New Point(93, 48)
        txtName.Margin = New Padding(4, 3, 4, 3)
        txtName.Name = "txtName"
        txtName.Size = New Size(187, 23)
        txtName.TabIndex = 15
        ' 
        ' lblName
        ' 
        lblName.AutoSize = True
        lblName.Location = New Point(19, 48)
        lblName.Margin = New Padding(4, 0, 4, 0)
        lblName.Name = "lblName"
        lblName.Size = New Size(42, 15)
        lblName.TabIndex = 14
        lblName.Text = "Name:"
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(19, 168)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(106, 15)
        Label4.TabIndex = 13
        Label4.Text = "Background Color:"
        ' 
        ' picColor
        ' 
        picColor.AllowAlpha = False
        picColor.BackColor = Color.Transparent
        picColor.Color = Color.Transparent
        picColor.Location = New Point(24, 192)
        picColor.Margin = New Padding(4, 3, 4, 3)
        picColor.Name = "picColor"
        picColor.Size = New Size(56, 40)
        picColor.TabIndex = 12
        ' 
        ' cboSizeUnits2
        ' 
        cboSizeUnits2.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits2.Enabled = False
        cboSizeUnits2.FormattingEnabled = True
        cboSizeUnits2.Items.AddRange(New Object() {"Pixels"})
        cboSizeUnits2.Location = New Point(187, 126)
        cboSizeUnits2.Margin = New Padding(4, 3, 4, 3)
        cboSizeUnits2.Name = "cboSizeUnits2"
        cboSizeUnits2.Size = New Size(93, 23)
        cboSizeUnits2.TabIndex = 11
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Dock = DockStyle.Bottom
        PanelBottomBorder.Location = New Point(0, 251)
        PanelBottomBorder.Margin = New Padding(4, 3, 4, 3)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New Size(304, 1)
        PanelBottomBorder.TabIndex = 8
        PanelBottomBorder.TabStop = False
        ' 
        ' cboSizeUnits
        ' 
        cboSizeUnits.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits.FormattingEnabled = True
        cboSizeUnits.Items.AddRange(New Object() {"Pixels"})
        cboSizeUnits.Location = New Point(187, 89)
        cboSizeUnits.Margin = New Padding(4, 3, 4, 3)
        cboSizeUnits.Name = "cboSizeUnits"
        cboSizeUnits.Size = New Size(93, 23)
        cboSizeUnits.TabIndex = 5
        ' 
        ' frmBasicTemplate
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New Size(304, 297)
        Controls.Add(pnlDialogBody)
        Controls.Add(pnlControls)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(4, 3, 4, 3)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmBasicTemplate"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "New Document"
        CType(txtWidth, ComponentModel.ISupportInitialize).EndInit()
        CType(txtHeight, ComponentModel.ISupportInitialize).EndInit()
        pnlControls.ResumeLayout(False)
        pnlDialogBody.ResumeLayout(False)
        pnlDialogBody.PerformLayout()
        pnlColorOptions.ResumeLayout(False)
        pnlColorOptions.PerformLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txtWidth As NumericUpDown
    Friend WithEvents txtHeight As NumericUpDown
    Friend WithEvents pnlControls As Panel
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cboSizeUnits2 As ComboBox
    Friend WithEvents cboSizeUnits As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents picColor As Zentavia.NPS.WinForms.Controls.ColorPicker
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents optColorWhite As RadioButton
    Friend WithEvents optColorTransparent As RadioButton
    Friend WithEvents optColorBlack As RadioButton
    Friend WithEvents optColorCustomn As RadioButton
    Friend WithEvents pnlColorOptions As Panel
End Class
