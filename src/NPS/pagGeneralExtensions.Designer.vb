<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagGeneralExtensions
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
        cmdImport = New System.Windows.Forms.Button()
        cmdDisable = New System.Windows.Forms.Button()
        cmdAbout = New System.Windows.Forms.Button()
        lvwFilters = New System.Windows.Forms.ListView()
        colExtensionName = New System.Windows.Forms.ColumnHeader()
        colInternalName = New System.Windows.Forms.ColumnHeader()
        colType = New System.Windows.Forms.ColumnHeader()
        cmdClearSettings = New System.Windows.Forms.Button()
        SuspendLayout()
        ' 
        ' cmdImport
        ' 
        cmdImport.Location = New System.Drawing.Point(317, 249)
        cmdImport.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        cmdImport.Name = "cmdImport"
        cmdImport.Size = New System.Drawing.Size(93, 28)
        cmdImport.TabIndex = 8
        cmdImport.Text = "&Import..."
        cmdImport.UseVisualStyleBackColor = True
        cmdImport.Visible = False
        ' 
        ' cmdDisable
        ' 
        cmdDisable.Location = New System.Drawing.Point(215, 249)
        cmdDisable.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        cmdDisable.Name = "cmdDisable"
        cmdDisable.Size = New System.Drawing.Size(93, 28)
        cmdDisable.TabIndex = 7
        cmdDisable.Text = "&Delete"
        cmdDisable.UseVisualStyleBackColor = True
        ' 
        ' cmdAbout
        ' 
        cmdAbout.Location = New System.Drawing.Point(9, 249)
        cmdAbout.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        cmdAbout.Name = "cmdAbout"
        cmdAbout.Size = New System.Drawing.Size(93, 28)
        cmdAbout.TabIndex = 6
        cmdAbout.Text = "&About..."
        cmdAbout.UseVisualStyleBackColor = True
        ' 
        ' lvwFilters
        ' 
        lvwFilters.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {colExtensionName, colInternalName, colType})
        lvwFilters.FullRowSelect = True
        lvwFilters.Location = New System.Drawing.Point(9, 9)
        lvwFilters.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        lvwFilters.MultiSelect = False
        lvwFilters.Name = "lvwFilters"
        lvwFilters.Size = New System.Drawing.Size(550, 230)
        lvwFilters.TabIndex = 5
        lvwFilters.UseCompatibleStateImageBehavior = False
        lvwFilters.View = System.Windows.Forms.View.Details
        ' 
        ' colExtensionName
        ' 
        colExtensionName.Text = "Extension Name"
        colExtensionName.Width = 200
        ' 
        ' colInternalName
        ' 
        colInternalName.Text = "Internal Name"
        colInternalName.Width = 120
        ' 
        ' colType
        ' 
        colType.Text = "Type"
        colType.Width = 80
        ' 
        ' cmdClearSettings
        ' 
        cmdClearSettings.Location = New System.Drawing.Point(112, 249)
        cmdClearSettings.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        cmdClearSettings.Name = "cmdClearSettings"
        cmdClearSettings.Size = New System.Drawing.Size(93, 28)
        cmdClearSettings.TabIndex = 9
        cmdClearSettings.Text = "&Reset"
        cmdClearSettings.UseVisualStyleBackColor = True
        ' 
        ' pagGeneralExtensions
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(7F, 15F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(cmdClearSettings)
        Controls.Add(cmdImport)
        Controls.Add(cmdDisable)
        Controls.Add(cmdAbout)
        Controls.Add(lvwFilters)
        Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Name = "pagGeneralExtensions"
        Size = New System.Drawing.Size(569, 443)
        ResumeLayout(False)
    End Sub
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdDisable As System.Windows.Forms.Button
    Friend WithEvents cmdAbout As System.Windows.Forms.Button
    Friend WithEvents lvwFilters As System.Windows.Forms.ListView
    Friend WithEvents colExtensionName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInternalName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdClearSettings As System.Windows.Forms.Button
End Class
