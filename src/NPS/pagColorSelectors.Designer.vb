<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagColorSelectors
    Inherits DialogPage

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagColorSelectors))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstColorSelectors = New System.Windows.Forms.CheckedListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdResetToDefaults = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(408, 64)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'lstColorSelectors
        '
        Me.lstColorSelectors.CheckOnClick = True
        Me.lstColorSelectors.FormattingEnabled = True
        Me.lstColorSelectors.Location = New System.Drawing.Point(16, 40)
        Me.lstColorSelectors.Name = "lstColorSelectors"
        Me.lstColorSelectors.Size = New System.Drawing.Size(408, 184)
        Me.lstColorSelectors.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "The following color selectors are available:"
        '
        'cmdResetToDefaults
        '
        Me.cmdResetToDefaults.Location = New System.Drawing.Point(16, 296)
        Me.cmdResetToDefaults.Name = "cmdResetToDefaults"
        Me.cmdResetToDefaults.Size = New System.Drawing.Size(96, 24)
        Me.cmdResetToDefaults.TabIndex = 3
        Me.cmdResetToDefaults.Text = "&Reset"
        Me.cmdResetToDefaults.UseVisualStyleBackColor = True
        '
        'pagColorSelectors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdResetToDefaults)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstColorSelectors)
        Me.Controls.Add(Me.Label2)
        Me.Name = "pagColorSelectors"
        Me.Size = New System.Drawing.Size(472, 328)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As Label
    Friend WithEvents lstColorSelectors As CheckedListBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmdResetToDefaults As Button
End Class
