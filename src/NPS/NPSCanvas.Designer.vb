Partial Class NPSCanvas
	Inherits System.Windows.Forms.UserControl

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.PaintAreaPanel = New System.Windows.Forms.Panel()
		Me.pnlPaintArea = New System.Windows.Forms.Panel()
		Me.pBezier4 = New System.Windows.Forms.PictureBox()
		Me.pBezier3 = New System.Windows.Forms.PictureBox()
		Me.pBezier2 = New System.Windows.Forms.PictureBox()
		Me.pBezier1 = New System.Windows.Forms.PictureBox()
		Me.picText = New System.Windows.Forms.PictureBox()
		Me.pselectionW = New System.Windows.Forms.PictureBox()
		Me.pselectionNW = New System.Windows.Forms.PictureBox()
		Me.pselectionSW = New System.Windows.Forms.PictureBox()
		Me.pselectionN = New System.Windows.Forms.PictureBox()
		Me.pselectionS = New System.Windows.Forms.PictureBox()
		Me.pselectionNE = New System.Windows.Forms.PictureBox()
		Me.pselectionSE = New System.Windows.Forms.PictureBox()
		Me.pselectionE = New System.Windows.Forms.PictureBox()
		Me.picSelection = New System.Windows.Forms.PictureBox()
		Me.picPaintArea = New System.Windows.Forms.PictureBox()
		Me.presizeSE = New System.Windows.Forms.PictureBox()
		Me.presizeE = New System.Windows.Forms.PictureBox()
		Me.presizeW = New System.Windows.Forms.PictureBox()
		Me.presizeSW = New System.Windows.Forms.PictureBox()
		Me.presizeS = New System.Windows.Forms.PictureBox()
		Me.presizeNW = New System.Windows.Forms.PictureBox()
		Me.presizeN = New System.Windows.Forms.PictureBox()
		Me.presizeNE = New System.Windows.Forms.PictureBox()
		Me.picScrollPlaceholder = New System.Windows.Forms.Label()
		Me.tmrSelection = New System.Windows.Forms.Timer(Me.components)
		Me.tmrAnimation = New System.Windows.Forms.Timer(Me.components)
		Me.tmrUndo = New System.Windows.Forms.Timer(Me.components)
		Me.PaintAreaPanel.SuspendLayout()
		Me.pnlPaintArea.SuspendLayout()
		CType(Me.pBezier4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pBezier3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pBezier2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pBezier1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picText, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionNW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionSW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionS, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionNE, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionSE, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pselectionE, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picSelection, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picPaintArea, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeSE, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeE, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeSW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeS, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeNW, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeN, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.presizeNE, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PaintAreaPanel
		'
		Me.PaintAreaPanel.AutoScroll = True
		Me.PaintAreaPanel.BackColor = System.Drawing.SystemColors.AppWorkspace
		Me.PaintAreaPanel.Controls.Add(Me.pnlPaintArea)
		Me.PaintAreaPanel.Controls.Add(Me.presizeSE)
		Me.PaintAreaPanel.Controls.Add(Me.presizeE)
		Me.PaintAreaPanel.Controls.Add(Me.presizeW)
		Me.PaintAreaPanel.Controls.Add(Me.presizeSW)
		Me.PaintAreaPanel.Controls.Add(Me.presizeS)
		Me.PaintAreaPanel.Controls.Add(Me.presizeNW)
		Me.PaintAreaPanel.Controls.Add(Me.presizeN)
		Me.PaintAreaPanel.Controls.Add(Me.presizeNE)
		Me.PaintAreaPanel.Controls.Add(Me.picScrollPlaceholder)
		Me.PaintAreaPanel.Dock = System.Windows.Forms.DockStyle.Fill
		Me.PaintAreaPanel.Location = New System.Drawing.Point(0, 0)
		Me.PaintAreaPanel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.PaintAreaPanel.Name = "PaintAreaPanel"
		Me.PaintAreaPanel.Size = New System.Drawing.Size(747, 485)
		Me.PaintAreaPanel.TabIndex = 4
		'
		'pnlPaintArea
		'
		Me.pnlPaintArea.BackColor = System.Drawing.Color.White
		Me.pnlPaintArea.Controls.Add(Me.pBezier4)
		Me.pnlPaintArea.Controls.Add(Me.pBezier3)
		Me.pnlPaintArea.Controls.Add(Me.pBezier2)
		Me.pnlPaintArea.Controls.Add(Me.pBezier1)
		Me.pnlPaintArea.Controls.Add(Me.picText)
		Me.pnlPaintArea.Controls.Add(Me.pselectionW)
		Me.pnlPaintArea.Controls.Add(Me.pselectionNW)
		Me.pnlPaintArea.Controls.Add(Me.pselectionSW)
		Me.pnlPaintArea.Controls.Add(Me.pselectionN)
		Me.pnlPaintArea.Controls.Add(Me.pselectionS)
		Me.pnlPaintArea.Controls.Add(Me.pselectionNE)
		Me.pnlPaintArea.Controls.Add(Me.pselectionSE)
		Me.pnlPaintArea.Controls.Add(Me.pselectionE)
		Me.pnlPaintArea.Controls.Add(Me.picSelection)
		Me.pnlPaintArea.Controls.Add(Me.picPaintArea)
		Me.pnlPaintArea.Location = New System.Drawing.Point(6, 6)
		Me.pnlPaintArea.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pnlPaintArea.Name = "pnlPaintArea"
		Me.pnlPaintArea.Size = New System.Drawing.Size(451, 272)
		Me.pnlPaintArea.TabIndex = 19
		'
		'pBezier4
		'
		Me.pBezier4.BackColor = System.Drawing.Color.White
		Me.pBezier4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pBezier4.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.pBezier4.Location = New System.Drawing.Point(420, 65)
		Me.pBezier4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pBezier4.Name = "pBezier4"
		Me.pBezier4.Size = New System.Drawing.Size(8, 8)
		Me.pBezier4.TabIndex = 24
		Me.pBezier4.TabStop = False
		Me.pBezier4.Visible = False
		'
		'pBezier3
		'
		Me.pBezier3.BackColor = System.Drawing.Color.White
		Me.pBezier3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pBezier3.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.pBezier3.Location = New System.Drawing.Point(420, 55)
		Me.pBezier3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pBezier3.Name = "pBezier3"
		Me.pBezier3.Size = New System.Drawing.Size(8, 8)
		Me.pBezier3.TabIndex = 23
		Me.pBezier3.TabStop = False
		Me.pBezier3.Visible = False
		'
		'pBezier2
		'
		Me.pBezier2.BackColor = System.Drawing.Color.White
		Me.pBezier2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pBezier2.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.pBezier2.Location = New System.Drawing.Point(411, 65)
		Me.pBezier2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pBezier2.Name = "pBezier2"
		Me.pBezier2.Size = New System.Drawing.Size(8, 8)
		Me.pBezier2.TabIndex = 22
		Me.pBezier2.TabStop = False
		Me.pBezier2.Visible = False
		'
		'pBezier1
		'
		Me.pBezier1.BackColor = System.Drawing.Color.White
		Me.pBezier1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pBezier1.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.pBezier1.Location = New System.Drawing.Point(411, 55)
		Me.pBezier1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pBezier1.Name = "pBezier1"
		Me.pBezier1.Size = New System.Drawing.Size(8, 8)
		Me.pBezier1.TabIndex = 21
		Me.pBezier1.TabStop = False
		Me.pBezier1.Visible = False
		'
		'picText
		'
		Me.picText.BackColor = System.Drawing.Color.Transparent
		Me.picText.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.picText.Location = New System.Drawing.Point(364, 157)
		Me.picText.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.picText.Name = "picText"
		Me.picText.Size = New System.Drawing.Size(47, 55)
		Me.picText.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picText.TabIndex = 19
		Me.picText.TabStop = False
		Me.picText.Visible = False
		'
		'pselectionW
		'
		Me.pselectionW.BackColor = System.Drawing.Color.White
		Me.pselectionW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionW.Cursor = System.Windows.Forms.Cursors.SizeWE
		Me.pselectionW.Location = New System.Drawing.Point(364, 65)
		Me.pselectionW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionW.Name = "pselectionW"
		Me.pselectionW.Size = New System.Drawing.Size(6, 5)
		Me.pselectionW.TabIndex = 16
		Me.pselectionW.TabStop = False
		Me.pselectionW.Visible = False
		'
		'pselectionNW
		'
		Me.pselectionNW.BackColor = System.Drawing.Color.White
		Me.pselectionNW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionNW.Cursor = System.Windows.Forms.Cursors.SizeNWSE
		Me.pselectionNW.Location = New System.Drawing.Point(364, 55)
		Me.pselectionNW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionNW.Name = "pselectionNW"
		Me.pselectionNW.Size = New System.Drawing.Size(6, 5)
		Me.pselectionNW.TabIndex = 9
		Me.pselectionNW.TabStop = False
		Me.pselectionNW.Visible = False
		'
		'pselectionSW
		'
		Me.pselectionSW.BackColor = System.Drawing.Color.White
		Me.pselectionSW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionSW.Cursor = System.Windows.Forms.Cursors.SizeNESW
		Me.pselectionSW.Location = New System.Drawing.Point(364, 74)
		Me.pselectionSW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionSW.Name = "pselectionSW"
		Me.pselectionSW.Size = New System.Drawing.Size(6, 5)
		Me.pselectionSW.TabIndex = 15
		Me.pselectionSW.TabStop = False
		Me.pselectionSW.Visible = False
		'
		'pselectionN
		'
		Me.pselectionN.BackColor = System.Drawing.Color.White
		Me.pselectionN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionN.Cursor = System.Windows.Forms.Cursors.SizeNS
		Me.pselectionN.Location = New System.Drawing.Point(373, 55)
		Me.pselectionN.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionN.Name = "pselectionN"
		Me.pselectionN.Size = New System.Drawing.Size(6, 5)
		Me.pselectionN.TabIndex = 10
		Me.pselectionN.TabStop = False
		Me.pselectionN.Visible = False
		'
		'pselectionS
		'
		Me.pselectionS.BackColor = System.Drawing.Color.White
		Me.pselectionS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionS.Cursor = System.Windows.Forms.Cursors.SizeNS
		Me.pselectionS.Location = New System.Drawing.Point(373, 74)
		Me.pselectionS.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionS.Name = "pselectionS"
		Me.pselectionS.Size = New System.Drawing.Size(6, 5)
		Me.pselectionS.TabIndex = 14
		Me.pselectionS.TabStop = False
		Me.pselectionS.Visible = False
		'
		'pselectionNE
		'
		Me.pselectionNE.BackColor = System.Drawing.Color.White
		Me.pselectionNE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionNE.Cursor = System.Windows.Forms.Cursors.SizeNESW
		Me.pselectionNE.Location = New System.Drawing.Point(383, 55)
		Me.pselectionNE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionNE.Name = "pselectionNE"
		Me.pselectionNE.Size = New System.Drawing.Size(6, 5)
		Me.pselectionNE.TabIndex = 11
		Me.pselectionNE.TabStop = False
		Me.pselectionNE.Visible = False
		'
		'pselectionSE
		'
		Me.pselectionSE.BackColor = System.Drawing.Color.White
		Me.pselectionSE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionSE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
		Me.pselectionSE.Location = New System.Drawing.Point(383, 74)
		Me.pselectionSE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionSE.Name = "pselectionSE"
		Me.pselectionSE.Size = New System.Drawing.Size(6, 5)
		Me.pselectionSE.TabIndex = 13
		Me.pselectionSE.TabStop = False
		Me.pselectionSE.Visible = False
		'
		'pselectionE
		'
		Me.pselectionE.BackColor = System.Drawing.Color.White
		Me.pselectionE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pselectionE.Cursor = System.Windows.Forms.Cursors.SizeWE
		Me.pselectionE.Location = New System.Drawing.Point(383, 65)
		Me.pselectionE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.pselectionE.Name = "pselectionE"
		Me.pselectionE.Size = New System.Drawing.Size(6, 5)
		Me.pselectionE.TabIndex = 12
		Me.pselectionE.TabStop = False
		Me.pselectionE.Visible = False
		'
		'picSelection
		'
		Me.picSelection.BackColor = System.Drawing.Color.Transparent
		Me.picSelection.Cursor = System.Windows.Forms.Cursors.SizeAll
		Me.picSelection.Location = New System.Drawing.Point(364, 92)
		Me.picSelection.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.picSelection.Name = "picSelection"
		Me.picSelection.Size = New System.Drawing.Size(47, 55)
		Me.picSelection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picSelection.TabIndex = 17
		Me.picSelection.TabStop = False
		Me.picSelection.Visible = False
		'
		'picPaintArea
		'
		Me.picPaintArea.BackColor = System.Drawing.Color.White
		Me.picPaintArea.Location = New System.Drawing.Point(0, 0)
		Me.picPaintArea.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.picPaintArea.Name = "picPaintArea"
		Me.picPaintArea.Size = New System.Drawing.Size(345, 268)
		Me.picPaintArea.TabIndex = 18
		Me.picPaintArea.TabStop = False
		'
		'presizeSE
		'
		Me.presizeSE.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeSE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeSE.Cursor = System.Windows.Forms.Cursors.SizeNWSE
		Me.presizeSE.Location = New System.Drawing.Point(355, 277)
		Me.presizeSE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeSE.Name = "presizeSE"
		Me.presizeSE.Size = New System.Drawing.Size(6, 5)
		Me.presizeSE.TabIndex = 1
		Me.presizeSE.TabStop = False
		'
		'presizeE
		'
		Me.presizeE.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeE.Cursor = System.Windows.Forms.Cursors.SizeWE
		Me.presizeE.Location = New System.Drawing.Point(355, 141)
		Me.presizeE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeE.Name = "presizeE"
		Me.presizeE.Size = New System.Drawing.Size(6, 5)
		Me.presizeE.TabIndex = 2
		Me.presizeE.TabStop = False
		'
		'presizeW
		'
		Me.presizeW.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeW.Location = New System.Drawing.Point(5, 141)
		Me.presizeW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeW.Name = "presizeW"
		Me.presizeW.Size = New System.Drawing.Size(6, 5)
		Me.presizeW.TabIndex = 7
		Me.presizeW.TabStop = False
		'
		'presizeSW
		'
		Me.presizeSW.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeSW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeSW.Location = New System.Drawing.Point(5, 277)
		Me.presizeSW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeSW.Name = "presizeSW"
		Me.presizeSW.Size = New System.Drawing.Size(6, 5)
		Me.presizeSW.TabIndex = 4
		Me.presizeSW.TabStop = False
		'
		'presizeS
		'
		Me.presizeS.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeS.Cursor = System.Windows.Forms.Cursors.SizeNS
		Me.presizeS.Location = New System.Drawing.Point(180, 277)
		Me.presizeS.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeS.Name = "presizeS"
		Me.presizeS.Size = New System.Drawing.Size(6, 5)
		Me.presizeS.TabIndex = 3
		Me.presizeS.TabStop = False
		'
		'presizeNW
		'
		Me.presizeNW.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeNW.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeNW.Location = New System.Drawing.Point(5, 5)
		Me.presizeNW.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeNW.Name = "presizeNW"
		Me.presizeNW.Size = New System.Drawing.Size(6, 5)
		Me.presizeNW.TabIndex = 8
		Me.presizeNW.TabStop = False
		'
		'presizeN
		'
		Me.presizeN.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeN.Location = New System.Drawing.Point(180, 5)
		Me.presizeN.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeN.Name = "presizeN"
		Me.presizeN.Size = New System.Drawing.Size(6, 5)
		Me.presizeN.TabIndex = 6
		Me.presizeN.TabStop = False
		'
		'presizeNE
		'
		Me.presizeNE.BackColor = System.Drawing.SystemColors.Highlight
		Me.presizeNE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.presizeNE.Location = New System.Drawing.Point(355, 5)
		Me.presizeNE.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.presizeNE.Name = "presizeNE"
		Me.presizeNE.Size = New System.Drawing.Size(6, 5)
		Me.presizeNE.TabIndex = 5
		Me.presizeNE.TabStop = False
		'
		'picScrollPlaceholder
		'
		Me.picScrollPlaceholder.BackColor = System.Drawing.Color.Transparent
		Me.picScrollPlaceholder.Location = New System.Drawing.Point(504, 249)
		Me.picScrollPlaceholder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.picScrollPlaceholder.Name = "picScrollPlaceholder"
		Me.picScrollPlaceholder.Size = New System.Drawing.Size(6, 6)
		Me.picScrollPlaceholder.TabIndex = 21
		Me.picScrollPlaceholder.Visible = False
		'
		'tmrSelection
		'
		Me.tmrSelection.Interval = 750
		'
		'tmrUndo
		'
		Me.tmrUndo.Interval = 2000
		'
		'NPSCanvas
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.PaintAreaPanel)
		Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
		Me.Name = "NPSCanvas"
		Me.Size = New System.Drawing.Size(747, 485)
		Me.PaintAreaPanel.ResumeLayout(False)
		Me.pnlPaintArea.ResumeLayout(False)
		CType(Me.pBezier4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pBezier3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pBezier2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pBezier1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picText, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionNW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionSW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionN, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionS, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionNE, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionSE, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pselectionE, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picSelection, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picPaintArea, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeSE, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeE, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeSW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeS, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeNW, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeN, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.presizeNE, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents pnlPaintArea As System.Windows.Forms.Panel
    Friend WithEvents pBezier4 As System.Windows.Forms.PictureBox
    Friend WithEvents pBezier3 As System.Windows.Forms.PictureBox
    Friend WithEvents pBezier2 As System.Windows.Forms.PictureBox
    Friend WithEvents pBezier1 As System.Windows.Forms.PictureBox
    Friend WithEvents picText As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionW As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionNW As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionSW As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionN As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionS As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionNE As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionSE As System.Windows.Forms.PictureBox
    Friend WithEvents pselectionE As System.Windows.Forms.PictureBox
    Friend WithEvents picSelection As System.Windows.Forms.PictureBox
    Friend WithEvents picPaintArea As System.Windows.Forms.PictureBox
    Friend WithEvents presizeSE As System.Windows.Forms.PictureBox
    Friend WithEvents presizeE As System.Windows.Forms.PictureBox
    Friend WithEvents presizeW As System.Windows.Forms.PictureBox
    Friend WithEvents presizeSW As System.Windows.Forms.PictureBox
    Friend WithEvents presizeS As System.Windows.Forms.PictureBox
    Friend WithEvents presizeNW As System.Windows.Forms.PictureBox
    Friend WithEvents presizeN As System.Windows.Forms.PictureBox
    Friend WithEvents presizeNE As System.Windows.Forms.PictureBox
    Friend WithEvents picScrollPlaceholder As System.Windows.Forms.Label
    Friend WithEvents tmrSelection As System.Windows.Forms.Timer
    Friend WithEvents tmrAnimation As System.Windows.Forms.Timer
    Friend WithEvents tmrUndo As System.Windows.Forms.Timer

    Friend WithEvents PaintAreaPanel As Panel
End Class
