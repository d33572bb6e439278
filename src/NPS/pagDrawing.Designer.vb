<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class pagDrawing
    Inherits DialogPage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        cboDrawingDefaultTool = New ComboBox()
        Label56 = New Label()
        chkDrawingRememberPaintSettings = New CheckBox()
        chkDrawingAutoDetectTransparencyMode = New CheckBox()
        chkDrawingShowCursor = New CheckBox()
        chkDrawingPasteWarning = New CheckBox()
        cboSelectionOutlineStyle = New ComboBox()
        Label28 = New Label()
        chkDrawingSmoothEdges = New CheckBox()
        Panel5 = New Panel()
        optDrawingTransparencySelectionOverlay = New RadioButton()
        optDrawingTransparencySelectionReplace = New RadioButton()
        Panel4 = New Panel()
        optDrawingTransparencyEditingModeAlpha = New RadioButton()
        optDrawingTransparencyEditingModeKeyed = New RadioButton()
        optDrawingTransparencyEditingModeOpaque = New RadioButton()
        Label27 = New Label()
        Label26 = New Label()
        cboDrawingTransparencyBackground = New ComboBox()
        Label22 = New Label()
        Panel5.SuspendLayout()
        Panel4.SuspendLayout()
        SuspendLayout()
        ' 
        ' cboDrawingDefaultTool
        ' 
        cboDrawingDefaultTool.DropDownStyle = ComboBoxStyle.DropDownList
        cboDrawingDefaultTool.FormattingEnabled = True
        cboDrawingDefaultTool.Items.AddRange(New Object() {"Remember last-used tool", "Rectangular Select", "Hand", "Freeform Select", "Zoom", "Magic Wand", "Gradient", "Eyedropper", "Fill", "Pencil", "Eraser", "Airbrush", "Warp", "Line", "Bezier", "Rectangle", "Rounded Rectangle", "Ellipse", "Polygon", "Text", "Clone", "Brush", "Texture Brush", "Custom Brush", "Filter Tool"})
        cboDrawingDefaultTool.Location = New Point(120, 16)
        cboDrawingDefaultTool.Name = "cboDrawingDefaultTool"
        cboDrawingDefaultTool.Size = New Size(240, 21)
        cboDrawingDefaultTool.TabIndex = 125
        ' 
        ' Label56
        ' 
        Label56.AutoSize = True
        Label56.Location = New Point(8, 16)
        Label56.Name = "Label56"
        Label56.Size = New Size(104, 13)
        Label56.TabIndex = 124
        Label56.Text = "Default drawing tool:"
        ' 
        ' chkDrawingRememberPaintSettings
        ' 
        chkDrawingRememberPaintSettings.AutoSize = True
        chkDrawingRememberPaintSettings.Location = New Point(8, 48)
        chkDrawingRememberPaintSettings.Name = "chkDrawingRememberPaintSettings"
        chkDrawingRememberPaintSettings.Size = New Size(242, 17)
        chkDrawingRememberPaintSettings.TabIndex = 123
        chkDrawingRememberPaintSettings.Text = "Remember paint tool settings from last session"
        chkDrawingRememberPaintSettings.UseVisualStyleBackColor = True
        ' 
        ' chkDrawingAutoDetectTransparencyMode
        ' 
        chkDrawingAutoDetectTransparencyMode.AutoSize = True
        chkDrawingAutoDetectTransparencyMode.Location = New Point(8, 224)
        chkDrawingAutoDetectTransparencyMode.Name = "chkDrawingAutoDetectTransparencyMode"
        chkDrawingAutoDetectTransparencyMode.Size = New Size(358, 17)
        chkDrawingAutoDetectTransparencyMode.TabIndex = 122
        chkDrawingAutoDetectTransparencyMode.Text = "Automatically detect transparency editing mode based on image format"
        chkDrawingAutoDetectTransparencyMode.UseVisualStyleBackColor = True
        ' 
        ' chkDrawingShowCursor
        ' 
        chkDrawingShowCursor.AllowDrop = True
        chkDrawingShowCursor.AutoSize = True
        chkDrawingShowCursor.Location = New Point(8, 304)
        chkDrawingShowCursor.Name = "chkDrawingShowCursor"
        chkDrawingShowCursor.Size = New Size(119, 17)
        chkDrawingShowCursor.TabIndex = 121
        chkDrawingShowCursor.Text = "Show cursor outline"
        chkDrawingShowCursor.UseVisualStyleBackColor = True
        ' 
        ' chkDrawingPasteWarning
        ' 
        chkDrawingPasteWarning.AutoSize = True
        chkDrawingPasteWarning.Location = New Point(8, 328)
        chkDrawingPasteWarning.Name = "chkDrawingPasteWarning"
        chkDrawingPasteWarning.Size = New Size(358, 17)
        chkDrawingPasteWarning.TabIndex = 120
        chkDrawingPasteWarning.Text = "Prompt before resizing image if clipboard data is larger than the canvas"
        chkDrawingPasteWarning.UseVisualStyleBackColor = True
        ' 
        ' cboSelectionOutlineStyle
        ' 
        cboSelectionOutlineStyle.DropDownStyle = ComboBoxStyle.DropDownList
        cboSelectionOutlineStyle.FormattingEnabled = True
        cboSelectionOutlineStyle.Items.AddRange(New Object() {"Dashed black and white", "Dashed system highlight", "Dotted", "Solid black", "Solid system highlight", "Translucent"})
        cboSelectionOutlineStyle.Location = New Point(160, 280)
        cboSelectionOutlineStyle.Name = "cboSelectionOutlineStyle"
        cboSelectionOutlineStyle.Size = New Size(296, 21)
        cboSelectionOutlineStyle.TabIndex = 119
        cboSelectionOutlineStyle.Visible = False
        ' 
        ' Label28
        ' 
        Label28.AutoSize = True
        Label28.Location = New Point(8, 280)
        Label28.Name = "Label28"
        Label28.Size = New Size(112, 13)
        Label28.TabIndex = 118
        Label28.Text = "Selection outline style:"
        Label28.Visible = False
        ' 
        ' chkDrawingSmoothEdges
        ' 
        chkDrawingSmoothEdges.AutoSize = True
        chkDrawingSmoothEdges.Location = New Point(8, 248)
        chkDrawingSmoothEdges.Name = "chkDrawingSmoothEdges"
        chkDrawingSmoothEdges.Size = New Size(188, 17)
        chkDrawingSmoothEdges.TabIndex = 117
        chkDrawingSmoothEdges.Text = "Smooth edges of lines and shapes"
        chkDrawingSmoothEdges.UseVisualStyleBackColor = True
        ' 
        ' Panel5
        ' 
        Panel5.Controls.Add(optDrawingTransparencySelectionOverlay)
        Panel5.Controls.Add(optDrawingTransparencySelectionReplace)
        Panel5.Location = New Point(240, 136)
        Panel5.Name = "Panel5"
        Panel5.Size = New Size(192, 72)
        Panel5.TabIndex = 116
        ' 
        ' optDrawingTransparencySelectionOverlay
        ' 
        optDrawingTransparencySelectionOverlay.AutoSize = True
        optDrawingTransparencySelectionOverlay.Location = New Point(0, 24)
        optDrawingTransparencySelectionOverlay.Name = "optDrawingTransparencySelectionOverlay"
        optDrawingTransparencySelectionOverlay.Size = New Size(52, 17)
        optDrawingTransparencySelectionOverlay.TabIndex = 114
        optDrawingTransparencySelectionOverlay.TabStop = True
        optDrawingTransparencySelectionOverlay.Text = "Blend"
        optDrawingTransparencySelectionOverlay.UseVisualStyleBackColor = True
        ' 
        ' optDrawingTransparencySelectionReplace
        ' 
        optDrawingTransparencySelectionReplace.AutoSize = True
        optDrawingTransparencySelectionReplace.Location = New Point(0, 0)
        optDrawingTransparencySelectionReplace.Name = "optDrawingTransparencySelectionReplace"
        optDrawingTransparencySelectionReplace.Size = New Size(70, 17)
        optDrawingTransparencySelectionReplace.TabIndex = 113
        optDrawingTransparencySelectionReplace.TabStop = True
        optDrawingTransparencySelectionReplace.Text = "Overwrite"
        optDrawingTransparencySelectionReplace.UseVisualStyleBackColor = True
        ' 
        ' Panel4
        ' 
        Panel4.Controls.Add(optDrawingTransparencyEditingModeAlpha)
        Panel4.Controls.Add(optDrawingTransparencyEditingModeKeyed)
        Panel4.Controls.Add(optDrawingTransparencyEditingModeOpaque)
        Panel4.Location = New Point(8, 136)
        Panel4.Name = "Panel4"
        Panel4.Size = New Size(224, 72)
        Panel4.TabIndex = 115
        ' 
        ' optDrawingTransparencyEditingModeAlpha
        ' 
        optDrawingTransparencyEditingModeAlpha.AutoSize = True
        optDrawingTransparencyEditingModeAlpha.Location = New Point(0, 48)
        optDrawingTransparencyEditingModeAlpha.Name = "optDrawingTransparencyEditingModeAlpha"
        optDrawingTransparencyEditingModeAlpha.Size = New Size(173, 17)
        optDrawingTransparencyEditingModeAlpha.TabIndex = 111
        optDrawingTransparencyEditingModeAlpha.TabStop = True
        optDrawingTransparencyEditingModeAlpha.Text = "Alpha (enable full transparency)"
        optDrawingTransparencyEditingModeAlpha.UseVisualStyleBackColor = True
        ' 
        ' optDrawingTransparencyEditingModeKeyed
        ' 
        optDrawingTransparencyEditingModeKeyed.AutoSize = True
        optDrawingTransparencyEditingModeKeyed.Location = New Point(0, 24)
        optDrawingTransparencyEditingModeKeyed.Name = "optDrawingTransparencyEditingModeKeyed"
        optDrawingTransparencyEditingModeKeyed.Size = New Size(203, 17)
        optDrawingTransparencyEditingModeKeyed.TabIndex = 110
        optDrawingTransparencyEditingModeKeyed.TabStop = True
        optDrawingTransparencyEditingModeKeyed.Text = "Keyed (transparent background color)"
        optDrawingTransparencyEditingModeKeyed.UseVisualStyleBackColor = True
        ' 
        ' optDrawingTransparencyEditingModeOpaque
        ' 
        optDrawingTransparencyEditingModeOpaque.AutoSize = True
        optDrawingTransparencyEditingModeOpaque.Location = New Point(0, 0)
        optDrawingTransparencyEditingModeOpaque.Name = "optDrawingTransparencyEditingModeOpaque"
        optDrawingTransparencyEditingModeOpaque.Size = New Size(63, 17)
        optDrawingTransparencyEditingModeOpaque.TabIndex = 109
        optDrawingTransparencyEditingModeOpaque.TabStop = True
        optDrawingTransparencyEditingModeOpaque.Text = "Opaque"
        optDrawingTransparencyEditingModeOpaque.UseVisualStyleBackColor = True
        ' 
        ' Label27
        ' 
        Label27.AutoSize = True
        Label27.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label27.Location = New Point(232, 112)
        Label27.Name = "Label27"
        Label27.Size = New Size(170, 14)
        Label27.TabIndex = 112
        Label27.Text = "Selection Transparency Mode"
        ' 
        ' Label26
        ' 
        Label26.AutoSize = True
        Label26.Font = New Font("Arial", 8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Label26.Location = New Point(8, 112)
        Label26.Name = "Label26"
        Label26.Size = New Size(156, 14)
        Label26.TabIndex = 108
        Label26.Text = "Transparency Editing Mode"
        ' 
        ' cboDrawingTransparencyBackground
        ' 
        cboDrawingTransparencyBackground.DropDownStyle = ComboBoxStyle.DropDownList
        cboDrawingTransparencyBackground.FormattingEnabled = True
        cboDrawingTransparencyBackground.Items.AddRange(New Object() {"White", "Light Checkered", "Dark Checkered"})
        cboDrawingTransparencyBackground.Location = New Point(160, 80)
        cboDrawingTransparencyBackground.Name = "cboDrawingTransparencyBackground"
        cboDrawingTransparencyBackground.Size = New Size(296, 21)
        cboDrawingTransparencyBackground.TabIndex = 107
        ' 
        ' Label22
        ' 
        Label22.AutoSize = True
        Label22.Location = New Point(8, 80)
        Label22.Name = "Label22"
        Label22.Size = New Size(136, 13)
        Label22.TabIndex = 106
        Label22.Text = "Transparency Background:"
        ' 
        ' pagDrawing
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(cboDrawingDefaultTool)
        Controls.Add(Label56)
        Controls.Add(chkDrawingRememberPaintSettings)
        Controls.Add(chkDrawingAutoDetectTransparencyMode)
        Controls.Add(chkDrawingShowCursor)
        Controls.Add(chkDrawingPasteWarning)
        Controls.Add(cboSelectionOutlineStyle)
        Controls.Add(Label28)
        Controls.Add(chkDrawingSmoothEdges)
        Controls.Add(Panel5)
        Controls.Add(Panel4)
        Controls.Add(Label27)
        Controls.Add(Label26)
        Controls.Add(cboDrawingTransparencyBackground)
        Controls.Add(Label22)
        Name = "pagDrawing"
        Size = New Size(472, 368)
        Panel5.ResumeLayout(False)
        Panel5.PerformLayout()
        Panel4.ResumeLayout(False)
        Panel4.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents cboDrawingDefaultTool As ComboBox
    Friend WithEvents Label56 As Label
    Friend WithEvents chkDrawingRememberPaintSettings As CheckBox
    Friend WithEvents chkDrawingAutoDetectTransparencyMode As CheckBox
    Friend WithEvents chkDrawingShowCursor As CheckBox
    Friend WithEvents chkDrawingPasteWarning As CheckBox
    Friend WithEvents cboSelectionOutlineStyle As ComboBox
    Friend WithEvents Label28 As Label
    Friend WithEvents chkDrawingSmoothEdges As CheckBox
    Friend WithEvents Panel5 As Panel
    Friend WithEvents optDrawingTransparencySelectionOverlay As RadioButton
    Friend WithEvents optDrawingTransparencySelectionReplace As RadioButton
    Friend WithEvents Panel4 As Panel
    Friend WithEvents optDrawingTransparencyEditingModeAlpha As RadioButton
    Friend WithEvents optDrawingTransparencyEditingModeKeyed As RadioButton
    Friend WithEvents optDrawingTransparencyEditingModeOpaque As RadioButton
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents cboDrawingTransparencyBackground As ComboBox
    Friend WithEvents Label22 As Label
End Class
