<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEULA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEULA))
        wb = New System.Windows.Forms.WebBrowser()
        cmdContinue = New System.Windows.Forms.Button()
        chkAccept = New System.Windows.Forms.CheckBox()
        PanelBottomBorder = New System.Windows.Forms.PictureBox()
        cmdClose = New System.Windows.Forms.Button()
        CType(PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' wb
        ' 
        wb.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        wb.Location = New System.Drawing.Point(0, 0)
        wb.Margin = New System.Windows.Forms.Padding(4)
        wb.MinimumSize = New System.Drawing.Size(30, 32)
        wb.Name = "wb"
        wb.Size = New System.Drawing.Size(622, 463)
        wb.TabIndex = 0
        ' 
        ' cmdContinue
        ' 
        cmdContinue.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        cmdContinue.BackColor = Color.FromArgb(221, 122, 1)
        cmdContinue.Enabled = False
        cmdContinue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        cmdContinue.ForeColor = Color.White
        cmdContinue.Location = New System.Drawing.Point(465, 484)
        cmdContinue.Margin = New System.Windows.Forms.Padding(4)
        cmdContinue.Name = "cmdContinue"
        cmdContinue.Size = New System.Drawing.Size(144, 63)
        cmdContinue.TabIndex = 3
        cmdContinue.Text = "&Start NPS"
        cmdContinue.UseVisualStyleBackColor = False
        ' 
        ' chkAccept
        ' 
        chkAccept.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        chkAccept.AutoSize = True
        chkAccept.Location = New System.Drawing.Point(12, 479)
        chkAccept.Margin = New System.Windows.Forms.Padding(4)
        chkAccept.Name = "chkAccept"
        chkAccept.Size = New System.Drawing.Size(439, 25)
        chkAccept.TabIndex = 1
        chkAccept.Text = "I have read the above agreement and accept all of its terms."
        chkAccept.UseVisualStyleBackColor = True
        ' 
        ' PanelBottomBorder
        ' 
        PanelBottomBorder.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        PanelBottomBorder.BackColor = SystemColors.ControlDark
        PanelBottomBorder.Location = New System.Drawing.Point(0, 463)
        PanelBottomBorder.Margin = New System.Windows.Forms.Padding(4)
        PanelBottomBorder.Name = "PanelBottomBorder"
        PanelBottomBorder.Size = New System.Drawing.Size(627, 1)
        PanelBottomBorder.TabIndex = 9
        PanelBottomBorder.TabStop = False
        PanelBottomBorder.Visible = False
        ' 
        ' cmdClose
        ' 
        cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        cmdClose.BackColor = Color.FromArgb(221, 122, 1)
        cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        cmdClose.ForeColor = Color.White
        cmdClose.Location = New System.Drawing.Point(12, 509)
        cmdClose.Margin = New System.Windows.Forms.Padding(4)
        cmdClose.Name = "cmdClose"
        cmdClose.Size = New System.Drawing.Size(132, 38)
        cmdClose.TabIndex = 2
        cmdClose.Text = "E&xit"
        cmdClose.UseVisualStyleBackColor = False
        ' 
        ' frmEULA
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(96F, 96F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        BackColor = Color.White
        CancelButton = cmdClose
        ClientSize = New System.Drawing.Size(624, 561)
        Controls.Add(cmdContinue)
        Controls.Add(cmdClose)
        Controls.Add(PanelBottomBorder)
        Controls.Add(chkAccept)
        Controls.Add(wb)
        Font = New System.Drawing.Font("Segoe UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        ForeColor = Color.Black
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New System.Windows.Forms.Padding(4)
        MinimumSize = New System.Drawing.Size(640, 600)
        Name = "frmEULA"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "NPS Image Editor - End User License Agreement"
        CType(PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents wb As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdContinue As Button
    Friend WithEvents chkAccept As CheckBox
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents cmdClose As Button
End Class
