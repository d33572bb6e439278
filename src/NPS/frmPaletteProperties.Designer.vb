<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPaletteProperties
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
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTileHeight = New System.Windows.Forms.NumericUpDown()
        Me.txtColumns = New System.Windows.Forms.NumericUpDown()
        Me.chkBorder = New System.Windows.Forms.CheckBox()
        Me.lblTileHeight = New System.Windows.Forms.Label()
        Me.lblColumns = New System.Windows.Forms.Label()
        Me.PanelBorder = New System.Windows.Forms.PictureBox()
        Me.txtPaletteName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.opt1 = New System.Windows.Forms.RadioButton()
        Me.opt2 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlDialogBody.SuspendLayout()
        CType(Me.txtTileHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialogBody
        '
        Me.pnlDialogBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialogBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialogBody.Controls.Add(Me.txtDescription)
        Me.pnlDialogBody.Controls.Add(Me.Label3)
        Me.pnlDialogBody.Controls.Add(Me.txtTileHeight)
        Me.pnlDialogBody.Controls.Add(Me.txtColumns)
        Me.pnlDialogBody.Controls.Add(Me.chkBorder)
        Me.pnlDialogBody.Controls.Add(Me.lblTileHeight)
        Me.pnlDialogBody.Controls.Add(Me.lblColumns)
        Me.pnlDialogBody.Controls.Add(Me.PanelBorder)
        Me.pnlDialogBody.Controls.Add(Me.txtPaletteName)
        Me.pnlDialogBody.Controls.Add(Me.Label2)
        Me.pnlDialogBody.Controls.Add(Me.opt1)
        Me.pnlDialogBody.Controls.Add(Me.opt2)
        Me.pnlDialogBody.Controls.Add(Me.Label1)
        Me.pnlDialogBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialogBody.Name = "pnlDialogBody"
        Me.pnlDialogBody.Size = New System.Drawing.Size(312, 329)
        Me.pnlDialogBody.TabIndex = 21
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(16, 80)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(280, 56)
        Me.txtDescription.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Description (optional):"
        '
        'txtTileHeight
        '
        Me.txtTileHeight.Location = New System.Drawing.Point(128, 264)
        Me.txtTileHeight.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.txtTileHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTileHeight.Name = "txtTileHeight"
        Me.txtTileHeight.Size = New System.Drawing.Size(72, 20)
        Me.txtTileHeight.TabIndex = 5
        Me.txtTileHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtColumns
        '
        Me.txtColumns.Location = New System.Drawing.Point(128, 232)
        Me.txtColumns.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.txtColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtColumns.Name = "txtColumns"
        Me.txtColumns.Size = New System.Drawing.Size(72, 20)
        Me.txtColumns.TabIndex = 4
        Me.txtColumns.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkBorder
        '
        Me.chkBorder.AutoSize = True
        Me.chkBorder.Location = New System.Drawing.Point(16, 296)
        Me.chkBorder.Name = "chkBorder"
        Me.chkBorder.Size = New System.Drawing.Size(143, 17)
        Me.chkBorder.TabIndex = 6
        Me.chkBorder.Text = "Show border around tiles"
        Me.chkBorder.UseVisualStyleBackColor = True
        Me.chkBorder.Visible = False
        '
        'lblTileHeight
        '
        Me.lblTileHeight.AutoSize = True
        Me.lblTileHeight.Location = New System.Drawing.Point(16, 264)
        Me.lblTileHeight.Name = "lblTileHeight"
        Me.lblTileHeight.Size = New System.Drawing.Size(59, 13)
        Me.lblTileHeight.TabIndex = 21
        Me.lblTileHeight.Text = "Tile height:"
        '
        'lblColumns
        '
        Me.lblColumns.AutoSize = True
        Me.lblColumns.Location = New System.Drawing.Point(16, 232)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.Size = New System.Drawing.Size(101, 13)
        Me.lblColumns.TabIndex = 20
        Me.lblColumns.Text = "Number of columns:"
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBorder.Location = New System.Drawing.Point(0, 328)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(312, 1)
        Me.PanelBorder.TabIndex = 19
        Me.PanelBorder.TabStop = False
        '
        'txtPaletteName
        '
        Me.txtPaletteName.Location = New System.Drawing.Point(16, 32)
        Me.txtPaletteName.Name = "txtPaletteName"
        Me.txtPaletteName.Size = New System.Drawing.Size(280, 20)
        Me.txtPaletteName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Palette name:"
        '
        'opt1
        '
        Me.opt1.AutoSize = True
        Me.opt1.Enabled = False
        Me.opt1.Location = New System.Drawing.Point(16, 192)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(137, 17)
        Me.opt1.TabIndex = 3
        Me.opt1.Text = "Legacy NPS 1.x palette"
        Me.opt1.UseVisualStyleBackColor = True
        '
        'opt2
        '
        Me.opt2.AutoSize = True
        Me.opt2.Checked = True
        Me.opt2.Enabled = False
        Me.opt2.Location = New System.Drawing.Point(16, 168)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(135, 17)
        Me.opt2.TabIndex = 2
        Me.opt2.TabStop = True
        Me.opt2.Text = "Enhanced NPS Palette"
        Me.opt2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Palette format:"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Location = New System.Drawing.Point(0, 329)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 40)
        Me.Panel1.TabIndex = 22
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(136, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(224, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmPaletteProperties
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(313, 368)
        Me.Controls.Add(Me.pnlDialogBody)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPaletteProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Swatch Palette Properties"
        Me.pnlDialogBody.ResumeLayout(False)
        Me.pnlDialogBody.PerformLayout()
        CType(Me.txtTileHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBorder As PictureBox
    Friend WithEvents txtPaletteName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents opt1 As RadioButton
    Friend WithEvents opt2 As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents chkBorder As CheckBox
    Friend WithEvents lblTileHeight As Label
    Friend WithEvents lblColumns As Label
    Friend WithEvents txtColumns As NumericUpDown
    Friend WithEvents txtTileHeight As NumericUpDown
    Friend WithEvents txtDescription As TextBox
    Friend WithEvents Label3 As Label
End Class
