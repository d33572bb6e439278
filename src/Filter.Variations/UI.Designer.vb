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
        Me.components = New System.ComponentModel.Container()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.picVariantRed = New System.Windows.Forms.PictureBox()
        Me.picVariantCyan = New System.Windows.Forms.PictureBox()
        Me.picVariantGreen = New System.Windows.Forms.PictureBox()
        Me.picVariantYellow = New System.Windows.Forms.PictureBox()
        Me.picVariantBlue = New System.Windows.Forms.PictureBox()
        Me.picVariantMagenta = New System.Windows.Forms.PictureBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrHold = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantCyan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantYellow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVariantMagenta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picPreview
        '
        Me.picPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview.Location = New System.Drawing.Point(232, 184)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(202, 152)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'picVariantRed
        '
        Me.picVariantRed.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantRed.Location = New System.Drawing.Point(456, 184)
        Me.picVariantRed.Name = "picVariantRed"
        Me.picVariantRed.Size = New System.Drawing.Size(202, 152)
        Me.picVariantRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantRed.TabIndex = 1
        Me.picVariantRed.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantRed, "Red")
        '
        'picVariantCyan
        '
        Me.picVariantCyan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantCyan.Location = New System.Drawing.Point(8, 184)
        Me.picVariantCyan.Name = "picVariantCyan"
        Me.picVariantCyan.Size = New System.Drawing.Size(202, 152)
        Me.picVariantCyan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantCyan.TabIndex = 2
        Me.picVariantCyan.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantCyan, "Cyan")
        '
        'picVariantGreen
        '
        Me.picVariantGreen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantGreen.Location = New System.Drawing.Point(120, 8)
        Me.picVariantGreen.Name = "picVariantGreen"
        Me.picVariantGreen.Size = New System.Drawing.Size(202, 152)
        Me.picVariantGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantGreen.TabIndex = 3
        Me.picVariantGreen.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantGreen, "Green")
        '
        'picVariantYellow
        '
        Me.picVariantYellow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantYellow.Location = New System.Drawing.Point(344, 8)
        Me.picVariantYellow.Name = "picVariantYellow"
        Me.picVariantYellow.Size = New System.Drawing.Size(202, 152)
        Me.picVariantYellow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantYellow.TabIndex = 4
        Me.picVariantYellow.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantYellow, "Yellow")
        '
        'picVariantBlue
        '
        Me.picVariantBlue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantBlue.Location = New System.Drawing.Point(120, 360)
        Me.picVariantBlue.Name = "picVariantBlue"
        Me.picVariantBlue.Size = New System.Drawing.Size(202, 152)
        Me.picVariantBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantBlue.TabIndex = 5
        Me.picVariantBlue.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantBlue, "Blue")
        '
        'picVariantMagenta
        '
        Me.picVariantMagenta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picVariantMagenta.Location = New System.Drawing.Point(344, 360)
        Me.picVariantMagenta.Name = "picVariantMagenta"
        Me.picVariantMagenta.Size = New System.Drawing.Size(202, 152)
        Me.picVariantMagenta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picVariantMagenta.TabIndex = 6
        Me.picVariantMagenta.TabStop = False
        Me.ToolTip.SetToolTip(Me.picVariantMagenta, "Magenta")
        '
        'tmrHold
        '
        '
        'UI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picVariantMagenta)
        Me.Controls.Add(Me.picVariantBlue)
        Me.Controls.Add(Me.picVariantYellow)
        Me.Controls.Add(Me.picVariantGreen)
        Me.Controls.Add(Me.picVariantCyan)
        Me.Controls.Add(Me.picVariantRed)
        Me.Controls.Add(Me.picPreview)
        Me.Name = "UI"
        Me.Size = New System.Drawing.Size(668, 522)
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantCyan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantYellow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVariantMagenta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picPreview As PictureBox
    Friend WithEvents picVariantRed As PictureBox
    Friend WithEvents picVariantCyan As PictureBox
    Friend WithEvents picVariantGreen As PictureBox
    Friend WithEvents picVariantYellow As PictureBox
    Friend WithEvents picVariantBlue As PictureBox
    Friend WithEvents picVariantMagenta As PictureBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents tmrHold As Timer
End Class
