<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagWelcomeScreen
    Inherits DialogPage

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Label24 = New Label()
        cboWelcomeScreenTipDatabase = New ComboBox()
        lblWelcomeScreenTipDatabase = New Label()
        chkWelcomeScreenHighPriorityTips = New CheckBox()
        chkWelcomeScreenRandomizeTips = New CheckBox()
        cmdWelcomeScreenResetTips = New Button()
        lblWelcomeScreenTipOptions = New Label()
        chkWelcomeScreenEnabled = New CheckBox()
        SuspendLayout()
        ' 
        ' Label24
        ' 
        Label24.Location = New Point(8, 40)
        Label24.Name = "Label24"
        Label24.Size = New Size(448, 56)
        Label24.TabIndex = 7
        Label24.Text = "Disabling the Welcome screen will cause NPS to revert to the old behavior of creating a new document automatically."
        ' 
        ' cboWelcomeScreenTipDatabase
        ' 
        cboWelcomeScreenTipDatabase.DropDownStyle = ComboBoxStyle.DropDownList
        cboWelcomeScreenTipDatabase.FormattingEnabled = True
        cboWelcomeScreenTipDatabase.Location = New Point(88, 184)
        cboWelcomeScreenTipDatabase.Name = "cboWelcomeScreenTipDatabase"
        cboWelcomeScreenTipDatabase.Size = New Size(360, 21)
        cboWelcomeScreenTipDatabase.TabIndex = 6
        ' 
        ' lblWelcomeScreenTipDatabase
        ' 
        lblWelcomeScreenTipDatabase.AutoSize = True
        lblWelcomeScreenTipDatabase.Location = New Point(8, 184)
        lblWelcomeScreenTipDatabase.Name = "lblWelcomeScreenTipDatabase"
        lblWelcomeScreenTipDatabase.Size = New Size(74, 13)
        lblWelcomeScreenTipDatabase.TabIndex = 5
        lblWelcomeScreenTipDatabase.Text = "Tip Database:"
        ' 
        ' chkWelcomeScreenHighPriorityTips
        ' 
        chkWelcomeScreenHighPriorityTips.AutoSize = True
        chkWelcomeScreenHighPriorityTips.Enabled = False
        chkWelcomeScreenHighPriorityTips.Location = New Point(8, 152)
        chkWelcomeScreenHighPriorityTips.Name = "chkWelcomeScreenHighPriorityTips"
        chkWelcomeScreenHighPriorityTips.Size = New Size(152, 17)
        chkWelcomeScreenHighPriorityTips.TabIndex = 4
        chkWelcomeScreenHighPriorityTips.Text = "Show only &High-priority tips"
        chkWelcomeScreenHighPriorityTips.UseVisualStyleBackColor = True
        ' 
        ' chkWelcomeScreenRandomizeTips
        ' 
        chkWelcomeScreenRandomizeTips.AutoSize = True
        chkWelcomeScreenRandomizeTips.Location = New Point(8, 120)
        chkWelcomeScreenRandomizeTips.Name = "chkWelcomeScreenRandomizeTips"
        chkWelcomeScreenRandomizeTips.Size = New Size(120, 17)
        chkWelcomeScreenRandomizeTips.TabIndex = 3
        chkWelcomeScreenRandomizeTips.Text = "&Randomize tip order"
        chkWelcomeScreenRandomizeTips.UseVisualStyleBackColor = True
        ' 
        ' cmdWelcomeScreenResetTips
        ' 
        cmdWelcomeScreenResetTips.Location = New Point(344, 128)
        cmdWelcomeScreenResetTips.Name = "cmdWelcomeScreenResetTips"
        cmdWelcomeScreenResetTips.Size = New Size(104, 24)
        cmdWelcomeScreenResetTips.TabIndex = 2
        cmdWelcomeScreenResetTips.Text = "Reset &Tips"
        cmdWelcomeScreenResetTips.UseVisualStyleBackColor = True
        ' 
        ' lblWelcomeScreenTipOptions
        ' 
        lblWelcomeScreenTipOptions.AutoSize = True
        lblWelcomeScreenTipOptions.Location = New Point(8, 96)
        lblWelcomeScreenTipOptions.Name = "lblWelcomeScreenTipOptions"
        lblWelcomeScreenTipOptions.Size = New Size(120, 13)
        lblWelcomeScreenTipOptions.TabIndex = 1
        lblWelcomeScreenTipOptions.Text = "Tip Of The Day options:"
        ' 
        ' chkWelcomeScreenEnabled
        ' 
        chkWelcomeScreenEnabled.AutoSize = True
        chkWelcomeScreenEnabled.Location = New Point(8, 16)
        chkWelcomeScreenEnabled.Name = "chkWelcomeScreenEnabled"
        chkWelcomeScreenEnabled.Size = New Size(180, 17)
        chkWelcomeScreenEnabled.TabIndex = 0
        chkWelcomeScreenEnabled.Text = "&Show welcome screen at startup"
        chkWelcomeScreenEnabled.UseVisualStyleBackColor = True
        ' 
        ' pagWelcomeScreen
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(Label24)
        Controls.Add(cboWelcomeScreenTipDatabase)
        Controls.Add(lblWelcomeScreenTipDatabase)
        Controls.Add(chkWelcomeScreenHighPriorityTips)
        Controls.Add(chkWelcomeScreenRandomizeTips)
        Controls.Add(cmdWelcomeScreenResetTips)
        Controls.Add(lblWelcomeScreenTipOptions)
        Controls.Add(chkWelcomeScreenEnabled)
        Name = "pagWelcomeScreen"
        Size = New Size(472, 232)
        ResumeLayout(False)
    End Sub
    Friend WithEvents Label24 As Label
    Friend WithEvents cboWelcomeScreenTipDatabase As ComboBox
    Friend WithEvents lblWelcomeScreenTipDatabase As Label
    Friend WithEvents chkWelcomeScreenHighPriorityTips As CheckBox
    Friend WithEvents chkWelcomeScreenRandomizeTips As CheckBox
    Friend WithEvents cmdWelcomeScreenResetTips As Button
    Friend WithEvents lblWelcomeScreenTipOptions As Label
    Friend WithEvents chkWelcomeScreenEnabled As CheckBox
End Class
