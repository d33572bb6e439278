<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPaletteGen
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboMethod = New System.Windows.Forms.ComboBox()
        Me.cmdGenerate = New System.Windows.Forms.Button()
        Me.txtPaletteName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCREExpression = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCount = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.txtCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Method:"
        '
        'cboMethod
        '
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.FormattingEnabled = True
        Me.cboMethod.Items.AddRange(New Object() {"CRE", "NamedColors", "SkinColors"})
        Me.cboMethod.Location = New System.Drawing.Point(80, 64)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(424, 21)
        Me.cboMethod.TabIndex = 1
        '
        'cmdGenerate
        '
        Me.cmdGenerate.Location = New System.Drawing.Point(424, 272)
        Me.cmdGenerate.Name = "cmdGenerate"
        Me.cmdGenerate.Size = New System.Drawing.Size(88, 32)
        Me.cmdGenerate.TabIndex = 2
        Me.cmdGenerate.Text = "&Generate"
        Me.cmdGenerate.UseVisualStyleBackColor = True
        '
        'txtPaletteName
        '
        Me.txtPaletteName.Location = New System.Drawing.Point(8, 280)
        Me.txtPaletteName.Name = "txtPaletteName"
        Me.txtPaletteName.Size = New System.Drawing.Size(384, 20)
        Me.txtPaletteName.TabIndex = 3
        Me.txtPaletteName.Text = "Untitled Palette"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(343, 26)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "This tool generates a set of colors based on the specified parameters." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "THIS IS NOT OFFICIALLY SUPPORTED. USE " &
    "AT YOUR OWN RISK."
        '
        'txtCREExpression
        '
        Me.txtCREExpression.Location = New System.Drawing.Point(16, 160)
        Me.txtCREExpression.Name = "txtCREExpression"
        Me.txtCREExpression.Size = New System.Drawing.Size(496, 20)
        Me.txtCREExpression.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(453, 52)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Enter a CRE expression below. You may use the following parameters which will be n" &
    "ormalized:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%INDEX% - the current color index" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%RO" &
    "W% - current row in palette" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%COL% - current column in palette" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtCount
        '
        Me.txtCount.Location = New System.Drawing.Point(96, 200)
        Me.txtCount.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.txtCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(120, 20)
        Me.txtCount.TabIndex = 7
        Me.txtCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Color Count:"
        '
        'frmPaletteGen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 315)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCount)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtCREExpression)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPaletteName)
        Me.Controls.Add(Me.cmdGenerate)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPaletteGen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Palette Generator"
        CType(Me.txtCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmdGenerate As System.Windows.Forms.Button
    Friend WithEvents txtPaletteName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCREExpression As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
