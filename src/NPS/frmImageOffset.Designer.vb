Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImageOffset
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        pnlDialogBody = New Panel()
        cboSizeUnits2 = New ComboBox()
        PanelBottomBorder = New PictureBox()
        cboSizeUnits = New ComboBox()
        txtOffsetY = New NumericUpDown()
        txtOffsetX = New NumericUpDown()
        Label3 = New Label()
        Label2 = New Label()
        Label1 = New Label()
        cmdCancel = New Button()
        cmdOK = New Button()
        pnlControls = New Panel()
        pnlDialogBody.SuspendLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtOffsetY, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtOffsetX, ComponentModel.ISupportInitialize).BeginInit()
        pnlControls.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlDialogBody
        ' 
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(cboSizeUnits2)
        pnlDialogBody.Controls.Add(PanelBottomBorder)
        pnlDialogBody.Controls.Add(cboSizeUnits)
        pnlDialogBody.Controls.Add(txtOffsetY)
        pnlDialogBody.Controls.Add(txtOffsetX)
        pnlDialogBody.Controls.Add(Label3)
        pnlDialogBody.Controls.Add(Label2)
        pnlDialogBody.Controls.Add(Label1)
        pnlDialogBody.Location = New Point(0, 0)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(271, 146)
        pnlDialogBody.TabIndex = 10
        ' 
        ' cboSizeUnits2
        ' 
        cboSizeUnits2.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits2.Enabled = False
        cboSizeUnits2.FormattingEnabled = True
        cboSizeUnits2.Items.AddRange(New Object() {"Pixels", "Percent", "Degrees"})
        cboSizeUnits2.Location = New Point(160, 88)
        cboSizeUnits2.Name = "cboSizeUnits2"
        cboSizeUnits2.Size = New Size(80, 21)
        cboSizeUnits2.TabIndex = 11
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Dock = DockStyle.Bottom
        PanelBottomBorder.Location = New Point(0, 145)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New Size(271, 1)
        PanelBottomBorder.TabIndex = 8
        PanelBottomBorder.TabStop = False
        ' 
        ' cboSizeUnits
        ' 
        cboSizeUnits.DropDownStyle = ComboBoxStyle.DropDownList
        cboSizeUnits.FormattingEnabled = True
        cboSizeUnits.Items.AddRange(New Object() {"Pixels", "Percent", "Degrees"})
        cboSizeUnits.Location = New Point(160, 56)
        cboSizeUnits.Name = "cboSizeUnits"
        cboSizeUnits.Size = New Size(80, 21)
        cboSizeUnits.TabIndex = 5
        ' 
        ' txtOffsetY
        ' 
        txtOffsetY.Location = New Point(80, 88)
        txtOffsetY.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtOffsetY.Name = "txtOffsetY"
        txtOffsetY.Size = New Size(72, 20)
        txtOffsetY.TabIndex = 4
        ' 
        ' txtOffsetX
        ' 
        txtOffsetX.Location = New Point(80, 56)
        txtOffsetX.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        txtOffsetX.Name = "txtOffsetX"
        txtOffsetX.Size = New Size(72, 20)
        txtOffsetX.TabIndex = 3
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(16, 88)
        Label3.Name = "Label3"
        Label3.Size = New Size(45, 13)
        Label3.TabIndex = 2
        Label3.Text = "Vertical:"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(16, 56)
        Label2.Name = "Label2"
        Label2.Size = New Size(57, 13)
        Label2.TabIndex = 1
        Label2.Text = "Horizontal:"
        ' 
        ' Label1
        ' 
        Label1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Label1.Location = New Point(8, 8)
        Label1.Name = "Label1"
        Label1.Size = New Size(256, 40)
        Label1.TabIndex = 0
        Label1.Text = "Shift the image by the specified amount. Edges will wrap around."
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(184, 8)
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
        cmdOK.Location = New Point(96, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(80, 24)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlControls
        ' 
        pnlControls.BackColor = Color.Transparent
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Location = New Point(0, 146)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(271, 40)
        pnlControls.TabIndex = 9
        ' 
        ' frmImageOffset
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New Size(272, 186)
        Controls.Add(pnlDialogBody)
        Controls.Add(pnlControls)
        Font = New Drawing.Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmImageOffset"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Offset"
        pnlDialogBody.ResumeLayout(False)
        pnlDialogBody.PerformLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
        CType(txtOffsetY, ComponentModel.ISupportInitialize).EndInit()
        CType(txtOffsetX, ComponentModel.ISupportInitialize).EndInit()
        pnlControls.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents cboSizeUnits2 As ComboBox
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cboSizeUnits As ComboBox
    Friend WithEvents txtOffsetY As NumericUpDown
    Friend WithEvents txtOffsetX As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlControls As Panel
End Class
