<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagTemplates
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
        cmdTemplateExport = New Button()
        cmdTemplatesNewFolder = New Button()
        cboTemplateFolder = New ComboBox()
        Label4 = New Label()
        cmdTemplateDelete = New Button()
        cmdTemplateImport = New Button()
        cmdTemplateEdit = New Button()
        cmdTemplateNew = New Button()
        lvwTemplates = New ListView()
        colTemplateName = New ColumnHeader()
        colFolder = New ColumnHeader()
        colType = New ColumnHeader()
        colStatus = New ColumnHeader()
        SuspendLayout()
        ' 
        ' cmdTemplateExport
        ' 
        cmdTemplateExport.Enabled = False
        cmdTemplateExport.Location = New Point(420, 352)
        cmdTemplateExport.Margin = New Padding(4, 3, 4, 3)
        cmdTemplateExport.Name = "cmdTemplateExport"
        cmdTemplateExport.Size = New Size(93, 28)
        cmdTemplateExport.TabIndex = 14
        cmdTemplateExport.Text = "&Export..."
        cmdTemplateExport.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplatesNewFolder
        ' 
        cmdTemplatesNewFolder.Enabled = False
        cmdTemplatesNewFolder.Location = New Point(317, 408)
        cmdTemplatesNewFolder.Margin = New Padding(4, 3, 4, 3)
        cmdTemplatesNewFolder.Name = "cmdTemplatesNewFolder"
        cmdTemplatesNewFolder.Size = New Size(93, 28)
        cmdTemplatesNewFolder.TabIndex = 12
        cmdTemplatesNewFolder.Text = "New Folder..."
        cmdTemplatesNewFolder.UseVisualStyleBackColor = True
        ' 
        ' cboTemplateFolder
        ' 
        cboTemplateFolder.DropDownStyle = ComboBoxStyle.DropDownList
        cboTemplateFolder.Enabled = False
        cboTemplateFolder.FormattingEnabled = True
        cboTemplateFolder.Location = New Point(9, 408)
        cboTemplateFolder.Margin = New Padding(4, 3, 4, 3)
        cboTemplateFolder.Name = "cboTemplateFolder"
        cboTemplateFolder.Size = New Size(298, 23)
        cboTemplateFolder.TabIndex = 11
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Enabled = False
        Label4.Location = New Point(9, 389)
        Label4.Margin = New Padding(4, 0, 4, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(43, 15)
        Label4.TabIndex = 10
        Label4.Text = "Folder:"
        ' 
        ' cmdTemplateDelete
        ' 
        cmdTemplateDelete.Location = New Point(215, 352)
        cmdTemplateDelete.Margin = New Padding(4, 3, 4, 3)
        cmdTemplateDelete.Name = "cmdTemplateDelete"
        cmdTemplateDelete.Size = New Size(93, 28)
        cmdTemplateDelete.TabIndex = 9
        cmdTemplateDelete.Text = "&Delete"
        cmdTemplateDelete.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplateImport
        ' 
        cmdTemplateImport.Location = New Point(317, 352)
        cmdTemplateImport.Margin = New Padding(4, 3, 4, 3)
        cmdTemplateImport.Name = "cmdTemplateImport"
        cmdTemplateImport.Size = New Size(93, 28)
        cmdTemplateImport.TabIndex = 8
        cmdTemplateImport.Text = "&Import..."
        cmdTemplateImport.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplateEdit
        ' 
        cmdTemplateEdit.Location = New Point(112, 352)
        cmdTemplateEdit.Margin = New Padding(4, 3, 4, 3)
        cmdTemplateEdit.Name = "cmdTemplateEdit"
        cmdTemplateEdit.Size = New Size(93, 28)
        cmdTemplateEdit.TabIndex = 7
        cmdTemplateEdit.Text = "&Edit"
        cmdTemplateEdit.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplateNew
        ' 
        cmdTemplateNew.Location = New Point(9, 352)
        cmdTemplateNew.Margin = New Padding(4, 3, 4, 3)
        cmdTemplateNew.Name = "cmdTemplateNew"
        cmdTemplateNew.Size = New Size(93, 28)
        cmdTemplateNew.TabIndex = 6
        cmdTemplateNew.Text = "&New"
        cmdTemplateNew.UseVisualStyleBackColor = True
        ' 
        ' lvwTemplates
        ' 
        lvwTemplates.Columns.AddRange(New ColumnHeader() {colTemplateName, colFolder, colType, colStatus})
        lvwTemplates.FullRowSelect = True
        lvwTemplates.Location = New Point(9, 9)
        lvwTemplates.Margin = New Padding(4, 3, 4, 3)
        lvwTemplates.MultiSelect = False
        lvwTemplates.Name = "lvwTemplates"
        lvwTemplates.Size = New Size(550, 335)
        lvwTemplates.TabIndex = 5
        lvwTemplates.UseCompatibleStateImageBehavior = False
        lvwTemplates.View = View.Details
        ' 
        ' colTemplateName
        ' 
        colTemplateName.Text = "Template Name"
        colTemplateName.Width = 260
        ' 
        ' colFolder
        ' 
        colFolder.Text = "Folder"
        ' 
        ' colType
        ' 
        colType.Text = "Type"
        ' 
        ' colStatus
        ' 
        colStatus.Text = "Status"
        ' 
        ' pagTemplates
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(cmdTemplateExport)
        Controls.Add(cmdTemplatesNewFolder)
        Controls.Add(cboTemplateFolder)
        Controls.Add(Label4)
        Controls.Add(cmdTemplateDelete)
        Controls.Add(cmdTemplateImport)
        Controls.Add(cmdTemplateEdit)
        Controls.Add(cmdTemplateNew)
        Controls.Add(lvwTemplates)
        Margin = New Padding(4, 3, 4, 3)
        Name = "pagTemplates"
        Size = New Size(569, 443)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents cmdTemplateExport As Button
    Friend WithEvents cmdTemplatesNewFolder As Button
    Friend WithEvents cboTemplateFolder As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmdTemplateDelete As Button
    Friend WithEvents cmdTemplateImport As Button
    Friend WithEvents cmdTemplateEdit As Button
    Friend WithEvents cmdTemplateNew As Button
    Friend WithEvents lvwTemplates As ListView
    Friend WithEvents colTemplateName As ColumnHeader
    Friend WithEvents colFolder As ColumnHeader
    Friend WithEvents colType As ColumnHeader
    Friend WithEvents colStatus As ColumnHeader
End Class
