Namespace WinForms.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueSlider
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
        Me.lblValue = New System.Windows.Forms.Label()
        Me.sldValue = New System.Windows.Forms.TrackBar()
        Me.lblCaption = New System.Windows.Forms.Label()
        CType(Me.sldValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblValue
        '
        Me.lblValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblValue.Location = New System.Drawing.Point(293, 0)
        Me.lblValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(80, 18)
        Me.lblValue.TabIndex = 17
        Me.lblValue.Text = "0"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sldValue
        '
        Me.sldValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldValue.Location = New System.Drawing.Point(0, 28)
        Me.sldValue.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.sldValue.Maximum = 255
        Me.sldValue.Minimum = -255
        Me.sldValue.Name = "sldValue"
        Me.sldValue.Size = New System.Drawing.Size(373, 45)
        Me.sldValue.TabIndex = 15
        Me.sldValue.TickFrequency = 8
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(0, 0)
        Me.lblCaption.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(67, 15)
        Me.lblCaption.TabIndex = 16
        Me.lblCaption.Text = "ValueSlider:"
        '
        'ValueSlider
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.sldValue)
        Me.Controls.Add(Me.lblCaption)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "ValueSlider"
        Me.Size = New System.Drawing.Size(373, 72)
        CType(Me.sldValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblValue As Label
    Friend WithEvents sldValue As TrackBar
    Friend WithEvents lblCaption As Label
End Class
End Namespace
