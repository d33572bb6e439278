<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagFilters
    Inherits DialogPage

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cmdFilterImport = New Button
        Me.cmdFilterDisable = New Button
        Me.cmdFilterAbout = New Button
        Me.lvwFilters = New ListView
        Me.colFilterName = New ColumnHeader
        Me.colCategory = New ColumnHeader
        Me.colStatus = New ColumnHeader
        Me.colModel = New ColumnHeader
        Me.cmdFilterClearSettings = New Button
        Me.SuspendLayout()
        '
        'cmdFilterImport
        '
        Me.cmdFilterImport.Location = New Point(317, 249)
        Me.cmdFilterImport.Margin = New Padding(4, 3, 4, 3)
        Me.cmdFilterImport.Name = "cmdFilterImport"
        Me.cmdFilterImport.Size = New Size(93, 28)
        Me.cmdFilterImport.TabIndex = 8
        Me.cmdFilterImport.Text = "&Import..."
        Me.cmdFilterImport.UseVisualStyleBackColor = True
        Me.cmdFilterImport.Visible = False
        '
        'cmdFilterDisable
        '
        Me.cmdFilterDisable.Location = New Point(215, 249)
        Me.cmdFilterDisable.Margin = New Padding(4, 3, 4, 3)
        Me.cmdFilterDisable.Name = "cmdFilterDisable"
        Me.cmdFilterDisable.Size = New Size(93, 28)
        Me.cmdFilterDisable.TabIndex = 7
        Me.cmdFilterDisable.Text = "&Disable"
        Me.cmdFilterDisable.UseVisualStyleBackColor = True
        '
        'cmdFilterAbout
        '
        Me.cmdFilterAbout.Location = New Point(9, 249)
        Me.cmdFilterAbout.Margin = New Padding(4, 3, 4, 3)
        Me.cmdFilterAbout.Name = "cmdFilterAbout"
        Me.cmdFilterAbout.Size = New Size(93, 28)
        Me.cmdFilterAbout.TabIndex = 6
        Me.cmdFilterAbout.Text = "&About..."
        Me.cmdFilterAbout.UseVisualStyleBackColor = True
        '
        'lvwFilters
        '
        Me.lvwFilters.Columns.AddRange(New ColumnHeader() {Me.colFilterName, Me.colCategory, Me.colStatus, Me.colModel})
        Me.lvwFilters.FullRowSelect = True
        Me.lvwFilters.Location = New Point(9, 9)
        Me.lvwFilters.Margin = New Padding(4, 3, 4, 3)
        Me.lvwFilters.MultiSelect = False
        Me.lvwFilters.Name = "lvwFilters"
        Me.lvwFilters.Size = New Size(550, 230)
        Me.lvwFilters.TabIndex = 5
        Me.lvwFilters.UseCompatibleStateImageBehavior = False
        Me.lvwFilters.View = View.Details
        '
        'colFilterName
        '
        Me.colFilterName.Text = "Filter Name"
        Me.colFilterName.Width = 180
        '
        'colCategory
        '
        Me.colCategory.Text = "Category"
        Me.colCategory.Width = 120
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 80
        '
        'colModel
        '
        Me.colModel.Text = "Format"
        '
        'cmdFilterClearSettings
        '
        Me.cmdFilterClearSettings.Location = New Point(112, 249)
        Me.cmdFilterClearSettings.Margin = New Padding(4, 3, 4, 3)
        Me.cmdFilterClearSettings.Name = "cmdFilterClearSettings"
        Me.cmdFilterClearSettings.Size = New Size(93, 28)
        Me.cmdFilterClearSettings.TabIndex = 9
        Me.cmdFilterClearSettings.Text = "&Reset"
        Me.cmdFilterClearSettings.UseVisualStyleBackColor = True
        '
        'pagFilters
        '
        Me.AutoScaleDimensions = New SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(Me.cmdFilterClearSettings)
        Me.Controls.Add(Me.cmdFilterImport)
        Me.Controls.Add(Me.cmdFilterDisable)
        Me.Controls.Add(Me.cmdFilterAbout)
        Me.Controls.Add(Me.lvwFilters)
        Me.Margin = New Padding(4, 3, 4, 3)
        Me.Name = "pagFilters"
        Me.Size = New Size(569, 443)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdFilterImport As Button
    Friend WithEvents cmdFilterDisable As Button
    Friend WithEvents cmdFilterAbout As Button
    Friend WithEvents lvwFilters As ListView
    Friend WithEvents colFilterName As ColumnHeader
    Friend WithEvents colCategory As ColumnHeader
    Friend WithEvents colStatus As ColumnHeader
    Friend WithEvents cmdFilterClearSettings As Button
    Friend WithEvents colModel As ColumnHeader
End Class
