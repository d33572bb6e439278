<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagFileFormats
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cmdFileFormatsDelete = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.cmdFileFormatsConfigure = New System.Windows.Forms.Button()
        Me.lvwFileFormats = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout
        '
        'Button1
        '
        Me.Button1.Enabled = false
        Me.Button1.Location = New System.Drawing.Point(272, 216)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "&Export..."
        Me.Button1.UseVisualStyleBackColor = true
        '
        'cmdFileFormatsDelete
        '
        Me.cmdFileFormatsDelete.Location = New System.Drawing.Point(96, 216)
        Me.cmdFileFormatsDelete.Name = "cmdFileFormatsDelete"
        Me.cmdFileFormatsDelete.Size = New System.Drawing.Size(80, 24)
        Me.cmdFileFormatsDelete.TabIndex = 9
        Me.cmdFileFormatsDelete.Text = "&Delete"
        Me.cmdFileFormatsDelete.UseVisualStyleBackColor = true
        '
        'Button4
        '
        Me.Button4.Enabled = false
        Me.Button4.Location = New System.Drawing.Point(184, 216)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 24)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "&Import..."
        Me.Button4.UseVisualStyleBackColor = true
        '
        'cmdFileFormatsConfigure
        '
        Me.cmdFileFormatsConfigure.Location = New System.Drawing.Point(8, 216)
        Me.cmdFileFormatsConfigure.Name = "cmdFileFormatsConfigure"
        Me.cmdFileFormatsConfigure.Size = New System.Drawing.Size(80, 24)
        Me.cmdFileFormatsConfigure.TabIndex = 7
        Me.cmdFileFormatsConfigure.Text = "&Configure..."
        Me.cmdFileFormatsConfigure.UseVisualStyleBackColor = true
        '
        'lvwFileFormats
        '
        Me.lvwFileFormats.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvwFileFormats.FullRowSelect = true
        Me.lvwFileFormats.Location = New System.Drawing.Point(8, 8)
        Me.lvwFileFormats.MultiSelect = false
        Me.lvwFileFormats.Name = "lvwFileFormats"
        Me.lvwFileFormats.Size = New System.Drawing.Size(472, 200)
        Me.lvwFileFormats.TabIndex = 5
        Me.lvwFileFormats.UseCompatibleStateImageBehavior = false
        Me.lvwFileFormats.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Format Description"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Extension(s)"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Location"
        Me.ColumnHeader3.Width = 100
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Open/Save?"
        Me.ColumnHeader4.Width = 80
        '
        'pagFileFormats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdFileFormatsDelete)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.cmdFileFormatsConfigure)
        Me.Controls.Add(Me.lvwFileFormats)
        Me.Name = "pagFileFormats"
        Me.Size = New System.Drawing.Size(488, 260)
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cmdFileFormatsDelete As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents cmdFileFormatsConfigure As System.Windows.Forms.Button
    Friend WithEvents lvwFileFormats As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
End Class
