<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExtensionProcessing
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
        lblStatus = New Label()
        cmdCancel = New Button()
        prgBar = New ProgressBar()
        Me.SuspendLayout()
        ' 
        ' lblStatus
        ' 
        lblStatus.Location = New Point(19, 18)
        lblStatus.Margin = New Padding(4, 0, 4, 0)
        lblStatus.Name = "lblStatus"
        lblStatus.Size = New Size(345, 65)
        lblStatus.TabIndex = 0
        lblStatus.Text = "STATUS"
        ' 
        ' cmdCancel
        ' 
        cmdCancel.Anchor = AnchorStyles.Bottom
        cmdCancel.Location = New Point(149, 92)
        cmdCancel.Margin = New Padding(4, 3, 4, 3)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(93, 28)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "&Cancel"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' prgBar
        ' 
        prgBar.Location = New Point(19, 55)
        prgBar.Margin = New Padding(4, 3, 4, 3)
        prgBar.Name = "prgBar"
        prgBar.Size = New Size(345, 18)
        prgBar.Style = ProgressBarStyle.Continuous
        prgBar.TabIndex = 2
        ' 
        ' frmExtensionProcessing
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(386, 133)
        Controls.Add(prgBar)
        Controls.Add(cmdCancel)
        Controls.Add(lblStatus)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(4, 3, 4, 3)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmExtensionProcessing"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Text = "extension_name"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblStatus As Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents prgBar As ProgressBar
End Class
