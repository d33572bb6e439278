<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileFormatPNG
    Inherits System.Windows.Forms.Form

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboGIFLoader = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkLoadAlphaPalette = New System.Windows.Forms.CheckBox()
        Me.chkSaveGama = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(19, 28)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Loader:"
        '
        'cboGIFLoader
        '
        Me.cboGIFLoader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGIFLoader.Enabled = False
        Me.cboGIFLoader.FormattingEnabled = True
        Me.cboGIFLoader.Items.AddRange(New Object() {"GDI+", "GifBitmapDecoder"})
        Me.cboGIFLoader.Location = New System.Drawing.Point(103, 28)
        Me.cboGIFLoader.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cboGIFLoader.Name = "cboGIFLoader"
        Me.cboGIFLoader.Size = New System.Drawing.Size(335, 23)
        Me.cboGIFLoader.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(271, 144)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(84, 28)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(364, 144)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(84, 28)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Ca&ncel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkLoadAlphaPalette
        '
        Me.chkLoadAlphaPalette.AutoSize = True
        Me.chkLoadAlphaPalette.Location = New System.Drawing.Point(24, 64)
        Me.chkLoadAlphaPalette.Name = "chkLoadAlphaPalette"
        Me.chkLoadAlphaPalette.Size = New System.Drawing.Size(274, 19)
        Me.chkLoadAlphaPalette.TabIndex = 3
        Me.chkLoadAlphaPalette.Text = "Load semitransparent palette as indexed image"
        Me.chkLoadAlphaPalette.UseVisualStyleBackColor = True
        '
        'chkSaveGama
        '
        Me.chkSaveGama.AutoSize = True
        Me.chkSaveGama.Location = New System.Drawing.Point(24, 96)
        Me.chkSaveGama.Name = "chkSaveGama"
        Me.chkSaveGama.Size = New System.Drawing.Size(160, 19)
        Me.chkSaveGama.TabIndex = 6
        Me.chkSaveGama.Text = "Save gamma information"
        Me.chkSaveGama.UseVisualStyleBackColor = True
        '
        'frmFileFormatPNG
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(461, 189)
        Me.Controls.Add(Me.chkSaveGama)
        Me.Controls.Add(Me.chkLoadAlphaPalette)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboGIFLoader)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileFormatPNG"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PNG File Format Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents cboGIFLoader As ComboBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents chkLoadAlphaPalette As CheckBox
    Friend WithEvents chkSaveGama As CheckBox
End Class
