''' <summary>
''' Shows the license text from an embedded HTML resource in a browser control. Unless ShowOnly is
''' set, the user must tick a checkbox before Continue returns DialogResult.OK. Both buttons share
''' mouse, key and focus handlers that record the hovered and pressed button in two fields and force
''' a repaint, and the Paint handler draws the skinned look from that state. ShowOnly must be set
''' before the form loads, since Load reads it once to hide the acceptance controls and rearrange
''' the layout.
''' </summary>
Public Class frmEULA
    ''' <summary>
    ''' Set by the mouse and Space key handlers and read by cmd_Paint; Nothing means no button is
    ''' hovered or pressed.
    ''' </summary>
    Dim HoveredButton As Button, PressedButton As Button
    Public ShowOnly As Boolean = False

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
        ' Clicks while unchecked do nothing; setting DialogResult on a modal form also closes it.
        If chkAccept.Checked Then DialogResult = DialogResult.OK
    End Sub


    Private Sub frmEULA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closes after acceptance are not reported; any other close, including one through
        ' cmdClose, is reported to the hybrid instancing code.
        If DialogResult <> DialogResult.OK Then
            HybridInstancingNotifyClose(Me)
        End If
    End Sub

    Private Sub frmEULA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, True)
        wb.DocumentText = ReplaceCSSVars(My.Resources.eula_htm.ToString())
        ' CheckedChanged does not fire for the initial state, so the handler is called directly to
        ' set Continue's enabled state and color.
        chkAccept_CheckedChanged(chkAccept, New EventArgs)
        If ShowOnly Then
            cmdContinue.Visible = False
            chkAccept.Visible = False
            cmdClose.Text = "&Close"
            ' With Continue hidden, Close moves to the right edge with a 12 pixel margin, and the
            ' browser grows down to 12 pixels above it.
            cmdClose.Left = ClientSize.Width - cmdClose.Width - 12
            wb.Height = cmdClose.Top - 12
            CenterForm(Me, Owner)
        End If
        SetTitleBarFromSettings(Me)
        BackColor = SkinColorTable.ModernBackground
        ForeColor = SkinColorTable.ModernForeground
    End Sub

    Private Sub chkAccept_CheckedChanged(sender As Object, e As EventArgs) Handles chkAccept.CheckedChanged
        cmdContinue.Enabled = chkAccept.Checked
        If cmdContinue.Enabled Then
            cmdContinue.BackColor = ResolveColor("#FF9600")
        Else
            cmdContinue.BackColor = ResolveColor("blend(#FF9600,white)")
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub cmd_Paint(sender As Object, e As PaintEventArgs) Handles cmdClose.Paint, cmdContinue.Paint
        ' Without an accent background color, the buttons keep their default drawing.
        If SkinColorTable.ModernAccentBackground = Color.Empty Then Exit Sub
        PaintSkinnedButton(sender, e.Graphics, True Or (sender Is Me.AcceptButton AndAlso sender.ContainsFocus), sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus, Nothing, True)
    End Sub

    Private Sub cmd_MouseEnter(sender As Button, e As EventArgs) Handles cmdClose.MouseEnter, cmdContinue.MouseEnter
        HoveredButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseLeave(sender As Button, e As EventArgs) Handles cmdClose.MouseLeave, cmdContinue.MouseLeave
        HoveredButton = Nothing
        sender.Refresh()
    End Sub
    Private Sub cmd_MouseDown(sender As Button, e As EventArgs) Handles cmdClose.MouseDown, cmdContinue.MouseDown
        PressedButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseUp(sender As Button, e As EventArgs) Handles cmdClose.MouseUp, cmdContinue.MouseUp
        PressedButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_KeyDown(sender As Button, e As KeyEventArgs) Handles cmdClose.KeyDown, cmdContinue.KeyDown
        ' Only Space counts as a keyboard press, mirroring mouse down and up.
        If e.KeyCode <> Windows.Forms.Keys.Space Then Exit Sub
        PressedButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_KeyUp(sender As Button, e As KeyEventArgs) Handles cmdClose.KeyUp, cmdContinue.KeyUp
        If e.KeyCode <> Windows.Forms.Keys.Space Then Exit Sub
        PressedButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_GotFocus(sender As Button, e As EventArgs) Handles cmdClose.GotFocus, cmdContinue.GotFocus
        sender.Refresh()
    End Sub

    Private Sub cmd_LostFocus(sender As Button, e As EventArgs) Handles cmdClose.LostFocus, cmdContinue.LostFocus
        sender.Refresh()
    End Sub

End Class
