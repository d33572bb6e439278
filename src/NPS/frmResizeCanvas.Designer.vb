<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResizeCanvas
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
        Me.components = New System.ComponentModel.Container()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.NumericUpDown()
        Me.txtHeight = New System.Windows.Forms.NumericUpDown()
        Me.cboSizeUnits = New System.Windows.Forms.ComboBox()
        Me.chkConstrainProportions = New System.Windows.Forms.CheckBox()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.cboSizeUnits2 = New System.Windows.Forms.ComboBox()
        Me.btnTopLeft = New System.Windows.Forms.RadioButton()
        Me.pnlDialogBody = New System.Windows.Forms.Panel()
        Me.cboFillWith = New System.Windows.Forms.ComboBox()
        Me.lblFillWith = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkRelative = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnBottomRight = New System.Windows.Forms.RadioButton()
        Me.btnBottomCenter = New System.Windows.Forms.RadioButton()
        Me.btnBottomLeft = New System.Windows.Forms.RadioButton()
        Me.btnMiddleRight = New System.Windows.Forms.RadioButton()
        Me.btnMiddleCenter = New System.Windows.Forms.RadioButton()
        Me.btnMiddleLeft = New System.Windows.Forms.RadioButton()
        Me.btnTopRight = New System.Windows.Forms.RadioButton()
        Me.btnTopCenter = New System.Windows.Forms.RadioButton()
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialogBody.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(368, 16)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Please enter the dimensions to which you want the canvas to be resized." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Width:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Height:"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(80, 40)
        Me.txtWidth.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(72, 20)
        Me.txtWidth.TabIndex = 3
        Me.txtWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(80, 72)
        Me.txtHeight.Maximum = New Decimal(New Integer() {131072, 0, 0, 0})
        Me.txtHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(72, 20)
        Me.txtHeight.TabIndex = 4
        Me.txtHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboSizeUnits
        '
        Me.cboSizeUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizeUnits.FormattingEnabled = True
        Me.cboSizeUnits.Items.AddRange(New Object() {"Pixels", "Percent"})
        Me.cboSizeUnits.Location = New System.Drawing.Point(160, 40)
        Me.cboSizeUnits.Name = "cboSizeUnits"
        Me.cboSizeUnits.Size = New System.Drawing.Size(80, 21)
        Me.cboSizeUnits.TabIndex = 5
        '
        'chkConstrainProportions
        '
        Me.chkConstrainProportions.AutoSize = True
        Me.chkConstrainProportions.Location = New System.Drawing.Point(16, 128)
        Me.chkConstrainProportions.Name = "chkConstrainProportions"
        Me.chkConstrainProportions.Size = New System.Drawing.Size(126, 17)
        Me.chkConstrainProportions.TabIndex = 7
        Me.chkConstrainProportions.Text = "&Constrain Proportions"
        Me.chkConstrainProportions.UseVisualStyleBackColor = True
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 231)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(392, 1)
        Me.PanelBottomBorder.TabIndex = 8
        Me.PanelBottomBorder.TabStop = False
        '
        'cboSizeUnits2
        '
        Me.cboSizeUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSizeUnits2.Enabled = False
        Me.cboSizeUnits2.FormattingEnabled = True
        Me.cboSizeUnits2.Items.AddRange(New Object() {"Pixels", "Percent"})
        Me.cboSizeUnits2.Location = New System.Drawing.Point(160, 72)
        Me.cboSizeUnits2.Name = "cboSizeUnits2"
        Me.cboSizeUnits2.Size = New System.Drawing.Size(80, 21)
        Me.cboSizeUnits2.TabIndex = 11
        '
        'btnTopLeft
        '
        Me.btnTopLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.btnTopLeft.Name = "btnTopLeft"
        Me.btnTopLeft.Size = New System.Drawing.Size(26, 26)
        Me.btnTopLeft.TabIndex = 12
        Me.btnTopLeft.Tag = "1"
        Me.ttMain.SetToolTip(Me.btnTopLeft, "Top Left")
        Me.btnTopLeft.UseVisualStyleBackColor = True
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.cboFillWith)
        Me.pnlDialogBody.Controls.Add(Me.lblFillWith)
        Me.pnlDialogBody.Controls.Add(Me.Label4)
        Me.pnlDialogBody.Controls.Add(Me.chkRelative)
        Me.pnlDialogBody.Controls.Add(Me.Panel1)
        Me.pnlDialogBody.Controls.Add(Me.cboSizeUnits2)
        Me.pnlDialogBody.Controls.Add(Me.PanelBottomBorder)
        Me.pnlDialogBody.Controls.Add(Me.chkConstrainProportions)
        Me.pnlDialogBody.Controls.Add(Me.cboSizeUnits)
        Me.pnlDialogBody.Controls.Add(Me.txtHeight)
        Me.pnlDialogBody.Controls.Add(Me.txtWidth)
        Me.pnlDialogBody.Controls.Add(Me.Label3)
        Me.pnlDialogBody.Controls.Add(Me.Label2)
        Me.pnlDialogBody.Controls.Add(Me.lblTitle)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(392, 232)
        Me.pnlDialogBody.TabIndex = 9
        '
        'cboFillWith
        '
        Me.cboFillWith.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFillWith.FormattingEnabled = True
        Me.cboFillWith.Items.AddRange(New Object() {"Transparency", "Background color", "White"})
        Me.cboFillWith.Location = New System.Drawing.Point(16, 192)
        Me.cboFillWith.Name = "cboFillWith"
        Me.cboFillWith.Size = New System.Drawing.Size(224, 21)
        Me.cboFillWith.TabIndex = 25
        '
        'lblFillWith
        '
        Me.lblFillWith.AutoSize = True
        Me.lblFillWith.Location = New System.Drawing.Point(16, 168)
        Me.lblFillWith.Name = "lblFillWith"
        Me.lblFillWith.Size = New System.Drawing.Size(44, 13)
        Me.lblFillWith.TabIndex = 24
        Me.lblFillWith.Text = "Fill with:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(272, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Alignment:"
        '
        'chkRelative
        '
        Me.chkRelative.AutoSize = True
        Me.chkRelative.Location = New System.Drawing.Point(16, 104)
        Me.chkRelative.Name = "chkRelative"
        Me.chkRelative.Size = New System.Drawing.Size(65, 17)
        Me.chkRelative.TabIndex = 22
        Me.chkRelative.Text = "&Relative"
        Me.chkRelative.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnBottomRight)
        Me.Panel1.Controls.Add(Me.btnBottomCenter)
        Me.Panel1.Controls.Add(Me.btnBottomLeft)
        Me.Panel1.Controls.Add(Me.btnMiddleRight)
        Me.Panel1.Controls.Add(Me.btnMiddleCenter)
        Me.Panel1.Controls.Add(Me.btnMiddleLeft)
        Me.Panel1.Controls.Add(Me.btnTopRight)
        Me.Panel1.Controls.Add(Me.btnTopCenter)
        Me.Panel1.Controls.Add(Me.btnTopLeft)
        Me.Panel1.Location = New System.Drawing.Point(272, 64)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(96, 96)
        Me.Panel1.TabIndex = 21
        '
        'btnBottomRight
        '
        Me.btnBottomRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnBottomRight.Location = New System.Drawing.Point(64, 64)
        Me.btnBottomRight.Name = "btnBottomRight"
        Me.btnBottomRight.Size = New System.Drawing.Size(26, 26)
        Me.btnBottomRight.TabIndex = 20
        Me.btnBottomRight.Tag = "1024"
        Me.ttMain.SetToolTip(Me.btnBottomRight, "Bottom Right")
        Me.btnBottomRight.UseVisualStyleBackColor = True
        '
        'btnBottomCenter
        '
        Me.btnBottomCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnBottomCenter.Location = New System.Drawing.Point(32, 64)
        Me.btnBottomCenter.Name = "btnBottomCenter"
        Me.btnBottomCenter.Size = New System.Drawing.Size(26, 26)
        Me.btnBottomCenter.TabIndex = 19
        Me.btnBottomCenter.Tag = "512"
        Me.ttMain.SetToolTip(Me.btnBottomCenter, "Bottom Center")
        Me.btnBottomCenter.UseVisualStyleBackColor = True
        '
        'btnBottomLeft
        '
        Me.btnBottomLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnBottomLeft.Location = New System.Drawing.Point(0, 64)
        Me.btnBottomLeft.Name = "btnBottomLeft"
        Me.btnBottomLeft.Size = New System.Drawing.Size(26, 26)
        Me.btnBottomLeft.TabIndex = 18
        Me.btnBottomLeft.Tag = "256"
        Me.ttMain.SetToolTip(Me.btnBottomLeft, "Bottom Left")
        Me.btnBottomLeft.UseVisualStyleBackColor = True
        '
        'btnMiddleRight
        '
        Me.btnMiddleRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnMiddleRight.Location = New System.Drawing.Point(64, 32)
        Me.btnMiddleRight.Name = "btnMiddleRight"
        Me.btnMiddleRight.Size = New System.Drawing.Size(26, 26)
        Me.btnMiddleRight.TabIndex = 17
        Me.btnMiddleRight.Tag = "64"
        Me.ttMain.SetToolTip(Me.btnMiddleRight, "Middle Right")
        Me.btnMiddleRight.UseVisualStyleBackColor = True
        '
        'btnMiddleCenter
        '
        Me.btnMiddleCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnMiddleCenter.Location = New System.Drawing.Point(32, 32)
        Me.btnMiddleCenter.Name = "btnMiddleCenter"
        Me.btnMiddleCenter.Size = New System.Drawing.Size(26, 26)
        Me.btnMiddleCenter.TabIndex = 16
        Me.btnMiddleCenter.Tag = "32"
        Me.ttMain.SetToolTip(Me.btnMiddleCenter, "Middle Center")
        Me.btnMiddleCenter.UseVisualStyleBackColor = True
        '
        'btnMiddleLeft
        '
        Me.btnMiddleLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnMiddleLeft.Location = New System.Drawing.Point(0, 32)
        Me.btnMiddleLeft.Name = "btnMiddleLeft"
        Me.btnMiddleLeft.Size = New System.Drawing.Size(26, 26)
        Me.btnMiddleLeft.TabIndex = 15
        Me.btnMiddleLeft.Tag = "16"
        Me.ttMain.SetToolTip(Me.btnMiddleLeft, "Middle Left")
        Me.btnMiddleLeft.UseVisualStyleBackColor = True
        '
        'btnTopRight
        '
        Me.btnTopRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnTopRight.Location = New System.Drawing.Point(64, 0)
        Me.btnTopRight.Name = "btnTopRight"
        Me.btnTopRight.Size = New System.Drawing.Size(26, 26)
        Me.btnTopRight.TabIndex = 14
        Me.btnTopRight.Tag = "4"
        Me.ttMain.SetToolTip(Me.btnTopRight, "Top Right")
        Me.btnTopRight.UseVisualStyleBackColor = True
        '
        'btnTopCenter
        '
        Me.btnTopCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnTopCenter.Location = New System.Drawing.Point(32, 0)
        Me.btnTopCenter.Name = "btnTopCenter"
        Me.btnTopCenter.Size = New System.Drawing.Size(26, 26)
        Me.btnTopCenter.TabIndex = 13
        Me.btnTopCenter.Tag = "2"
        Me.ttMain.SetToolTip(Me.btnTopCenter, "Top Center")
        Me.btnTopCenter.UseVisualStyleBackColor = True
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 232)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(392, 40)
        Me.pnlControls.TabIndex = 26
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(304, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(216, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmResizeCanvas
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(392, 273)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResizeCanvas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Canvas Size"
        CType(Me.txtWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSizeUnits As System.Windows.Forms.ComboBox
    Friend WithEvents chkConstrainProportions As System.Windows.Forms.CheckBox
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents cboSizeUnits2 As System.Windows.Forms.ComboBox
    Friend WithEvents btnTopLeft As System.Windows.Forms.RadioButton
    Friend WithEvents pnlDialogBody As System.Windows.Forms.Panel
    Friend WithEvents btnBottomRight As System.Windows.Forms.RadioButton
    Friend WithEvents btnBottomCenter As System.Windows.Forms.RadioButton
    Friend WithEvents btnBottomLeft As System.Windows.Forms.RadioButton
    Friend WithEvents btnMiddleRight As System.Windows.Forms.RadioButton
    Friend WithEvents btnMiddleCenter As System.Windows.Forms.RadioButton
    Friend WithEvents btnMiddleLeft As System.Windows.Forms.RadioButton
    Friend WithEvents btnTopRight As System.Windows.Forms.RadioButton
    Friend WithEvents btnTopCenter As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkRelative As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboFillWith As System.Windows.Forms.ComboBox
    Friend WithEvents lblFillWith As System.Windows.Forms.Label
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
