<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFileFormatGIF
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileFormatGIF))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboGIFLoader = New System.Windows.Forms.ComboBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.chkAlwaysLoadFrames = New System.Windows.Forms.CheckBox()
        Me.cboGIFEncoder = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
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
        Me.cmdOK.Location = New System.Drawing.Point(271, 288)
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
        Me.cmdCancel.Location = New System.Drawing.Point(364, 288)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(84, 28)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Ca&ncel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'chkAlwaysLoadFrames
        '
        Me.chkAlwaysLoadFrames.AutoSize = True
        Me.chkAlwaysLoadFrames.Location = New System.Drawing.Point(24, 240)
        Me.chkAlwaysLoadFrames.Name = "chkAlwaysLoadFrames"
        Me.chkAlwaysLoadFrames.Size = New System.Drawing.Size(372, 19)
        Me.chkAlwaysLoadFrames.TabIndex = 3
        Me.chkAlwaysLoadFrames.Text = "Always load GIFs as multi-frame (disables truecolor GIF detection)"
        Me.chkAlwaysLoadFrames.UseVisualStyleBackColor = True
        Me.chkAlwaysLoadFrames.Visible = False
        '
        'cboGIFEncoder
        '
        Me.cboGIFEncoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGIFEncoder.FormattingEnabled = True
        Me.cboGIFEncoder.Items.AddRange(New Object() {"GDI+", "GifBitmapEncoder", "KGy SOFT"})
        Me.cboGIFEncoder.Location = New System.Drawing.Point(104, 64)
        Me.cboGIFEncoder.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cboGIFEncoder.Name = "cboGIFEncoder"
        Me.cboGIFEncoder.Size = New System.Drawing.Size(335, 23)
        Me.cboGIFEncoder.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 64)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Encoder:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(432, 136)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'frmFileFormatGIF
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(461, 326)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboGIFEncoder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkAlwaysLoadFrames)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboGIFLoader)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFileFormatGIF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GIF File Format Configuration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboGIFLoader As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkAlwaysLoadFrames As System.Windows.Forms.CheckBox
    Friend WithEvents cboGIFEncoder As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
