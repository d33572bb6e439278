<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBadInstall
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBadInstall))
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtTitle = New System.Windows.Forms.RichTextBox()
        Me.BottomPanelTopLine = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optClose = New System.Windows.Forms.RadioButton()
        Me.optContinue = New System.Windows.Forms.RadioButton()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.PanelBottomBorder = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.BottomPanelTopLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdContinue
        '
        Me.cmdContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdContinue.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdContinue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdContinue.ForeColor = System.Drawing.Color.White
        Me.cmdContinue.Location = New System.Drawing.Point(488, 413)
        Me.cmdContinue.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(136, 48)
        Me.cmdContinue.TabIndex = 1
        Me.cmdContinue.Text = "&Continue"
        Me.cmdContinue.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Panel1.Controls.Add(Me.txtTitle)
        Me.Panel1.Controls.Add(Me.BottomPanelTopLine)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(639, 94)
        Me.Panel1.TabIndex = 2
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.Font = New System.Drawing.Font("Segoe UI", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.ForeColor = System.Drawing.Color.White
        Me.txtTitle.Location = New System.Drawing.Point(0, 11)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.ReadOnly = True
        Me.txtTitle.Size = New System.Drawing.Size(636, 80)
        Me.txtTitle.TabIndex = 6
        Me.txtTitle.Text = " :(  Well that's different..."
        '
        'BottomPanelTopLine
        '
        Me.BottomPanelTopLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.BottomPanelTopLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanelTopLine.Location = New System.Drawing.Point(0, 92)
        Me.BottomPanelTopLine.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BottomPanelTopLine.Name = "BottomPanelTopLine"
        Me.BottomPanelTopLine.Size = New System.Drawing.Size(639, 2)
        Me.BottomPanelTopLine.TabIndex = 5
        Me.BottomPanelTopLine.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 288)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(600, 26)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Please choose an option below and click ""Continue""."
        '
        'optClose
        '
        Me.optClose.AutoSize = True
        Me.optClose.Checked = True
        Me.optClose.Location = New System.Drawing.Point(24, 364)
        Me.optClose.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optClose.Name = "optClose"
        Me.optClose.Size = New System.Drawing.Size(163, 25)
        Me.optClose.TabIndex = 12
        Me.optClose.TabStop = True
        Me.optClose.Text = "Close %APPTITLE%."
        Me.optClose.UseVisualStyleBackColor = True
        '
        'optContinue
        '
        Me.optContinue.AutoSize = True
        Me.optContinue.Location = New System.Drawing.Point(24, 327)
        Me.optContinue.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optContinue.Name = "optContinue"
        Me.optContinue.Size = New System.Drawing.Size(382, 25)
        Me.optContinue.TabIndex = 11
        Me.optContinue.Text = "Attempt to run %APPTITLE%, ignoring the problem."
        Me.optContinue.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(24, 116)
        Me.lblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(588, 156)
        Me.lblMessage.TabIndex = 15
        Me.lblMessage.Text = resources.GetString("lblMessage.Text")
        '
        'PanelBottomBorder
        '
        Me.PanelBottomBorder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBottomBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBottomBorder.Location = New System.Drawing.Point(0, 412)
        Me.PanelBottomBorder.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelBottomBorder.Name = "PanelBottomBorder"
        Me.PanelBottomBorder.Size = New System.Drawing.Size(639, 2)
        Me.PanelBottomBorder.TabIndex = 16
        Me.PanelBottomBorder.TabStop = False
        Me.PanelBottomBorder.Visible = False
        '
        'frmBadInstall
        '
        Me.AcceptButton = Me.cmdContinue
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(639, 478)
        Me.Controls.Add(Me.PanelBottomBorder)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.optClose)
        Me.Controls.Add(Me.optContinue)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdContinue)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBadInstall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NPS"
        Me.Panel1.ResumeLayout(False)
        CType(Me.BottomPanelTopLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBottomBorder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdContinue As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BottomPanelTopLine As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents optClose As RadioButton
    Friend WithEvents optContinue As RadioButton
    Friend WithEvents lblMessage As Label
    Friend WithEvents PanelBottomBorder As PictureBox
    Friend WithEvents txtTitle As RichTextBox
End Class
