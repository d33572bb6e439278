<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagConfigurationEditor
    Inherits DialogPage

    'DialogPage overrides Dispose to clean up the component list.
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
        Label55 = New Label()
        cmdConfigurationEditorReset = New Button()
        cmdConfigurationEditorImport = New Button()
        cmdConfigurationEditorExport = New Button()
        cmdConfigurationEditorDelete = New Button()
        cmdConfigurationEditorEdit = New Button()
        cmdConfigurationEditorNew = New Button()
        lvwConfigurationEditor = New ListView()
        Key = New ColumnHeader()
        Value = New ColumnHeader()
        SuspendLayout()
        ' 
        ' Label55
        ' 
        Label55.AutoSize = True
        Label55.Location = New Point(8, 248)
        Label55.Name = "Label55"
        Label55.Size = New Size(306, 13)
        Label55.TabIndex = 17
        Label55.Text = "These changes will be applied when you click ""Apply"" or ""OK""."
        ' 
        ' cmdConfigurationEditorReset
        ' 
        cmdConfigurationEditorReset.Enabled = False
        cmdConfigurationEditorReset.Location = New Point(184, 216)
        cmdConfigurationEditorReset.Name = "cmdConfigurationEditorReset"
        cmdConfigurationEditorReset.Size = New Size(80, 24)
        cmdConfigurationEditorReset.TabIndex = 16
        cmdConfigurationEditorReset.Text = "&Reset"
        cmdConfigurationEditorReset.UseVisualStyleBackColor = True
        ' 
        ' cmdConfigurationEditorImport
        ' 
        cmdConfigurationEditorImport.Location = New Point(8, 264)
        cmdConfigurationEditorImport.Name = "cmdConfigurationEditorImport"
        cmdConfigurationEditorImport.Size = New Size(80, 24)
        cmdConfigurationEditorImport.TabIndex = 15
        cmdConfigurationEditorImport.Text = "&Import"
        cmdConfigurationEditorImport.UseVisualStyleBackColor = True
        cmdConfigurationEditorImport.Visible = False
        ' 
        ' cmdConfigurationEditorExport
        ' 
        cmdConfigurationEditorExport.Location = New Point(96, 264)
        cmdConfigurationEditorExport.Name = "cmdConfigurationEditorExport"
        cmdConfigurationEditorExport.Size = New Size(80, 24)
        cmdConfigurationEditorExport.TabIndex = 14
        cmdConfigurationEditorExport.Text = "E&xport..."
        cmdConfigurationEditorExport.UseVisualStyleBackColor = True
        cmdConfigurationEditorExport.Visible = False
        ' 
        ' cmdConfigurationEditorDelete
        ' 
        cmdConfigurationEditorDelete.Enabled = False
        cmdConfigurationEditorDelete.Location = New Point(272, 216)
        cmdConfigurationEditorDelete.Name = "cmdConfigurationEditorDelete"
        cmdConfigurationEditorDelete.Size = New Size(80, 24)
        cmdConfigurationEditorDelete.TabIndex = 9
        cmdConfigurationEditorDelete.Text = "&Delete"
        cmdConfigurationEditorDelete.UseVisualStyleBackColor = True
        ' 
        ' cmdConfigurationEditorEdit
        ' 
        cmdConfigurationEditorEdit.Enabled = False
        cmdConfigurationEditorEdit.Location = New Point(96, 216)
        cmdConfigurationEditorEdit.Name = "cmdConfigurationEditorEdit"
        cmdConfigurationEditorEdit.Size = New Size(80, 24)
        cmdConfigurationEditorEdit.TabIndex = 8
        cmdConfigurationEditorEdit.Text = "&Edit"
        cmdConfigurationEditorEdit.UseVisualStyleBackColor = True
        ' 
        ' cmdConfigurationEditorNew
        ' 
        cmdConfigurationEditorNew.Location = New Point(8, 216)
        cmdConfigurationEditorNew.Name = "cmdConfigurationEditorNew"
        cmdConfigurationEditorNew.Size = New Size(80, 24)
        cmdConfigurationEditorNew.TabIndex = 7
        cmdConfigurationEditorNew.Text = "&New"
        cmdConfigurationEditorNew.UseVisualStyleBackColor = True
        ' 
        ' lvwConfigurationEditor
        ' 
        lvwConfigurationEditor.Columns.AddRange(New ColumnHeader() {Key, Value})
        lvwConfigurationEditor.FullRowSelect = True
        lvwConfigurationEditor.Location = New Point(8, 8)
        lvwConfigurationEditor.MultiSelect = False
        lvwConfigurationEditor.Name = "lvwConfigurationEditor"
        lvwConfigurationEditor.Size = New Size(472, 200)
        lvwConfigurationEditor.TabIndex = 5
        lvwConfigurationEditor.UseCompatibleStateImageBehavior = False
        lvwConfigurationEditor.View = View.Details
        ' 
        ' Key
        ' 
        Key.Text = "Key"
        Key.Width = 300
        ' 
        ' Value
        ' 
        Value.Text = "Value"
        Value.Width = 150
        ' 
        ' pagConfigurationEditor
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(Label55)
        Controls.Add(cmdConfigurationEditorReset)
        Controls.Add(cmdConfigurationEditorImport)
        Controls.Add(cmdConfigurationEditorExport)
        Controls.Add(cmdConfigurationEditorDelete)
        Controls.Add(cmdConfigurationEditorEdit)
        Controls.Add(cmdConfigurationEditorNew)
        Controls.Add(lvwConfigurationEditor)
        Name = "pagConfigurationEditor"
        Size = New Size(488, 336)
        ResumeLayout(False)
    End Sub

    Friend WithEvents Label55 As Label
    Friend WithEvents cmdConfigurationEditorReset As Button
    Friend WithEvents cmdConfigurationEditorImport As Button
    Friend WithEvents cmdConfigurationEditorExport As Button
    Friend WithEvents cmdConfigurationEditorDelete As Button
    Friend WithEvents cmdConfigurationEditorEdit As Button
    Friend WithEvents cmdConfigurationEditorNew As Button
    Friend WithEvents lvwConfigurationEditor As ListView
    Friend WithEvents Key As ColumnHeader
    Friend WithEvents Value As ColumnHeader
End Class
