<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UI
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
        chkInvert = New CheckBox()
        chkExcludeIntersections = New CheckBox()
        chkLockSliders = New CheckBox()
        lblYSpacing = New Label()
        sldYSpacing = New TrackBar()
        Label5 = New Label()
        chkOffset = New CheckBox()
        cboColorMode = New ComboBox()
        Label7 = New Label()
        picColor = New PictureBox()
        Label8 = New Label()
        lblLineThickness = New Label()
        sldLineThickness = New TrackBar()
        Label6 = New Label()
        lblXSpacing = New Label()
        sldXSpacing = New TrackBar()
        Label4 = New Label()
        chkDirectionNWSE = New CheckBox()
        chkDirectionNESW = New CheckBox()
        chkDirectionVertical = New CheckBox()
        chkDirectionHorizontal = New CheckBox()
        Label3 = New Label()
        CType(sldYSpacing, ComponentModel.ISupportInitialize).BeginInit()
        CType(picColor, ComponentModel.ISupportInitialize).BeginInit()
        CType(sldLineThickness, ComponentModel.ISupportInitialize).BeginInit()
        CType(sldXSpacing, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' chkInvert
        ' 
        chkInvert.AutoSize = True
        chkInvert.Location = New Point(20, 336)
        chkInvert.Name = "chkInvert"
        chkInvert.Size = New Size(56, 19)
        chkInvert.TabIndex = 62
        chkInvert.Text = "Invert"
        chkInvert.UseVisualStyleBackColor = True
        ' 
        ' chkExcludeIntersections
        ' 
        chkExcludeIntersections.AutoSize = True
        chkExcludeIntersections.Location = New Point(156, 336)
        chkExcludeIntersections.Name = "chkExcludeIntersections"
        chkExcludeIntersections.Size = New Size(137, 19)
        chkExcludeIntersections.TabIndex = 61
        chkExcludeIntersections.Text = "Exclude Intersections"
        chkExcludeIntersections.UseVisualStyleBackColor = True
        ' 
        ' chkLockSliders
        ' 
        chkLockSliders.AutoSize = True
        chkLockSliders.Location = New Point(20, 224)
        chkLockSliders.Name = "chkLockSliders"
        chkLockSliders.Size = New Size(88, 19)
        chkLockSliders.TabIndex = 60
        chkLockSliders.Text = "Lock Sliders"
        chkLockSliders.UseVisualStyleBackColor = True
        ' 
        ' lblYSpacing
        ' 
        lblYSpacing.Location = New Point(228, 152)
        lblYSpacing.Name = "lblYSpacing"
        lblYSpacing.Size = New Size(104, 16)
        lblYSpacing.TabIndex = 59
        lblYSpacing.Text = "1"
        lblYSpacing.TextAlign = ContentAlignment.TopRight
        ' 
        ' sldYSpacing
        ' 
        sldYSpacing.Location = New Point(12, 176)
        sldYSpacing.Maximum = 255
        sldYSpacing.Minimum = 1
        sldYSpacing.Name = "sldYSpacing"
        sldYSpacing.Size = New Size(320, 45)
        sldYSpacing.TabIndex = 57
        sldYSpacing.TickFrequency = 8
        sldYSpacing.Value = 1
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Location = New Point(12, 152)
        Label5.Name = "Label5"
        Label5.Size = New Size(93, 15)
        Label5.TabIndex = 58
        Label5.Text = "Vertical spacing"
        ' 
        ' chkOffset
        ' 
        chkOffset.AutoSize = True
        chkOffset.Location = New Point(156, 224)
        chkOffset.Name = "chkOffset"
        chkOffset.Size = New Size(124, 19)
        chkOffset.TabIndex = 56
        chkOffset.Text = "Start grid at corner"
        chkOffset.UseVisualStyleBackColor = True
        chkOffset.Visible = False
        ' 
        ' cboColorMode
        ' 
        cboColorMode.DropDownStyle = ComboBoxStyle.DropDownList
        cboColorMode.FormattingEnabled = True
        cboColorMode.Items.AddRange(New Object() {"Blend", "Overwrite", "Multiply (AND)", "Add (OR)", "Exclude (XOR)"})
        cboColorMode.Location = New Point(188, 376)
        cboColorMode.Name = "cboColorMode"
        cboColorMode.Size = New Size(137, 23)
        cboColorMode.TabIndex = 55
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Location = New Point(148, 376)
        Label7.Name = "Label7"
        Label7.Size = New Size(41, 15)
        Label7.TabIndex = 54
        Label7.Text = "Mode"
        ' 
        ' picColor
        ' 
        picColor.BackColor = Color.White
        picColor.BorderStyle = BorderStyle.FixedSingle
        picColor.Location = New Point(52, 376)
        picColor.Name = "picColor"
        picColor.Size = New Size(56, 40)
        picColor.TabIndex = 53
        picColor.TabStop = False
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Location = New Point(12, 376)
        Label8.Name = "Label8"
        Label8.Size = New Size(39, 15)
        Label8.TabIndex = 52
        Label8.Text = "Color"
        ' 
        ' lblLineThickness
        ' 
        lblLineThickness.Location = New Point(228, 264)
        lblLineThickness.Name = "lblLineThickness"
        lblLineThickness.Size = New Size(104, 16)
        lblLineThickness.TabIndex = 51
        lblLineThickness.Text = "1"
        lblLineThickness.TextAlign = ContentAlignment.TopRight
        ' 
        ' sldLineThickness
        ' 
        sldLineThickness.Location = New Point(12, 288)
        sldLineThickness.Maximum = 255
        sldLineThickness.Minimum = 1
        sldLineThickness.Name = "sldLineThickness"
        sldLineThickness.Size = New Size(320, 45)
        sldLineThickness.TabIndex = 49
        sldLineThickness.TickFrequency = 8
        sldLineThickness.Value = 1
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Location = New Point(12, 264)
        Label6.Name = "Label6"
        Label6.Size = New Size(86, 15)
        Label6.TabIndex = 50
        Label6.Text = "Line thickness"
        ' 
        ' lblXSpacing
        ' 
        lblXSpacing.Location = New Point(228, 80)
        lblXSpacing.Name = "lblXSpacing"
        lblXSpacing.Size = New Size(104, 16)
        lblXSpacing.TabIndex = 48
        lblXSpacing.Text = "1"
        lblXSpacing.TextAlign = ContentAlignment.TopRight
        ' 
        ' sldXSpacing
        ' 
        sldXSpacing.Location = New Point(12, 104)
        sldXSpacing.Maximum = 255
        sldXSpacing.Minimum = 1
        sldXSpacing.Name = "sldXSpacing"
        sldXSpacing.Size = New Size(320, 45)
        sldXSpacing.TabIndex = 46
        sldXSpacing.TickFrequency = 8
        sldXSpacing.Value = 1
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New Point(12, 80)
        Label4.Name = "Label4"
        Label4.Size = New Size(110, 15)
        Label4.TabIndex = 47
        Label4.Text = "Horizontal spacing"
        ' 
        ' chkDirectionNWSE
        ' 
        chkDirectionNWSE.AutoSize = True
        chkDirectionNWSE.Location = New Point(156, 56)
        chkDirectionNWSE.Name = "chkDirectionNWSE"
        chkDirectionNWSE.Size = New Size(113, 19)
        chkDirectionNWSE.TabIndex = 45
        chkDirectionNWSE.Text = "Diagonal NW-SE"
        chkDirectionNWSE.UseVisualStyleBackColor = True
        chkDirectionNWSE.Visible = False
        ' 
        ' chkDirectionNESW
        ' 
        chkDirectionNESW.AutoSize = True
        chkDirectionNESW.Location = New Point(20, 56)
        chkDirectionNESW.Name = "chkDirectionNESW"
        chkDirectionNESW.Size = New Size(113, 19)
        chkDirectionNESW.TabIndex = 44
        chkDirectionNESW.Text = "Diagonal NE-SW"
        chkDirectionNESW.UseVisualStyleBackColor = True
        chkDirectionNESW.Visible = False
        ' 
        ' chkDirectionVertical
        ' 
        chkDirectionVertical.AutoSize = True
        chkDirectionVertical.Location = New Point(156, 32)
        chkDirectionVertical.Name = "chkDirectionVertical"
        chkDirectionVertical.Size = New Size(64, 19)
        chkDirectionVertical.TabIndex = 43
        chkDirectionVertical.Text = "Vertical"
        chkDirectionVertical.UseVisualStyleBackColor = True
        ' 
        ' chkDirectionHorizontal
        ' 
        chkDirectionHorizontal.AutoSize = True
        chkDirectionHorizontal.Location = New Point(20, 32)
        chkDirectionHorizontal.Name = "chkDirectionHorizontal"
        chkDirectionHorizontal.Size = New Size(81, 19)
        chkDirectionHorizontal.TabIndex = 42
        chkDirectionHorizontal.Text = "Horizontal"
        chkDirectionHorizontal.UseVisualStyleBackColor = True
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(12, 8)
        Label3.Name = "Label3"
        Label3.Size = New Size(102, 15)
        Label3.TabIndex = 41
        Label3.Text = "Gridline direction"
        ' 
        ' UI
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(chkInvert)
        Controls.Add(chkExcludeIntersections)
        Controls.Add(chkLockSliders)
        Controls.Add(lblYSpacing)
        Controls.Add(sldYSpacing)
        Controls.Add(Label5)
        Controls.Add(chkOffset)
        Controls.Add(cboColorMode)
        Controls.Add(Label7)
        Controls.Add(picColor)
        Controls.Add(Label8)
        Controls.Add(lblLineThickness)
        Controls.Add(sldLineThickness)
        Controls.Add(Label6)
        Controls.Add(lblXSpacing)
        Controls.Add(sldXSpacing)
        Controls.Add(Label4)
        Controls.Add(chkDirectionNWSE)
        Controls.Add(chkDirectionNESW)
        Controls.Add(chkDirectionVertical)
        Controls.Add(chkDirectionHorizontal)
        Controls.Add(Label3)
        Name = "UI"
        Size = New Size(344, 426)
        CType(sldYSpacing, ComponentModel.ISupportInitialize).EndInit()
        CType(picColor, ComponentModel.ISupportInitialize).EndInit()
        CType(sldLineThickness, ComponentModel.ISupportInitialize).EndInit()
        CType(sldXSpacing, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents chkInvert As CheckBox
    Friend WithEvents chkExcludeIntersections As CheckBox
    Friend WithEvents chkLockSliders As CheckBox
    Friend WithEvents lblYSpacing As Label
    Friend WithEvents sldYSpacing As TrackBar
    Friend WithEvents Label5 As Label
    Friend WithEvents chkOffset As CheckBox
    Friend WithEvents cboColorMode As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents picColor As PictureBox
    Friend WithEvents Label8 As Label
    Friend WithEvents lblLineThickness As Label
    Friend WithEvents sldLineThickness As TrackBar
    Friend WithEvents Label6 As Label
    Friend WithEvents lblXSpacing As Label
    Friend WithEvents sldXSpacing As TrackBar
    Friend WithEvents Label4 As Label
    Friend WithEvents chkDirectionNWSE As CheckBox
    Friend WithEvents chkDirectionNESW As CheckBox
    Friend WithEvents chkDirectionVertical As CheckBox
    Friend WithEvents chkDirectionHorizontal As CheckBox
    Friend WithEvents Label3 As Label

End Class
