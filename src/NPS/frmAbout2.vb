''' <summary>
''' Help > About (ShowAboutBox, /about): the program's name, full version, copyright and the
''' licence agreement.
''' </summary>
Public Class frmAbout2
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblCopyright As Label
    Friend WithEvents cmdEULA As Button
    ''' <summary>
    ''' Set as both AcceptButton and CancelButton, so Enter and Esc each close the dialog with
    ''' DialogResult.OK.
    ''' </summary>
    Friend WithEvents cmdOK As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        lblTitle = New Label
        lblVersion = New Label
        lblCopyright = New Label
        cmdEULA = New Button
        cmdOK = New Button
        SuspendLayout()

        lblTitle.Font = New Font("Segoe UI", 16.0!, FontStyle.Regular, GraphicsUnit.Point)
        lblTitle.Location = New Point(16, 16)
        lblTitle.Size = New Size(400, 36)
        lblTitle.Name = "lblTitle"

        lblVersion.Location = New Point(18, 60)
        lblVersion.Size = New Size(400, 40)
        lblVersion.Name = "lblVersion"

        lblCopyright.Location = New Point(18, 104)
        lblCopyright.Size = New Size(400, 40)
        lblCopyright.Name = "lblCopyright"

        cmdEULA.Location = New Point(16, 160)
        cmdEULA.Size = New Size(160, 28)
        cmdEULA.Text = "&License Agreement"
        cmdEULA.Name = "cmdEULA"

        cmdOK.Location = New Point(336, 160)
        cmdOK.Size = New Size(84, 28)
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Name = "cmdOK"

        AcceptButton = cmdOK
        CancelButton = cmdOK
        AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(436, 204)
        Controls.Add(lblTitle)
        Controls.Add(lblVersion)
        Controls.Add(lblCopyright)
        Controls.Add(cmdEULA)
        Controls.Add(cmdOK)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Name = "frmAbout2"
        ResumeLayout(False)
    End Sub

    Private Sub frmAbout2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The second argument is True only when the form was shown without an owner.
        HybridInstancingInitializeForm(Me, Owner Is Nothing)
        Text = "About " & GetAppTitle("", True, "")
        lblTitle.Text = GetAppTitle("", True, "")
        lblVersion.Text = GetAppVersion(VerType.N_Full)
        lblCopyright.Text = My.Application.Info.Copyright
        ' Skin colours replace the defaults only when the skin sets a modern background; otherwise
        ' the form keeps its designer colours.
        If SkinColorTable.ModernBackground <> Color.Empty Then
            BackColor = SkinColorTable.ModernBackground
            ForeColor = SkinColorTable.ModernForeground
        End If
    End Sub

    Private Sub frmAbout2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Nothing)
    End Sub

    Private Sub cmdEULA_Click(sender As Object, e As EventArgs) Handles cmdEULA.Click
        ' The licence dialog opens modally over this one, with ShowOnly set.
        Dim dlg As New frmEULA With {.ShowOnly = True}
        dlg.ShowDialog(Me)
    End Sub
End Class
