<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagColorPicker
    Inherits DialogPage

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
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

    'Required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboColorPickerDialogType = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkColorPickerShowSolidColor = New System.Windows.Forms.CheckBox()
        Me.cboColorPickerDialogView = New System.Windows.Forms.ComboBox()
        Me.lblColorPickerDialogView = New System.Windows.Forms.Label()
        Me.cboColorPickerColorMode = New System.Windows.Forms.ComboBox()
        Me.lblColorPickerColorMode = New System.Windows.Forms.Label()
        Me.chkColorPickerStatusBar = New System.Windows.Forms.CheckBox()
        Me.chkColorPickerMenuBar = New System.Windows.Forms.CheckBox()
        Me.cmdColorPickerResetBalloonTips = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cboColorPickerDialogType
        '
        Me.cboColorPickerDialogType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorPickerDialogType.FormattingEnabled = True
        Me.cboColorPickerDialogType.Items.AddRange(New Object() {"NPS Color Picker", "Windows Color Dialog", "Quick Evaluator"})
        Me.cboColorPickerDialogType.Location = New System.Drawing.Point(96, 16)
        Me.cboColorPickerDialogType.Name = "cboColorPickerDialogType"
        Me.cboColorPickerDialogType.Size = New System.Drawing.Size(368, 21)
        Me.cboColorPickerDialogType.TabIndex = 13
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(75, 13)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Default dialog:"
        '
        'chkColorPickerShowSolidColor
        '
        Me.chkColorPickerShowSolidColor.AutoSize = True
        Me.chkColorPickerShowSolidColor.Location = New System.Drawing.Point(8, 208)
        Me.chkColorPickerShowSolidColor.Name = "chkColorPickerShowSolidColor"
        Me.chkColorPickerShowSolidColor.Size = New System.Drawing.Size(385, 17)
        Me.chkColorPickerShowSolidColor.TabIndex = 11
        Me.chkColorPickerShowSolidColor.Text = "Show solid color if the selected color is unavailable in the current color mode"
        Me.chkColorPickerShowSolidColor.UseVisualStyleBackColor = True
        '
        'cboColorPickerDialogView
        '
        Me.cboColorPickerDialogView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorPickerDialogView.FormattingEnabled = True
        Me.cboColorPickerDialogView.Items.AddRange(New Object() {"Advanced", "Simple"})
        Me.cboColorPickerDialogView.Location = New System.Drawing.Point(96, 80)
        Me.cboColorPickerDialogView.Name = "cboColorPickerDialogView"
        Me.cboColorPickerDialogView.Size = New System.Drawing.Size(368, 21)
        Me.cboColorPickerDialogView.TabIndex = 10
        '
        'lblColorPickerDialogView
        '
        Me.lblColorPickerDialogView.AutoSize = True
        Me.lblColorPickerDialogView.Location = New System.Drawing.Point(8, 80)
        Me.lblColorPickerDialogView.Name = "lblColorPickerDialogView"
        Me.lblColorPickerDialogView.Size = New System.Drawing.Size(66, 13)
        Me.lblColorPickerDialogView.TabIndex = 9
        Me.lblColorPickerDialogView.Text = "Dialog View:"
        '
        'cboColorPickerColorMode
        '
        Me.cboColorPickerColorMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorPickerColorMode.FormattingEnabled = True
        Me.cboColorPickerColorMode.Items.AddRange(New Object() {"True Color (24 bit)", "High Color (16 bit)", "Web Safe", "Grayscale"})
        Me.cboColorPickerColorMode.Location = New System.Drawing.Point(96, 176)
        Me.cboColorPickerColorMode.Name = "cboColorPickerColorMode"
        Me.cboColorPickerColorMode.Size = New System.Drawing.Size(368, 21)
        Me.cboColorPickerColorMode.TabIndex = 8
        '
        'lblColorPickerColorMode
        '
        Me.lblColorPickerColorMode.AutoSize = True
        Me.lblColorPickerColorMode.Location = New System.Drawing.Point(8, 176)
        Me.lblColorPickerColorMode.Name = "lblColorPickerColorMode"
        Me.lblColorPickerColorMode.Size = New System.Drawing.Size(64, 13)
        Me.lblColorPickerColorMode.TabIndex = 7
        Me.lblColorPickerColorMode.Text = "Color Mode:"
        '
        'chkColorPickerStatusBar
        '
        Me.chkColorPickerStatusBar.AutoSize = True
        Me.chkColorPickerStatusBar.Location = New System.Drawing.Point(8, 136)
        Me.chkColorPickerStatusBar.Name = "chkColorPickerStatusBar"
        Me.chkColorPickerStatusBar.Size = New System.Drawing.Size(105, 17)
        Me.chkColorPickerStatusBar.TabIndex = 4
        Me.chkColorPickerStatusBar.Text = "Show Status Bar"
        Me.chkColorPickerStatusBar.UseVisualStyleBackColor = True
        '
        'chkColorPickerMenuBar
        '
        Me.chkColorPickerMenuBar.AutoSize = True
        Me.chkColorPickerMenuBar.Location = New System.Drawing.Point(8, 112)
        Me.chkColorPickerMenuBar.Name = "chkColorPickerMenuBar"
        Me.chkColorPickerMenuBar.Size = New System.Drawing.Size(102, 17)
        Me.chkColorPickerMenuBar.TabIndex = 3
        Me.chkColorPickerMenuBar.Text = "Show Menu Bar"
        Me.chkColorPickerMenuBar.UseVisualStyleBackColor = True
        '
        'cmdColorPickerResetBalloonTips
        '
        Me.cmdColorPickerResetBalloonTips.Location = New System.Drawing.Point(8, 240)
        Me.cmdColorPickerResetBalloonTips.Name = "cmdColorPickerResetBalloonTips"
        Me.cmdColorPickerResetBalloonTips.Size = New System.Drawing.Size(144, 24)
        Me.cmdColorPickerResetBalloonTips.TabIndex = 2
        Me.cmdColorPickerResetBalloonTips.Text = "&Reset Balloon Tips"
        Me.cmdColorPickerResetBalloonTips.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "The default dialog will appear when you change foreground, background, and palette" & _
    " colors."
        '
        'pagColorPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboColorPickerDialogType)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.chkColorPickerShowSolidColor)
        Me.Controls.Add(Me.cboColorPickerDialogView)
        Me.Controls.Add(Me.lblColorPickerDialogView)
        Me.Controls.Add(Me.cboColorPickerColorMode)
        Me.Controls.Add(Me.lblColorPickerColorMode)
        Me.Controls.Add(Me.chkColorPickerStatusBar)
        Me.Controls.Add(Me.chkColorPickerMenuBar)
        Me.Controls.Add(Me.cmdColorPickerResetBalloonTips)
        Me.Controls.Add(Me.Label6)
        Me.Name = "pagColorPicker"
        Me.Size = New System.Drawing.Size(480, 328)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboColorPickerDialogType As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents chkColorPickerShowSolidColor As CheckBox
    Friend WithEvents cboColorPickerDialogView As ComboBox
    Friend WithEvents lblColorPickerDialogView As Label
    Friend WithEvents cboColorPickerColorMode As ComboBox
    Friend WithEvents lblColorPickerColorMode As Label
    Friend WithEvents chkColorPickerStatusBar As CheckBox
    Friend WithEvents chkColorPickerMenuBar As CheckBox
    Friend WithEvents cmdColorPickerResetBalloonTips As Button
    Friend WithEvents Label6 As Label
End Class
