<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagWindowSettings
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.chkWindowPanelRight = New System.Windows.Forms.CheckBox()
        Me.chkWindowPanelBottom = New System.Windows.Forms.CheckBox()
        Me.chkWindowPanelLeft = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.chkWindowToolbarsZoom = New System.Windows.Forms.CheckBox()
        Me.chkWindowToolbarsStandard = New System.Windows.Forms.CheckBox()
        Me.chkWindowToolbarsMenuBar = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cmdDialogReset = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkSaveWindowSettings = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'chkWindowPanelRight
        '
        Me.chkWindowPanelRight.AutoSize = True
        Me.chkWindowPanelRight.Location = New System.Drawing.Point(184, 232)
        Me.chkWindowPanelRight.Name = "chkWindowPanelRight"
        Me.chkWindowPanelRight.Size = New System.Drawing.Size(145, 17)
        Me.chkWindowPanelRight.TabIndex = 12
        Me.chkWindowPanelRight.Text = "Right - Colors and Editing"
        Me.chkWindowPanelRight.UseVisualStyleBackColor = True
        '
        'chkWindowPanelBottom
        '
        Me.chkWindowPanelBottom.AutoSize = True
        Me.chkWindowPanelBottom.Location = New System.Drawing.Point(184, 208)
        Me.chkWindowPanelBottom.Name = "chkWindowPanelBottom"
        Me.chkWindowPanelBottom.Size = New System.Drawing.Size(205, 17)
        Me.chkWindowPanelBottom.TabIndex = 11
        Me.chkWindowPanelBottom.Text = "Bottom - Legacy Colors and Animation"
        Me.chkWindowPanelBottom.UseVisualStyleBackColor = True
        '
        'chkWindowPanelLeft
        '
        Me.chkWindowPanelLeft.AutoSize = True
        Me.chkWindowPanelLeft.Location = New System.Drawing.Point(184, 184)
        Me.chkWindowPanelLeft.Name = "chkWindowPanelLeft"
        Me.chkWindowPanelLeft.Size = New System.Drawing.Size(91, 17)
        Me.chkWindowPanelLeft.TabIndex = 10
        Me.chkWindowPanelLeft.Text = "Left - Toolbox"
        Me.chkWindowPanelLeft.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(176, 160)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(44, 14)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "Panels"
        '
        'chkWindowToolbarsZoom
        '
        Me.chkWindowToolbarsZoom.AutoSize = True
        Me.chkWindowToolbarsZoom.Location = New System.Drawing.Point(16, 232)
        Me.chkWindowToolbarsZoom.Name = "chkWindowToolbarsZoom"
        Me.chkWindowToolbarsZoom.Size = New System.Drawing.Size(53, 17)
        Me.chkWindowToolbarsZoom.TabIndex = 8
        Me.chkWindowToolbarsZoom.Text = "Zoom"
        Me.chkWindowToolbarsZoom.UseVisualStyleBackColor = True
        '
        'chkWindowToolbarsStandard
        '
        Me.chkWindowToolbarsStandard.AutoSize = True
        Me.chkWindowToolbarsStandard.Location = New System.Drawing.Point(16, 208)
        Me.chkWindowToolbarsStandard.Name = "chkWindowToolbarsStandard"
        Me.chkWindowToolbarsStandard.Size = New System.Drawing.Size(69, 17)
        Me.chkWindowToolbarsStandard.TabIndex = 7
        Me.chkWindowToolbarsStandard.Text = "Standard"
        Me.chkWindowToolbarsStandard.UseVisualStyleBackColor = True
        '
        'chkWindowToolbarsMenuBar
        '
        Me.chkWindowToolbarsMenuBar.AutoSize = True
        Me.chkWindowToolbarsMenuBar.Location = New System.Drawing.Point(16, 184)
        Me.chkWindowToolbarsMenuBar.Name = "chkWindowToolbarsMenuBar"
        Me.chkWindowToolbarsMenuBar.Size = New System.Drawing.Size(72, 17)
        Me.chkWindowToolbarsMenuBar.TabIndex = 6
        Me.chkWindowToolbarsMenuBar.Text = "Menu Bar"
        Me.chkWindowToolbarsMenuBar.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(8, 160)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(58, 14)
        Me.Label29.TabIndex = 5
        Me.Label29.Text = "Toolbars:"
        '
        'cmdDialogReset
        '
        Me.cmdDialogReset.Location = New System.Drawing.Point(8, 120)
        Me.cmdDialogReset.Name = "cmdDialogReset"
        Me.cmdDialogReset.Size = New System.Drawing.Size(184, 23)
        Me.cmdDialogReset.TabIndex = 3
        Me.cmdDialogReset.Text = "Reset dialogs"
        Me.cmdDialogReset.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(448, 40)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Various dialogs in NPS can be suppressed via a checkbox. If you would like to res" &
    "et these suppressed dialogs so they appear again, click the button below."
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 14)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Window settings:"
        '
        'chkSaveWindowSettings
        '
        Me.chkSaveWindowSettings.AutoSize = True
        Me.chkSaveWindowSettings.Location = New System.Drawing.Point(8, 32)
        Me.chkSaveWindowSettings.Name = "chkSaveWindowSettings"
        Me.chkSaveWindowSettings.Size = New System.Drawing.Size(231, 17)
        Me.chkSaveWindowSettings.TabIndex = 0
        Me.chkSaveWindowSettings.Text = "Remember window size and position on exit"
        Me.chkSaveWindowSettings.UseVisualStyleBackColor = True
        '
        'pagWindowSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkWindowPanelRight)
        Me.Controls.Add(Me.chkWindowPanelBottom)
        Me.Controls.Add(Me.chkWindowPanelLeft)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.chkWindowToolbarsZoom)
        Me.Controls.Add(Me.chkWindowToolbarsStandard)
        Me.Controls.Add(Me.chkWindowToolbarsMenuBar)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.cmdDialogReset)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.chkSaveWindowSettings)
        Me.Name = "pagWindowSettings"
        Me.Size = New System.Drawing.Size(472, 328)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkWindowPanelRight As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowPanelBottom As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowPanelLeft As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents chkWindowToolbarsZoom As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowToolbarsStandard As System.Windows.Forms.CheckBox
    Friend WithEvents chkWindowToolbarsMenuBar As System.Windows.Forms.CheckBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents cmdDialogReset As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkSaveWindowSettings As System.Windows.Forms.CheckBox

End Class
