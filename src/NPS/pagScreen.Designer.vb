<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pagScreen))
        Panel1 = New Panel()
        picScreenSampleHistory = New PictureBox()
        lblScreenCursorPos = New Label()
        cmdScreenPick = New Button()
        picScreenColor = New PictureBox()
        cmdPickColorx = New Button()
        Label32 = New Label()
        Panel1.SuspendLayout()
        CType(picScreenSampleHistory, ComponentModel.ISupportInitialize).BeginInit()
        CType(picScreenColor, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.Transparent
        Panel1.Controls.Add(picScreenSampleHistory)
        Panel1.Controls.Add(lblScreenCursorPos)
        Panel1.Controls.Add(cmdScreenPick)
        Panel1.Controls.Add(picScreenColor)
        Panel1.Controls.Add(cmdPickColorx)
        Panel1.Controls.Add(Label32)
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(360, 312)
        Panel1.TabIndex = 292
        ' 
        ' picScreenSampleHistory
        ' 
        picScreenSampleHistory.BorderStyle = BorderStyle.FixedSingle
        picScreenSampleHistory.Location = New Point(104, 216)
        picScreenSampleHistory.Name = "picScreenSampleHistory"
        picScreenSampleHistory.Size = New Size(144, 16)
        picScreenSampleHistory.TabIndex = 266
        picScreenSampleHistory.TabStop = False
        ' 
        ' lblScreenCursorPos
        ' 
        lblScreenCursorPos.AutoSize = True
        lblScreenCursorPos.Location = New Point(104, 240)
        lblScreenCursorPos.Name = "lblScreenCursorPos"
        lblScreenCursorPos.Size = New Size(162, 15)
        lblScreenCursorPos.TabIndex = 265
        lblScreenCursorPos.Text = "Current sampled position: 0,0"
        ' 
        ' cmdScreenPick
        ' 
        cmdScreenPick.FlatAppearance.BorderColor = Color.Red
        cmdScreenPick.FlatAppearance.BorderSize = 0
        cmdScreenPick.FlatAppearance.MouseDownBackColor = Color.Red
        cmdScreenPick.FlatAppearance.MouseOverBackColor = Color.FromArgb(CByte(255), CByte(128), CByte(128))
        cmdScreenPick.FlatStyle = FlatStyle.Flat
        cmdScreenPick.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmdScreenPick.ForeColor = SystemColors.ControlText
        cmdScreenPick.Image = CType(resources.GetObject("cmdScreenPick.Image"), Drawing.Image)
        cmdScreenPick.Location = New Point(160, 96)
        cmdScreenPick.Name = "cmdScreenPick"
        cmdScreenPick.RightToLeft = RightToLeft.No
        cmdScreenPick.Size = New Size(33, 33)
        cmdScreenPick.TabIndex = 264
        cmdScreenPick.UseVisualStyleBackColor = False
        ' 
        ' picScreenColor
        ' 
        picScreenColor.BorderStyle = BorderStyle.FixedSingle
        picScreenColor.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        picScreenColor.ForeColor = SystemColors.WindowText
        picScreenColor.Location = New Point(104, 144)
        picScreenColor.Name = "picScreenColor"
        picScreenColor.RightToLeft = RightToLeft.No
        picScreenColor.Size = New Size(145, 65)
        picScreenColor.TabIndex = 261
        picScreenColor.TabStop = False
        ' 
        ' cmdPickColorx
        ' 
        cmdPickColorx.BackColor = SystemColors.Control
        cmdPickColorx.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        cmdPickColorx.ForeColor = SystemColors.ControlText
        cmdPickColorx.Image = CType(resources.GetObject("cmdPickColorx.Image"), Drawing.Image)
        cmdPickColorx.Location = New Point(160, 96)
        cmdPickColorx.Name = "cmdPickColorx"
        cmdPickColorx.RightToLeft = RightToLeft.No
        cmdPickColorx.Size = New Size(33, 33)
        cmdPickColorx.TabIndex = 262
        cmdPickColorx.TextAlign = ContentAlignment.BottomCenter
        cmdPickColorx.UseVisualStyleBackColor = False
        ' 
        ' Label32
        ' 
        Label32.Font = New Font("Arial", 8F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Label32.Location = New Point(24, 24)
        Label32.Name = "Label32"
        Label32.RightToLeft = RightToLeft.No
        Label32.Size = New Size(312, 64)
        Label32.TabIndex = 263
        Label32.Text = "Click and hold the monitor icon below. Then, drag your mouse to any point on your screen to select that color." & vbCrLf & vbCrLf & "Hold Ctrl to pause sampling."
        ' 
        ' pagScreen
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(Panel1)
        Name = "pagScreen"
        Size = New Size(360, 312)
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        CType(picScreenSampleHistory, ComponentModel.ISupportInitialize).EndInit()
        CType(picScreenColor, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents picScreenSampleHistory As PictureBox
    Friend WithEvents lblScreenCursorPos As Label
    Public WithEvents picScreenColor As PictureBox
    Public WithEvents Label32 As Label
    Public WithEvents cmdScreenPick As Button
    Public WithEvents cmdPickColorx As Button
End Class
