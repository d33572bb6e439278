<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHelp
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
        Me.components = New System.ComponentModel.Container()
        Me.wb = New System.Windows.Forms.WebBrowser()
        Me.tmrLoad = New System.Windows.Forms.Timer(Me.components)
        Me.picSpinner = New System.Windows.Forms.PictureBox()
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wb
        '
        Me.wb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wb.Location = New System.Drawing.Point(0, 0)
        Me.wb.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb.Name = "wb"
        Me.wb.Size = New System.Drawing.Size(744, 561)
        Me.wb.TabIndex = 2
        '
        'tmrLoad
        '
        Me.tmrLoad.Enabled = True
        Me.tmrLoad.Interval = 500
        '
        'picSpinner
        '
        Me.picSpinner.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picSpinner.Image = My.Resources.Resources.spinner64
        Me.picSpinner.Location = New System.Drawing.Point(340, 248)
        Me.picSpinner.Name = "picSpinner"
        Me.picSpinner.Size = New System.Drawing.Size(64, 64)
        Me.picSpinner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSpinner.TabIndex = 3
        Me.picSpinner.TabStop = False
        '
        'frmHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(744, 561)
        Me.Controls.Add(Me.picSpinner)
        Me.Controls.Add(Me.wb)
        Me.MaximizeBox = False
        Me.Name = "frmHelp"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help"
        CType(Me.picSpinner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wb As WebBrowser
    Friend WithEvents tmrLoad As Timer
    Friend WithEvents picSpinner As PictureBox
End Class
