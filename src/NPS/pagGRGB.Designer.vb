<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagGRGB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagGRGB))
        Panel1 = New System.Windows.Forms.Panel()
        tsSGRGB = New System.Windows.Forms.ToolStrip()
        ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        tsSGRGBBase_R = New System.Windows.Forms.ToolStripButton()
        tsSGRGBBase_G = New System.Windows.Forms.ToolStripButton()
        tsSGRGBBase_B = New System.Windows.Forms.ToolStripButton()
        picGRGBArrow2 = New System.Windows.Forms.PictureBox()
        picGRGBArrow1 = New System.Windows.Forms.PictureBox()
        picGRGBBase = New System.Windows.Forms.PictureBox()
        picGRGBGradient = New System.Windows.Forms.PictureBox()
        Panel1.SuspendLayout()
        tsSGRGB.SuspendLayout()
        CType(picGRGBArrow2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picGRGBArrow1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picGRGBBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picGRGBGradient, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.Transparent
        Panel1.Controls.Add(tsSGRGB)
        Panel1.Controls.Add(picGRGBArrow2)
        Panel1.Controls.Add(picGRGBArrow1)
        Panel1.Controls.Add(picGRGBBase)
        Panel1.Controls.Add(picGRGBGradient)
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(360, 312)
        Panel1.TabIndex = 293
        ' 
        ' tsSGRGB
        ' 
        tsSGRGB.BackColor = Color.Transparent
        tsSGRGB.Dock = DockStyle.None
        tsSGRGB.GripStyle = ToolStripGripStyle.Hidden
        tsSGRGB.Items.AddRange(New ToolStripItem() {ToolStripLabel2, tsSGRGBBase_R, tsSGRGBBase_G, tsSGRGBBase_B})
        tsSGRGB.Location = New Point(8, 0)
        tsSGRGB.Name = "tsSGRGB"
        tsSGRGB.Size = New Size(162, 26)
        tsSGRGB.TabIndex = 8
        tsSGRGB.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel2
        ' 
        ToolStripLabel2.Name = "ToolStripLabel2"
        ToolStripLabel2.Size = New Size(34, 23)
        ToolStripLabel2.Text = "Base:"
        ' 
        ' tsSGRGBBase_R
        ' 
        tsSGRGBBase_R.Checked = True
        tsSGRGBBase_R.CheckState = CheckState.Checked
        tsSGRGBBase_R.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGRGBBase_R.Image = CType(resources.GetObject("tsSGRGBBase_R.Image"), Image)
        tsSGRGBBase_R.ImageTransparentColor = Color.Magenta
        tsSGRGBBase_R.Name = "tsSGRGBBase_R"
        tsSGRGBBase_R.Padding = New Padding(3, 2, 3, 2)
        tsSGRGBBase_R.Size = New Size(37, 23)
        tsSGRGBBase_R.Text = "Red"
        ' 
        ' tsSGRGBBase_G
        ' 
        tsSGRGBBase_G.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGRGBBase_G.Image = CType(resources.GetObject("tsSGRGBBase_G.Image"), Image)
        tsSGRGBBase_G.ImageTransparentColor = Color.Magenta
        tsSGRGBBase_G.Name = "tsSGRGBBase_G"
        tsSGRGBBase_G.Padding = New Padding(3, 2, 3, 2)
        tsSGRGBBase_G.Size = New Size(48, 23)
        tsSGRGBBase_G.Text = "Green"
        ' 
        ' tsSGRGBBase_B
        ' 
        tsSGRGBBase_B.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGRGBBase_B.Image = CType(resources.GetObject("tsSGRGBBase_B.Image"), Image)
        tsSGRGBBase_B.ImageTransparentColor = Color.Magenta
        tsSGRGBBase_B.Name = "tsSGRGBBase_B"
        tsSGRGBBase_B.Padding = New Padding(3, 2, 3, 2)
        tsSGRGBBase_B.Size = New Size(40, 23)
        tsSGRGBBase_B.Text = "Blue"
        ' 
        ' picGRGBArrow2
        ' 
        picGRGBArrow2.Image = My.Resources.Resources.arrowl
        picGRGBArrow2.Location = New Point(321, 32)
        picGRGBArrow2.Name = "picGRGBArrow2"
        picGRGBArrow2.Size = New Size(5, 10)
        picGRGBArrow2.SizeMode = PictureBoxSizeMode.AutoSize
        picGRGBArrow2.TabIndex = 7
        picGRGBArrow2.TabStop = False
        ' 
        ' picGRGBArrow1
        ' 
        picGRGBArrow1.Image = My.Resources.Resources.arrowr
        picGRGBArrow1.Location = New Point(290, 32)
        picGRGBArrow1.Name = "picGRGBArrow1"
        picGRGBArrow1.Size = New Size(5, 10)
        picGRGBArrow1.SizeMode = PictureBoxSizeMode.AutoSize
        picGRGBArrow1.TabIndex = 6
        picGRGBArrow1.TabStop = False
        ' 
        ' picGRGBBase
        ' 
        picGRGBBase.BackColor = Color.White
        picGRGBBase.BorderStyle = BorderStyle.FixedSingle
        picGRGBBase.Location = New Point(296, 32)
        picGRGBBase.Name = "picGRGBBase"
        picGRGBBase.Size = New Size(24, 272)
        picGRGBBase.TabIndex = 5
        picGRGBBase.TabStop = False
        ' 
        ' picGRGBGradient
        ' 
        picGRGBGradient.BackColor = Color.White
        picGRGBGradient.BorderStyle = BorderStyle.FixedSingle
        picGRGBGradient.Location = New Point(8, 32)
        picGRGBGradient.Name = "picGRGBGradient"
        picGRGBGradient.Size = New Size(279, 272)
        picGRGBGradient.TabIndex = 4
        picGRGBGradient.TabStop = False
        ' 
        ' pagGRGB
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(Panel1)
        Name = "pagGRGB"
        Size = New Size(360, 312)
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        tsSGRGB.ResumeLayout(False)
        tsSGRGB.PerformLayout()
        CType(picGRGBArrow2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picGRGBArrow1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picGRGBBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picGRGBGradient, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsSGRGB As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsSGRGBBase_R As ToolStripButton
    Friend WithEvents tsSGRGBBase_G As ToolStripButton
    Friend WithEvents tsSGRGBBase_B As ToolStripButton
    Friend WithEvents picGRGBArrow2 As PictureBox
    Friend WithEvents picGRGBArrow1 As PictureBox
    Friend WithEvents picGRGBBase As PictureBox
    Friend WithEvents picGRGBGradient As PictureBox
End Class
