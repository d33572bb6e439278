<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagScripts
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
        Me.cmdScriptExport = New System.Windows.Forms.Button()
        Me.cmdScriptsNewFolder = New System.Windows.Forms.Button()
        Me.cboScriptFolder = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdScriptDelete = New System.Windows.Forms.Button()
        Me.cmdScriptImport = New System.Windows.Forms.Button()
        Me.cmdScriptEdit = New System.Windows.Forms.Button()
        Me.cmdScriptNew = New System.Windows.Forms.Button()
        Me.lvwScripts = New System.Windows.Forms.ListView()
        Me.colScriptName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtScriptPreview = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'cmdScriptExport
        '
        Me.cmdScriptExport.Location = New System.Drawing.Point(360, 216)
        Me.cmdScriptExport.Name = "cmdScriptExport"
        Me.cmdScriptExport.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptExport.TabIndex = 14
        Me.cmdScriptExport.Text = "&Export..."
        Me.cmdScriptExport.UseVisualStyleBackColor = True
        '
        'cmdScriptsNewFolder
        '
        Me.cmdScriptsNewFolder.Location = New System.Drawing.Point(272, 264)
        Me.cmdScriptsNewFolder.Name = "cmdScriptsNewFolder"
        Me.cmdScriptsNewFolder.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptsNewFolder.TabIndex = 12
        Me.cmdScriptsNewFolder.Text = "New Folder..."
        Me.cmdScriptsNewFolder.UseVisualStyleBackColor = True
        '
        'cboScriptFolder
        '
        Me.cboScriptFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScriptFolder.FormattingEnabled = True
        Me.cboScriptFolder.Location = New System.Drawing.Point(8, 264)
        Me.cboScriptFolder.Name = "cboScriptFolder"
        Me.cboScriptFolder.Size = New System.Drawing.Size(256, 21)
        Me.cboScriptFolder.TabIndex = 11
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
        'cmdScriptDelete
        '
        Me.cmdScriptDelete.Location = New System.Drawing.Point(184, 216)
        Me.cmdScriptDelete.Name = "cmdScriptDelete"
        Me.cmdScriptDelete.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptDelete.TabIndex = 9
        Me.cmdScriptDelete.Text = "&Delete"
        Me.cmdScriptDelete.UseVisualStyleBackColor = True
        '
        'cmdScriptImport
        '
        Me.cmdScriptImport.Location = New System.Drawing.Point(272, 216)
        Me.cmdScriptImport.Name = "cmdScriptImport"
        Me.cmdScriptImport.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptImport.TabIndex = 8
        Me.cmdScriptImport.Text = "&Import..."
        Me.cmdScriptImport.UseVisualStyleBackColor = True
        '
        'cmdScriptEdit
        '
        Me.cmdScriptEdit.Location = New System.Drawing.Point(96, 216)
        Me.cmdScriptEdit.Name = "cmdScriptEdit"
        Me.cmdScriptEdit.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptEdit.TabIndex = 7
        Me.cmdScriptEdit.Text = "&Edit"
        Me.cmdScriptEdit.UseVisualStyleBackColor = True
        '
        'cmdScriptNew
        '
        Me.cmdScriptNew.Location = New System.Drawing.Point(8, 216)
        Me.cmdScriptNew.Name = "cmdScriptNew"
        Me.cmdScriptNew.Size = New System.Drawing.Size(80, 24)
        Me.cmdScriptNew.TabIndex = 6
        Me.cmdScriptNew.Text = "&New"
        Me.cmdScriptNew.UseVisualStyleBackColor = True
        '
        'lvwScripts
        '
        Me.lvwScripts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colScriptName, Me.colFolder})
        Me.lvwScripts.FullRowSelect = True
        Me.lvwScripts.Location = New System.Drawing.Point(8, 8)
        Me.lvwScripts.MultiSelect = False
        Me.lvwScripts.Name = "lvwScripts"
        Me.lvwScripts.Size = New System.Drawing.Size(472, 200)
        Me.lvwScripts.TabIndex = 5
        Me.lvwScripts.UseCompatibleStateImageBehavior = False
        Me.lvwScripts.View = System.Windows.Forms.View.Details
        '
        'colScriptName
        '
        Me.colScriptName.Text = "Script Name"
        Me.colScriptName.Width = 300
        '
        'colFolder
        '
        Me.colFolder.Text = "Folder"
        Me.colFolder.Width = 120
        '
        'txtScriptPreview
        '
        Me.txtScriptPreview.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScriptPreview.Location = New System.Drawing.Point(8, 296)
        Me.txtScriptPreview.Multiline = True
        Me.txtScriptPreview.Name = "txtScriptPreview"
        Me.txtScriptPreview.ReadOnly = True
        Me.txtScriptPreview.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtScriptPreview.Size = New System.Drawing.Size(472, 80)
        Me.txtScriptPreview.TabIndex = 15
        '
        'pagScripts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtScriptPreview)
        Me.Controls.Add(Me.cmdScriptExport)
        Me.Controls.Add(Me.cmdScriptsNewFolder)
        Me.Controls.Add(Me.cboScriptFolder)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdScriptDelete)
        Me.Controls.Add(Me.cmdScriptImport)
        Me.Controls.Add(Me.cmdScriptEdit)
        Me.Controls.Add(Me.cmdScriptNew)
        Me.Controls.Add(Me.lvwScripts)
        Me.Name = "pagScripts"
        Me.Size = New System.Drawing.Size(488, 384)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdScriptExport As Button
    Friend WithEvents cmdScriptsNewFolder As Button
    Friend WithEvents cboScriptFolder As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdScriptDelete As Button
    Friend WithEvents cmdScriptImport As Button
    Friend WithEvents cmdScriptEdit As Button
    Friend WithEvents cmdScriptNew As Button
    Friend WithEvents lvwScripts As ListView
    Friend WithEvents colScriptName As ColumnHeader
    Friend WithEvents colFolder As ColumnHeader
    Friend WithEvents txtScriptPreview As TextBox
End Class
