<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagColorPalettes
    Inherits DialogPage

    'Dialog overrides dispose to clean up the component list.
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
    Friend WithEvents lblPaletteDetails As System.Windows.Forms.Label
    Friend WithEvents picPalettePreview As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPaletteAdvanced As System.Windows.Forms.Button
    Friend WithEvents cmdPaletteExport As System.Windows.Forms.Button
    Friend WithEvents cmdPaletteDelete As System.Windows.Forms.Button
    Friend WithEvents cmdPaletteImport As System.Windows.Forms.Button
    Friend WithEvents cmdPaletteCopy As System.Windows.Forms.Button
    Friend WithEvents lvwPalettes As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPaletteDetails = New System.Windows.Forms.Label()
        Me.picPalettePreview = New System.Windows.Forms.PictureBox()
        Me.cmdPaletteAdvanced = New System.Windows.Forms.Button()
        Me.cmdPaletteExport = New System.Windows.Forms.Button()
        Me.cmdPaletteDelete = New System.Windows.Forms.Button()
        Me.cmdPaletteImport = New System.Windows.Forms.Button()
        Me.cmdPaletteCopy = New System.Windows.Forms.Button()
        Me.lvwPalettes = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.picPalettePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPaletteDetails
        '
        Me.lblPaletteDetails.AutoSize = True
        Me.lblPaletteDetails.Location = New System.Drawing.Point(8, 296)
        Me.lblPaletteDetails.Name = "lblPaletteDetails"
        Me.lblPaletteDetails.Size = New System.Drawing.Size(10, 13)
        Me.lblPaletteDetails.TabIndex = 17
        Me.lblPaletteDetails.Text = " "
        '
        'picPalettePreview
        '
        Me.picPalettePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPalettePreview.Location = New System.Drawing.Point(8, 256)
        Me.picPalettePreview.Name = "picPalettePreview"
        Me.picPalettePreview.Size = New System.Drawing.Size(472, 32)
        Me.picPalettePreview.TabIndex = 16
        Me.picPalettePreview.TabStop = False
        '
        'cmdPaletteAdvanced
        '
        Me.cmdPaletteAdvanced.Enabled = False
        Me.cmdPaletteAdvanced.Location = New System.Drawing.Point(360, 216)
        Me.cmdPaletteAdvanced.Name = "cmdPaletteAdvanced"
        Me.cmdPaletteAdvanced.Size = New System.Drawing.Size(80, 24)
        Me.cmdPaletteAdvanced.TabIndex = 15
        Me.cmdPaletteAdvanced.Text = "Convert..."
        Me.cmdPaletteAdvanced.UseVisualStyleBackColor = True
        '
        'cmdPaletteExport
        '
        Me.cmdPaletteExport.Enabled = False
        Me.cmdPaletteExport.Location = New System.Drawing.Point(272, 216)
        Me.cmdPaletteExport.Name = "cmdPaletteExport"
        Me.cmdPaletteExport.Size = New System.Drawing.Size(80, 24)
        Me.cmdPaletteExport.TabIndex = 14
        Me.cmdPaletteExport.Text = "&Export..."
        Me.cmdPaletteExport.UseVisualStyleBackColor = True
        '
        'cmdPaletteDelete
        '
        Me.cmdPaletteDelete.Enabled = False
        Me.cmdPaletteDelete.Location = New System.Drawing.Point(96, 216)
        Me.cmdPaletteDelete.Name = "cmdPaletteDelete"
        Me.cmdPaletteDelete.Size = New System.Drawing.Size(80, 24)
        Me.cmdPaletteDelete.TabIndex = 9
        Me.cmdPaletteDelete.Text = "&Delete"
        Me.cmdPaletteDelete.UseVisualStyleBackColor = True
        '
        'cmdPaletteImport
        '
        Me.cmdPaletteImport.Location = New System.Drawing.Point(184, 216)
        Me.cmdPaletteImport.Name = "cmdPaletteImport"
        Me.cmdPaletteImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdPaletteImport.TabIndex = 8
        Me.cmdPaletteImport.Text = "&Import..."
        Me.cmdPaletteImport.UseVisualStyleBackColor = True
        '
        'cmdPaletteCopy
        '
        Me.cmdPaletteCopy.Enabled = False
        Me.cmdPaletteCopy.Location = New System.Drawing.Point(8, 216)
        Me.cmdPaletteCopy.Name = "cmdPaletteCopy"
        Me.cmdPaletteCopy.Size = New System.Drawing.Size(80, 24)
        Me.cmdPaletteCopy.TabIndex = 7
        Me.cmdPaletteCopy.Text = "Copy"
        Me.cmdPaletteCopy.UseVisualStyleBackColor = True
        '
        'lvwPalettes
        '
        Me.lvwPalettes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8})
        Me.lvwPalettes.FullRowSelect = True
        Me.lvwPalettes.Location = New System.Drawing.Point(8, 8)
        Me.lvwPalettes.MultiSelect = False
        Me.lvwPalettes.Name = "lvwPalettes"
        Me.lvwPalettes.Size = New System.Drawing.Size(472, 200)
        Me.lvwPalettes.TabIndex = 5
        Me.lvwPalettes.UseCompatibleStateImageBehavior = False
        Me.lvwPalettes.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Color Palette"
        Me.ColumnHeader5.Width = 180
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Format"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Path"
        Me.ColumnHeader8.Width = 200
        '
        'pagColorPalettes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblPaletteDetails)
        Me.Controls.Add(Me.picPalettePreview)
        Me.Controls.Add(Me.cmdPaletteAdvanced)
        Me.Controls.Add(Me.cmdPaletteExport)
        Me.Controls.Add(Me.cmdPaletteDelete)
        Me.Controls.Add(Me.cmdPaletteImport)
        Me.Controls.Add(Me.cmdPaletteCopy)
        Me.Controls.Add(Me.lvwPalettes)
        Me.Name = "pagColorPalettes"
        Me.Size = New System.Drawing.Size(488, 336)
        CType(Me.picPalettePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
