Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Blank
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        pnlToolsBlank = New Panel()
        SuspendLayout()
        ' 
        ' pnlToolsBlank
        ' 
        pnlToolsBlank.Location = New Point(0, 0)
        pnlToolsBlank.Name = "pnlToolsBlank"
        pnlToolsBlank.Size = New Size(64, 88)
        pnlToolsBlank.TabIndex = 2
        ' 
        ' Blank
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(pnlToolsBlank)
        Name = "Blank"
        Size = New Size(64, 88)
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlToolsBlank As Panel
End Class
End Namespace
