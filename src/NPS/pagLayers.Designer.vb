<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagLayers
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
        Me.chkEnableLayers = New System.Windows.Forms.CheckBox
        Me.chkAlwaysShowLayers = New System.Windows.Forms.CheckBox
        Me.chkCompactLayerList = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboLayerRenderer = New System.Windows.Forms.ComboBox
        Me.lblBlendWarning = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkEnableLayers
        '
        Me.chkEnableLayers.AutoSize = True
        Me.chkEnableLayers.Enabled = False
        Me.chkEnableLayers.Location = New System.Drawing.Point(16, 16)
        Me.chkEnableLayers.Name = "chkEnableLayers"
        Me.chkEnableLayers.Size = New System.Drawing.Size(93, 17)
        Me.chkEnableLayers.TabIndex = 0
        Me.chkEnableLayers.Text = "Enable Layers"
        Me.chkEnableLayers.UseVisualStyleBackColor = True
        '
        'chkAlwaysShowLayers
        '
        Me.chkAlwaysShowLayers.AutoSize = True
        Me.chkAlwaysShowLayers.Location = New System.Drawing.Point(16, 48)
        Me.chkAlwaysShowLayers.Name = "chkAlwaysShowLayers"
        Me.chkAlwaysShowLayers.Size = New System.Drawing.Size(260, 17)
        Me.chkAlwaysShowLayers.TabIndex = 1
        Me.chkAlwaysShowLayers.Text = "Always show layer list even for single-layer images"
        Me.chkAlwaysShowLayers.UseVisualStyleBackColor = True
        '
        'chkCompactLayerList
        '
        Me.chkCompactLayerList.AutoSize = True
        Me.chkCompactLayerList.Location = New System.Drawing.Point(16, 80)
        Me.chkCompactLayerList.Name = "chkCompactLayerList"
        Me.chkCompactLayerList.Size = New System.Drawing.Size(108, 17)
        Me.chkCompactLayerList.TabIndex = 2
        Me.chkCompactLayerList.Text = "Compact layer list"
        Me.chkCompactLayerList.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Layer renderer:"
        '
        'cboLayerRenderer
        '
        Me.cboLayerRenderer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayerRenderer.FormattingEnabled = True
        Me.cboLayerRenderer.Items.AddRange(New Object() {".NET Framework (alpha blending only)", "NPS Blending", "NPS Unmanaged"})
        Me.cboLayerRenderer.Location = New System.Drawing.Point(128, 120)
        Me.cboLayerRenderer.Name = "cboLayerRenderer"
        Me.cboLayerRenderer.Size = New System.Drawing.Size(314, 21)
        Me.cboLayerRenderer.TabIndex = 4
        '
        'lblBlendWarning
        '
        Me.lblBlendWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBlendWarning.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBlendWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblBlendWarning.Location = New System.Drawing.Point(16, 160)
        Me.lblBlendWarning.Name = "lblBlendWarning"
        Me.lblBlendWarning.Size = New System.Drawing.Size(424, 23)
        Me.lblBlendWarning.TabIndex = 5
        Me.lblBlendWarning.Text = "This renderer does not support blending modes"
        Me.lblBlendWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagLayers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblBlendWarning)
        Me.Controls.Add(Me.cboLayerRenderer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkCompactLayerList)
        Me.Controls.Add(Me.chkAlwaysShowLayers)
        Me.Controls.Add(Me.chkEnableLayers)
        Me.Name = "pagLayers"
        Me.Size = New System.Drawing.Size(472, 328)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkEnableLayers As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlwaysShowLayers As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompactLayerList As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboLayerRenderer As System.Windows.Forms.ComboBox
    Friend WithEvents lblBlendWarning As System.Windows.Forms.Label

End Class
