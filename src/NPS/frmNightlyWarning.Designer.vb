<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNightlyWarning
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmNightlyWarning))
        cmdOK = New Button()
        cmdCancel = New Button()
        Label1 = New Label()
        Label2 = New Label()
        SuspendLayout()
        ' 
        ' cmdOK
        ' 
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(19, 286)
        cmdOK.Margin = New Padding(4, 3, 4, 3)
        cmdOK.Name = "cmdOK"
        cmdOK.Size = New Size(551, 37)
        cmdOK.TabIndex = 0
        cmdOK.Text = "I accept. Let me try the latest functionality!"
        cmdOK.UseVisualStyleBackColor = True
        ' 
        ' cmdCancel
        ' 
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(19, 332)
        cmdCancel.Margin = New Padding(4, 3, 4, 3)
        cmdCancel.Name = "cmdCancel"
        cmdCancel.Size = New Size(551, 37)
        cmdCancel.TabIndex = 1
        cmdCancel.Text = "I don't accept. Get me out of here!"
        cmdCancel.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.Font = New Font("Segoe UI", 21.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label1.ForeColor = Color.Red
        Label1.Location = New Point(19, 18)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(549, 54)
        Label1.TabIndex = 2
        Label1.Text = "Nightly Build Warning!"
        Label1.TextAlign = ContentAlignment.TopCenter
        ' 
        ' Label2
        ' 
        Label2.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label2.Location = New Point(19, 72)
        Label2.Margin = New Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New Size(549, 200)
        Label2.TabIndex = 3
        Label2.Text = resources.GetString("Label2.Text")
        ' 
        ' frmNightlyWarning
        ' 
        AcceptButton = cmdOK
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.White
        CancelButton = cmdCancel
        ClientSize = New Size(590, 384)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Controls.Add(cmdCancel)
        Controls.Add(cmdOK)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Margin = New Padding(4, 3, 4, 3)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmNightlyWarning"
        StartPosition = FormStartPosition.CenterScreen
        Text = "NPS Image Editor"
        ResumeLayout(False)
    End Sub

    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
End Class
