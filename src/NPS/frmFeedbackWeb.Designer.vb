<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFeedbackWeb
    Inherits System.Windows.Forms.Form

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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmFeedbackWeb))
        wb = New WebBrowser()
        tmrLoad = New Timer(components)
        picSpinner = New PictureBox()
        CType(picSpinner, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' wb
        ' 
        wb.Dock = DockStyle.Fill
        wb.Location = New Point(0, 0)
        wb.MinimumSize = New Size(20, 20)
        wb.Name = "wb"
        wb.Size = New Size(584, 561)
        wb.TabIndex = 2
        ' 
        ' tmrLoad
        ' 
        tmrLoad.Enabled = True
        tmrLoad.Interval = 500
        ' 
        ' picSpinner
        ' 
        picSpinner.Anchor = AnchorStyles.None
        picSpinner.Image = My.Resources.Resources.spinner64
        picSpinner.Location = New Point(260, 248)
        picSpinner.Name = "picSpinner"
        picSpinner.Size = New Size(64, 64)
        picSpinner.SizeMode = PictureBoxSizeMode.StretchImage
        picSpinner.TabIndex = 3
        picSpinner.TabStop = False
        ' 
        ' frmFeedbackWeb
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = SystemColors.Window
        ClientSize = New Size(584, 561)
        Controls.Add(picSpinner)
        Controls.Add(wb)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        Name = "frmFeedbackWeb"
        ShowIcon = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Feedback"
        CType(picSpinner, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents wb As WebBrowser
    Friend WithEvents tmrLoad As Timer
    Friend WithEvents picSpinner As PictureBox
End Class
