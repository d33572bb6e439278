<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboFeature = New System.Windows.Forms.ComboBox()
        Me.chkLogged = New System.Windows.Forms.CheckBox()
        Me.chkDebug = New System.Windows.Forms.CheckBox()
        Me.chkSafe = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkIgnoreInstall = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreRuntime = New System.Windows.Forms.CheckBox()
        Me.cmdLaunch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkOfflineStart = New System.Windows.Forms.CheckBox()
        Me.cmdRunOffline = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboOffline = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ThisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboExecutable = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtCommandLine = New System.Windows.Forms.TextBox()
        Me.tmrOffline = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cboFeature)
        Me.GroupBox1.Controls.Add(Me.chkLogged)
        Me.GroupBox1.Controls.Add(Me.chkDebug)
        Me.GroupBox1.Controls.Add(Me.chkSafe)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 120)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(523, 120)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Startup configuration"
        '
        'cboFeature
        '
        Me.cboFeature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFeature.FormattingEnabled = True
        Me.cboFeature.Items.AddRange(New Object() {"", "About", "Browser", "Options dialog", "Configuration Panel", "Component Manager", "Color Picker", "Document Recovery", "Basic Brush Editor (Undocumented)", "Brush Editor", "System Information", "Splash screen test (Undocumented)", "Feedback dialog", "Testing form (Undocumented)", "Alternate Startup (Undocumented)", "Help Default", "Help Contents", "Help Index", "Help Search", "NPS Online", "Patched Program Information", "Control mode (Undocumented)", "CtlTest (Undocumented)", "E-mail the developer", "Vista Test", "Tip of the Day", "Registration wizard", "NPS Viewer", "Reveal command-line (Undocumented)", "Message test (Undocumented)", "Reset NPS to factory defaults", "Display End User License Agreement", "Gradient Test (Undocumented)", "No Install (Undocumented)", "Quick Snip", "Quick Snip (now)", "Update fail notification", "Update reset"})
        Me.cboFeature.Location = New System.Drawing.Point(19, 74)
        Me.cboFeature.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cboFeature.Name = "cboFeature"
        Me.cboFeature.Size = New System.Drawing.Size(494, 23)
        Me.cboFeature.TabIndex = 0
        '
        'chkLogged
        '
        Me.chkLogged.AutoSize = True
        Me.chkLogged.Location = New System.Drawing.Point(327, 37)
        Me.chkLogged.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkLogged.Name = "chkLogged"
        Me.chkLogged.Size = New System.Drawing.Size(100, 19)
        Me.chkLogged.TabIndex = 2
        Me.chkLogged.Text = "&Logged mode"
        Me.chkLogged.UseVisualStyleBackColor = True
        '
        'chkDebug
        '
        Me.chkDebug.AutoSize = True
        Me.chkDebug.Location = New System.Drawing.Point(168, 37)
        Me.chkDebug.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.Size = New System.Drawing.Size(95, 19)
        Me.chkDebug.TabIndex = 1
        Me.chkDebug.Text = "&Debug mode"
        Me.chkDebug.UseVisualStyleBackColor = True
        '
        'chkSafe
        '
        Me.chkSafe.AutoSize = True
        Me.chkSafe.Location = New System.Drawing.Point(19, 37)
        Me.chkSafe.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkSafe.Name = "chkSafe"
        Me.chkSafe.Size = New System.Drawing.Size(82, 19)
        Me.chkSafe.TabIndex = 0
        Me.chkSafe.Text = "&Safe mode"
        Me.chkSafe.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.chkIgnoreInstall)
        Me.GroupBox2.Controls.Add(Me.chkIgnoreRuntime)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 388)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox2.Size = New System.Drawing.Size(523, 111)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Advanced startup parameters"
        '
        'chkIgnoreInstall
        '
        Me.chkIgnoreInstall.AutoSize = True
        Me.chkIgnoreInstall.Location = New System.Drawing.Point(19, 65)
        Me.chkIgnoreInstall.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkIgnoreInstall.Name = "chkIgnoreInstall"
        Me.chkIgnoreInstall.Size = New System.Drawing.Size(179, 19)
        Me.chkIgnoreInstall.TabIndex = 1
        Me.chkIgnoreInstall.Text = "Disable install integrity check"
        Me.chkIgnoreInstall.UseVisualStyleBackColor = True
        '
        'chkIgnoreRuntime
        '
        Me.chkIgnoreRuntime.AutoSize = True
        Me.chkIgnoreRuntime.Location = New System.Drawing.Point(19, 37)
        Me.chkIgnoreRuntime.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkIgnoreRuntime.Name = "chkIgnoreRuntime"
        Me.chkIgnoreRuntime.Size = New System.Drawing.Size(433, 19)
        Me.chkIgnoreRuntime.TabIndex = 0
        Me.chkIgnoreRuntime.Text = "&Ignore runtime: allows you to run Mono builds of NPS on .NET and vice versa"
        Me.chkIgnoreRuntime.UseVisualStyleBackColor = True
        '
        'cmdLaunch
        '
        Me.cmdLaunch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLaunch.Location = New System.Drawing.Point(454, 620)
        Me.cmdLaunch.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdLaunch.Name = "cmdLaunch"
        Me.cmdLaunch.Size = New System.Drawing.Size(88, 27)
        Me.cmdLaunch.TabIndex = 2
        Me.cmdLaunch.Text = "&Run NPS"
        Me.cmdLaunch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(19, 18)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(532, 37)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Here, you may specify many advanced startup options for NPS. Please note that som" &
    "e of these are undocumented and may lead to unexpected behavior."
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.chkOfflineStart)
        Me.GroupBox3.Controls.Add(Me.cmdRunOffline)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.cboOffline)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 249)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox3.Size = New System.Drawing.Size(523, 129)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Offline Tasks"
        '
        'chkOfflineStart
        '
        Me.chkOfflineStart.AutoSize = True
        Me.chkOfflineStart.Location = New System.Drawing.Point(19, 92)
        Me.chkOfflineStart.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkOfflineStart.Name = "chkOfflineStart"
        Me.chkOfflineStart.Size = New System.Drawing.Size(229, 19)
        Me.chkOfflineStart.TabIndex = 4
        Me.chkOfflineStart.Text = "Start NPS once the task has completed"
        Me.chkOfflineStart.UseVisualStyleBackColor = True
        '
        'cmdRunOffline
        '
        Me.cmdRunOffline.Enabled = False
        Me.cmdRunOffline.Location = New System.Drawing.Point(439, 55)
        Me.cmdRunOffline.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdRunOffline.Name = "cmdRunOffline"
        Me.cmdRunOffline.Size = New System.Drawing.Size(75, 28)
        Me.cmdRunOffline.TabIndex = 3
        Me.cmdRunOffline.Text = "Go"
        Me.cmdRunOffline.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 28)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(308, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "These tasks must be performed while NPS is not running."
        '
        'cboOffline
        '
        Me.cboOffline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOffline.FormattingEnabled = True
        Me.cboOffline.Items.AddRange(New Object() {"(Choose a task)", "Optimize", "Re-optimize", "Un-optimize"})
        Me.cboOffline.Location = New System.Drawing.Point(19, 55)
        Me.cboOffline.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cboOffline.Name = "cboOffline"
        Me.cboOffline.Size = New System.Drawing.Size(410, 23)
        Me.cboOffline.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(37, 498)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(41, 25)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ThisToolStripMenuItem, Me.IsToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'ThisToolStripMenuItem
        '
        Me.ThisToolStripMenuItem.Image = CType(resources.GetObject("ThisToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ThisToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ThisToolStripMenuItem.Name = "ThisToolStripMenuItem"
        Me.ThisToolStripMenuItem.Size = New System.Drawing.Size(336, 262)
        Me.ThisToolStripMenuItem.Text = "This"
        '
        'IsToolStripMenuItem
        '
        Me.IsToolStripMenuItem.Name = "IsToolStripMenuItem"
        Me.IsToolStripMenuItem.Size = New System.Drawing.Size(336, 262)
        Me.IsToolStripMenuItem.Text = "is"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 74)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "NPS Executable:"
        '
        'cboExecutable
        '
        Me.cboExecutable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExecutable.FormattingEnabled = True
        Me.cboExecutable.Location = New System.Drawing.Point(131, 74)
        Me.cboExecutable.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cboExecutable.Name = "cboExecutable"
        Me.cboExecutable.Size = New System.Drawing.Size(410, 23)
        Me.cboExecutable.TabIndex = 7
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.txtCommandLine)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 517)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.GroupBox4.Size = New System.Drawing.Size(523, 65)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Command Line"
        '
        'txtCommandLine
        '
        Me.txtCommandLine.Location = New System.Drawing.Point(9, 28)
        Me.txtCommandLine.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.txtCommandLine.Name = "txtCommandLine"
        Me.txtCommandLine.ReadOnly = True
        Me.txtCommandLine.Size = New System.Drawing.Size(503, 23)
        Me.txtCommandLine.TabIndex = 0
        '
        'tmrOffline
        '
        Me.tmrOffline.Enabled = True
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(561, 665)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cboExecutable)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdLaunch)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.Name = "frmStart"
        Me.Text = "NPS Advanced Startup Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents chkSafe As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkIgnoreRuntime As System.Windows.Forms.CheckBox
    Friend WithEvents cmdLaunch As System.Windows.Forms.Button
    Friend WithEvents chkLogged As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFeature As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ThisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboExecutable As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCommandLine As System.Windows.Forms.TextBox
    Friend WithEvents chkIgnoreInstall As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRunOffline As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboOffline As System.Windows.Forms.ComboBox
    Friend WithEvents chkOfflineStart As System.Windows.Forms.CheckBox
    Friend WithEvents tmrOffline As System.Windows.Forms.Timer
End Class
