<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTest))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdTestINIWrites = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdTestCRE = New System.Windows.Forms.Button()
        Me.cmdTestFormatPerformance = New System.Windows.Forms.Button()
        Me.cmdTestSustainedINIWrites = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(304, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 288)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Troubleshooters"
        '
        'cmdTestINIWrites
        '
        Me.cmdTestINIWrites.Location = New System.Drawing.Point(8, 24)
        Me.cmdTestINIWrites.Name = "cmdTestINIWrites"
        Me.cmdTestINIWrites.Size = New System.Drawing.Size(248, 23)
        Me.cmdTestINIWrites.TabIndex = 0
        Me.cmdTestINIWrites.Text = "Test Configuration File Performance"
        Me.cmdTestINIWrites.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdTestCRE)
        Me.GroupBox2.Controls.Add(Me.cmdTestFormatPerformance)
        Me.GroupBox2.Controls.Add(Me.cmdTestSustainedINIWrites)
        Me.GroupBox2.Controls.Add(Me.cmdTestINIWrites)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(272, 288)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tests and Benchmarks"
        '
        'cmdTestCRE
        '
        Me.cmdTestCRE.Location = New System.Drawing.Point(8, 120)
        Me.cmdTestCRE.Name = "cmdTestCRE"
        Me.cmdTestCRE.Size = New System.Drawing.Size(248, 24)
        Me.cmdTestCRE.TabIndex = 3
        Me.cmdTestCRE.Text = "Benchmark Color Resolution Engine performance"
        Me.cmdTestCRE.UseVisualStyleBackColor = True
        '
        'cmdTestFormatPerformance
        '
        Me.cmdTestFormatPerformance.Location = New System.Drawing.Point(8, 88)
        Me.cmdTestFormatPerformance.Name = "cmdTestFormatPerformance"
        Me.cmdTestFormatPerformance.Size = New System.Drawing.Size(248, 24)
        Me.cmdTestFormatPerformance.TabIndex = 2
        Me.cmdTestFormatPerformance.Text = "Test PNG vs BMP vs RawBitmap performance"
        Me.cmdTestFormatPerformance.UseVisualStyleBackColor = True
        '
        'cmdTestSustainedINIWrites
        '
        Me.cmdTestSustainedINIWrites.Location = New System.Drawing.Point(8, 56)
        Me.cmdTestSustainedINIWrites.Name = "cmdTestSustainedINIWrites"
        Me.cmdTestSustainedINIWrites.Size = New System.Drawing.Size(248, 23)
        Me.cmdTestSustainedINIWrites.TabIndex = 1
        Me.cmdTestSustainedINIWrites.Text = "Benchmark Sustained Config File Performance"
        Me.cmdTestSustainedINIWrites.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(504, 368)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(568, 40)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(595, 413)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NPS Test Utility"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdTestINIWrites As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdTestSustainedINIWrites As System.Windows.Forms.Button
    Friend WithEvents cmdTestFormatPerformance As System.Windows.Forms.Button
    Friend WithEvents cmdTestCRE As System.Windows.Forms.Button
End Class
