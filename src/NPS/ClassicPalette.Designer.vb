<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClassicPalette
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClassicPalette))
        Me.pColor0 = New System.Windows.Forms.Label()
        Me.pColor1 = New System.Windows.Forms.Label()
        Me.pColor2 = New System.Windows.Forms.Label()
        Me.pColor3 = New System.Windows.Forms.Label()
        Me.pColor4 = New System.Windows.Forms.Label()
        Me.pColor5 = New System.Windows.Forms.Label()
        Me.pColor6 = New System.Windows.Forms.Label()
        Me.pColor7 = New System.Windows.Forms.Label()
        Me.pColor8 = New System.Windows.Forms.Label()
        Me.pColor9 = New System.Windows.Forms.Label()
        Me.pColor10 = New System.Windows.Forms.Label()
        Me.pColor11 = New System.Windows.Forms.Label()
        Me.pColor12 = New System.Windows.Forms.Label()
        Me.pColor13 = New System.Windows.Forms.Label()
        Me.pColor14 = New System.Windows.Forms.Label()
        Me.pColor15 = New System.Windows.Forms.Label()
        Me.pColor16 = New System.Windows.Forms.Label()
        Me.pColor17 = New System.Windows.Forms.Label()
        Me.pColor18 = New System.Windows.Forms.Label()
        Me.pColor19 = New System.Windows.Forms.Label()
        Me.pColor20 = New System.Windows.Forms.Label()
        Me.pColor21 = New System.Windows.Forms.Label()
        Me.pColor22 = New System.Windows.Forms.Label()
        Me.pColor23 = New System.Windows.Forms.Label()
        Me.pColor24 = New System.Windows.Forms.Label()
        Me.pColor25 = New System.Windows.Forms.Label()
        Me.pColor26 = New System.Windows.Forms.Label()
        Me.pColor27 = New System.Windows.Forms.Label()
        Me.tsSPaintPalette = New System.Windows.Forms.ToolStrip()
        Me.tbClassicPalette = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tbPaintPalettePaintClassic = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsSPaintPalette.SuspendLayout()
        Me.SuspendLayout()
        '
        'pColor0
        '
        Me.pColor0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor0.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor0.Location = New System.Drawing.Point(0, 16)
        Me.pColor0.Name = "pColor0"
        Me.pColor0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor0.Size = New System.Drawing.Size(17, 17)
        Me.pColor0.TabIndex = 134
        '
        'pColor1
        '
        Me.pColor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor1.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor1.Location = New System.Drawing.Point(0, 33)
        Me.pColor1.Name = "pColor1"
        Me.pColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor1.Size = New System.Drawing.Size(17, 17)
        Me.pColor1.TabIndex = 133
        '
        'pColor2
        '
        Me.pColor2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor2.Location = New System.Drawing.Point(17, 16)
        Me.pColor2.Name = "pColor2"
        Me.pColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor2.Size = New System.Drawing.Size(17, 17)
        Me.pColor2.TabIndex = 132
        '
        'pColor3
        '
        Me.pColor3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pColor3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor3.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor3.Location = New System.Drawing.Point(17, 33)
        Me.pColor3.Name = "pColor3"
        Me.pColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor3.Size = New System.Drawing.Size(17, 17)
        Me.pColor3.TabIndex = 131
        '
        'pColor4
        '
        Me.pColor4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor4.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor4.Location = New System.Drawing.Point(34, 16)
        Me.pColor4.Name = "pColor4"
        Me.pColor4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor4.Size = New System.Drawing.Size(17, 17)
        Me.pColor4.TabIndex = 130
        '
        'pColor5
        '
        Me.pColor5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor5.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor5.Location = New System.Drawing.Point(34, 33)
        Me.pColor5.Name = "pColor5"
        Me.pColor5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor5.Size = New System.Drawing.Size(17, 17)
        Me.pColor5.TabIndex = 129
        '
        'pColor6
        '
        Me.pColor6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor6.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor6.Location = New System.Drawing.Point(51, 16)
        Me.pColor6.Name = "pColor6"
        Me.pColor6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor6.Size = New System.Drawing.Size(17, 17)
        Me.pColor6.TabIndex = 128
        '
        'pColor7
        '
        Me.pColor7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor7.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor7.Location = New System.Drawing.Point(51, 33)
        Me.pColor7.Name = "pColor7"
        Me.pColor7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor7.Size = New System.Drawing.Size(17, 17)
        Me.pColor7.TabIndex = 127
        '
        'pColor8
        '
        Me.pColor8.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor8.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor8.Location = New System.Drawing.Point(68, 16)
        Me.pColor8.Name = "pColor8"
        Me.pColor8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor8.Size = New System.Drawing.Size(17, 17)
        Me.pColor8.TabIndex = 126
        '
        'pColor9
        '
        Me.pColor9.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor9.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor9.Location = New System.Drawing.Point(68, 33)
        Me.pColor9.Name = "pColor9"
        Me.pColor9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor9.Size = New System.Drawing.Size(17, 17)
        Me.pColor9.TabIndex = 125
        '
        'pColor10
        '
        Me.pColor10.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor10.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor10.Location = New System.Drawing.Point(85, 16)
        Me.pColor10.Name = "pColor10"
        Me.pColor10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor10.Size = New System.Drawing.Size(17, 17)
        Me.pColor10.TabIndex = 124
        '
        'pColor11
        '
        Me.pColor11.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor11.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor11.Location = New System.Drawing.Point(85, 33)
        Me.pColor11.Name = "pColor11"
        Me.pColor11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor11.Size = New System.Drawing.Size(17, 17)
        Me.pColor11.TabIndex = 123
        '
        'pColor12
        '
        Me.pColor12.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor12.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor12.Location = New System.Drawing.Point(102, 16)
        Me.pColor12.Name = "pColor12"
        Me.pColor12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor12.Size = New System.Drawing.Size(17, 17)
        Me.pColor12.TabIndex = 122
        '
        'pColor13
        '
        Me.pColor13.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor13.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor13.Location = New System.Drawing.Point(102, 33)
        Me.pColor13.Name = "pColor13"
        Me.pColor13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor13.Size = New System.Drawing.Size(17, 17)
        Me.pColor13.TabIndex = 121
        '
        'pColor14
        '
        Me.pColor14.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor14.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor14.Location = New System.Drawing.Point(119, 16)
        Me.pColor14.Name = "pColor14"
        Me.pColor14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor14.Size = New System.Drawing.Size(17, 17)
        Me.pColor14.TabIndex = 120
        '
        'pColor15
        '
        Me.pColor15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor15.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor15.Location = New System.Drawing.Point(119, 33)
        Me.pColor15.Name = "pColor15"
        Me.pColor15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor15.Size = New System.Drawing.Size(17, 17)
        Me.pColor15.TabIndex = 119
        '
        'pColor16
        '
        Me.pColor16.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pColor16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor16.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor16.Location = New System.Drawing.Point(136, 16)
        Me.pColor16.Name = "pColor16"
        Me.pColor16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor16.Size = New System.Drawing.Size(17, 17)
        Me.pColor16.TabIndex = 118
        '
        'pColor17
        '
        Me.pColor17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor17.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor17.Location = New System.Drawing.Point(136, 33)
        Me.pColor17.Name = "pColor17"
        Me.pColor17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor17.Size = New System.Drawing.Size(17, 17)
        Me.pColor17.TabIndex = 117
        '
        'pColor18
        '
        Me.pColor18.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pColor18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor18.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor18.Location = New System.Drawing.Point(153, 16)
        Me.pColor18.Name = "pColor18"
        Me.pColor18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor18.Size = New System.Drawing.Size(17, 17)
        Me.pColor18.TabIndex = 116
        '
        'pColor19
        '
        Me.pColor19.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor19.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor19.Location = New System.Drawing.Point(153, 33)
        Me.pColor19.Name = "pColor19"
        Me.pColor19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor19.Size = New System.Drawing.Size(17, 17)
        Me.pColor19.TabIndex = 115
        '
        'pColor20
        '
        Me.pColor20.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor20.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor20.Location = New System.Drawing.Point(170, 16)
        Me.pColor20.Name = "pColor20"
        Me.pColor20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor20.Size = New System.Drawing.Size(17, 17)
        Me.pColor20.TabIndex = 114
        '
        'pColor21
        '
        Me.pColor21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor21.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor21.Location = New System.Drawing.Point(170, 33)
        Me.pColor21.Name = "pColor21"
        Me.pColor21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor21.Size = New System.Drawing.Size(17, 17)
        Me.pColor21.TabIndex = 113
        '
        'pColor22
        '
        Me.pColor22.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor22.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor22.Location = New System.Drawing.Point(187, 16)
        Me.pColor22.Name = "pColor22"
        Me.pColor22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor22.Size = New System.Drawing.Size(17, 17)
        Me.pColor22.TabIndex = 112
        '
        'pColor23
        '
        Me.pColor23.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor23.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor23.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor23.Location = New System.Drawing.Point(187, 33)
        Me.pColor23.Name = "pColor23"
        Me.pColor23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor23.Size = New System.Drawing.Size(17, 17)
        Me.pColor23.TabIndex = 111
        '
        'pColor24
        '
        Me.pColor24.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pColor24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor24.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor24.Location = New System.Drawing.Point(204, 16)
        Me.pColor24.Name = "pColor24"
        Me.pColor24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor24.Size = New System.Drawing.Size(17, 17)
        Me.pColor24.TabIndex = 110
        '
        'pColor25
        '
        Me.pColor25.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pColor25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor25.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor25.Location = New System.Drawing.Point(204, 33)
        Me.pColor25.Name = "pColor25"
        Me.pColor25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor25.Size = New System.Drawing.Size(17, 17)
        Me.pColor25.TabIndex = 109
        '
        'pColor26
        '
        Me.pColor26.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pColor26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor26.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor26.Location = New System.Drawing.Point(221, 16)
        Me.pColor26.Name = "pColor26"
        Me.pColor26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor26.Size = New System.Drawing.Size(17, 17)
        Me.pColor26.TabIndex = 108
        '
        'pColor27
        '
        Me.pColor27.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pColor27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pColor27.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.pColor27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pColor27.Location = New System.Drawing.Point(221, 33)
        Me.pColor27.Name = "pColor27"
        Me.pColor27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pColor27.Size = New System.Drawing.Size(17, 17)
        Me.pColor27.TabIndex = 107
        '
        'tsSPaintPalette
        '
        Me.tsSPaintPalette.AutoSize = False
        Me.tsSPaintPalette.BackColor = System.Drawing.Color.Transparent
        Me.tsSPaintPalette.Dock = System.Windows.Forms.DockStyle.None
        Me.tsSPaintPalette.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbClassicPalette})
        Me.tsSPaintPalette.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsSPaintPalette.Location = New System.Drawing.Point(0, 0)
        Me.tsSPaintPalette.Name = "tsSPaintPalette"
        Me.tsSPaintPalette.Size = New System.Drawing.Size(104, 24)
        Me.tsSPaintPalette.TabIndex = 135
        Me.tsSPaintPalette.Text = "ToolStrip1"
        '
        'tbClassicPalette
        '
        Me.tbClassicPalette.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbClassicPalette.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPaintPalettePaintClassic})
        Me.tbClassicPalette.Font = New System.Drawing.Font("Tahoma", 6.75!)
        Me.tbClassicPalette.Image = CType(resources.GetObject("tbClassicPalette.Image"), System.Drawing.Image)
        Me.tbClassicPalette.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbClassicPalette.Name = "tbClassicPalette"
        Me.tbClassicPalette.Size = New System.Drawing.Size(47, 15)
        Me.tbClassicPalette.Text = "Palette"
        Me.tbClassicPalette.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbClassicPalette.ToolTipText = "Load a color palette"
        '
        'tbPaintPalettePaintClassic
        '
        Me.tbPaintPalettePaintClassic.Checked = True
        Me.tbPaintPalettePaintClassic.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbPaintPalettePaintClassic.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbPaintPalettePaintClassic.Name = "tbPaintPalettePaintClassic"
        Me.tbPaintPalettePaintClassic.Size = New System.Drawing.Size(158, 22)
        Me.tbPaintPalettePaintClassic.Text = "MS Paint Classic"
        '
        'ClassicPalette
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pColor0)
        Me.Controls.Add(Me.pColor1)
        Me.Controls.Add(Me.pColor2)
        Me.Controls.Add(Me.pColor3)
        Me.Controls.Add(Me.pColor4)
        Me.Controls.Add(Me.pColor5)
        Me.Controls.Add(Me.pColor6)
        Me.Controls.Add(Me.pColor7)
        Me.Controls.Add(Me.pColor8)
        Me.Controls.Add(Me.pColor9)
        Me.Controls.Add(Me.pColor10)
        Me.Controls.Add(Me.pColor11)
        Me.Controls.Add(Me.pColor12)
        Me.Controls.Add(Me.pColor13)
        Me.Controls.Add(Me.pColor14)
        Me.Controls.Add(Me.pColor15)
        Me.Controls.Add(Me.pColor16)
        Me.Controls.Add(Me.pColor17)
        Me.Controls.Add(Me.pColor18)
        Me.Controls.Add(Me.pColor19)
        Me.Controls.Add(Me.pColor20)
        Me.Controls.Add(Me.pColor21)
        Me.Controls.Add(Me.pColor22)
        Me.Controls.Add(Me.pColor23)
        Me.Controls.Add(Me.pColor24)
        Me.Controls.Add(Me.pColor25)
        Me.Controls.Add(Me.pColor26)
        Me.Controls.Add(Me.pColor27)
        Me.Controls.Add(Me.tsSPaintPalette)
        Me.DoubleBuffered = True
        Me.Name = "ClassicPalette"
        Me.Size = New System.Drawing.Size(296, 49)
        Me.tsSPaintPalette.ResumeLayout(False)
        Me.tsSPaintPalette.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbClassicPalette As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tbPaintPalettePaintClassic As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents pColor0 As Label
    Private WithEvents pColor1 As Label
    Private WithEvents pColor2 As Label
    Private WithEvents pColor3 As Label
    Private WithEvents pColor4 As Label
    Private WithEvents pColor5 As Label
    Private WithEvents pColor6 As Label
    Private WithEvents pColor7 As Label
    Private WithEvents pColor8 As Label
    Private WithEvents pColor9 As Label
    Private WithEvents pColor10 As Label
    Private WithEvents pColor11 As Label
    Private WithEvents pColor12 As Label
    Private WithEvents pColor13 As Label
    Private WithEvents pColor14 As Label
    Private WithEvents pColor15 As Label
    Private WithEvents pColor16 As Label
    Private WithEvents pColor17 As Label
    Private WithEvents pColor18 As Label
    Private WithEvents pColor19 As Label
    Private WithEvents pColor20 As Label
    Private WithEvents pColor21 As Label
    Private WithEvents pColor22 As Label
    Private WithEvents pColor23 As Label
    Private WithEvents pColor24 As Label
    Private WithEvents pColor25 As Label
    Private WithEvents pColor26 As Label
    Private WithEvents pColor27 As Label
    Private WithEvents tsSPaintPalette As ToolStrip
End Class
