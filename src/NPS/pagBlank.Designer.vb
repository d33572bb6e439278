<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagBlank
    Inherits NPS.DialogPage

    'Dialog overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagBlank))
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblLoadError = New System.Windows.Forms.Label()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(220, 80)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picIcon.TabIndex = 201
        Me.picIcon.TabStop = False
        '
        'lblLoadError
        '
        Me.lblLoadError.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoadError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadError.Location = New System.Drawing.Point(-8, 120)
        Me.lblLoadError.Name = "lblLoadError"
        Me.lblLoadError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadError.Size = New System.Drawing.Size(488, 128)
        Me.lblLoadError.TabIndex = 200
        Me.lblLoadError.Text = "New Page Template"
        Me.lblLoadError.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pagBlank
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblLoadError)
        Me.Name = "pagBlank"
        Me.Size = New System.Drawing.Size(472, 328)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picIcon As PictureBox
    Public WithEvents lblLoadError As Label
End Class
