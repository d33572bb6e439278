<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblLoadingItem = New System.Windows.Forms.Label()
        Me.lblLoadingSubItem = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLoadingItem
        '
        Me.lblLoadingItem.AutoEllipsis = True
        Me.lblLoadingItem.Location = New System.Drawing.Point(14, 14)
        Me.lblLoadingItem.Name = "lblLoadingItem"
        Me.lblLoadingItem.Size = New System.Drawing.Size(372, 18)
        Me.lblLoadingItem.TabIndex = 0
        Me.lblLoadingItem.Text = "Please wait..."
        '
        'lblLoadingSubItem
        '
        Me.lblLoadingSubItem.AutoEllipsis = True
        Me.lblLoadingSubItem.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblLoadingSubItem.Location = New System.Drawing.Point(14, 34)
        Me.lblLoadingSubItem.Name = "lblLoadingSubItem"
        Me.lblLoadingSubItem.Size = New System.Drawing.Size(372, 18)
        Me.lblLoadingSubItem.TabIndex = 1
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 66)
        Me.Controls.Add(Me.lblLoadingSubItem)
        Me.Controls.Add(Me.lblLoadingItem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NPS Installer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLoadingItem As System.Windows.Forms.Label
    Friend WithEvents lblLoadingSubItem As System.Windows.Forms.Label
End Class
