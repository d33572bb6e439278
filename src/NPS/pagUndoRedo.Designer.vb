<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagUndoRedo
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
        Label54 = New Label()
        Label25 = New Label()
        Panel3 = New Panel()
        lblUndoRedoMemoryWarning = New Label()
        optUndoRedoLocationRAM = New RadioButton()
        optUndoRedoLocationDisk = New RadioButton()
        Panel2 = New Panel()
        txtUndoRedoSteps = New NumericUpDown()
        optUndoRedoUnlimited = New RadioButton()
        optUndoRedoSpecific = New RadioButton()
        optUndoRedoDisable = New RadioButton()
        Label18 = New Label()
        Label17 = New Label()
        cboUndoRedoFormat = New ComboBox()
        Label15 = New Label()
        cmdBenchmark = New Button()
        txtUndoHistoryCount = New NumericUpDown()
        lblDocRecoveryInterval = New Label()
        Label1 = New Label()
        Panel3.SuspendLayout()
        Panel2.SuspendLayout()
        CType(txtUndoRedoSteps, ComponentModel.ISupportInitialize).BeginInit()
        CType(txtUndoHistoryCount, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Label54
        ' 
        Label54.AutoSize = True
        Label54.Location = New Point(9, 175)
        Label54.Margin = New Padding(4, 0, 4, 0)
        Label54.Name = "Label54"
        Label54.Size = New Size(451, 30)
        Label54.TabIndex = 14
        Label54.Text = "Raw Bitmap uses more disk space and IO resources but less CPU resources than PNG" & vbCrLf & "Performance will vary depending on whether you have a fast disk or CPU."
        ' 
        ' Label25
        ' 
        Label25.ForeColor = Color.Red
        Label25.Location = New Point(9, 258)
        Label25.Margin = New Padding(4, 0, 4, 0)
        Label25.Name = "Label25"
        Label25.Size = New Size(541, 18)
        Label25.TabIndex = 13
        Label25.Text = "Note that disabling undo or storing undo snapshots in RAM will disable document re" &
    "covery."
        Label25.Visible = False
        ' 
        ' Panel3
        ' 
        Panel3.Controls.Add(lblUndoRedoMemoryWarning)
        Panel3.Controls.Add(optUndoRedoLocationRAM)
        Panel3.Controls.Add(optUndoRedoLocationDisk)
        Panel3.Location = New Point(9, 28)
        Panel3.Margin = New Padding(4, 3, 4, 3)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(541, 111)
        Panel3.TabIndex = 12
        ' 
        ' lblUndoRedoMemoryWarning
        ' 
        lblUndoRedoMemoryWarning.Location = New Point(0, 65)
        lblUndoRedoMemoryWarning.Margin = New Padding(4, 0, 4, 0)
        lblUndoRedoMemoryWarning.Name = "lblUndoRedoMemoryWarning"
        lblUndoRedoMemoryWarning.Size = New Size(541, 37)
        lblUndoRedoMemoryWarning.TabIndex = 11
        lblUndoRedoMemoryWarning.Text = "WARNING! Although storing undo snapshots in RAM will result in better performanc" &
    "e, it can cause NPS to run out of memory quickly."
        ' 
        ' optUndoRedoLocationRAM
        ' 
        optUndoRedoLocationRAM.AutoSize = True
        optUndoRedoLocationRAM.Location = New Point(0, 37)
        optUndoRedoLocationRAM.Margin = New Padding(4, 3, 4, 3)
        optUndoRedoLocationRAM.Name = "optUndoRedoLocationRAM"
        optUndoRedoLocationRAM.Size = New Size(51, 19)
        optUndoRedoLocationRAM.TabIndex = 10
        optUndoRedoLocationRAM.TabStop = True
        optUndoRedoLocationRAM.Text = "RAM"
        optUndoRedoLocationRAM.UseVisualStyleBackColor = True
        ' 
        ' optUndoRedoLocationDisk
        ' 
        optUndoRedoLocationDisk.AutoSize = True
        optUndoRedoLocationDisk.Location = New Point(0, 9)
        optUndoRedoLocationDisk.Margin = New Padding(4, 3, 4, 3)
        optUndoRedoLocationDisk.Name = "optUndoRedoLocationDisk"
        optUndoRedoLocationDisk.Size = New Size(47, 19)
        optUndoRedoLocationDisk.TabIndex = 9
        optUndoRedoLocationDisk.TabStop = True
        optUndoRedoLocationDisk.Text = "Disk"
        optUndoRedoLocationDisk.UseVisualStyleBackColor = True
        ' 
        ' Panel2
        ' 
        Panel2.Controls.Add(txtUndoRedoSteps)
        Panel2.Controls.Add(optUndoRedoUnlimited)
        Panel2.Controls.Add(optUndoRedoSpecific)
        Panel2.Controls.Add(optUndoRedoDisable)
        Panel2.Location = New Point(9, 28)
        Panel2.Margin = New Padding(4, 3, 4, 3)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(485, 92)
        Panel2.TabIndex = 11
        Panel2.Visible = False
        ' 
        ' txtUndoRedoSteps
        ' 
        txtUndoRedoSteps.Enabled = False
        txtUndoRedoSteps.Location = New Point(271, 37)
        txtUndoRedoSteps.Margin = New Padding(4, 3, 4, 3)
        txtUndoRedoSteps.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        txtUndoRedoSteps.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        txtUndoRedoSteps.Name = "txtUndoRedoSteps"
        txtUndoRedoSteps.Size = New Size(112, 23)
        txtUndoRedoSteps.TabIndex = 3
        txtUndoRedoSteps.Value = New Decimal(New Integer() {10, 0, 0, 0})
        ' 
        ' optUndoRedoUnlimited
        ' 
        optUndoRedoUnlimited.AutoSize = True
        optUndoRedoUnlimited.Location = New Point(0, 65)
        optUndoRedoUnlimited.Margin = New Padding(4, 3, 4, 3)
        optUndoRedoUnlimited.Name = "optUndoRedoUnlimited"
        optUndoRedoUnlimited.Size = New Size(379, 19)
        optUndoRedoUnlimited.TabIndex = 2
        optUndoRedoUnlimited.TabStop = True
        optUndoRedoUnlimited.Text = "Allow unlimited undo steps (limited only by memory or disk space)"
        optUndoRedoUnlimited.UseVisualStyleBackColor = True
        ' 
        ' optUndoRedoSpecific
        ' 
        optUndoRedoSpecific.AutoSize = True
        optUndoRedoSpecific.Location = New Point(0, 37)
        optUndoRedoSpecific.Margin = New Padding(4, 3, 4, 3)
        optUndoRedoSpecific.Name = "optUndoRedoSpecific"
        optUndoRedoSpecific.Size = New Size(251, 19)
        optUndoRedoSpecific.TabIndex = 1
        optUndoRedoSpecific.TabStop = True
        optUndoRedoSpecific.Text = "Allow the following number of undo steps:"
        optUndoRedoSpecific.UseVisualStyleBackColor = True
        ' 
        ' optUndoRedoDisable
        ' 
        optUndoRedoDisable.AutoSize = True
        optUndoRedoDisable.Location = New Point(0, 9)
        optUndoRedoDisable.Margin = New Padding(4, 3, 4, 3)
        optUndoRedoDisable.Name = "optUndoRedoDisable"
        optUndoRedoDisable.Size = New Size(123, 19)
        optUndoRedoDisable.TabIndex = 0
        optUndoRedoDisable.TabStop = True
        optUndoRedoDisable.Text = "Disable undo/redo"
        optUndoRedoDisable.UseVisualStyleBackColor = True
        ' 
        ' Label18
        ' 
        Label18.AutoSize = True
        Label18.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label18.Location = New Point(9, 9)
        Label18.Margin = New Padding(4, 0, 4, 0)
        Label18.Name = "Label18"
        Label18.Size = New Size(139, 14)
        Label18.TabIndex = 8
        Label18.Text = "Undo snapshot location:"
        ' 
        ' Label17
        ' 
        Label17.AutoSize = True
        Label17.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label17.Location = New Point(9, 9)
        Label17.Margin = New Padding(4, 0, 4, 0)
        Label17.Name = "Label17"
        Label17.Size = New Size(104, 14)
        Label17.TabIndex = 7
        Label17.Text = "Undo/Redo mode:"
        Label17.Visible = False
        ' 
        ' cboUndoRedoFormat
        ' 
        cboUndoRedoFormat.DropDownStyle = ComboBoxStyle.DropDownList
        cboUndoRedoFormat.FormattingEnabled = True
        cboUndoRedoFormat.Items.AddRange(New Object() {"Raw Bitmap (less CPU usage)", "PNG (less disk usage)"})
        cboUndoRedoFormat.Location = New Point(215, 148)
        cboUndoRedoFormat.Margin = New Padding(4, 3, 4, 3)
        cboUndoRedoFormat.Name = "cboUndoRedoFormat"
        cboUndoRedoFormat.Size = New Size(261, 23)
        cboUndoRedoFormat.TabIndex = 5
        ' 
        ' Label15
        ' 
        Label15.AutoSize = True
        Label15.Location = New Point(9, 148)
        Label15.Margin = New Padding(4, 0, 4, 0)
        Label15.Name = "Label15"
        Label15.Size = New Size(164, 15)
        Label15.TabIndex = 4
        Label15.Text = "Undo buffer snapshot format:"
        ' 
        ' cmdBenchmark
        ' 
        cmdBenchmark.Location = New Point(9, 222)
        cmdBenchmark.Margin = New Padding(4, 3, 4, 3)
        cmdBenchmark.Name = "cmdBenchmark"
        cmdBenchmark.Size = New Size(121, 28)
        cmdBenchmark.TabIndex = 15
        cmdBenchmark.Text = "Benchmark..."
        cmdBenchmark.UseVisualStyleBackColor = True
        ' 
        ' txtUndoHistoryCount
        ' 
        txtUndoHistoryCount.Location = New Point(383, 323)
        txtUndoHistoryCount.Margin = New Padding(4, 3, 4, 3)
        txtUndoHistoryCount.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        txtUndoHistoryCount.Name = "txtUndoHistoryCount"
        txtUndoHistoryCount.Size = New Size(75, 23)
        txtUndoHistoryCount.TabIndex = 111
        txtUndoHistoryCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' lblDocRecoveryInterval
        ' 
        lblDocRecoveryInterval.AutoSize = True
        lblDocRecoveryInterval.Location = New Point(9, 323)
        lblDocRecoveryInterval.Margin = New Padding(4, 0, 4, 0)
        lblDocRecoveryInterval.Name = "lblDocRecoveryInterval"
        lblDocRecoveryInterval.Size = New Size(341, 15)
        lblDocRecoveryInterval.TabIndex = 110
        lblDocRecoveryInterval.Text = "Maximum number of history items to show (0 disables history):"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label1.Location = New Point(9, 295)
        Label1.Margin = New Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(80, 14)
        Label1.TabIndex = 112
        Label1.Text = "Undo history:"
        ' 
        ' pagUndoRedo
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(Label1)
        Controls.Add(txtUndoHistoryCount)
        Controls.Add(lblDocRecoveryInterval)
        Controls.Add(cmdBenchmark)
        Controls.Add(Label54)
        Controls.Add(Label25)
        Controls.Add(Panel3)
        Controls.Add(Panel2)
        Controls.Add(Label18)
        Controls.Add(Label17)
        Controls.Add(cboUndoRedoFormat)
        Controls.Add(Label15)
        Margin = New Padding(4, 3, 4, 3)
        Name = "pagUndoRedo"
        Size = New Size(560, 378)
        Panel3.ResumeLayout(False)
        Panel3.PerformLayout()
        Panel2.ResumeLayout(False)
        Panel2.PerformLayout()
        CType(txtUndoRedoSteps, ComponentModel.ISupportInitialize).EndInit()
        CType(txtUndoHistoryCount, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents Label54 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents lblUndoRedoMemoryWarning As Label
    Friend WithEvents optUndoRedoLocationRAM As RadioButton
    Friend WithEvents optUndoRedoLocationDisk As RadioButton
    Friend WithEvents Panel2 As Panel
    Friend WithEvents txtUndoRedoSteps As NumericUpDown
    Friend WithEvents optUndoRedoUnlimited As RadioButton
    Friend WithEvents optUndoRedoSpecific As RadioButton
    Friend WithEvents optUndoRedoDisable As RadioButton
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents cboUndoRedoFormat As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents cmdBenchmark As Button
    Friend WithEvents txtUndoHistoryCount As NumericUpDown
    Friend WithEvents lblDocRecoveryInterval As Label
    Friend WithEvents Label1 As Label
End Class
