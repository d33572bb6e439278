<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeScreen
    Inherits System.Windows.Forms.UserControl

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

    'Required by the WinForms Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the WinForms Form Designer
    'It can be modified using the WinForms Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelcomeScreen))
        Me.pnlWelcome = New System.Windows.Forms.Panel()
        Me.pnlWelcomeInner = New System.Windows.Forms.Panel()
        Me.pnlWelcomeDialog = New System.Windows.Forms.Panel()
        Me.tsWelcome = New System.Windows.Forms.ToolStrip()
        Me.cmdWelcomeNew = New System.Windows.Forms.ToolStripSplitButton()
        Me.LastDocumentnxnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FitToWindownxnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.X480ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X600ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.Letter85x11ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.A4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoreOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdWelcomeOpen = New System.Windows.Forms.ToolStripSplitButton()
        Me.EmptyToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdWelcomePaste = New System.Windows.Forms.ToolStripSplitButton()
        Me.cmdWelcomePastePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdWelcomePasteSelectMonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdWelcomePasteClipFromScreenshot = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdWelcomePasteScreenClipping = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdWelcomeHelp = New System.Windows.Forms.ToolStripButton()
        Me.lblWelcomeMessage = New System.Windows.Forms.Label()
        Me.lblWelcomeTip = New System.Windows.Forms.Label()
        Me.cmdWelcomeSystemInformation = New System.Windows.Forms.Button()
        Me.lblWelcomeVersion = New System.Windows.Forms.Label()
        Me.lblTipHeading = New System.Windows.Forms.Label()
        Me.lblWelcomeTitle = New System.Windows.Forms.Label()
        Me.pnlWelcomeControls = New System.Windows.Forms.Panel()
        Me.chkWelcomeShowAtStartup = New System.Windows.Forms.CheckBox()
        Me.pnlWelcome.SuspendLayout()
        Me.pnlWelcomeInner.SuspendLayout()
        Me.pnlWelcomeDialog.SuspendLayout()
        Me.tsWelcome.SuspendLayout()
        Me.pnlWelcomeControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlWelcome
        '
        Me.pnlWelcome.BackColor = System.Drawing.Color.Transparent
        Me.pnlWelcome.BackgroundImage = CType(resources.GetObject("pnlWelcome.BackgroundImage"), System.Drawing.Image)
        Me.pnlWelcome.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlWelcome.Controls.Add(Me.pnlWelcomeInner)
        Me.pnlWelcome.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.pnlWelcome.Location = New System.Drawing.Point(66, 93)
        Me.pnlWelcome.Name = "pnlWelcome"
        Me.pnlWelcome.Size = New System.Drawing.Size(485, 295)
        Me.pnlWelcome.TabIndex = 21
        Me.pnlWelcome.Visible = False
        '
        'pnlWelcomeInner
        '
        Me.pnlWelcomeInner.BackColor = System.Drawing.SystemColors.Control
        Me.pnlWelcomeInner.Controls.Add(Me.pnlWelcomeDialog)
        Me.pnlWelcomeInner.Controls.Add(Me.pnlWelcomeControls)
        Me.pnlWelcomeInner.Location = New System.Drawing.Point(16, 16)
        Me.pnlWelcomeInner.Name = "pnlWelcomeInner"
        Me.pnlWelcomeInner.Size = New System.Drawing.Size(453, 264)
        Me.pnlWelcomeInner.TabIndex = 2
        '
        'pnlWelcomeDialog
        '
        Me.pnlWelcomeDialog.BackColor = System.Drawing.Color.Transparent
        Me.pnlWelcomeDialog.Controls.Add(Me.tsWelcome)
        Me.pnlWelcomeDialog.Controls.Add(Me.lblWelcomeMessage)
        Me.pnlWelcomeDialog.Controls.Add(Me.lblWelcomeTip)
        Me.pnlWelcomeDialog.Controls.Add(Me.cmdWelcomeSystemInformation)
        Me.pnlWelcomeDialog.Controls.Add(Me.lblWelcomeVersion)
        Me.pnlWelcomeDialog.Controls.Add(Me.lblTipHeading)
        Me.pnlWelcomeDialog.Controls.Add(Me.lblWelcomeTitle)
        Me.pnlWelcomeDialog.Location = New System.Drawing.Point(0, 0)
        Me.pnlWelcomeDialog.Name = "pnlWelcomeDialog"
        Me.pnlWelcomeDialog.Size = New System.Drawing.Size(453, 264)
        Me.pnlWelcomeDialog.TabIndex = 3
        '
        'tsWelcome
        '
        Me.tsWelcome.BackColor = System.Drawing.Color.Transparent
        Me.tsWelcome.Dock = System.Windows.Forms.DockStyle.None
        Me.tsWelcome.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsWelcome.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsWelcome.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdWelcomeNew, Me.cmdWelcomeOpen, Me.cmdWelcomePaste, Me.cmdWelcomeHelp})
        Me.tsWelcome.Location = New System.Drawing.Point(16, 72)
        Me.tsWelcome.Name = "tsWelcome"
        Me.tsWelcome.ShowItemToolTips = False
        Me.tsWelcome.Size = New System.Drawing.Size(419, 75)
        Me.tsWelcome.TabIndex = 15
        Me.tsWelcome.Text = "tsWelcome"
        '
        'cmdWelcomeNew
        '
        Me.cmdWelcomeNew.AutoSize = False
        Me.cmdWelcomeNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LastDocumentnxnToolStripMenuItem, Me.FitToWindownxnToolStripMenuItem, Me.ClipboardToolStripMenuItem, Me.ToolStripMenuItem17, Me.X480ToolStripMenuItem, Me.X600ToolStripMenuItem, Me.ToolStripMenuItem24, Me.Letter85x11ToolStripMenuItem, Me.A4ToolStripMenuItem, Me.ToolStripMenuItem25, Me.MoreOptionsToolStripMenuItem})
        Me.cmdWelcomeNew.Image = CType(resources.GetObject("cmdWelcomeNew.Image"), System.Drawing.Image)
        Me.cmdWelcomeNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdWelcomeNew.Margin = New System.Windows.Forms.Padding(8, 1, 8, 2)
        Me.cmdWelcomeNew.Name = "cmdWelcomeNew"
        Me.cmdWelcomeNew.Size = New System.Drawing.Size(88, 72)
        Me.cmdWelcomeNew.Text = "New"
        Me.cmdWelcomeNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'LastDocumentnxnToolStripMenuItem
        '
        Me.LastDocumentnxnToolStripMenuItem.Name = "LastDocumentnxnToolStripMenuItem"
        Me.LastDocumentnxnToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.LastDocumentnxnToolStripMenuItem.Text = "Last Document (nxn)"
        '
        'FitToWindownxnToolStripMenuItem
        '
        Me.FitToWindownxnToolStripMenuItem.Name = "FitToWindownxnToolStripMenuItem"
        Me.FitToWindownxnToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.FitToWindownxnToolStripMenuItem.Text = "Fit To Window (nxn)"
        '
        'ClipboardToolStripMenuItem
        '
        Me.ClipboardToolStripMenuItem.Name = "ClipboardToolStripMenuItem"
        Me.ClipboardToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ClipboardToolStripMenuItem.Text = "Clipboard (nxn)"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(182, 6)
        '
        'X480ToolStripMenuItem
        '
        Me.X480ToolStripMenuItem.Name = "X480ToolStripMenuItem"
        Me.X480ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.X480ToolStripMenuItem.Text = "640x480"
        '
        'X600ToolStripMenuItem
        '
        Me.X600ToolStripMenuItem.Name = "X600ToolStripMenuItem"
        Me.X600ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.X600ToolStripMenuItem.Text = "800x600"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(182, 6)
        '
        'Letter85x11ToolStripMenuItem
        '
        Me.Letter85x11ToolStripMenuItem.Name = "Letter85x11ToolStripMenuItem"
        Me.Letter85x11ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.Letter85x11ToolStripMenuItem.Text = "Letter (8.5""x11"")"
        '
        'A4ToolStripMenuItem
        '
        Me.A4ToolStripMenuItem.Name = "A4ToolStripMenuItem"
        Me.A4ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.A4ToolStripMenuItem.Text = "A4"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(182, 6)
        '
        'MoreOptionsToolStripMenuItem
        '
        Me.MoreOptionsToolStripMenuItem.Name = "MoreOptionsToolStripMenuItem"
        Me.MoreOptionsToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.MoreOptionsToolStripMenuItem.Text = "More Options..."
        '
        'cmdWelcomeOpen
        '
        Me.cmdWelcomeOpen.AutoSize = False
        Me.cmdWelcomeOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmptyToolStripMenuItem1})
        Me.cmdWelcomeOpen.Image = CType(resources.GetObject("cmdWelcomeOpen.Image"), System.Drawing.Image)
        Me.cmdWelcomeOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdWelcomeOpen.Margin = New System.Windows.Forms.Padding(8, 1, 8, 2)
        Me.cmdWelcomeOpen.Name = "cmdWelcomeOpen"
        Me.cmdWelcomeOpen.Size = New System.Drawing.Size(88, 72)
        Me.cmdWelcomeOpen.Text = "Open"
        Me.cmdWelcomeOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'EmptyToolStripMenuItem1
        '
        Me.EmptyToolStripMenuItem1.Enabled = False
        Me.EmptyToolStripMenuItem1.Name = "EmptyToolStripMenuItem1"
        Me.EmptyToolStripMenuItem1.Size = New System.Drawing.Size(116, 22)
        Me.EmptyToolStripMenuItem1.Text = "(Empty)"
        '
        'cmdWelcomePaste
        '
        Me.cmdWelcomePaste.AutoSize = False
        Me.cmdWelcomePaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdWelcomePastePaste, Me.cmdWelcomePasteSelectMonitor, Me.cmdWelcomePasteClipFromScreenshot, Me.ToolStripMenuItem28, Me.cmdWelcomePasteScreenClipping})
        Me.cmdWelcomePaste.Image = CType(resources.GetObject("cmdWelcomePaste.Image"), System.Drawing.Image)
        Me.cmdWelcomePaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdWelcomePaste.Margin = New System.Windows.Forms.Padding(8, 1, 8, 2)
        Me.cmdWelcomePaste.Name = "cmdWelcomePaste"
        Me.cmdWelcomePaste.Size = New System.Drawing.Size(88, 72)
        Me.cmdWelcomePaste.Text = "Paste"
        Me.cmdWelcomePaste.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdWelcomePastePaste
        '
        Me.cmdWelcomePastePaste.Image = CType(resources.GetObject("cmdWelcomePastePaste.Image"), System.Drawing.Image)
        Me.cmdWelcomePastePaste.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdWelcomePastePaste.Name = "cmdWelcomePastePaste"
        Me.cmdWelcomePastePaste.Size = New System.Drawing.Size(194, 22)
        Me.cmdWelcomePastePaste.Text = "Paste"
        '
        'cmdWelcomePasteSelectMonitor
        '
        Me.cmdWelcomePasteSelectMonitor.Enabled = False
        Me.cmdWelcomePasteSelectMonitor.Name = "cmdWelcomePasteSelectMonitor"
        Me.cmdWelcomePasteSelectMonitor.Size = New System.Drawing.Size(194, 22)
        Me.cmdWelcomePasteSelectMonitor.Text = "Select Monitor..."
        '
        'cmdWelcomePasteClipFromScreenshot
        '
        Me.cmdWelcomePasteClipFromScreenshot.Enabled = False
        Me.cmdWelcomePasteClipFromScreenshot.Name = "cmdWelcomePasteClipFromScreenshot"
        Me.cmdWelcomePasteClipFromScreenshot.Size = New System.Drawing.Size(194, 22)
        Me.cmdWelcomePasteClipFromScreenshot.Text = "Clip from Screenshot..."
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(191, 6)
        '
        'cmdWelcomePasteScreenClipping
        '
        Me.cmdWelcomePasteScreenClipping.Name = "cmdWelcomePasteScreenClipping"
        Me.cmdWelcomePasteScreenClipping.Size = New System.Drawing.Size(194, 22)
        Me.cmdWelcomePasteScreenClipping.Text = "Screen Clipping..."
        '
        'cmdWelcomeHelp
        '
        Me.cmdWelcomeHelp.AutoSize = False
        Me.cmdWelcomeHelp.Image = CType(resources.GetObject("cmdWelcomeHelp.Image"), System.Drawing.Image)
        Me.cmdWelcomeHelp.Margin = New System.Windows.Forms.Padding(8, 1, 8, 2)
        Me.cmdWelcomeHelp.Name = "cmdWelcomeHelp"
        Me.cmdWelcomeHelp.Size = New System.Drawing.Size(88, 72)
        Me.cmdWelcomeHelp.Text = "Help"
        Me.cmdWelcomeHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'lblWelcomeMessage
        '
        Me.lblWelcomeMessage.Font = New System.Drawing.Font("Segoe UI Light", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lblWelcomeMessage.Location = New System.Drawing.Point(8, 16)
        Me.lblWelcomeMessage.Name = "lblWelcomeMessage"
        Me.lblWelcomeMessage.Size = New System.Drawing.Size(432, 32)
        Me.lblWelcomeMessage.TabIndex = 14
        Me.lblWelcomeMessage.Text = "Welcome to NPS Image Editor!"
        Me.lblWelcomeMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblWelcomeTip
        '
        Me.lblWelcomeTip.AutoEllipsis = True
        Me.lblWelcomeTip.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lblWelcomeTip.Location = New System.Drawing.Point(24, 176)
        Me.lblWelcomeTip.Name = "lblWelcomeTip"
        Me.lblWelcomeTip.Size = New System.Drawing.Size(400, 72)
        Me.lblWelcomeTip.TabIndex = 13
        Me.lblWelcomeTip.Text = "Tip text goes here."
        '
        'cmdWelcomeSystemInformation
        '
        Me.cmdWelcomeSystemInformation.Image = CType(resources.GetObject("cmdWelcomeSystemInformation.Image"), System.Drawing.Image)
        Me.cmdWelcomeSystemInformation.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cmdWelcomeSystemInformation.Location = New System.Drawing.Point(336, 176)
        Me.cmdWelcomeSystemInformation.Name = "cmdWelcomeSystemInformation"
        Me.cmdWelcomeSystemInformation.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.cmdWelcomeSystemInformation.Size = New System.Drawing.Size(88, 24)
        Me.cmdWelcomeSystemInformation.TabIndex = 12
        Me.cmdWelcomeSystemInformation.Text = "&More..."
        Me.cmdWelcomeSystemInformation.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdWelcomeSystemInformation.UseVisualStyleBackColor = True
        Me.cmdWelcomeSystemInformation.Visible = False
        '
        'lblWelcomeVersion
        '
        Me.lblWelcomeVersion.Location = New System.Drawing.Point(328, 8)
        Me.lblWelcomeVersion.Name = "lblWelcomeVersion"
        Me.lblWelcomeVersion.Size = New System.Drawing.Size(112, 16)
        Me.lblWelcomeVersion.TabIndex = 9
        Me.lblWelcomeVersion.Text = "1.0.0"
        Me.lblWelcomeVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblWelcomeVersion.Visible = False
        '
        'lblTipHeading
        '
        Me.lblTipHeading.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.lblTipHeading.Location = New System.Drawing.Point(24, 152)
        Me.lblTipHeading.Name = "lblTipHeading"
        Me.lblTipHeading.Size = New System.Drawing.Size(176, 16)
        Me.lblTipHeading.TabIndex = 7
        Me.lblTipHeading.Text = "Tip:"
        Me.lblTipHeading.Visible = False
        '
        'lblWelcomeTitle
        '
        Me.lblWelcomeTitle.AutoSize = True
        Me.lblWelcomeTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcomeTitle.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.lblWelcomeTitle.Location = New System.Drawing.Point(64, 16)
        Me.lblWelcomeTitle.Name = "lblWelcomeTitle"
        Me.lblWelcomeTitle.Size = New System.Drawing.Size(191, 25)
        Me.lblWelcomeTitle.TabIndex = 2
        Me.lblWelcomeTitle.Text = "Welcome to NPS 3."
        Me.lblWelcomeTitle.Visible = False
        '
        'pnlWelcomeControls
        '
        Me.pnlWelcomeControls.Controls.Add(Me.chkWelcomeShowAtStartup)
        Me.pnlWelcomeControls.Location = New System.Drawing.Point(0, 224)
        Me.pnlWelcomeControls.Name = "pnlWelcomeControls"
        Me.pnlWelcomeControls.Size = New System.Drawing.Size(453, 40)
        Me.pnlWelcomeControls.TabIndex = 2
        '
        'chkWelcomeShowAtStartup
        '
        Me.chkWelcomeShowAtStartup.AutoSize = True
        Me.chkWelcomeShowAtStartup.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.chkWelcomeShowAtStartup.Location = New System.Drawing.Point(16, 10)
        Me.chkWelcomeShowAtStartup.Name = "chkWelcomeShowAtStartup"
        Me.chkWelcomeShowAtStartup.Size = New System.Drawing.Size(167, 19)
        Me.chkWelcomeShowAtStartup.TabIndex = 4
        Me.chkWelcomeShowAtStartup.Text = "&Show this screen at startup"
        Me.chkWelcomeShowAtStartup.UseVisualStyleBackColor = True
        Me.chkWelcomeShowAtStartup.Visible = False
        '
        'WelcomeScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlWelcome)
        Me.Name = "WelcomeScreen"
        Me.Size = New System.Drawing.Size(626, 480)
        Me.pnlWelcome.ResumeLayout(False)
        Me.pnlWelcomeInner.ResumeLayout(False)
        Me.pnlWelcomeDialog.ResumeLayout(False)
        Me.pnlWelcomeDialog.PerformLayout()
        Me.tsWelcome.ResumeLayout(False)
        Me.tsWelcome.PerformLayout()
        Me.pnlWelcomeControls.ResumeLayout(False)
        Me.pnlWelcomeControls.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlWelcome As Panel
    Friend WithEvents pnlWelcomeInner As Panel
    Friend WithEvents pnlWelcomeDialog As Panel
    Friend WithEvents tsWelcome As ToolStrip
    Friend WithEvents cmdWelcomeNew As ToolStripSplitButton
    Friend WithEvents LastDocumentnxnToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FitToWindownxnToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As ToolStripSeparator
    Friend WithEvents X480ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X600ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As ToolStripSeparator
    Friend WithEvents Letter85x11ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents A4ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As ToolStripSeparator
    Friend WithEvents MoreOptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cmdWelcomeOpen As ToolStripSplitButton
    Friend WithEvents EmptyToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents cmdWelcomePaste As ToolStripSplitButton
    Friend WithEvents cmdWelcomePastePaste As ToolStripMenuItem
    Friend WithEvents cmdWelcomePasteSelectMonitor As ToolStripMenuItem
    Friend WithEvents cmdWelcomePasteClipFromScreenshot As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As ToolStripSeparator
    Friend WithEvents cmdWelcomePasteScreenClipping As ToolStripMenuItem
    Friend WithEvents cmdWelcomeHelp As ToolStripButton
    Friend WithEvents lblWelcomeMessage As Label
    Friend WithEvents lblWelcomeTip As Label
    Friend WithEvents cmdWelcomeSystemInformation As Button
    Friend WithEvents lblWelcomeVersion As Label
    Friend WithEvents lblTipHeading As Label
    Friend WithEvents lblWelcomeTitle As Label
    Friend WithEvents pnlWelcomeControls As Panel
    Friend WithEvents chkWelcomeShowAtStartup As CheckBox
End Class
