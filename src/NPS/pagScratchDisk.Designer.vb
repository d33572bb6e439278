<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagScratchDisk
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
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optUndoRedoLocationRAM = New System.Windows.Forms.RadioButton()
        Me.optUndoRedoLocationDisk = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboUndoRedoFormat = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(8, 160)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(332, 13)
        Me.Label54.TabIndex = 14
        Me.Label54.Text = "Raw Bitmap uses more disk space but less CPU resources than PNG"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.optUndoRedoLocationRAM)
        Me.Panel3.Controls.Add(Me.optUndoRedoLocationDisk)
        Me.Panel3.Location = New System.Drawing.Point(8, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(464, 96)
        Me.Panel3.TabIndex = 12
        '
        'optUndoRedoLocationRAM
        '
        Me.optUndoRedoLocationRAM.AutoSize = True
        Me.optUndoRedoLocationRAM.Location = New System.Drawing.Point(0, 32)
        Me.optUndoRedoLocationRAM.Name = "optUndoRedoLocationRAM"
        Me.optUndoRedoLocationRAM.Size = New System.Drawing.Size(49, 17)
        Me.optUndoRedoLocationRAM.TabIndex = 10
        Me.optUndoRedoLocationRAM.TabStop = True
        Me.optUndoRedoLocationRAM.Text = "RAM"
        Me.optUndoRedoLocationRAM.UseVisualStyleBackColor = True
        '
        'optUndoRedoLocationDisk
        '
        Me.optUndoRedoLocationDisk.AutoSize = True
        Me.optUndoRedoLocationDisk.Location = New System.Drawing.Point(0, 8)
        Me.optUndoRedoLocationDisk.Name = "optUndoRedoLocationDisk"
        Me.optUndoRedoLocationDisk.Size = New System.Drawing.Size(175, 17)
        Me.optUndoRedoLocationDisk.TabIndex = 9
        Me.optUndoRedoLocationDisk.TabStop = True
        Me.optUndoRedoLocationDisk.Text = "Secondary storage (temp folder)"
        Me.optUndoRedoLocationDisk.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(139, 14)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Undo snapshot location:"
        '
        'cboUndoRedoFormat
        '
        Me.cboUndoRedoFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUndoRedoFormat.FormattingEnabled = True
        Me.cboUndoRedoFormat.Items.AddRange(New Object() {"Raw Bitmap (faster)", "PNG (less disk usage)"})
        Me.cboUndoRedoFormat.Location = New System.Drawing.Point(184, 136)
        Me.cboUndoRedoFormat.Name = "cboUndoRedoFormat"
        Me.cboUndoRedoFormat.Size = New System.Drawing.Size(224, 21)
        Me.cboUndoRedoFormat.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(141, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Image data snapshot format:"
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.Red
        Me.Label25.Location = New System.Drawing.Point(0, 56)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(464, 32)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "Note that putting the scratch location on a RAM disk or other volatile location w" &
    "ill prevent document recovery from working."
        '
        'pagScratchDisk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label54)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cboUndoRedoFormat)
        Me.Controls.Add(Me.Label15)
        Me.Name = "pagScratchDisk"
        Me.Size = New System.Drawing.Size(480, 190)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optUndoRedoLocationRAM As System.Windows.Forms.RadioButton
    Friend WithEvents optUndoRedoLocationDisk As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboUndoRedoFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label

End Class
