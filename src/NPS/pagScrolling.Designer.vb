<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagScrolling
    Inherits DialogPage

    'Dialog overrides dispose to clean up the component list.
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
        Me.cboScrollingAlt = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkScrollingAutoScroll = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboScrollingCtrl = New System.Windows.Forms.ComboBox()
        Me.lblScrollingShift = New System.Windows.Forms.Label()
        Me.lblScrollingAlt = New System.Windows.Forms.Label()
        Me.lblScrollingCtrl = New System.Windows.Forms.Label()
        Me.chkScrollingAutoHorizontal = New System.Windows.Forms.CheckBox()
        Me.optScrollingSmooth = New System.Windows.Forms.RadioButton()
        Me.optScrollingDisabled = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.optScrollingDiscrete = New System.Windows.Forms.RadioButton()
        Me.optScrollingAbsolute = New System.Windows.Forms.RadioButton()
        Me.cboScrollingShift = New System.Windows.Forms.ComboBox()
        Me.txtScrollPixels = New System.Windows.Forms.NumericUpDown()
        CType(Me.txtScrollPixels, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboScrollingAlt
        '
        Me.cboScrollingAlt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScrollingAlt.Enabled = False
        Me.cboScrollingAlt.FormattingEnabled = True
        Me.cboScrollingAlt.Items.AddRange(New Object() {"Scroll normally", "No action (scrolling disabled)", "Horizontal scrolling", "Vertical scrolling", "Zoom", "Drawing width"})
        Me.cboScrollingAlt.Location = New System.Drawing.Point(120, 234)
        Me.cboScrollingAlt.Name = "cboScrollingAlt"
        Me.cboScrollingAlt.Size = New System.Drawing.Size(208, 21)
        Me.cboScrollingAlt.TabIndex = 17
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 178)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 14)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Keyboard modifiers"
        '
        'chkScrollingAutoScroll
        '
        Me.chkScrollingAutoScroll.AutoSize = True
        Me.chkScrollingAutoScroll.Location = New System.Drawing.Point(8, 328)
        Me.chkScrollingAutoScroll.Name = "chkScrollingAutoScroll"
        Me.chkScrollingAutoScroll.Size = New System.Drawing.Size(171, 17)
        Me.chkScrollingAutoScroll.TabIndex = 15
        Me.chkScrollingAutoScroll.Text = "&Auto scroll while resizing image"
        Me.chkScrollingAutoScroll.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 304)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(149, 14)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "General scrolling options:"
        '
        'cboScrollingCtrl
        '
        Me.cboScrollingCtrl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScrollingCtrl.Enabled = False
        Me.cboScrollingCtrl.FormattingEnabled = True
        Me.cboScrollingCtrl.Items.AddRange(New Object() {"Scroll normally", "No action (scrolling disabled)", "Horizontal scrolling", "Vertical scrolling", "Zoom", "Drawing width", "Cycle color"})
        Me.cboScrollingCtrl.Location = New System.Drawing.Point(120, 202)
        Me.cboScrollingCtrl.Name = "cboScrollingCtrl"
        Me.cboScrollingCtrl.Size = New System.Drawing.Size(208, 21)
        Me.cboScrollingCtrl.TabIndex = 13
        '
        'lblScrollingShift
        '
        Me.lblScrollingShift.AutoSize = True
        Me.lblScrollingShift.Enabled = False
        Me.lblScrollingShift.Location = New System.Drawing.Point(8, 266)
        Me.lblScrollingShift.Name = "lblScrollingShift"
        Me.lblScrollingShift.Size = New System.Drawing.Size(100, 13)
        Me.lblScrollingShift.TabIndex = 12
        Me.lblScrollingShift.Text = "Shift+Wheel action:"
        '
        'lblScrollingAlt
        '
        Me.lblScrollingAlt.AutoSize = True
        Me.lblScrollingAlt.Enabled = False
        Me.lblScrollingAlt.Location = New System.Drawing.Point(8, 234)
        Me.lblScrollingAlt.Name = "lblScrollingAlt"
        Me.lblScrollingAlt.Size = New System.Drawing.Size(91, 13)
        Me.lblScrollingAlt.TabIndex = 11
        Me.lblScrollingAlt.Text = "Alt+Wheel action:"
        '
        'lblScrollingCtrl
        '
        Me.lblScrollingCtrl.AutoSize = True
        Me.lblScrollingCtrl.Enabled = False
        Me.lblScrollingCtrl.Location = New System.Drawing.Point(8, 202)
        Me.lblScrollingCtrl.Name = "lblScrollingCtrl"
        Me.lblScrollingCtrl.Size = New System.Drawing.Size(94, 13)
        Me.lblScrollingCtrl.TabIndex = 10
        Me.lblScrollingCtrl.Text = "Ctrl+Wheel action:"
        '
        'chkScrollingAutoHorizontal
        '
        Me.chkScrollingAutoHorizontal.AutoSize = True
        Me.chkScrollingAutoHorizontal.Location = New System.Drawing.Point(8, 352)
        Me.chkScrollingAutoHorizontal.Name = "chkScrollingAutoHorizontal"
        Me.chkScrollingAutoHorizontal.Size = New System.Drawing.Size(276, 17)
        Me.chkScrollingAutoHorizontal.TabIndex = 9
        Me.chkScrollingAutoHorizontal.Text = "Scroll &horizontally when the size of the image dictates"
        Me.chkScrollingAutoHorizontal.UseVisualStyleBackColor = True
        '
        'optScrollingSmooth
        '
        Me.optScrollingSmooth.AutoSize = True
        Me.optScrollingSmooth.Location = New System.Drawing.Point(8, 56)
        Me.optScrollingSmooth.Name = "optScrollingSmooth"
        Me.optScrollingSmooth.Size = New System.Drawing.Size(95, 17)
        Me.optScrollingSmooth.TabIndex = 2
        Me.optScrollingSmooth.TabStop = True
        Me.optScrollingSmooth.Text = "Scroll &smoothly"
        Me.optScrollingSmooth.UseVisualStyleBackColor = True
        '
        'optScrollingDisabled
        '
        Me.optScrollingDisabled.AutoSize = True
        Me.optScrollingDisabled.Location = New System.Drawing.Point(8, 32)
        Me.optScrollingDisabled.Name = "optScrollingDisabled"
        Me.optScrollingDisabled.Size = New System.Drawing.Size(118, 17)
        Me.optScrollingDisabled.TabIndex = 1
        Me.optScrollingDisabled.TabStop = True
        Me.optScrollingDisabled.Text = "&Disable scroll wheel"
        Me.optScrollingDisabled.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 14)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Wheel scrolling:"
        '
        'optScrollingDiscrete
        '
        Me.optScrollingDiscrete.AutoSize = True
        Me.optScrollingDiscrete.Location = New System.Drawing.Point(8, 80)
        Me.optScrollingDiscrete.Name = "optScrollingDiscrete"
        Me.optScrollingDiscrete.Size = New System.Drawing.Size(250, 17)
        Me.optScrollingDiscrete.TabIndex = 18
        Me.optScrollingDiscrete.TabStop = True
        Me.optScrollingDiscrete.Text = "Scroll in discrete s&teps (disable smooth scrolling)"
        Me.optScrollingDiscrete.UseVisualStyleBackColor = True
        '
        'optScrollingAbsolute
        '
        Me.optScrollingAbsolute.AutoSize = True
        Me.optScrollingAbsolute.Location = New System.Drawing.Point(8, 104)
        Me.optScrollingAbsolute.Name = "optScrollingAbsolute"
        Me.optScrollingAbsolute.Size = New System.Drawing.Size(191, 17)
        Me.optScrollingAbsolute.TabIndex = 19
        Me.optScrollingAbsolute.TabStop = True
        Me.optScrollingAbsolute.Text = "Scroll an absolute number of &pixels:"
        Me.optScrollingAbsolute.UseVisualStyleBackColor = True
        '
        'cboScrollingShift
        '
        Me.cboScrollingShift.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScrollingShift.Enabled = False
        Me.cboScrollingShift.FormattingEnabled = True
        Me.cboScrollingShift.Items.AddRange(New Object() {"Scroll normally", "No action (scrolling disabled)", "Horizontal scrolling", "Vertical scrolling", "Zoom", "Drawing width"})
        Me.cboScrollingShift.Location = New System.Drawing.Point(120, 264)
        Me.cboScrollingShift.Name = "cboScrollingShift"
        Me.cboScrollingShift.Size = New System.Drawing.Size(208, 21)
        Me.cboScrollingShift.TabIndex = 20
        '
        'txtScrollPixels
        '
        Me.txtScrollPixels.Location = New System.Drawing.Point(200, 104)
        Me.txtScrollPixels.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtScrollPixels.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtScrollPixels.Name = "txtScrollPixels"
        Me.txtScrollPixels.Size = New System.Drawing.Size(120, 20)
        Me.txtScrollPixels.TabIndex = 21
        Me.txtScrollPixels.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pagScrolling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtScrollPixels)
        Me.Controls.Add(Me.cboScrollingShift)
        Me.Controls.Add(Me.optScrollingAbsolute)
        Me.Controls.Add(Me.optScrollingDiscrete)
        Me.Controls.Add(Me.cboScrollingAlt)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkScrollingAutoScroll)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cboScrollingCtrl)
        Me.Controls.Add(Me.lblScrollingShift)
        Me.Controls.Add(Me.lblScrollingAlt)
        Me.Controls.Add(Me.lblScrollingCtrl)
        Me.Controls.Add(Me.chkScrollingAutoHorizontal)
        Me.Controls.Add(Me.optScrollingSmooth)
        Me.Controls.Add(Me.optScrollingDisabled)
        Me.Controls.Add(Me.Label12)
        Me.Name = "pagScrolling"
        Me.Size = New System.Drawing.Size(462, 377)
        CType(Me.txtScrollPixels, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboScrollingAlt As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkScrollingAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboScrollingCtrl As System.Windows.Forms.ComboBox
    Friend WithEvents lblScrollingShift As System.Windows.Forms.Label
    Friend WithEvents lblScrollingAlt As System.Windows.Forms.Label
    Friend WithEvents lblScrollingCtrl As System.Windows.Forms.Label
    Friend WithEvents chkScrollingAutoHorizontal As System.Windows.Forms.CheckBox
    Friend WithEvents optScrollingSmooth As System.Windows.Forms.RadioButton
    Friend WithEvents optScrollingDisabled As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents optScrollingDiscrete As System.Windows.Forms.RadioButton
    Friend WithEvents optScrollingAbsolute As System.Windows.Forms.RadioButton
    Friend WithEvents cboScrollingShift As ComboBox
    Friend WithEvents txtScrollPixels As NumericUpDown
End Class
