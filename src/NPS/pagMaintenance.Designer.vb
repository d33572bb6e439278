<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagMaintenance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagMaintenance))
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.lblTempFileInfo = New System.Windows.Forms.Label
        Me.cmdTempFilesDelete = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(8, 200)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(472, 40)
        Me.Label45.TabIndex = 5
        Me.Label45.Text = "Whenever NPS crashes, it logs crash information to the temp directory. You may su" & _
            "bmit this crash information via the Feedback dialog."
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(8, 184)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(87, 14)
        Me.Label44.TabIndex = 4
        Me.Label44.Text = "Crash Reports"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(8, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(96, 14)
        Me.Label43.TabIndex = 3
        Me.Label43.Text = "Temporary Files"
        '
        'lblTempFileInfo
        '
        Me.lblTempFileInfo.AutoSize = True
        Me.lblTempFileInfo.Location = New System.Drawing.Point(8, 104)
        Me.lblTempFileInfo.Name = "lblTempFileInfo"
        Me.lblTempFileInfo.Size = New System.Drawing.Size(140, 26)
        Me.lblTempFileInfo.TabIndex = 2
        Me.lblTempFileInfo.Text = "Total number of temp files: 0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Total space used: 0 bytes"
        '
        'cmdTempFilesDelete
        '
        Me.cmdTempFilesDelete.Location = New System.Drawing.Point(8, 144)
        Me.cmdTempFilesDelete.Name = "cmdTempFilesDelete"
        Me.cmdTempFilesDelete.Size = New System.Drawing.Size(232, 24)
        Me.cmdTempFilesDelete.TabIndex = 1
        Me.cmdTempFilesDelete.Text = "Delete Temporary Files Now"
        Me.cmdTempFilesDelete.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(472, 64)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = resources.GetString("Label9.Text")
        '
        'pagMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.lblTempFileInfo)
        Me.Controls.Add(Me.cmdTempFilesDelete)
        Me.Controls.Add(Me.Label9)
        Me.Name = "pagMaintenance"
        Me.Size = New System.Drawing.Size(488, 328)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents lblTempFileInfo As System.Windows.Forms.Label
    Friend WithEvents cmdTempFilesDelete As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
