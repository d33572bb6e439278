<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagBackupRestore
    Inherits NPS.DialogPage

    'Dialog overrides dispose to clean up the component list.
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
        Me.cmdConfigReset = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cmdLaunchComponentManager = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cmdConfigRestore = New System.Windows.Forms.Button()
        Me.cmdConfigBackup = New System.Windows.Forms.Button()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdConfigReset
        '
        Me.cmdConfigReset.Location = New System.Drawing.Point(8, 184)
        Me.cmdConfigReset.Name = "cmdConfigReset"
        Me.cmdConfigReset.Size = New System.Drawing.Size(112, 24)
        Me.cmdConfigReset.TabIndex = 9
        Me.cmdConfigReset.Text = "&Reset"
        Me.cmdConfigReset.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(8, 136)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(456, 48)
        Me.Label52.TabIndex = 8
        Me.Label52.Text = "You can reset NPS to its initial state by clicking the button below. This will cl" &
    "ear out any customizations such as color scheme but will not affect installed ex" &
    "tensions or any saved documents."
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(8, 120)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(39, 14)
        Me.Label51.TabIndex = 7
        Me.Label51.Text = "Reset"
        '
        'cmdLaunchComponentManager
        '
        Me.cmdLaunchComponentManager.Location = New System.Drawing.Point(8, 280)
        Me.cmdLaunchComponentManager.Name = "cmdLaunchComponentManager"
        Me.cmdLaunchComponentManager.Size = New System.Drawing.Size(168, 24)
        Me.cmdLaunchComponentManager.TabIndex = 6
        Me.cmdLaunchComponentManager.Text = "Component &Manager..."
        Me.cmdLaunchComponentManager.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(8, 240)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(456, 40)
        Me.Label49.TabIndex = 5
        Me.Label49.Text = "To back up and restore brushes, filters, color palettes, and other components, pl" &
    "ease use the Component Manager."
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(8, 224)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(211, 14)
        Me.Label48.TabIndex = 4
        Me.Label48.Text = "Backup and Restore for Components"
        '
        'cmdConfigRestore
        '
        Me.cmdConfigRestore.Location = New System.Drawing.Point(112, 72)
        Me.cmdConfigRestore.Name = "cmdConfigRestore"
        Me.cmdConfigRestore.Size = New System.Drawing.Size(96, 24)
        Me.cmdConfigRestore.TabIndex = 3
        Me.cmdConfigRestore.Text = "&Restore..."
        Me.cmdConfigRestore.UseVisualStyleBackColor = True
        '
        'cmdConfigBackup
        '
        Me.cmdConfigBackup.Location = New System.Drawing.Point(8, 72)
        Me.cmdConfigBackup.Name = "cmdConfigBackup"
        Me.cmdConfigBackup.Size = New System.Drawing.Size(96, 24)
        Me.cmdConfigBackup.TabIndex = 2
        Me.cmdConfigBackup.Text = "&Backup..."
        Me.cmdConfigBackup.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(8, 32)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(456, 40)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "You can back up your user settings to easily transfer them to another computer, o" &
    "r to preserve your customizations before reinstalling NPS."
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(8, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(117, 14)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Backup and Restore"
        '
        'pagBackupRestore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdConfigReset)
        Me.Controls.Add(Me.Label52)
        Me.Controls.Add(Me.Label51)
        Me.Controls.Add(Me.cmdLaunchComponentManager)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.cmdConfigRestore)
        Me.Controls.Add(Me.cmdConfigBackup)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.Label46)
        Me.Name = "pagBackupRestore"
        Me.Size = New System.Drawing.Size(472, 328)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdConfigReset As System.Windows.Forms.Button
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents cmdLaunchComponentManager As System.Windows.Forms.Button
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cmdConfigRestore As System.Windows.Forms.Button
    Friend WithEvents cmdConfigBackup As System.Windows.Forms.Button
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
End Class
