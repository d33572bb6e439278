Namespace DrawingToolsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Text
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Text))
        pnlToolsText = New Panel()
        tsSText = New ToolStrip()
        tbTextFont = New ToolStripButton()
        tbTextEdit = New ToolStripButton()
        tbTextEffect = New ToolStripDropDownButton()
        tbTextPlace = New ToolStripButton()
        pnlToolsText.SuspendLayout()
        tsSText.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlToolsText
        ' 
        pnlToolsText.Controls.Add(tsSText)
        pnlToolsText.Location = New Point(0, 0)
        pnlToolsText.Name = "pnlToolsText"
        pnlToolsText.Size = New Size(64, 88)
        pnlToolsText.TabIndex = 10
        ' 
        ' tsSText
        ' 
        tsSText.BackColor = Color.Transparent
        tsSText.Dock = DockStyle.None
        tsSText.Items.AddRange(New ToolStripItem() {tbTextFont, tbTextEdit, tbTextEffect, tbTextPlace})
        tsSText.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
        tsSText.Location = New Point(9, 8)
        tsSText.Name = "tsSText"
        tsSText.Size = New Size(51, 118)
        tsSText.TabIndex = 61
        tsSText.Text = "ToolStrip1"
        ' 
        ' tbTextFont
        ' 
        tbTextFont.AutoSize = False
        tbTextFont.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbTextFont.Image = CType(resources.GetObject("tbTextFont.Image"), Image)
        tbTextFont.ImageTransparentColor = Color.Magenta
        tbTextFont.Name = "tbTextFont"
        tbTextFont.Size = New Size(46, 19)
        tbTextFont.Text = "Font..."
        tbTextFont.TextAlign = ContentAlignment.MiddleLeft
        tbTextFont.ToolTipText = "Invert selected and non-selected areas"
        ' 
        ' tbTextEdit
        ' 
        tbTextEdit.AutoSize = False
        tbTextEdit.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbTextEdit.Image = CType(resources.GetObject("tbTextEdit.Image"), Image)
        tbTextEdit.ImageTransparentColor = Color.Magenta
        tbTextEdit.Name = "tbTextEdit"
        tbTextEdit.Size = New Size(46, 19)
        tbTextEdit.Text = "Edit"
        tbTextEdit.ToolTipText = "Invert selected and non-selected areas"
        ' 
        ' tbTextEffect
        ' 
        tbTextEffect.AutoToolTip = False
        tbTextEffect.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbTextEffect.Image = CType(resources.GetObject("tbTextEffect.Image"), Image)
        tbTextEffect.ImageTransparentColor = Color.Magenta
        tbTextEffect.Name = "tbTextEffect"
        tbTextEffect.Size = New Size(49, 19)
        tbTextEffect.Text = "Effect"
        ' 
        ' tbTextPlace
        ' 
        tbTextPlace.DisplayStyle = ToolStripItemDisplayStyle.Text
        tbTextPlace.Image = CType(resources.GetObject("tbTextPlace.Image"), Image)
        tbTextPlace.ImageTransparentColor = Color.Magenta
        tbTextPlace.Name = "tbTextPlace"
        tbTextPlace.Size = New Size(49, 19)
        tbTextPlace.Text = "Place"
        ' 
        ' Text
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(pnlToolsText)
        Name = "Text"
        Size = New Size(64, 88)
        pnlToolsText.ResumeLayout(False)
        pnlToolsText.PerformLayout()
        tsSText.ResumeLayout(False)
        tsSText.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlToolsText As Panel
    Friend WithEvents tsSText As ToolStrip
    Friend WithEvents tbTextFont As ToolStripButton
    Friend WithEvents tbTextEdit As ToolStripButton
    Friend WithEvents tbTextPlace As ToolStripButton
    Friend WithEvents tbTextEffect As ToolStripDropDownButton
End Class
End Namespace
