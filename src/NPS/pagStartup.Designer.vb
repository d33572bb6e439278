<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagStartup
    Inherits DialogPage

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
        cboStartupInstanceMode = New ComboBox()
        lblStartup1 = New Label()
        SuspendLayout()
        ' 
        ' cboStartupInstanceMode
        ' 
        cboStartupInstanceMode.BackColor = SystemColors.Window
        cboStartupInstanceMode.Cursor = Cursors.Default
        cboStartupInstanceMode.DropDownStyle = ComboBoxStyle.DropDownList
        cboStartupInstanceMode.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cboStartupInstanceMode.ForeColor = SystemColors.WindowText
        cboStartupInstanceMode.Items.AddRange(New Object() {"Hybrid Instancing"})
        cboStartupInstanceMode.Location = New Point(8, 40)
        cboStartupInstanceMode.Name = "cboStartupInstanceMode"
        cboStartupInstanceMode.RightToLeft = RightToLeft.No
        cboStartupInstanceMode.Size = New Size(361, 22)
        cboStartupInstanceMode.TabIndex = 210
        ' 
        ' lblStartup1
        ' 
        lblStartup1.Cursor = Cursors.Default
        lblStartup1.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        lblStartup1.ForeColor = SystemColors.ControlText
        lblStartup1.Location = New Point(8, 24)
        lblStartup1.Name = "lblStartup1"
        lblStartup1.RightToLeft = RightToLeft.No
        lblStartup1.Size = New Size(337, 17)
        lblStartup1.TabIndex = 209
        lblStartup1.Text = "Instancing mode:"
        ' 
        ' pagStartup
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(cboStartupInstanceMode)
        Controls.Add(lblStartup1)
        Name = "pagStartup"
        Size = New Size(472, 328)
        ResumeLayout(False)
    End Sub

    Public WithEvents cboStartupInstanceMode As ComboBox

    Public WithEvents lblStartup1 As Label
End Class
