<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTile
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
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optTiles = New System.Windows.Forms.RadioButton()
        Me.optPixels = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtTileCountHorizontal = New System.Windows.Forms.NumericUpDown()
        Me.lblImageSizeVertical = New System.Windows.Forms.Label()
        Me.lblImageSizeHorizontal = New System.Windows.Forms.Label()
        Me.lblTileVertical = New System.Windows.Forms.Label()
        Me.lblTileHorizontal = New System.Windows.Forms.Label()
        Me.txtImageSizeVertical = New System.Windows.Forms.NumericUpDown()
        Me.txtImageSizeHorizontal = New System.Windows.Forms.NumericUpDown()
        Me.txtTileCountVertical = New System.Windows.Forms.NumericUpDown()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.pnlControls.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtTileCountHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImageSizeVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImageSizeHorizontal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTileCountVertical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.BackColor = System.Drawing.Color.Transparent
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Location = New System.Drawing.Point(0, 246)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(303, 40)
        Me.pnlControls.TabIndex = 7
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(216, 8)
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
        Me.cmdOK.Location = New System.Drawing.Point(128, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(287, 32)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "You can tile your image to a specific width and height, or to a specific number o" & _
            "f tiles."
        '
        'optTiles
        '
        Me.optTiles.AutoSize = True
        Me.optTiles.BackColor = System.Drawing.Color.Transparent
        Me.optTiles.Checked = True
        Me.optTiles.Location = New System.Drawing.Point(16, 48)
        Me.optTiles.Name = "optTiles"
        Me.optTiles.Size = New System.Drawing.Size(95, 17)
        Me.optTiles.TabIndex = 9
        Me.optTiles.TabStop = True
        Me.optTiles.Text = "Number of tiles"
        Me.optTiles.UseVisualStyleBackColor = False
        '
        'optPixels
        '
        Me.optPixels.AutoSize = True
        Me.optPixels.BackColor = System.Drawing.Color.Transparent
        Me.optPixels.Location = New System.Drawing.Point(16, 136)
        Me.optPixels.Name = "optPixels"
        Me.optPixels.Size = New System.Drawing.Size(75, 17)
        Me.optPixels.TabIndex = 10
        Me.optPixels.Text = "Image size"
        Me.optPixels.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtTileCountHorizontal)
        Me.Panel1.Controls.Add(Me.lblImageSizeVertical)
        Me.Panel1.Controls.Add(Me.lblImageSizeHorizontal)
        Me.Panel1.Controls.Add(Me.lblTileVertical)
        Me.Panel1.Controls.Add(Me.lblTileHorizontal)
        Me.Panel1.Controls.Add(Me.txtImageSizeVertical)
        Me.Panel1.Controls.Add(Me.txtImageSizeHorizontal)
        Me.Panel1.Controls.Add(Me.txtTileCountVertical)
        Me.Panel1.Controls.Add(Me.PanelBottomBorder)
        Me.Panel1.Controls.Add(Me.optPixels)
        Me.Panel1.Controls.Add(Me.optTiles)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(303, 248)
        Me.Panel1.TabIndex = 11
        '
        'txtTileCountHorizontal
        '
        Me.txtTileCountHorizontal.Location = New System.Drawing.Point(96, 72)
        Me.txtTileCountHorizontal.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.txtTileCountHorizontal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTileCountHorizontal.Name = "txtTileCountHorizontal"
        Me.txtTileCountHorizontal.Size = New System.Drawing.Size(88, 20)
        Me.txtTileCountHorizontal.TabIndex = 12
        Me.txtTileCountHorizontal.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblImageSizeVertical
        '
        Me.lblImageSizeVertical.AutoSize = True
        Me.lblImageSizeVertical.BackColor = System.Drawing.Color.Transparent
        Me.lblImageSizeVertical.Location = New System.Drawing.Point(40, 192)
        Me.lblImageSizeVertical.Name = "lblImageSizeVertical"
        Me.lblImageSizeVertical.Size = New System.Drawing.Size(41, 13)
        Me.lblImageSizeVertical.TabIndex = 19
        Me.lblImageSizeVertical.Text = "Height:"
        '
        'lblImageSizeHorizontal
        '
        Me.lblImageSizeHorizontal.AutoSize = True
        Me.lblImageSizeHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.lblImageSizeHorizontal.Location = New System.Drawing.Point(40, 168)
        Me.lblImageSizeHorizontal.Name = "lblImageSizeHorizontal"
        Me.lblImageSizeHorizontal.Size = New System.Drawing.Size(38, 13)
        Me.lblImageSizeHorizontal.TabIndex = 18
        Me.lblImageSizeHorizontal.Text = "Width:"
        '
        'lblTileVertical
        '
        Me.lblTileVertical.AutoSize = True
        Me.lblTileVertical.BackColor = System.Drawing.Color.Transparent
        Me.lblTileVertical.Location = New System.Drawing.Point(40, 104)
        Me.lblTileVertical.Name = "lblTileVertical"
        Me.lblTileVertical.Size = New System.Drawing.Size(45, 13)
        Me.lblTileVertical.TabIndex = 17
        Me.lblTileVertical.Text = "Vertical:"
        '
        'lblTileHorizontal
        '
        Me.lblTileHorizontal.AutoSize = True
        Me.lblTileHorizontal.BackColor = System.Drawing.Color.Transparent
        Me.lblTileHorizontal.Location = New System.Drawing.Point(40, 72)
        Me.lblTileHorizontal.Name = "lblTileHorizontal"
        Me.lblTileHorizontal.Size = New System.Drawing.Size(57, 13)
        Me.lblTileHorizontal.TabIndex = 16
        Me.lblTileHorizontal.Text = "Horizontal:"
        '
        'txtImageSizeVertical
        '
        Me.txtImageSizeVertical.Location = New System.Drawing.Point(96, 192)
        Me.txtImageSizeVertical.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtImageSizeVertical.Name = "txtImageSizeVertical"
        Me.txtImageSizeVertical.Size = New System.Drawing.Size(88, 20)
        Me.txtImageSizeVertical.TabIndex = 15
        Me.txtImageSizeVertical.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtImageSizeHorizontal
        '
        Me.txtImageSizeHorizontal.Location = New System.Drawing.Point(96, 160)
        Me.txtImageSizeHorizontal.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtImageSizeHorizontal.Name = "txtImageSizeHorizontal"
        Me.txtImageSizeHorizontal.Size = New System.Drawing.Size(88, 20)
        Me.txtImageSizeHorizontal.TabIndex = 14
        Me.txtImageSizeHorizontal.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtTileCountVertical
        '
        Me.txtTileCountVertical.Location = New System.Drawing.Point(96, 104)
        Me.txtTileCountVertical.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.txtTileCountVertical.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtTileCountVertical.Name = "txtTileCountVertical"
        Me.txtTileCountVertical.Size = New System.Drawing.Size(88, 20)
        Me.txtTileCountVertical.TabIndex = 13
        Me.txtTileCountVertical.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 247)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(303, 1)
        Me.PanelBottomBorder.TabIndex = 11
        Me.PanelBottomBorder.TabStop = False
        '
        'frmTile
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(305, 286)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlControls)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTile"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tile"
        Me.pnlControls.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtTileCountHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImageSizeVertical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImageSizeHorizontal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTileCountVertical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optTiles As System.Windows.Forms.RadioButton
    Friend WithEvents optPixels As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PanelBottomBorder As System.Windows.Forms.PictureBox
    Friend WithEvents txtTileCountVertical As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTileCountHorizontal As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtImageSizeVertical As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtImageSizeHorizontal As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblImageSizeVertical As System.Windows.Forms.Label
    Friend WithEvents lblImageSizeHorizontal As System.Windows.Forms.Label
    Friend WithEvents lblTileVertical As System.Windows.Forms.Label
    Friend WithEvents lblTileHorizontal As System.Windows.Forms.Label
End Class
