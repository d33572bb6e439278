''' <summary>
''' Shows a dialog reporting a failed installation and asks the user whether to continue or close.
''' On load it fills %APPTITLE% and %ERROR% placeholders in the title, labels and option texts, so
''' the caller must set ErrorMessage before the form loads. When no skin background is set, it
''' applies a white and dark-red scheme and writes matching accent colours into SkinColorTable. The
''' continue button is owner-painted: mouse, Space-key and focus handlers record the hovered and
''' pressed button in two fields and repaint, and the Paint handler passes those states to
''' PaintSkinnedButton.
''' </summary>
Public Class frmBadInstall
    ''' <summary>
    ''' Both fields hold Nothing when no button is hovered or pressed; cmd_Paint compares them with
    ''' the sender by reference.
    ''' </summary>
    Private HoveredButton As Button
    Private PressedButton As Button

    ''' <summary>
    ''' Substituted for %ERROR% in lblMessage during Load, so setting it after the form has loaded
    ''' has no effect on the text.
    ''' </summary>
    Public ErrorMessage As String

    Private Sub frmBadInstall_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmBadInstall_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, True)
        Me.Text = GetAppTitle("", False, "")
        txtTitle.Text = Replace(txtTitle.Text, "%APPTITLE%", GetAppTitle("", True, ""))

        Label1.Text = Replace(Label1.Text, "%APPTITLE%", GetAppTitle("", True, ""))

        lblMessage.Text = Replace(Replace(lblMessage.Text, "%APPTITLE%", GetAppTitle("", True, "")), "%ERROR%", ErrorMessage)
        optContinue.Text = Replace(optContinue.Text, "%APPTITLE%", GetAppTitle("", True, ""))
        optClose.Text = Replace(optClose.Text, "%APPTITLE%", GetAppTitle("", True, ""))

        ' Color.Empty here means no skin supplies a background, so a built-in scheme is used
        ' instead.
        If SkinColorTable.ModernBackground = Color.Empty Then
            Me.BackColor = Color.White
            Me.ForeColor = Color.Black

            Panel1.BackColor = Color.FromArgb(180, 0, 0)
            Panel1.ForeColor = Color.White

            txtTitle.BackColor = Panel1.BackColor
            txtTitle.ForeColor = Panel1.ForeColor

            cmdContinue.BackColor = Panel1.BackColor
            cmdContinue.ForeColor = Panel1.ForeColor

            ' Setting ModernAccentBackground to a real colour matters because cmd_Paint exits
            ' early while it is Color.Empty, which would leave the button with default drawing.
            SkinColorTable.WindowBase = Color.White
            SkinColorTable.ModernAccentBackground = Panel1.BackColor
            SkinColorTable.ModernAccentForeground = Panel1.ForeColor
            SkinColorTable.ModernAccentBackgroundHover = Color.FromArgb(180, 70, 70)
            SkinColorTable.ModernAccentBackgroundPressed = Color.FromArgb(120, 0, 0)
        Else
            Me.BackColor = SkinColorTable.ModernBackground
            Me.ForeColor = SkinColorTable.ModernForeground

            Panel1.BackColor = SkinColorTable.ModernAccentBackground
            Panel1.ForeColor = SkinColorTable.ModernAccentForeground

            txtTitle.BackColor = SkinColorTable.ModernAccentBackground
            txtTitle.ForeColor = SkinColorTable.ModernAccentForeground
        End If

        AddSkinnedButtonHandlers(cmdContinue)
    End Sub

    ''' <summary>
    ''' Assigning DialogResult closes a modally shown form and hands OK or Cancel to the caller;
    ''' with neither option checked the message box appears and the form stays open.
    ''' </summary>
    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
        If optContinue.Checked Then
            Me.DialogResult = DialogResult.OK
        ElseIf optClose.Checked Then
            Me.DialogResult = DialogResult.Cancel
        Else
            MsgBox("Please select an available option.", MsgBoxStyle.Exclamation, "Error")
        End If
    End Sub

    Private Sub AddSkinnedButtonHandlers(ByVal cmd As Control)
        AddHandler cmd.Paint, AddressOf cmd_Paint

        AddHandler cmd.MouseEnter, AddressOf cmd_MouseEnter
        AddHandler cmd.MouseLeave, AddressOf cmd_MouseLeave

        AddHandler cmd.MouseDown, AddressOf cmd_MouseDown
        AddHandler cmd.MouseUp, AddressOf cmd_MouseUp

        AddHandler cmd.KeyDown, AddressOf cmd_KeyDown
        AddHandler cmd.KeyUp, AddressOf cmd_KeyUp

        AddHandler cmd.GotFocus, AddressOf cmd_GotFocus
        AddHandler cmd.LostFocus, AddressOf cmd_LostFocus
    End Sub

    Private Sub cmd_Paint(sender As Object, e As PaintEventArgs)
        If SkinColorTable.ModernAccentBackground = Color.Empty Then Exit Sub
        ' Hover and pressed states come from the fields the mouse and key handlers maintain, and
        ' focus is read live from the control.
        PaintSkinnedButton(sender, e.Graphics, True Or (sender Is AcceptButton AndAlso sender.ContainsFocus), sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus, Nothing, True)
    End Sub

    Private Sub cmd_MouseEnter(sender As Button, e As EventArgs)
        HoveredButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseLeave(sender As Button, e As EventArgs)
        HoveredButton = Nothing
        sender.Refresh()
    End Sub

    ''' <summary>
    ''' MouseDown and MouseUp bracket the pressed look; Refresh repaints at once rather than waiting
    ''' for the next invalidation.
    ''' </summary>
    Private Sub cmd_MouseDown(sender As Button, e As EventArgs)
        PressedButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseUp(sender As Button, e As EventArgs)
        PressedButton = Nothing
        sender.Refresh()
    End Sub

    ''' <summary>
    ''' Only Space is tracked, so other keys never change the pressed look.
    ''' </summary>
    Private Sub cmd_KeyDown(sender As Button, e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            PressedButton = sender
            sender.Refresh()
        End If
    End Sub

    Private Sub cmd_KeyUp(sender As Button, e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            PressedButton = Nothing
            sender.Refresh()
        End If
    End Sub

    Private Sub cmd_GotFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub

    Private Sub cmd_LostFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub

End Class
