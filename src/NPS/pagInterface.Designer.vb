<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagInterface
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblNPSInterface = New System.Windows.Forms.Label()
        Me.cboInterfaceD = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.chkInterfaceTouchFriendly = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cboInterfaceGripSize = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboInterfaceScaleFactor = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.chkPerMonitorScaling = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblNPSInterface
        '
        Me.lblNPSInterface.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNPSInterface.Enabled = False
        Me.lblNPSInterface.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNPSInterface.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNPSInterface.Location = New System.Drawing.Point(8, 24)
        Me.lblNPSInterface.Name = "lblNPSInterface"
        Me.lblNPSInterface.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNPSInterface.Size = New System.Drawing.Size(281, 17)
        Me.lblNPSInterface.TabIndex = 196
        Me.lblNPSInterface.Text = "NPS interface:"
        '
        'cboInterfaceD
        '
        Me.cboInterfaceD.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboInterfaceD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterfaceD.Enabled = False
        Me.cboInterfaceD.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInterfaceD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboInterfaceD.Items.AddRange(New Object() {"(Use any available interface)", "PANGO Interface 1.2", "PANGO Interface 2.3", "PANGO Interface 2.7", "PANGO Interface 2.9", "PANGO Interface 3.0", "Obsidian", "Obsidian_v2",
            ChrW(127) & "U n d e f i n e di" & ChrW(127) & "Out of storage space" & ChrW(127) & ChrW(127) & ChrW(127) & ChrW(127) & ChrW(127) & "e" & ChrW(127) & "'ééáè",
            " ChÊQ    " & ChrW(&HE002) & "   R   " & ChrW(&HE01C) & "`' " & ChrW(&HE01C) & "@' RSDSÓ/" & vbCr & "¥Íq" & ChrW(&HE01D) & "K¹1s}'" & ChrW(&HE005) & "Ö_",
            " " & ChrW(&HE011) & "H i g h   D P I  ;( U s e   a n y   a v a i l a b l e   i n t e r f a c e )  'P A N G O   I n t e r f a c e   1 . 2  'P A N G O   ",
            "I n t e r f a c e   2 . 3  'P A N G O   I n t e r f a c e   2 . 7",
            "  'P A N G O   I n t e r f a c e   2 . 9  'P A N G O   I n t e r f a c e   3 . 0 ",
            "",
            "n   o   t       f   i   n   d " & ChrW(&HE001) & "[t   h   e       s   p   e   c   i   f   i   e   d       f   i   l   e   .  " & ChrW(&HE001) & ChrW(&HE01B) & "c b o I n t e r f a c e ",
            "D  " & ChrW(&HE01F) & "l b l N P S I n t e r f a c e  " & ChrW(&HE01D) & "N P S   i n t e r f a c e :  " & ChrW(&HE00F) & "L a b e l 5 4  " & ChrW(127) & "R a w   B i t m a p   u s e s   ",
            "m o r e   d i s k   s p a c e   b u t   l e s s 0  €" & ChrW(&HE00E) & "   ˆ  €" & ChrW(&HE010) & "   " & ChrW(160) & "  €" & ChrW(&HE018) & "   ¸  €              " & vbTab & " " & ChrW(&HE002) & "   Ð  €",
            "        " & ChrW(&HE001) & "     p" & ChrW(&HE002) & "                " & ChrW(&HE001) & "     €" & ChrW(&HE002) & " ",
            "",
            ChrW(&HE002) & "/  " & ChrW(&HE004) & "P  ",
            " " & ChrW(&HE008) & " " & ChrW(&HE008) & "       " & ChrW(&HE008) & "      ",
            "   " & ChrW(&HE008) & "    ",
            "",
            ")2""" & ChrW(&HE011) & vbTab & ChrW(&HE008) & ChrW(&HE008) & ChrW(&HE015),
            "÷" & ChrW(&HE010) & "£Æ<^ÿ" & ChrW(&HE010) & "ÃNO>ÿM" & ChrW(&HE00C) & "ú" & ChrW(&HE01E) & "bó" & ChrW(127) & """óˆÆß""Ç×Éù«äO" & ChrW(&HE001) & "„‹¤†¿D\û‹Äà¯äÊ•ë",
            "iÓÃ¥¿FÚó",
            "yyÙyyyÙyyyÙyyyÙyyyÙyyyÙyyyÙyyyÙyyyÙyyyÙyyy"})
        Me.cboInterfaceD.Location = New System.Drawing.Point(8, 40)
        Me.cboInterfaceD.Name = "cboInterfaceD"
        Me.cboInterfaceD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboInterfaceD.Size = New System.Drawing.Size(329, 22)
        Me.cboInterfaceD.TabIndex = 197
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(8, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(128, 14)
        Me.Label35.TabIndex = 198
        Me.Label35.Text = "Touchscreen Settings"
        '
        'chkInterfaceTouchFriendly
        '
        Me.chkInterfaceTouchFriendly.AutoSize = True
        Me.chkInterfaceTouchFriendly.Location = New System.Drawing.Point(16, 112)
        Me.chkInterfaceTouchFriendly.Name = "chkInterfaceTouchFriendly"
        Me.chkInterfaceTouchFriendly.Size = New System.Drawing.Size(156, 17)
        Me.chkInterfaceTouchFriendly.TabIndex = 199
        Me.chkInterfaceTouchFriendly.Text = "Enable touch-friendly layout"
        Me.chkInterfaceTouchFriendly.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(8, 184)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(119, 14)
        Me.Label36.TabIndex = 200
        Me.Label36.Text = "General Appearance"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 240)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(128, 13)
        Me.Label37.TabIndex = 201
        Me.Label37.Text = "Size of grips and handles:"
        '
        'cboInterfaceGripSize
        '
        Me.cboInterfaceGripSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterfaceGripSize.FormattingEnabled = True
        Me.cboInterfaceGripSize.Items.AddRange(New Object() {"Small", "Normal", "Large", "Huge"})
        Me.cboInterfaceGripSize.Location = New System.Drawing.Point(152, 240)
        Me.cboInterfaceGripSize.Name = "cboInterfaceGripSize"
        Me.cboInterfaceGripSize.Size = New System.Drawing.Size(128, 21)
        Me.cboInterfaceGripSize.TabIndex = 202
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(8, 136)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(472, 32)
        Me.Label38.TabIndex = 203
        Me.Label38.Text = "The touch-friendly layout increases the size and spacing of screen elements to mak" & _
    "e them easier to use with fingers."
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 208)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(226, 13)
        Me.Label39.TabIndex = 204
        Me.Label39.Text = "These settings apply regardless of screen DPI."
        '
        'cboInterfaceScaleFactor
        '
        Me.cboInterfaceScaleFactor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterfaceScaleFactor.Enabled = False
        Me.cboInterfaceScaleFactor.FormattingEnabled = True
        Me.cboInterfaceScaleFactor.Items.AddRange(New Object() {"0.5", "0.75", "0.9", "1.0", "1.25", "1.5", "2.0"})
        Me.cboInterfaceScaleFactor.Location = New System.Drawing.Point(152, 272)
        Me.cboInterfaceScaleFactor.Name = "cboInterfaceScaleFactor"
        Me.cboInterfaceScaleFactor.Size = New System.Drawing.Size(128, 21)
        Me.cboInterfaceScaleFactor.TabIndex = 205
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Enabled = False
        Me.Label53.Location = New System.Drawing.Point(8, 272)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(110, 13)
        Me.Label53.TabIndex = 206
        Me.Label53.Text = "Interface scale factor:"
        '
        'chkPerMonitorScaling
        '
        Me.chkPerMonitorScaling.AutoSize = True
        Me.chkPerMonitorScaling.Location = New System.Drawing.Point(16, 304)
        Me.chkPerMonitorScaling.Name = "chkPerMonitorScaling"
        Me.chkPerMonitorScaling.Size = New System.Drawing.Size(240, 17)
        Me.chkPerMonitorScaling.TabIndex = 207
        Me.chkPerMonitorScaling.Text = "Per-monitor scaling (Windows 8.1 and above)"
        Me.chkPerMonitorScaling.UseVisualStyleBackColor = True
        '
        'pagInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkPerMonitorScaling)
        Me.Controls.Add(Me.Label53)
        Me.Controls.Add(Me.cboInterfaceScaleFactor)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.cboInterfaceGripSize)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.chkInterfaceTouchFriendly)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.cboInterfaceD)
        Me.Controls.Add(Me.lblNPSInterface)
        Me.Name = "pagInterface"
        Me.Size = New System.Drawing.Size(488, 328)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblNPSInterface As Label
    Public WithEvents cboInterfaceD As ComboBox
    Friend WithEvents Label35 As Label
    Friend WithEvents chkInterfaceTouchFriendly As CheckBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents cboInterfaceGripSize As ComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents cboInterfaceScaleFactor As ComboBox
    Friend WithEvents Label53 As Label
    Friend WithEvents chkPerMonitorScaling As CheckBox
End Class
