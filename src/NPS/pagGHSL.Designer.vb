<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagGHSL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagGHSL))
        Panel1 = New Panel()
        tsSGHSLBase = New ToolStrip()
        ToolStripLabel1 = New ToolStripLabel()
        tsSGHSLBase_H = New ToolStripButton()
        tsSGHSLBase_S = New ToolStripButton()
        tsSGHSLBase_L = New ToolStripButton()
        picGHSLArrow2 = New PictureBox()
        picGHSLArrow1 = New PictureBox()
        picGHSLPrimary = New PictureBox()
        picGHSLGradient = New PictureBox()
        Panel1.SuspendLayout()
        tsSGHSLBase.SuspendLayout()
        CType(picGHSLArrow2, ComponentModel.ISupportInitialize).BeginInit()
        CType(picGHSLArrow1, ComponentModel.ISupportInitialize).BeginInit()
        CType(picGHSLPrimary, ComponentModel.ISupportInitialize).BeginInit()
        CType(picGHSLGradient, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.Transparent
        Panel1.Controls.Add(tsSGHSLBase)
        Panel1.Controls.Add(picGHSLArrow2)
        Panel1.Controls.Add(picGHSLArrow1)
        Panel1.Controls.Add(picGHSLPrimary)
        Panel1.Controls.Add(picGHSLGradient)
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(360, 312)
        Panel1.TabIndex = 301
        ' 
        ' tsSGHSLBase
        ' 
        tsSGHSLBase.BackColor = Color.Transparent
        tsSGHSLBase.Dock = DockStyle.None
        tsSGHSLBase.GripStyle = ToolStripGripStyle.Hidden
        tsSGHSLBase.Items.AddRange(New ToolStripItem() {ToolStripLabel1, tsSGHSLBase_H, tsSGHSLBase_S, tsSGHSLBase_L})
        tsSGHSLBase.Location = New Point(8, 0)
        tsSGHSLBase.Name = "tsSGHSLBase"
        tsSGHSLBase.Size = New Size(214, 26)
        tsSGHSLBase.TabIndex = 8
        tsSGHSLBase.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(34, 23)
        ToolStripLabel1.Text = "Base:"
        ' 
        ' tsSGHSLBase_H
        ' 
        tsSGHSLBase_H.Checked = True
        tsSGHSLBase_H.CheckState = CheckState.Checked
        tsSGHSLBase_H.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGHSLBase_H.Image = CType(resources.GetObject("tsSGHSLBase_H.Image"), Image)
        tsSGHSLBase_H.ImageTransparentColor = Color.Magenta
        tsSGHSLBase_H.Name = "tsSGHSLBase_H"
        tsSGHSLBase_H.Padding = New Padding(3, 2, 3, 2)
        tsSGHSLBase_H.Size = New Size(39, 23)
        tsSGHSLBase_H.Text = "Hue"
        ' 
        ' tsSGHSLBase_S
        ' 
        tsSGHSLBase_S.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGHSLBase_S.Image = CType(resources.GetObject("tsSGHSLBase_S.Image"), Image)
        tsSGHSLBase_S.ImageTransparentColor = Color.Magenta
        tsSGHSLBase_S.Name = "tsSGHSLBase_S"
        tsSGHSLBase_S.Padding = New Padding(3, 2, 3, 2)
        tsSGHSLBase_S.Size = New Size(71, 23)
        tsSGHSLBase_S.Text = "Saturation"
        ' 
        ' tsSGHSLBase_L
        ' 
        tsSGHSLBase_L.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsSGHSLBase_L.Image = CType(resources.GetObject("tsSGHSLBase_L.Image"), Image)
        tsSGHSLBase_L.ImageTransparentColor = Color.Magenta
        tsSGHSLBase_L.Name = "tsSGHSLBase_L"
        tsSGHSLBase_L.Padding = New Padding(3, 2, 3, 2)
        tsSGHSLBase_L.Size = New Size(67, 23)
        tsSGHSLBase_L.Text = "Lightness"
        ' 
        ' picGHSLArrow2
        ' 
        picGHSLArrow2.Image = My.Resources.Resources.arrowl
        picGHSLArrow2.Location = New Point(321, 32)
        picGHSLArrow2.Name = "picGHSLArrow2"
        picGHSLArrow2.Size = New Size(5, 10)
        picGHSLArrow2.SizeMode = PictureBoxSizeMode.AutoSize
        picGHSLArrow2.TabIndex = 7
        picGHSLArrow2.TabStop = False
        ' 
        ' picGHSLArrow1
        ' 
        picGHSLArrow1.Image = My.Resources.Resources.arrowr
        picGHSLArrow1.Location = New Point(290, 32)
        picGHSLArrow1.Name = "picGHSLArrow1"
        picGHSLArrow1.Size = New Size(5, 10)
        picGHSLArrow1.SizeMode = PictureBoxSizeMode.AutoSize
        picGHSLArrow1.TabIndex = 6
        picGHSLArrow1.TabStop = False
        ' 
        ' picGHSLPrimary
        ' 
        picGHSLPrimary.BackColor = Color.White
        picGHSLPrimary.BorderStyle = BorderStyle.FixedSingle
        picGHSLPrimary.Location = New Point(296, 32)
        picGHSLPrimary.Name = "picGHSLPrimary"
        picGHSLPrimary.Size = New Size(24, 272)
        picGHSLPrimary.TabIndex = 5
        picGHSLPrimary.TabStop = False
        ' 
        ' picGHSLGradient
        ' 
        picGHSLGradient.BackColor = Color.White
        picGHSLGradient.BorderStyle = BorderStyle.FixedSingle
        picGHSLGradient.Location = New Point(8, 32)
        picGHSLGradient.Name = "picGHSLGradient"
        picGHSLGradient.Size = New Size(279, 272)
        picGHSLGradient.TabIndex = 4
        picGHSLGradient.TabStop = False
        ' 
        ' pagGHSL
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(Panel1)
        Name = "pagGHSL"
        Size = New Size(360, 312)
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        tsSGHSLBase.ResumeLayout(False)
        tsSGHSLBase.PerformLayout()
        CType(picGHSLArrow2, ComponentModel.ISupportInitialize).EndInit()
        CType(picGHSLArrow1, ComponentModel.ISupportInitialize).EndInit()
        CType(picGHSLPrimary, ComponentModel.ISupportInitialize).EndInit()
        CType(picGHSLGradient, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents tsSGHSLBase As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents tsSGHSLBase_H As ToolStripButton
    Friend WithEvents tsSGHSLBase_S As ToolStripButton
    Friend WithEvents tsSGHSLBase_L As ToolStripButton
    Friend WithEvents picGHSLArrow2 As PictureBox
    Friend WithEvents picGHSLArrow1 As PictureBox
    Friend WithEvents picGHSLPrimary As PictureBox
    Friend WithEvents picGHSLGradient As PictureBox
End Class
