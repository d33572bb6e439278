<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagBasic
    Inherits DialogPage

    'DialogPage overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picBasicColor80 = New System.Windows.Forms.Label()
        Me.picBasicColor79 = New System.Windows.Forms.Label()
        Me.picBasicColor78 = New System.Windows.Forms.Label()
        Me.picBasicColor77 = New System.Windows.Forms.Label()
        Me.picBasicColor76 = New System.Windows.Forms.Label()
        Me.picBasicColor75 = New System.Windows.Forms.Label()
        Me.picBasicColor74 = New System.Windows.Forms.Label()
        Me.picBasicColor46 = New System.Windows.Forms.Label()
        Me.picBasicColor45 = New System.Windows.Forms.Label()
        Me.picBasicColor44 = New System.Windows.Forms.Label()
        Me.picBasicColor43 = New System.Windows.Forms.Label()
        Me.picBasicColor42 = New System.Windows.Forms.Label()
        Me.picBasicColor41 = New System.Windows.Forms.Label()
        Me.picBasicColor40 = New System.Windows.Forms.Label()
        Me.picBasicColor39 = New System.Windows.Forms.Label()
        Me.picBasicColor38 = New System.Windows.Forms.Label()
        Me.picBasicColor37 = New System.Windows.Forms.Label()
        Me.picBasicColor36 = New System.Windows.Forms.Label()
        Me.picBasicColor35 = New System.Windows.Forms.Label()
        Me.picBasicColor34 = New System.Windows.Forms.Label()
        Me.picBasicColor33 = New System.Windows.Forms.Label()
        Me.picBasicColor32 = New System.Windows.Forms.Label()
        Me.picBasicColor31 = New System.Windows.Forms.Label()
        Me.picBasicColor30 = New System.Windows.Forms.Label()
        Me.picBasicColor29 = New System.Windows.Forms.Label()
        Me.picBasicColor28 = New System.Windows.Forms.Label()
        Me.picBasicColor27 = New System.Windows.Forms.Label()
        Me.picBasicColor26 = New System.Windows.Forms.Label()
        Me.picBasicColor25 = New System.Windows.Forms.Label()
        Me.picBasicColor24 = New System.Windows.Forms.Label()
        Me.picBasicColor23 = New System.Windows.Forms.Label()
        Me.picBasicColor22 = New System.Windows.Forms.Label()
        Me.picBasicColor21 = New System.Windows.Forms.Label()
        Me.picBasicColor20 = New System.Windows.Forms.Label()
        Me.picBasicColor19 = New System.Windows.Forms.Label()
        Me.picBasicColor18 = New System.Windows.Forms.Label()
        Me.picBasicColor17 = New System.Windows.Forms.Label()
        Me.picBasicColor16 = New System.Windows.Forms.Label()
        Me.picBasicColor15 = New System.Windows.Forms.Label()
        Me.picBasicColor14 = New System.Windows.Forms.Label()
        Me.picBasicColor13 = New System.Windows.Forms.Label()
        Me.picBasicColor12 = New System.Windows.Forms.Label()
        Me.picBasicColor11 = New System.Windows.Forms.Label()
        Me.picBasicColor10 = New System.Windows.Forms.Label()
        Me.picBasicColor9 = New System.Windows.Forms.Label()
        Me.picBasicColor8 = New System.Windows.Forms.Label()
        Me.picBasicColor7 = New System.Windows.Forms.Label()
        Me.picBasicColor6 = New System.Windows.Forms.Label()
        Me.picBasicColor5 = New System.Windows.Forms.Label()
        Me.picBasicColor4 = New System.Windows.Forms.Label()
        Me.picBasicColor3 = New System.Windows.Forms.Label()
        Me.picBasicColor2 = New System.Windows.Forms.Label()
        Me.picBasicColor0 = New System.Windows.Forms.Label()
        Me.picBasicColor1 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picBasicColor80)
        Me.Panel1.Controls.Add(Me.picBasicColor79)
        Me.Panel1.Controls.Add(Me.picBasicColor78)
        Me.Panel1.Controls.Add(Me.picBasicColor77)
        Me.Panel1.Controls.Add(Me.picBasicColor76)
        Me.Panel1.Controls.Add(Me.picBasicColor75)
        Me.Panel1.Controls.Add(Me.picBasicColor74)
        Me.Panel1.Controls.Add(Me.picBasicColor46)
        Me.Panel1.Controls.Add(Me.picBasicColor45)
        Me.Panel1.Controls.Add(Me.picBasicColor44)
        Me.Panel1.Controls.Add(Me.picBasicColor43)
        Me.Panel1.Controls.Add(Me.picBasicColor42)
        Me.Panel1.Controls.Add(Me.picBasicColor41)
        Me.Panel1.Controls.Add(Me.picBasicColor40)
        Me.Panel1.Controls.Add(Me.picBasicColor39)
        Me.Panel1.Controls.Add(Me.picBasicColor38)
        Me.Panel1.Controls.Add(Me.picBasicColor37)
        Me.Panel1.Controls.Add(Me.picBasicColor36)
        Me.Panel1.Controls.Add(Me.picBasicColor35)
        Me.Panel1.Controls.Add(Me.picBasicColor34)
        Me.Panel1.Controls.Add(Me.picBasicColor33)
        Me.Panel1.Controls.Add(Me.picBasicColor32)
        Me.Panel1.Controls.Add(Me.picBasicColor31)
        Me.Panel1.Controls.Add(Me.picBasicColor30)
        Me.Panel1.Controls.Add(Me.picBasicColor29)
        Me.Panel1.Controls.Add(Me.picBasicColor28)
        Me.Panel1.Controls.Add(Me.picBasicColor27)
        Me.Panel1.Controls.Add(Me.picBasicColor26)
        Me.Panel1.Controls.Add(Me.picBasicColor25)
        Me.Panel1.Controls.Add(Me.picBasicColor24)
        Me.Panel1.Controls.Add(Me.picBasicColor23)
        Me.Panel1.Controls.Add(Me.picBasicColor22)
        Me.Panel1.Controls.Add(Me.picBasicColor21)
        Me.Panel1.Controls.Add(Me.picBasicColor20)
        Me.Panel1.Controls.Add(Me.picBasicColor19)
        Me.Panel1.Controls.Add(Me.picBasicColor18)
        Me.Panel1.Controls.Add(Me.picBasicColor17)
        Me.Panel1.Controls.Add(Me.picBasicColor16)
        Me.Panel1.Controls.Add(Me.picBasicColor15)
        Me.Panel1.Controls.Add(Me.picBasicColor14)
        Me.Panel1.Controls.Add(Me.picBasicColor13)
        Me.Panel1.Controls.Add(Me.picBasicColor12)
        Me.Panel1.Controls.Add(Me.picBasicColor11)
        Me.Panel1.Controls.Add(Me.picBasicColor10)
        Me.Panel1.Controls.Add(Me.picBasicColor9)
        Me.Panel1.Controls.Add(Me.picBasicColor8)
        Me.Panel1.Controls.Add(Me.picBasicColor7)
        Me.Panel1.Controls.Add(Me.picBasicColor6)
        Me.Panel1.Controls.Add(Me.picBasicColor5)
        Me.Panel1.Controls.Add(Me.picBasicColor4)
        Me.Panel1.Controls.Add(Me.picBasicColor3)
        Me.Panel1.Controls.Add(Me.picBasicColor2)
        Me.Panel1.Controls.Add(Me.picBasicColor0)
        Me.Panel1.Controls.Add(Me.picBasicColor1)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.TabIndex = 282
        '
        'picBasicColor80
        '
        Me.picBasicColor80.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor80.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor80.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor80.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor80.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor80.Location = New System.Drawing.Point(308, 76)
        Me.picBasicColor80.Name = "picBasicColor80"
        Me.picBasicColor80.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor80.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor80.TabIndex = 190
        '
        'picBasicColor79
        '
        Me.picBasicColor79.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor79.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor79.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor79.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor79.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor79.Location = New System.Drawing.Point(272, 76)
        Me.picBasicColor79.Name = "picBasicColor79"
        Me.picBasicColor79.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor79.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor79.TabIndex = 189
        '
        'picBasicColor78
        '
        Me.picBasicColor78.BackColor = System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor78.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor78.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor78.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor78.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor78.Location = New System.Drawing.Point(236, 76)
        Me.picBasicColor78.Name = "picBasicColor78"
        Me.picBasicColor78.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor78.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor78.TabIndex = 188
        '
        'picBasicColor77
        '
        Me.picBasicColor77.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor77.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor77.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor77.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor77.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor77.Location = New System.Drawing.Point(200, 76)
        Me.picBasicColor77.Name = "picBasicColor77"
        Me.picBasicColor77.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor77.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor77.TabIndex = 187
        '
        'picBasicColor76
        '
        Me.picBasicColor76.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor76.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor76.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor76.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor76.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor76.Location = New System.Drawing.Point(164, 76)
        Me.picBasicColor76.Name = "picBasicColor76"
        Me.picBasicColor76.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor76.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor76.TabIndex = 186
        '
        'picBasicColor75
        '
        Me.picBasicColor75.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor75.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor75.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor75.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor75.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor75.Location = New System.Drawing.Point(128, 76)
        Me.picBasicColor75.Name = "picBasicColor75"
        Me.picBasicColor75.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor75.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor75.TabIndex = 185
        '
        'picBasicColor74
        '
        Me.picBasicColor74.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor74.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor74.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor74.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor74.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor74.Location = New System.Drawing.Point(92, 76)
        Me.picBasicColor74.Name = "picBasicColor74"
        Me.picBasicColor74.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor74.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor74.TabIndex = 184
        '
        'picBasicColor46
        '
        Me.picBasicColor46.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picBasicColor46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor46.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor46.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor46.Location = New System.Drawing.Point(308, 220)
        Me.picBasicColor46.Name = "picBasicColor46"
        Me.picBasicColor46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor46.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor46.TabIndex = 183
        '
        'picBasicColor45
        '
        Me.picBasicColor45.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picBasicColor45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor45.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor45.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor45.Location = New System.Drawing.Point(272, 220)
        Me.picBasicColor45.Name = "picBasicColor45"
        Me.picBasicColor45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor45.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor45.TabIndex = 182
        '
        'picBasicColor44
        '
        Me.picBasicColor44.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.picBasicColor44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor44.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor44.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor44.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor44.Location = New System.Drawing.Point(236, 220)
        Me.picBasicColor44.Name = "picBasicColor44"
        Me.picBasicColor44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor44.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor44.TabIndex = 181
        '
        'picBasicColor43
        '
        Me.picBasicColor43.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picBasicColor43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor43.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor43.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor43.Location = New System.Drawing.Point(200, 220)
        Me.picBasicColor43.Name = "picBasicColor43"
        Me.picBasicColor43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor43.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor43.TabIndex = 180
        '
        'picBasicColor42
        '
        Me.picBasicColor42.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor42.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor42.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor42.Location = New System.Drawing.Point(164, 220)
        Me.picBasicColor42.Name = "picBasicColor42"
        Me.picBasicColor42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor42.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor42.TabIndex = 179
        '
        'picBasicColor41
        '
        Me.picBasicColor41.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor41.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor41.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor41.Location = New System.Drawing.Point(128, 220)
        Me.picBasicColor41.Name = "picBasicColor41"
        Me.picBasicColor41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor41.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor41.TabIndex = 178
        '
        'picBasicColor40
        '
        Me.picBasicColor40.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picBasicColor40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor40.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor40.Location = New System.Drawing.Point(92, 220)
        Me.picBasicColor40.Name = "picBasicColor40"
        Me.picBasicColor40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor40.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor40.TabIndex = 177
        '
        'picBasicColor39
        '
        Me.picBasicColor39.BackColor = System.Drawing.Color.Black
        Me.picBasicColor39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor39.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor39.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor39.Location = New System.Drawing.Point(20, 220)
        Me.picBasicColor39.Name = "picBasicColor39"
        Me.picBasicColor39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor39.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor39.TabIndex = 176
        '
        'picBasicColor38
        '
        Me.picBasicColor38.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor38.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor38.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor38.Location = New System.Drawing.Point(56, 220)
        Me.picBasicColor38.Name = "picBasicColor38"
        Me.picBasicColor38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor38.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor38.TabIndex = 175
        '
        'picBasicColor37
        '
        Me.picBasicColor37.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor37.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor37.Location = New System.Drawing.Point(308, 184)
        Me.picBasicColor37.Name = "picBasicColor37"
        Me.picBasicColor37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor37.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor37.TabIndex = 174
        '
        'picBasicColor36
        '
        Me.picBasicColor36.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor36.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor36.Location = New System.Drawing.Point(272, 184)
        Me.picBasicColor36.Name = "picBasicColor36"
        Me.picBasicColor36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor36.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor36.TabIndex = 173
        '
        'picBasicColor35
        '
        Me.picBasicColor35.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(172, Byte), Integer))
        Me.picBasicColor35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor35.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor35.Location = New System.Drawing.Point(236, 184)
        Me.picBasicColor35.Name = "picBasicColor35"
        Me.picBasicColor35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor35.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor35.TabIndex = 172
        '
        'picBasicColor34
        '
        Me.picBasicColor34.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor34.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor34.Location = New System.Drawing.Point(200, 184)
        Me.picBasicColor34.Name = "picBasicColor34"
        Me.picBasicColor34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor34.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor34.TabIndex = 171
        '
        'picBasicColor33
        '
        Me.picBasicColor33.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor33.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor33.Location = New System.Drawing.Point(164, 184)
        Me.picBasicColor33.Name = "picBasicColor33"
        Me.picBasicColor33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor33.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor33.TabIndex = 170
        '
        'picBasicColor32
        '
        Me.picBasicColor32.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor32.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor32.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor32.Location = New System.Drawing.Point(128, 184)
        Me.picBasicColor32.Name = "picBasicColor32"
        Me.picBasicColor32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor32.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor32.TabIndex = 169
        '
        'picBasicColor31
        '
        Me.picBasicColor31.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor31.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor31.Location = New System.Drawing.Point(92, 184)
        Me.picBasicColor31.Name = "picBasicColor31"
        Me.picBasicColor31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor31.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor31.TabIndex = 168
        '
        'picBasicColor30
        '
        Me.picBasicColor30.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.picBasicColor30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor30.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor30.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor30.Location = New System.Drawing.Point(20, 184)
        Me.picBasicColor30.Name = "picBasicColor30"
        Me.picBasicColor30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor30.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor30.TabIndex = 167
        '
        'picBasicColor29
        '
        Me.picBasicColor29.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor29.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor29.Location = New System.Drawing.Point(56, 184)
        Me.picBasicColor29.Name = "picBasicColor29"
        Me.picBasicColor29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor29.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor29.TabIndex = 166
        '
        'picBasicColor28
        '
        Me.picBasicColor28.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor28.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor28.Location = New System.Drawing.Point(308, 148)
        Me.picBasicColor28.Name = "picBasicColor28"
        Me.picBasicColor28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor28.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor28.TabIndex = 165
        '
        'picBasicColor27
        '
        Me.picBasicColor27.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor27.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor27.Location = New System.Drawing.Point(272, 148)
        Me.picBasicColor27.Name = "picBasicColor27"
        Me.picBasicColor27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor27.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor27.TabIndex = 164
        '
        'picBasicColor26
        '
        Me.picBasicColor26.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.picBasicColor26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor26.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor26.Location = New System.Drawing.Point(236, 148)
        Me.picBasicColor26.Name = "picBasicColor26"
        Me.picBasicColor26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor26.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor26.TabIndex = 163
        '
        'picBasicColor25
        '
        Me.picBasicColor25.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor25.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor25.Location = New System.Drawing.Point(200, 148)
        Me.picBasicColor25.Name = "picBasicColor25"
        Me.picBasicColor25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor25.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor25.TabIndex = 162
        '
        'picBasicColor24
        '
        Me.picBasicColor24.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor24.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor24.Location = New System.Drawing.Point(164, 148)
        Me.picBasicColor24.Name = "picBasicColor24"
        Me.picBasicColor24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor24.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor24.TabIndex = 161
        '
        'picBasicColor23
        '
        Me.picBasicColor23.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor23.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor23.Location = New System.Drawing.Point(128, 148)
        Me.picBasicColor23.Name = "picBasicColor23"
        Me.picBasicColor23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor23.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor23.TabIndex = 160
        '
        'picBasicColor22
        '
        Me.picBasicColor22.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor22.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor22.Location = New System.Drawing.Point(92, 148)
        Me.picBasicColor22.Name = "picBasicColor22"
        Me.picBasicColor22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor22.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor22.TabIndex = 159
        '
        'picBasicColor21
        '
        Me.picBasicColor21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor21.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor21.Location = New System.Drawing.Point(20, 148)
        Me.picBasicColor21.Name = "picBasicColor21"
        Me.picBasicColor21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor21.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor21.TabIndex = 158
        '
        'picBasicColor20
        '
        Me.picBasicColor20.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor20.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor20.Location = New System.Drawing.Point(56, 148)
        Me.picBasicColor20.Name = "picBasicColor20"
        Me.picBasicColor20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor20.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor20.TabIndex = 157
        '
        'picBasicColor19
        '
        Me.picBasicColor19.BackColor = System.Drawing.Color.Magenta
        Me.picBasicColor19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor19.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor19.Location = New System.Drawing.Point(308, 112)
        Me.picBasicColor19.Name = "picBasicColor19"
        Me.picBasicColor19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor19.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor19.TabIndex = 156
        '
        'picBasicColor18
        '
        Me.picBasicColor18.BackColor = System.Drawing.Color.Blue
        Me.picBasicColor18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor18.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor18.Location = New System.Drawing.Point(272, 112)
        Me.picBasicColor18.Name = "picBasicColor18"
        Me.picBasicColor18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor18.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor18.TabIndex = 155
        '
        'picBasicColor17
        '
        Me.picBasicColor17.BackColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor17.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor17.Location = New System.Drawing.Point(236, 112)
        Me.picBasicColor17.Name = "picBasicColor17"
        Me.picBasicColor17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor17.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor17.TabIndex = 154
        '
        'picBasicColor16
        '
        Me.picBasicColor16.BackColor = System.Drawing.Color.Cyan
        Me.picBasicColor16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor16.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor16.Location = New System.Drawing.Point(200, 112)
        Me.picBasicColor16.Name = "picBasicColor16"
        Me.picBasicColor16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor16.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor16.TabIndex = 153
        '
        'picBasicColor15
        '
        Me.picBasicColor15.BackColor = System.Drawing.Color.Lime
        Me.picBasicColor15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor15.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor15.Location = New System.Drawing.Point(164, 112)
        Me.picBasicColor15.Name = "picBasicColor15"
        Me.picBasicColor15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor15.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor15.TabIndex = 152
        '
        'picBasicColor14
        '
        Me.picBasicColor14.BackColor = System.Drawing.Color.Yellow
        Me.picBasicColor14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor14.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor14.Location = New System.Drawing.Point(128, 112)
        Me.picBasicColor14.Name = "picBasicColor14"
        Me.picBasicColor14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor14.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor14.TabIndex = 151
        '
        'picBasicColor13
        '
        Me.picBasicColor13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picBasicColor13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor13.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor13.Location = New System.Drawing.Point(92, 112)
        Me.picBasicColor13.Name = "picBasicColor13"
        Me.picBasicColor13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor13.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor13.TabIndex = 150
        '
        'picBasicColor12
        '
        Me.picBasicColor12.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor12.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor12.Location = New System.Drawing.Point(20, 112)
        Me.picBasicColor12.Name = "picBasicColor12"
        Me.picBasicColor12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor12.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor12.TabIndex = 149
        '
        'picBasicColor11
        '
        Me.picBasicColor11.BackColor = System.Drawing.Color.Red
        Me.picBasicColor11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor11.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor11.Location = New System.Drawing.Point(56, 112)
        Me.picBasicColor11.Name = "picBasicColor11"
        Me.picBasicColor11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor11.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor11.TabIndex = 148
        '
        'picBasicColor10
        '
        Me.picBasicColor10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picBasicColor10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor10.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor10.Location = New System.Drawing.Point(56, 76)
        Me.picBasicColor10.Name = "picBasicColor10"
        Me.picBasicColor10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor10.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor10.TabIndex = 147
        '
        'picBasicColor9
        '
        Me.picBasicColor9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.picBasicColor9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor9.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor9.Location = New System.Drawing.Point(20, 76)
        Me.picBasicColor9.Name = "picBasicColor9"
        Me.picBasicColor9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor9.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor9.TabIndex = 146
        '
        'picBasicColor8
        '
        Me.picBasicColor8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor8.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor8.Location = New System.Drawing.Point(308, 40)
        Me.picBasicColor8.Name = "picBasicColor8"
        Me.picBasicColor8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor8.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor8.TabIndex = 145
        '
        'picBasicColor7
        '
        Me.picBasicColor7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor7.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor7.Location = New System.Drawing.Point(272, 40)
        Me.picBasicColor7.Name = "picBasicColor7"
        Me.picBasicColor7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor7.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor7.TabIndex = 144
        '
        'picBasicColor6
        '
        Me.picBasicColor6.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor6.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor6.Location = New System.Drawing.Point(236, 40)
        Me.picBasicColor6.Name = "picBasicColor6"
        Me.picBasicColor6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor6.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor6.TabIndex = 143
        '
        'picBasicColor5
        '
        Me.picBasicColor5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBasicColor5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor5.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor5.Location = New System.Drawing.Point(200, 40)
        Me.picBasicColor5.Name = "picBasicColor5"
        Me.picBasicColor5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor5.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor5.TabIndex = 142
        '
        'picBasicColor4
        '
        Me.picBasicColor4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor4.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor4.Location = New System.Drawing.Point(164, 40)
        Me.picBasicColor4.Name = "picBasicColor4"
        Me.picBasicColor4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor4.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor4.TabIndex = 141
        '
        'picBasicColor3
        '
        Me.picBasicColor3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor3.Location = New System.Drawing.Point(128, 40)
        Me.picBasicColor3.Name = "picBasicColor3"
        Me.picBasicColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor3.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor3.TabIndex = 140
        '
        'picBasicColor2
        '
        Me.picBasicColor2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor2.Location = New System.Drawing.Point(92, 40)
        Me.picBasicColor2.Name = "picBasicColor2"
        Me.picBasicColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor2.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor2.TabIndex = 139
        '
        'picBasicColor0
        '
        Me.picBasicColor0.BackColor = System.Drawing.Color.White
        Me.picBasicColor0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor0.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor0.Location = New System.Drawing.Point(20, 40)
        Me.picBasicColor0.Name = "picBasicColor0"
        Me.picBasicColor0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor0.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor0.TabIndex = 138
        '
        'picBasicColor1
        '
        Me.picBasicColor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picBasicColor1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBasicColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBasicColor1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasicColor1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBasicColor1.Location = New System.Drawing.Point(56, 40)
        Me.picBasicColor1.Name = "picBasicColor1"
        Me.picBasicColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBasicColor1.Size = New System.Drawing.Size(28, 28)
        Me.picBasicColor1.TabIndex = 137
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(20, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(209, 17)
        Me.Label34.TabIndex = 191
        Me.Label34.Text = "&Basic Color Palette"
        '
        'pagBasic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagBasic"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Public WithEvents picBasicColor80 As Label
    Public WithEvents picBasicColor79 As Label
    Public WithEvents picBasicColor78 As Label
    Public WithEvents picBasicColor77 As Label
    Public WithEvents picBasicColor76 As Label
    Public WithEvents picBasicColor75 As Label
    Public WithEvents picBasicColor74 As Label
    Public WithEvents picBasicColor46 As Label
    Public WithEvents picBasicColor45 As Label
    Public WithEvents picBasicColor44 As Label
    Public WithEvents picBasicColor43 As Label
    Public WithEvents picBasicColor42 As Label
    Public WithEvents picBasicColor41 As Label
    Public WithEvents picBasicColor40 As Label
    Public WithEvents picBasicColor39 As Label
    Public WithEvents picBasicColor38 As Label
    Public WithEvents picBasicColor37 As Label
    Public WithEvents picBasicColor36 As Label
    Public WithEvents picBasicColor35 As Label
    Public WithEvents picBasicColor34 As Label
    Public WithEvents picBasicColor33 As Label
    Public WithEvents picBasicColor32 As Label
    Public WithEvents picBasicColor31 As Label
    Public WithEvents picBasicColor30 As Label
    Public WithEvents picBasicColor29 As Label
    Public WithEvents picBasicColor28 As Label
    Public WithEvents picBasicColor27 As Label
    Public WithEvents picBasicColor26 As Label
    Public WithEvents picBasicColor25 As Label
    Public WithEvents picBasicColor24 As Label
    Public WithEvents picBasicColor23 As Label
    Public WithEvents picBasicColor22 As Label
    Public WithEvents picBasicColor21 As Label
    Public WithEvents picBasicColor20 As Label
    Public WithEvents picBasicColor19 As Label
    Public WithEvents picBasicColor18 As Label
    Public WithEvents picBasicColor17 As Label
    Public WithEvents picBasicColor16 As Label
    Public WithEvents picBasicColor15 As Label
    Public WithEvents picBasicColor14 As Label
    Public WithEvents picBasicColor13 As Label
    Public WithEvents picBasicColor12 As Label
    Public WithEvents picBasicColor11 As Label
    Public WithEvents picBasicColor10 As Label
    Public WithEvents picBasicColor9 As Label
    Public WithEvents picBasicColor8 As Label
    Public WithEvents picBasicColor7 As Label
    Public WithEvents picBasicColor6 As Label
    Public WithEvents picBasicColor5 As Label
    Public WithEvents picBasicColor4 As Label
    Public WithEvents picBasicColor3 As Label
    Public WithEvents picBasicColor2 As Label
    Public WithEvents picBasicColor0 As Label
    Public WithEvents picBasicColor1 As Label
    Public WithEvents Label34 As Label
End Class
