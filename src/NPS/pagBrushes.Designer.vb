<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagBrushes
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
        Me.cmdBrushExport = New System.Windows.Forms.Button()
        Me.picBrushPreview = New System.Windows.Forms.PictureBox()
        Me.cmdBrushesNewFolder = New System.Windows.Forms.Button()
        Me.cboBrushFolder = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdBrushDelete = New System.Windows.Forms.Button()
        Me.cmdBrushImport = New System.Windows.Forms.Button()
        Me.cmdBrushEdit = New System.Windows.Forms.Button()
        Me.cmdBrushNew = New System.Windows.Forms.Button()
        Me.lvwBrushes = New System.Windows.Forms.ListView()
        Me.colBrushName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFormat = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colColor = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDimensions = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.picBrushPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdBrushExport
        '
        Me.cmdBrushExport.Location = New System.Drawing.Point(360, 216)
        Me.cmdBrushExport.Name = "cmdBrushExport"
        Me.cmdBrushExport.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushExport.TabIndex = 14
        Me.cmdBrushExport.Text = "&Export..."
        Me.cmdBrushExport.UseVisualStyleBackColor = True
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
        Me.cboBrushFolder.FormattingEnabled = True
        Me.cboBrushFolder.Location = New System.Drawing.Point(8, 264)
        Me.cboBrushFolder.Name = "cboBrushFolder"
        Me.cboBrushFolder.Size = New System.Drawing.Size(256, 21)
        Me.cboBrushFolder.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 248)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Folder:"
        '
        'cmdBrushDelete
        '
        Me.cmdBrushDelete.Location = New System.Drawing.Point(184, 216)
        Me.cmdBrushDelete.Name = "cmdBrushDelete"
        Me.cmdBrushDelete.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushDelete.TabIndex = 9
        Me.cmdBrushDelete.Text = "&Delete"
        Me.cmdBrushDelete.UseVisualStyleBackColor = True
        '
        'cmdBrushImport
        '
        Me.cmdBrushImport.Location = New System.Drawing.Point(272, 216)
        Me.cmdBrushImport.Name = "cmdBrushImport"
        Me.cmdBrushImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushImport.TabIndex = 8
        Me.cmdBrushImport.Text = "&Import..."
        Me.cmdBrushImport.UseVisualStyleBackColor = True
        '
        'cmdBrushEdit
        '
        Me.cmdBrushEdit.Location = New System.Drawing.Point(96, 216)
        Me.cmdBrushEdit.Name = "cmdBrushEdit"
        Me.cmdBrushEdit.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushEdit.TabIndex = 7
        Me.cmdBrushEdit.Text = "&Edit"
        Me.cmdBrushEdit.UseVisualStyleBackColor = True
        '
        'cmdBrushNew
        '
        Me.cmdBrushNew.Location = New System.Drawing.Point(8, 216)
        Me.cmdBrushNew.Name = "cmdBrushNew"
        Me.cmdBrushNew.Size = New System.Drawing.Size(80, 24)
        Me.cmdBrushNew.TabIndex = 6
        Me.cmdBrushNew.Text = "&New"
        Me.cmdBrushNew.UseVisualStyleBackColor = True
        '
        'lvwBrushes
        '
        Me.lvwBrushes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBrushName, Me.colFolder, Me.colFormat, Me.colColor, Me.colDimensions})
        Me.lvwBrushes.FullRowSelect = True
        Me.lvwBrushes.HideSelection = False
        Me.lvwBrushes.Location = New System.Drawing.Point(8, 8)
        Me.lvwBrushes.MultiSelect = False
        Me.lvwBrushes.Name = "lvwBrushes"
        Me.lvwBrushes.Size = New System.Drawing.Size(472, 200)
        Me.lvwBrushes.TabIndex = 5
        Me.lvwBrushes.UseCompatibleStateImageBehavior = False
        Me.lvwBrushes.View = System.Windows.Forms.View.Details
        '
        'colBrushName
        '
        Me.colBrushName.Text = "Brush Name"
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
        'colDimensions
        '
        Me.colDimensions.Text = "Dimensions"
        '
        'pagBrushes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdBrushExport)
        Me.Controls.Add(Me.picBrushPreview)
        Me.Controls.Add(Me.cmdBrushesNewFolder)
        Me.Controls.Add(Me.cboBrushFolder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdBrushDelete)
        Me.Controls.Add(Me.cmdBrushImport)
        Me.Controls.Add(Me.cmdBrushEdit)
        Me.Controls.Add(Me.cmdBrushNew)
        Me.Controls.Add(Me.lvwBrushes)
        Me.Name = "pagBrushes"
        Me.Size = New System.Drawing.Size(488, 384)
        CType(Me.picBrushPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrushExport As Button
    Friend WithEvents picBrushPreview As PictureBox
    Friend WithEvents cmdBrushesNewFolder As Button
    Friend WithEvents cboBrushFolder As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdBrushDelete As Button
    Friend WithEvents cmdBrushImport As Button
    Friend WithEvents cmdBrushEdit As Button
    Friend WithEvents cmdBrushNew As Button
    Friend WithEvents lvwBrushes As ListView
    Friend WithEvents colBrushName As ColumnHeader
    Friend WithEvents colFolder As ColumnHeader
    Friend WithEvents colFormat As ColumnHeader
    Friend WithEvents colColor As ColumnHeader
    Friend WithEvents colDimensions As ColumnHeader
End Class
