<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagRegistration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagRegistration))
        Me.cmdRegistrationClear = New System.Windows.Forms.Button()
        Me.txtRegistrationEmail = New System.Windows.Forms.TextBox()
        Me.txtRegistrationOrganization = New System.Windows.Forms.TextBox()
        Me.txtRegistrationName = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdRegistrationClear
        '
        Me.cmdRegistrationClear.Location = New System.Drawing.Point(24, 224)
        Me.cmdRegistrationClear.Name = "cmdRegistrationClear"
        Me.cmdRegistrationClear.Size = New System.Drawing.Size(176, 24)
        Me.cmdRegistrationClear.TabIndex = 7
        Me.cmdRegistrationClear.Text = "&Clear user information"
        Me.cmdRegistrationClear.UseVisualStyleBackColor = True
        '
        'txtRegistrationEmail
        '
        Me.txtRegistrationEmail.Location = New System.Drawing.Point(128, 184)
        Me.txtRegistrationEmail.Name = "txtRegistrationEmail"
        Me.txtRegistrationEmail.Size = New System.Drawing.Size(256, 20)
        Me.txtRegistrationEmail.TabIndex = 6
        '
        'txtRegistrationOrganization
        '
        Me.txtRegistrationOrganization.Location = New System.Drawing.Point(128, 152)
        Me.txtRegistrationOrganization.Name = "txtRegistrationOrganization"
        Me.txtRegistrationOrganization.Size = New System.Drawing.Size(256, 20)
        Me.txtRegistrationOrganization.TabIndex = 5
        '
        'txtRegistrationName
        '
        Me.txtRegistrationName.Location = New System.Drawing.Point(128, 120)
        Me.txtRegistrationName.Name = "txtRegistrationName"
        Me.txtRegistrationName.Size = New System.Drawing.Size(256, 20)
        Me.txtRegistrationName.TabIndex = 4
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(16, 184)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(35, 13)
        Me.Label34.TabIndex = 3
        Me.Label34.Text = "Email:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(16, 152)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 13)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Organization:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(16, 120)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Name:"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 8)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(456, 96)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = resources.GetString("Label31.Text")
        '
        'pagRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdRegistrationClear)
        Me.Controls.Add(Me.txtRegistrationEmail)
        Me.Controls.Add(Me.txtRegistrationOrganization)
        Me.Controls.Add(Me.txtRegistrationName)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label31)
        Me.Name = "pagRegistration"
        Me.Size = New System.Drawing.Size(472, 264)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdRegistrationClear As System.Windows.Forms.Button
    Friend WithEvents txtRegistrationEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtRegistrationOrganization As System.Windows.Forms.TextBox
    Friend WithEvents txtRegistrationName As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label

End Class
