''' <summary>
''' The start screen: the program's name and version, the start step (large line) and the item
''' now loading (small line). mdlStartup shows it while SecondMain runs.
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblProgressLarge As Label
    Friend WithEvents lblProgressSmall As Label

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblTitle = New Label
        lblVersion = New Label
        lblProgressLarge = New Label
        lblProgressSmall = New Label
        SuspendLayout()

        lblTitle.Font = New Font("Segoe UI", 20.0!, FontStyle.Regular, GraphicsUnit.Point)
        lblTitle.Location = New Point(24, 32)
        lblTitle.Size = New Size(432, 44)
        lblTitle.Name = "lblTitle"

        lblVersion.Location = New Point(26, 80)
        lblVersion.Size = New Size(430, 40)
        lblVersion.Name = "lblVersion"

        lblProgressLarge.Font = New Font("Segoe UI", 11.0!, FontStyle.Regular, GraphicsUnit.Point)
        lblProgressLarge.Location = New Point(26, 176)
        lblProgressLarge.Size = New Size(430, 24)
        lblProgressLarge.Name = "lblProgressLarge"

        lblProgressSmall.Location = New Point(26, 202)
        lblProgressSmall.Size = New Size(430, 20)
        lblProgressSmall.AutoEllipsis = True
        lblProgressSmall.Name = "lblProgressSmall"

        AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(480, 240)
        Controls.Add(lblTitle)
        Controls.Add(lblVersion)
        Controls.Add(lblProgressLarge)
        Controls.Add(lblProgressSmall)
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = True
        StartPosition = FormStartPosition.CenterScreen
        Name = "frmSplash"
        Text = "NPS"
        ResumeLayout(False)
    End Sub

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = GetAppTitle("", True, "")
        lblTitle.Text = GetAppTitle("", True, "")
        lblVersion.Text = GetAppVersion(VerType.N_Full)
        ' Color.Empty means the skin defines no modern background, so the splash falls back to
        ' black on white.
        If SkinColorTable.ModernBackground <> Color.Empty Then
            BackColor = SkinColorTable.ModernBackground
            ForeColor = SkinColorTable.ModernForeground
        Else
            BackColor = Color.White
            ForeColor = Color.Black
        End If
        CenterForm(Me, Nothing)
    End Sub

    Private Sub frmSplash_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        'A thin border, since the splash has no frame
        Using p As New Pen(Color.FromArgb(255, 150, 0), 2)
            ' The 2-pixel pen is drawn at offset 1 and is 2 pixels smaller than the client area,
            ' so the stroke stays fully inside the frameless window.
            e.Graphics.DrawRectangle(p, 1, 1, ClientSize.Width - 2, ClientSize.Height - 2)
        End Using
    End Sub

    ''' <summary>
    ''' Shows the start step; KeepDetail False clears the detail line below it.
    ''' </summary>
    Public Sub UpdateProgressLarge(Text As String, KeepDetail As Boolean)
        lblProgressLarge.Text = Text
        If Not KeepDetail Then lblProgressSmall.Text = ""
        ' Refresh repaints the whole form at once, so the text shows up right away instead of
        ' waiting for queued paint messages.
        Refresh()
    End Sub

    Public Sub UpdateProgressSmall(Text As String)
        lblProgressSmall.Text = Text
        ' Only the detail label is repainted, since it changes more often than the step line.
        lblProgressSmall.Refresh()
    End Sub

    Private Sub Splash_Click(sender As Object, e As EventArgs) Handles Me.Click, lblTitle.Click, lblVersion.Click, lblProgressLarge.Click, lblProgressSmall.Click
        'Only the splash test (shown as a dialog) is closed by a click
        If Modal Then Close()
    End Sub
End Class
