<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagTextures
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.cmdTextureExport = New System.Windows.Forms.Button
        Me.picBrushPreview = New System.Windows.Forms.PictureBox
        Me.cmdBrushesNewFolder = New System.Windows.Forms.Button
        Me.cboBrushFolder = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdTextureDelete = New System.Windows.Forms.Button
        Me.cmdTextureImport = New System.Windows.Forms.Button
        Me.cmdTextureEdit = New System.Windows.Forms.Button
        Me.cmdTextureNew = New System.Windows.Forms.Button
        Me.lvwTextures = New System.Windows.Forms.ListView
        Me.colBrushName = New System.Windows.Forms.ColumnHeader
        Me.colFolder = New System.Windows.Forms.ColumnHeader
        Me.colFormat = New System.Windows.Forms.ColumnHeader
        Me.colColor = New System.Windows.Forms.ColumnHeader
        CType(Me.picBrushPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdTextureExport
        '
        Me.cmdTextureExport.Location = New System.Drawing.Point(360, 216)
        Me.cmdTextureExport.Name = "cmdTextureExport"
        Me.cmdTextureExport.Size = New System.Drawing.Size(80, 24)
        Me.cmdTextureExport.TabIndex = 14
        Me.cmdTextureExport.Text = "&Export..."
        Me.cmdTextureExport.UseVisualStyleBackColor = True
        '
        'picBrushPreview
        '
        Me.picBrushPreview.BackColor = System.Drawing.Color.White
        Me.picBrushPreview.Location = New System.Drawing.Point(8, 296)
        Me.picBrushPreview.Name = "picBrushPreview"
        Me.picBrushPreview.Size = New System.Drawing.Size(472, 80)
        Me.picBrushPreview.TabIndex = 13
        Me.picBrushPreview.TabStop = False
        '
        'cmdBrushesNewFolder
        '
        Me.cmdBrushesNewFolder.Enabled = False
        Me.cmdBrushesNewFolder.Location = New System.Drawing.Point(272, 264)
        Me.cmdBrushesNewFolder.Name = "cmdBrushesNewFolder"
        Me.cmdBrushesNewFolder.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushesNewFolder.TabIndex = 12
        Me.cmdBrushesNewFolder.Text = "New Folder..."
        Me.cmdBrushesNewFolder.UseVisualStyleBackColor = True
        '
        'cboBrushFolder
        '
        Me.cboBrushFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBrushFolder.Enabled = False
        Me.cboBrushFolder.FormattingEnabled = True
        Me.cboBrushFolder.Location = New System.Drawing.Point(8, 264)
        Me.cboBrushFolder.Name = "cboBrushFolder"
        Me.cboBrushFolder.Size = New System.Drawing.Size(256, 21)
        Me.cboBrushFolder.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Enabled = False
        Me.Label4.Location = New System.Drawing.Point(8, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Folder:"
        '
        'cmdTextureDelete
        '
        Me.cmdTextureDelete.Location = New System.Drawing.Point(184, 216)
        Me.cmdTextureDelete.Name = "cmdTextureDelete"
        Me.cmdTextureDelete.Size = New System.Drawing.Size(80, 24)
        Me.cmdTextureDelete.TabIndex = 9
        Me.cmdTextureDelete.Text = "&Delete"
        Me.cmdTextureDelete.UseVisualStyleBackColor = True
        '
        'cmdTextureImport
        '
        Me.cmdTextureImport.Location = New System.Drawing.Point(272, 216)
        Me.cmdTextureImport.Name = "cmdTextureImport"
        Me.cmdTextureImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdTextureImport.TabIndex = 8
        Me.cmdTextureImport.Text = "&Import..."
        Me.cmdTextureImport.UseVisualStyleBackColor = True
        '
        'cmdTextureEdit
        '
        Me.cmdTextureEdit.Location = New System.Drawing.Point(96, 216)
        Me.cmdTextureEdit.Name = "cmdTextureEdit"
        Me.cmdTextureEdit.Size = New System.Drawing.Size(80, 24)
        Me.cmdTextureEdit.TabIndex = 7
        Me.cmdTextureEdit.Text = "&Edit"
        Me.cmdTextureEdit.UseVisualStyleBackColor = True
        '
        'cmdTextureNew
        '
        Me.cmdTextureNew.Location = New System.Drawing.Point(8, 216)
        Me.cmdTextureNew.Name = "cmdTextureNew"
        Me.cmdTextureNew.Size = New System.Drawing.Size(80, 24)
        Me.cmdTextureNew.TabIndex = 6
        Me.cmdTextureNew.Text = "&New"
        Me.cmdTextureNew.UseVisualStyleBackColor = True
        '
        'lvwTextures
        '
        Me.lvwTextures.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBrushName, Me.colFolder, Me.colFormat, Me.colColor})
        Me.lvwTextures.FullRowSelect = True
        Me.lvwTextures.Location = New System.Drawing.Point(8, 8)
        Me.lvwTextures.MultiSelect = False
        Me.lvwTextures.Name = "lvwTextures"
        Me.lvwTextures.Size = New System.Drawing.Size(472, 200)
        Me.lvwTextures.TabIndex = 5
        Me.lvwTextures.UseCompatibleStateImageBehavior = False
        Me.lvwTextures.View = System.Windows.Forms.View.Details
        '
        'colBrushName
        '
        Me.colBrushName.Text = "Texture Name"
        Me.colBrushName.Width = 160
        '
        'colFolder
        '
        Me.colFolder.Text = "Folder"
        Me.colFolder.Width = 80
        '
        'colFormat
        '
        Me.colFormat.Text = "Format"
        '
        'colColor
        '
        Me.colColor.Text = "Color"
        '
        'pagTextures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdTextureExport)
        Me.Controls.Add(Me.picBrushPreview)
        Me.Controls.Add(Me.cmdBrushesNewFolder)
        Me.Controls.Add(Me.cboBrushFolder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdTextureDelete)
        Me.Controls.Add(Me.cmdTextureImport)
        Me.Controls.Add(Me.cmdTextureEdit)
        Me.Controls.Add(Me.cmdTextureNew)
        Me.Controls.Add(Me.lvwTextures)
        Me.Name = "pagTextures"
        Me.Size = New System.Drawing.Size(488, 384)
        CType(Me.picBrushPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdTextureExport As System.Windows.Forms.Button
    Friend WithEvents picBrushPreview As System.Windows.Forms.PictureBox
    Friend WithEvents cmdBrushesNewFolder As System.Windows.Forms.Button
    Friend WithEvents cboBrushFolder As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdTextureDelete As System.Windows.Forms.Button
    Friend WithEvents cmdTextureImport As System.Windows.Forms.Button
    Friend WithEvents cmdTextureEdit As System.Windows.Forms.Button
    Friend WithEvents cmdTextureNew As System.Windows.Forms.Button
    Friend WithEvents lvwTextures As System.Windows.Forms.ListView
    Friend WithEvents colBrushName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents colFormat As System.Windows.Forms.ColumnHeader
    Friend WithEvents colColor As System.Windows.Forms.ColumnHeader

End Class
