Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPyriteFilter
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPyriteFilter))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkChannelAlpha = New System.Windows.Forms.CheckBox()
        Me.chkChannelBlue = New System.Windows.Forms.CheckBox()
        Me.chkChannelGreen = New System.Windows.Forms.CheckBox()
        Me.chkChannelRed = New System.Windows.Forms.CheckBox()
        Me.cmdPreview = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkAutoPreview = New System.Windows.Forms.CheckBox()
        Me.chkFitToFrame = New System.Windows.Forms.CheckBox()
        Me.picFilterPreview = New System.Windows.Forms.PictureBox()
        Me.pnlDialog = New System.Windows.Forms.Panel()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.pnlPreviewBox = New System.Windows.Forms.Panel()
        Me.picFilterPreviewL = New System.Windows.Forms.PictureBox()
        Me.pnlChannels = New System.Windows.Forms.Panel()
        Me.pnlCustomControls = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.PopupHelpTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkFullPreview = New System.Windows.Forms.CheckBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.mnuContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuContextExportThumbnail = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.picFilterPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDialog.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlPreviewBox.SuspendLayout()
        CType(Me.picFilterPreviewL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlChannels.SuspendLayout()
        Me.pnlCustomControls.SuspendLayout()
        Me.pnlControls.SuspendLayout()
        Me.mnuContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(0, 12)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 15)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Apply to channels:"
        '
        'chkChannelAlpha
        '
        Me.chkChannelAlpha.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkChannelAlpha.Location = New System.Drawing.Point(221, 40)
        Me.chkChannelAlpha.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkChannelAlpha.Name = "chkChannelAlpha"
        Me.chkChannelAlpha.Size = New System.Drawing.Size(64, 17)
        Me.chkChannelAlpha.TabIndex = 4
        Me.chkChannelAlpha.Text = "Alpha"
        Me.chkChannelAlpha.UseVisualStyleBackColor = True
        '
        'chkChannelBlue
        '
        Me.chkChannelBlue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkChannelBlue.Checked = True
        Me.chkChannelBlue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChannelBlue.Location = New System.Drawing.Point(149, 40)
        Me.chkChannelBlue.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkChannelBlue.Name = "chkChannelBlue"
        Me.chkChannelBlue.Size = New System.Drawing.Size(64, 17)
        Me.chkChannelBlue.TabIndex = 3
        Me.chkChannelBlue.Text = "Blue"
        Me.chkChannelBlue.UseVisualStyleBackColor = True
        '
        'chkChannelGreen
        '
        Me.chkChannelGreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkChannelGreen.Checked = True
        Me.chkChannelGreen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChannelGreen.Location = New System.Drawing.Point(77, 40)
        Me.chkChannelGreen.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkChannelGreen.Name = "chkChannelGreen"
        Me.chkChannelGreen.Size = New System.Drawing.Size(64, 17)
        Me.chkChannelGreen.TabIndex = 2
        Me.chkChannelGreen.Text = "Green"
        Me.chkChannelGreen.UseVisualStyleBackColor = True
        '
        'chkChannelRed
        '
        Me.chkChannelRed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkChannelRed.Checked = True
        Me.chkChannelRed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkChannelRed.Location = New System.Drawing.Point(5, 40)
        Me.chkChannelRed.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkChannelRed.Name = "chkChannelRed"
        Me.chkChannelRed.Size = New System.Drawing.Size(64, 17)
        Me.chkChannelRed.TabIndex = 1
        Me.chkChannelRed.Text = "Red"
        Me.chkChannelRed.UseVisualStyleBackColor = True
        '
        'cmdPreview
        '
        Me.cmdPreview.Location = New System.Drawing.Point(144, 176)
        Me.cmdPreview.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(78, 24)
        Me.cmdPreview.TabIndex = 7
        Me.cmdPreview.Text = "&Preview"
        Me.cmdPreview.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(400, 8)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 24)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'chkAutoPreview
        '
        Me.chkAutoPreview.Location = New System.Drawing.Point(16, 200)
        Me.chkAutoPreview.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkAutoPreview.Name = "chkAutoPreview"
        Me.chkAutoPreview.Size = New System.Drawing.Size(104, 17)
        Me.chkAutoPreview.TabIndex = 6
        Me.chkAutoPreview.Text = "&Auto preview"
        Me.PopupHelpTooltip.SetToolTip(Me.chkAutoPreview, "Check this box to automatically update the preview image with" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your new settings. Note that this may be sl" &
                "ow for larger images.")
        Me.chkAutoPreview.UseVisualStyleBackColor = True
        '
        'chkFitToFrame
        '
        Me.chkFitToFrame.Location = New System.Drawing.Point(16, 176)
        Me.chkFitToFrame.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkFitToFrame.Name = "chkFitToFrame"
        Me.chkFitToFrame.Size = New System.Drawing.Size(104, 17)
        Me.chkFitToFrame.TabIndex = 5
        Me.chkFitToFrame.Text = "&Fit to frame"
        Me.PopupHelpTooltip.SetToolTip(Me.chkFitToFrame, "Check this option in order to see the entire image at once and to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "improve preview performanc" &
                "e." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Uncheck this option to view the image pixel for pixel.")
        Me.chkFitToFrame.UseVisualStyleBackColor = True
        '
        'picFilterPreview
        '
        Me.picFilterPreview.BackColor = System.Drawing.Color.DarkRed
        Me.picFilterPreview.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.picFilterPreview.Location = New System.Drawing.Point(0, 0)
        Me.picFilterPreview.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.picFilterPreview.Name = "picFilterPreview"
        Me.picFilterPreview.Size = New System.Drawing.Size(50, 50)
        Me.picFilterPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picFilterPreview.TabIndex = 2
        Me.picFilterPreview.TabStop = False
        '
        'pnlDialog
        '
        Me.pnlDialog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDialog.BackColor = System.Drawing.Color.Transparent
        Me.pnlDialog.Controls.Add(Me.pnlPreview)
        Me.pnlDialog.Controls.Add(Me.pnlChannels)
        Me.pnlDialog.Controls.Add(Me.pnlCustomControls)
        Me.pnlDialog.Location = New System.Drawing.Point(0, 0)
        Me.pnlDialog.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlDialog.Name = "pnlDialog"
        Me.pnlDialog.Size = New System.Drawing.Size(576, 224)
        Me.pnlDialog.TabIndex = 7
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.cmdPreview)
        Me.pnlPreview.Controls.Add(Me.chkAutoPreview)
        Me.pnlPreview.Controls.Add(Me.chkFitToFrame)
        Me.pnlPreview.Controls.Add(Me.pnlPreviewBox)
        Me.pnlPreview.Location = New System.Drawing.Point(344, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(232, 248)
        Me.pnlPreview.TabIndex = 18
        '
        'pnlPreviewBox
        '
        Me.pnlPreviewBox.BackgroundImage = CType(resources.GetObject("pnlPreviewBox.BackgroundImage"), System.Drawing.Image)
        Me.pnlPreviewBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPreviewBox.Controls.Add(Me.picFilterPreview)
        Me.pnlPreviewBox.Controls.Add(Me.picFilterPreviewL)
        Me.pnlPreviewBox.Location = New System.Drawing.Point(16, 8)
        Me.pnlPreviewBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlPreviewBox.Name = "pnlPreviewBox"
        Me.pnlPreviewBox.Size = New System.Drawing.Size(204, 154)
        Me.pnlPreviewBox.TabIndex = 3
        '
        'picFilterPreviewL
        '
        Me.picFilterPreviewL.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.picFilterPreviewL.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.picFilterPreviewL.Location = New System.Drawing.Point(0, 0)
        Me.picFilterPreviewL.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.picFilterPreviewL.Name = "picFilterPreviewL"
        Me.picFilterPreviewL.Size = New System.Drawing.Size(136, 128)
        Me.picFilterPreviewL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picFilterPreviewL.TabIndex = 3
        Me.picFilterPreviewL.TabStop = False
        '
        'pnlChannels
        '
        Me.pnlChannels.Controls.Add(Me.Label2)
        Me.pnlChannels.Controls.Add(Me.chkChannelAlpha)
        Me.pnlChannels.Controls.Add(Me.chkChannelBlue)
        Me.pnlChannels.Controls.Add(Me.chkChannelGreen)
        Me.pnlChannels.Controls.Add(Me.chkChannelRed)
        Me.pnlChannels.Location = New System.Drawing.Point(16, 160)
        Me.pnlChannels.Name = "pnlChannels"
        Me.pnlChannels.Size = New System.Drawing.Size(328, 64)
        Me.pnlChannels.TabIndex = 17
        '
        'pnlCustomControls
        '
        Me.pnlCustomControls.Controls.Add(Me.Label1)
        Me.pnlCustomControls.Location = New System.Drawing.Point(16, 16)
        Me.pnlCustomControls.Name = "pnlCustomControls"
        Me.pnlCustomControls.Size = New System.Drawing.Size(328, 144)
        Me.pnlCustomControls.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(312, 128)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "No custom controls have been defined."
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(488, 8)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 24)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkFullPreview
        '
        Me.chkFullPreview.Location = New System.Drawing.Point(360, 224)
        Me.chkFullPreview.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.chkFullPreview.Name = "chkFullPreview"
        Me.chkFullPreview.Size = New System.Drawing.Size(160, 17)
        Me.chkFullPreview.TabIndex = 11
        Me.chkFullPreview.Text = "&Immediate preview"
        Me.PopupHelpTooltip.SetToolTip(Me.chkFullPreview, "Check this box to automatically update the preview image with" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "your new settings. Note that this may be sl" &
                "ow for larger images.")
        Me.chkFullPreview.UseVisualStyleBackColor = True
        Me.chkFullPreview.Visible = False
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.Controls.Add(Me.cmdReset)
        Me.pnlControls.Controls.Add(Me.cmdOK)
        Me.pnlControls.Controls.Add(Me.cmdCancel)
        Me.pnlControls.Location = New System.Drawing.Point(0, 245)
        Me.pnlControls.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(576, 40)
        Me.pnlControls.TabIndex = 9
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(8, 8)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(80, 24)
        Me.cmdReset.TabIndex = 8
        Me.cmdReset.Text = "&Reset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'mnuContext
        '
        Me.mnuContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextExportThumbnail})
        Me.mnuContext.Name = "mnuContext"
        Me.mnuContext.Size = New System.Drawing.Size(176, 26)
        '
        'mnuContextExportThumbnail
        '
        Me.mnuContextExportThumbnail.Name = "mnuContextExportThumbnail"
        Me.mnuContextExportThumbnail.Size = New System.Drawing.Size(175, 22)
        Me.mnuContextExportThumbnail.Text = "Export thumbnail..."
        '
        'frmPyriteFilter
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(576, 285)
        Me.Controls.Add(Me.chkFullPreview)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.pnlDialog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPyriteFilter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "extension_name"
        CType(Me.picFilterPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDialog.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreviewBox.ResumeLayout(False)
        Me.pnlPreviewBox.PerformLayout()
        CType(Me.picFilterPreviewL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlChannels.ResumeLayout(False)
        Me.pnlChannels.PerformLayout()
        Me.pnlCustomControls.ResumeLayout(False)
        Me.pnlControls.ResumeLayout(False)
        Me.mnuContext.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents chkChannelAlpha As CheckBox
    Friend WithEvents chkChannelBlue As CheckBox
    Friend WithEvents chkChannelGreen As CheckBox
    Friend WithEvents chkChannelRed As CheckBox
    Friend WithEvents cmdPreview As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents chkAutoPreview As CheckBox
    Friend WithEvents chkFitToFrame As CheckBox
    Friend WithEvents picFilterPreview As PictureBox
    Friend WithEvents pnlDialog As Panel
    Friend WithEvents pnlPreviewBox As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents PopupHelpTooltip As ToolTip
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdReset As Button
    Friend WithEvents picFilterPreviewL As PictureBox
    Friend WithEvents pnlCustomControls As Panel
    Friend WithEvents pnlChannels As Panel
    Friend WithEvents pnlPreview As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents chkFullPreview As CheckBox
    Friend WithEvents mnuContextExportThumbnail As ToolStripMenuItem
End Class
