' Shows a dialog for an unhandled exception. On load it fills a details box from the
' ThreadExceptionEventArgs held in ExceptionArgs and appends the same text, with a timestamp, to
' crash.log. It then colours itself from SkinColorTable, or from a fixed red-and-white fallback,
' and owner-draws its three buttons. Each button stores a CrashDialogInput value in SelectedAction
' and closes the form. Hover, press and focus events update two shared fields and repaint the
' button, and cmd_Paint reads those fields to pick the state it draws.
Imports System.IO
Imports System.Threading

Public Class frmCrash2
    ''' <summary>
    ''' Public so a caller can preset it before showing the form, and load checks the matching
    ''' option. Each button click overwrites it with the user's choice, and the value stays readable
    ''' after the form closes.
    ''' </summary>
    Public SelectedAction As Integer = CrashDialogInput.cdRestart
    Private Sub frmCrash2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Pairs with the HybridInstancingInitializeForm call made during load.
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub frmCrash2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A failing statement below is skipped rather than aborting load. For example, if
        ' ExceptionArgs is Nothing, the details line throws on .Exception and the box keeps its
        ' designer text. If the log write fails, the colours and handlers are still set.
        On Error Resume Next
        ' Sizes the client area to end 8 pixels below cmdDontSend, and the lines after the details
        ' text bottom-align the buttons to that edge. If the size is unchanged in between,
        ' cmdDontSend at Top 200 with Height 30 gives a height of 238, and a 24-pixel cmdClose
        ' gets Top 206.
        Me.ClientSize = New Size(Me.ClientSize.Width, cmdDontSend.Top + cmdDontSend.Height + 8)
        Me.Text = GetAppTitle("", False, "")
        HybridInstancingInitializeForm(Me, True)
        txtErrorDetails.Text = "Error:" + vbCrLf + DirectCast(ExceptionArgs, ThreadExceptionEventArgs).Exception.Message + vbCrLf + vbCrLf + "Source: " + vbCrLf + DirectCast(ExceptionArgs, ThreadExceptionEventArgs).Exception.Source + vbCrLf + vbCrLf + "Stack trace: " + vbCrLf + DirectCast(ExceptionArgs, ThreadExceptionEventArgs).Exception.StackTrace
        cmdClose.Top = Me.ClientSize.Height - cmdClose.Height - 8
        cmdRestart.Top = Me.ClientSize.Height - cmdRestart.Height - 8
        cmdDontSend.Top = Me.ClientSize.Height - cmdDontSend.Height - 8
        ' SelectedAction holds a CrashDialogInput value. Any other value leaves optRestart checked
        ' as set in the designer.
        Select Case SelectedAction
            Case CrashDialogInput.cdRestart
                optRestart.Checked = True
            Case CrashDialogInput.cdClose
                optClose.Checked = True
            Case CrashDialogInput.cdIgnore
                optIgnore.Checked = True
        End Select
        If Not ExceptionArgs Is Nothing Then
            ' Opens in append mode, so each crash adds a timestamped block after earlier ones
            ' instead of replacing the file.
            Dim cFile As New StreamWriter(NPSDir("Temp", False, False) + "crash.log", True)
            cFile.WriteLine("CRASH: Unhandled exception occurred on " + Now.ToString("yyyy-MM-dd HH:mm:ss.fff"))
            cFile.Write(txtErrorDetails.Text)
            cFile.WriteLine()
            cFile.Flush()
            cFile.Close()
        End If
        ' With no skin background, the fallback colours are also written into SkinColorTable.
        ' Setting ModernAccentBackground matters because cmd_Paint only owner-draws when that
        ' value is not Color.Empty.
        If SkinColorTable.ModernBackground = Color.Empty Then
            Me.BackColor = Color.White
            Me.ForeColor = Color.Black
            Me.Panel1.BackColor = Color.FromArgb(180, 0, 0)
            Me.Panel1.ForeColor = Color.White
            Me.txtTitle.BackColor = Me.Panel1.BackColor
            Me.txtTitle.ForeColor = Color.White
            Me.txtErrorDetails.BackColor = Color.White
            Me.txtErrorDetails.ForeColor = Color.Black
            SkinColorTable.WindowBase = Color.White
            SkinColorTable.ModernAccentBackground = Me.Panel1.BackColor
            SkinColorTable.ModernAccentForeground = Me.Panel1.ForeColor
            SkinColorTable.ModernAccentBackgroundHover = Color.FromArgb(180, 70, 70)
            SkinColorTable.ModernAccentBackgroundPressed = Color.FromArgb(120, 0, 0)
        Else
            Me.BackColor = SkinColorTable.ModernBackground
            Me.ForeColor = SkinColorTable.ModernForeground
            Me.Panel1.BackColor = SkinColorTable.ModernAccentBackground
            Me.Panel1.ForeColor = SkinColorTable.ModernAccentForeground
            Me.txtTitle.BackColor = SkinColorTable.ModernAccentBackground
            Me.txtTitle.ForeColor = SkinColorTable.ModernAccentForeground
            Me.txtErrorDetails.BackColor = SkinColorTable.ModernBackground
            Me.txtErrorDetails.ForeColor = SkinColorTable.ModernForeground
        End If
        AddSkinnedButtonHandlers(cmdRestart)
        AddSkinnedButtonHandlers(cmdClose)
        AddSkinnedButtonHandlers(cmdDontSend)
        ' Gives initial focus to cmdDontSend, so a keyboard press acts on it first.
        cmdDontSend.Select()
    End Sub

    Private Sub cmdDontSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDontSend.Click
        ' SelectedAction is set before Close so the choice is already recorded when FormClosed
        ' runs.
        SelectedAction = CrashDialogInput.cdIgnore
        Me.Close()
    End Sub

    Private Sub cmdDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Error: A valid debugger cannot be found.", MsgBoxStyle.Critical, "Just-In-Time Debugging")
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        SelectedAction = CrashDialogInput.cdClose
        Me.Close()
    End Sub

    Private Sub cmdRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestart.Click
        SelectedAction = CrashDialogInput.cdRestart
        Me.Close()
    End Sub


    ''' <summary>
    ''' Wires every visual state change to a handler that ends in Refresh, so the button repaints
    ''' through cmd_Paint.
    ''' </summary>
    Private Sub AddSkinnedButtonHandlers(cmd As Control)
        AddHandler cmd.Paint, AddressOf Me.cmd_Paint
        AddHandler cmd.MouseEnter, AddressOf Me.cmd_MouseEnter
        AddHandler cmd.MouseLeave, AddressOf Me.cmd_MouseLeave
        AddHandler cmd.MouseDown, AddressOf Me.cmd_MouseDown
        AddHandler cmd.MouseUp, AddressOf Me.cmd_MouseUp
        AddHandler cmd.KeyDown, AddressOf Me.cmd_KeyDown
        AddHandler cmd.KeyUp, AddressOf Me.cmd_KeyUp
        AddHandler cmd.GotFocus, AddressOf Me.cmd_GotFocus
        AddHandler cmd.LostFocus, AddressOf Me.cmd_LostFocus
    End Sub

    ''' <summary>
    ''' Shared by all three buttons, so at most one is hovered and one is pressed at a time.
    ''' cmd_Paint compares sender against these fields to choose the drawn state.
    ''' </summary>
    Private HoveredButton, PressedButton As Button
    Private Sub cmd_Paint(sender As Object, e As PaintEventArgs)
        If SkinColorTable.ModernAccentBackground <> Color.Empty Then PaintSkinnedButton(DirectCast(sender, Button), e.Graphics, True Or sender Is AcceptButton AndAlso sender.ContainsFocus, sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus, New SizeF(), True)
    End Sub

    Private Sub cmd_MouseEnter(sender As Button, e As EventArgs)
        HoveredButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseLeave(sender As Button, e As EventArgs)
        HoveredButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseDown(sender As Button, e As EventArgs)
        PressedButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseUp(sender As Button, e As EventArgs)
        PressedButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_KeyDown(sender As Button, e As KeyEventArgs)
        ' Space is handled like a mouse press, so the pressed look also shows for keyboard
        ' activation. cmd_KeyUp clears it.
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

    ''' <summary>
    ''' Repaints so PaintSkinnedButton receives the new ContainsFocus value.
    ''' </summary>
    Private Sub cmd_GotFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub

    Private Sub cmd_LostFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub
End Class
