<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPaletteEditor
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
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
        Me.pnlPalette = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblDelete = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.pnlSwatchBack = New System.Windows.Forms.Panel()
        Me.SwatchScroll = New System.Windows.Forms.VScrollBar()
        Me.pnlSwatchBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPalette
        '
        Me.pnlPalette.Location = New System.Drawing.Point(0, 0)
        Me.pnlPalette.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.pnlPalette.Name = "pnlPalette"
        Me.pnlPalette.Size = New System.Drawing.Size(96, 128)
        Me.pnlPalette.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Palette:"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(288, 48)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(144, 152)
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(16, 232)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(114, 13)
        Me.lblColor.TabIndex = 3
        Me.lblColor.Text = "Click color to get index"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(64, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 24)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "AddRow"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(224, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 24)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Clear"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblDelete
        '
        Me.lblDelete.AutoSize = True
        Me.lblDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDelete.Location = New System.Drawing.Point(24, 56)
        Me.lblDelete.Name = "lblDelete"
        Me.lblDelete.Size = New System.Drawing.Size(106, 15)
        Me.lblDelete.TabIndex = 6
        Me.lblDelete.Text = "Drag here to remove"
        Me.lblDelete.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(144, 8)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 24)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "AddOne"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'pnlSwatchBack
        '
        Me.pnlSwatchBack.Controls.Add(Me.pnlPalette)
        Me.pnlSwatchBack.Location = New System.Drawing.Point(160, 80)
        Me.pnlSwatchBack.Name = "pnlSwatchBack"
        Me.pnlSwatchBack.Size = New System.Drawing.Size(96, 128)
        Me.pnlSwatchBack.TabIndex = 8
        '
        'SwatchScroll
        '
        Me.SwatchScroll.LargeChange = 5
        Me.SwatchScroll.Location = New System.Drawing.Point(256, 80)
        Me.SwatchScroll.Name = "SwatchScroll"
        Me.SwatchScroll.Size = New System.Drawing.Size(16, 128)
        Me.SwatchScroll.TabIndex = 1
        '
        'frmPaletteEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 310)
        Me.Controls.Add(Me.SwatchScroll)
        Me.Controls.Add(Me.pnlSwatchBack)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.lblDelete)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPaletteEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Palette Editor"
        Me.pnlSwatchBack.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlPalette As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lblDelete As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents pnlSwatchBack As System.Windows.Forms.Panel
    Friend WithEvents SwatchScroll As System.Windows.Forms.VScrollBar
End Class
