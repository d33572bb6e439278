Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Eraser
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
        Me.pnlToolsEraser = New System.Windows.Forms.Panel
        Me.tbEraserIntensity = New System.Windows.Forms.TrackBar
        Me.pnlToolsEraser.SuspendLayout()
        CType(Me.tbEraserIntensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlToolsEraser
        '
        Me.pnlToolsEraser.Controls.Add(Me.tbEraserIntensity)
        Me.pnlToolsEraser.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolsEraser.Name = "pnlToolsEraser"
        Me.pnlToolsEraser.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsEraser.TabIndex = 14
        '
        'tbEraserIntensity
        '
        Me.tbEraserIntensity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.tbEraserIntensity.AutoSize = False
        Me.tbEraserIntensity.Location = New System.Drawing.Point(16, 8)
        Me.tbEraserIntensity.Maximum = 255
        Me.tbEraserIntensity.Minimum = 1
        Me.tbEraserIntensity.Name = "tbEraserIntensity"
        Me.tbEraserIntensity.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbEraserIntensity.Size = New System.Drawing.Size(40, 72)
        Me.tbEraserIntensity.TabIndex = 0
        Me.tbEraserIntensity.TickFrequency = 25
        Me.tbEraserIntensity.Value = 255
        '
        'Eraser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlToolsEraser)
        Me.Name = "Eraser"
        Me.Size = New System.Drawing.Size(64, 88)
        Me.pnlToolsEraser.ResumeLayout(False)
        CType(Me.tbEraserIntensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlToolsEraser As System.Windows.Forms.Panel
    Friend WithEvents tbEraserIntensity As System.Windows.Forms.TrackBar

End Class
End Namespace
