<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmCropFit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        pnlControls = New Panel()
        cmdCancel = New Button()
        cmdOK = New Button()
        pnlDialogBody = New Panel()
        lblWarning = New Label()
        tsCropFitTarget = New ToolStrip()
        ToolStripLabel1 = New ToolStripLabel()
        pnlSource = New FlowLayoutPanel()
        PanelBottomBorder = New PictureBox()
        pnlControls.SuspendLayout()
        pnlDialogBody.SuspendLayout()
        tsCropFitTarget.SuspendLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' pnlControls
        ' 
        pnlControls.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlControls.BackColor = Color.Transparent
        pnlControls.Controls.Add(cmdCancel)
        pnlControls.Controls.Add(cmdOK)
        pnlControls.Location = New Point(1, 246)
        pnlControls.Name = "pnlControls"
        pnlControls.Size = New Size(354, 40)
        pnlControls.TabIndex = 9
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(269, 8)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(80, 24)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' cmdOK
        ' 
        cmdOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(181, 8)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(80, 24)
        cmdOK.TabIndex = 0
        cmdOK.Text = "&OK"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' pnlDialogBody
        ' 
        pnlDialogBody.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlDialogBody.BackColor = Color.Transparent
        pnlDialogBody.Controls.Add(lblWarning)
        pnlDialogBody.Controls.Add(tsCropFitTarget)
        pnlDialogBody.Controls.Add(pnlSource)
        pnlDialogBody.Controls.Add(PanelBottomBorder)
        pnlDialogBody.Location = New Point(1, -1)
        pnlDialogBody.Name = "pnlDialogBody"
        pnlDialogBody.Size = New Size(354, 247)
        pnlDialogBody.TabIndex = 10
        ' 
        ' lblWarning
        ' 
        lblWarning.BackColor = SystemColors.Info
        lblWarning.BorderStyle = BorderStyle.FixedSingle
        lblWarning.ForeColor = SystemColors.InfoText
        lblWarning.Location = New Point(8, 216)
        lblWarning.Name = "lblWarning"
        lblWarning.Padding = New Padding(2)
        lblWarning.Size = New Size(336, 24)
        lblWarning.TabIndex = 12
        lblWarning.Text = "warning"
        lblWarning.TextAlign = ContentAlignment.MiddleLeft
        lblWarning.Visible = False
        ' 
        ' tsCropFitTarget
        ' 
        tsCropFitTarget.AutoSize = False
        tsCropFitTarget.Dock = DockStyle.None
        tsCropFitTarget.GripStyle = ToolStripGripStyle.Hidden
        tsCropFitTarget.Items.AddRange(New ToolStripItem() {ToolStripLabel1})
        tsCropFitTarget.Location = New Point(8, 8)
        tsCropFitTarget.Name = "tsCropFitTarget"
        tsCropFitTarget.Size = New Size(336, 24)
        tsCropFitTarget.TabIndex = 11
        tsCropFitTarget.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(54, 21)
        ToolStripLabel1.Text = "Crop/Fit:"
        ' 
        ' pnlSource
        ' 
        pnlSource.Location = New Point(8, 40)
        pnlSource.Name = "pnlSource"
        pnlSource.Size = New Size(336, 176)
        pnlSource.TabIndex = 10
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Dock = DockStyle.Bottom
        PanelBottomBorder.Location = New Point(0, 246)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New Size(354, 1)
        PanelBottomBorder.TabIndex = 8
        PanelBottomBorder.TabStop = False
        ' 
        ' frmCropFit
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = cmdCancel
        ClientSize = New Size(355, 286)
        Controls.Add(pnlControls)
        Controls.Add(pnlDialogBody)
        Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmCropFit"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Crop and Fit"
        pnlControls.ResumeLayout(False)
        pnlDialogBody.ResumeLayout(False)
        tsCropFitTarget.ResumeLayout(False)
        tsCropFitTarget.PerformLayout()
        CType(PanelBottomBorder, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents pnlDialogBody As Panel
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents pnlSource As FlowLayoutPanel
    Friend WithEvents tsCropFitTarget As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents lblWarning As Label
End Class
