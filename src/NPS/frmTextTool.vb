''' <summary>
''' Lets the user edit a text string and choose its font and horizontal and vertical alignment. The
''' caller sets the public EditText and TextArgs fields, and then reads them back after the form
''' closes. TextArgs must be assigned before the form loads, because Load reads TextArgs.Font. The
''' font dialog and the alignment menus write their choices into TextArgs and then call
''' UpdateTextFont to refresh the text box. Ctrl+Enter accepts the text the same way the OK button
''' does.
''' </summary>
Public Class frmTextTool

    Public EditText As String
    Public TextArgs As NPSTextToolArgs

    Private Sub frmTextTool_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    Private Sub frmTextTool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the form.

        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        tsFormatting.Renderer = NPSProRender
        Visible = True

        ' UpdateFontButton also calls the alignment menu handlers, so the menu check marks are
        ' synced to the starting TextArgs values.
        UpdateFontButton()
        UpdateTextFont()

        'Show EditText
        If EditText = "" Then EditText = "Text goes here."
        txtText.Text = EditText

        'Give the text field focus
        txtText.Focus()
        ' Selecting everything lets the user's first keystroke replace the placeholder.
        txtText.SelectAll()
    End Sub

    Public Sub SetSkinColors()
        'Set the control background to the dialog color.
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelTopBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub frmTextTool_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        'Notify the instancier of the event.
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub txtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtText.TextChanged
        'Disable the OK button if no text is typed in.
        EditText = txtText.Text
        ' KeyUp also checks cmdOK.Enabled, so empty text can't be accepted through Ctrl+Enter
        ' either.
        cmdOK.Enabled = (EditText.Length > 0)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'This detects Ctrl+Enter.
        If (ModifierKeys And Keys.Control And msg.WParam.ToInt32 = CInt(Keys.Enter)) Then
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frmTextTool_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        'This should accept the text on Ctrl+Enter.
        If (e.Modifiers And Keys.Control And e.KeyCode = Keys.Enter) Then
            ' Setting DialogResult closes the form when it is shown modally.
            If cmdOK.Enabled Then DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub frmTextTool_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'Hide lblAccept if it will be obstructed.
        If (cmdOK.Left < lblAccept.Left + lblAccept.Width) Then
            lblAccept.Visible = False
        Else
            lblAccept.Visible = True
        End If
    End Sub

    Private Sub cmdFont_Click(sender As Object, e As EventArgs) Handles cmdFont.Click
        'Create the font dialog
        Dim objDialog As New FontDialog
        objDialog.AllowScriptChange = True
        objDialog.FontMustExist = True
        ' The dialog opens on the current font. If it is cancelled, TextArgs stays unchanged.
        objDialog.Font = TextArgs.Font
        Try

            'Show the font dialog
            If objDialog.ShowDialog() = DialogResult.OK Then

                'Set the font data
                TextArgs.Font = objDialog.Font
                UpdateTextFont()
                UpdateFontButton()

            End If

        Catch ex As Exception
            ShowError("UIFormatFont", ex, "", "", False, False)
        End Try

    End Sub

    Private Sub UpdateFontButton()
        'Show the font name and size.
        cmdFont.Text = TextArgs.Font.Name
        ' Math.Round rounds halves to even, so 10.5pt shows as "10pt".
        cmdFont.Text &= ", " & Math.Round(TextArgs.Font.SizeInPoints) & "pt"
        ' Each style flag is tested on its own, so Bold plus Italic gives, for example, "Arial,
        ' 12pt, Bold, Italic".
        If (TextArgs.Font.Style And FontStyle.Bold) Then cmdFont.Text &= ", Bold"
        If (TextArgs.Font.Style And FontStyle.Italic) Then cmdFont.Text &= ", Italic"
        If (TextArgs.Font.Style And FontStyle.Underline) Then cmdFont.Text &= ", Underline"
        If (TextArgs.Font.Style And FontStyle.Strikeout) Then cmdFont.Text &= ", Strikeout"

        'Check the correct button.
        Select Case TextArgs.Alignment
            ' Calling the handlers with the matching menu item reuses their check logic. They set
            ' TextArgs to the value it already has.
            Case StringAlignment.Near : mnuAlignH_Click(mnuAlignLeft, Nothing)
            Case StringAlignment.Center : mnuAlignH_Click(mnuAlignCenter, Nothing)
            Case StringAlignment.Far : mnuAlignH_Click(mnuAlignRight, Nothing)
        End Select
        Select Case TextArgs.LineAlignment
            Case StringAlignment.Near : mnuAlignV_Click(mnuAlignTop, Nothing)
            Case StringAlignment.Center : mnuAlignV_Click(mnuAlignMiddle, Nothing)
            Case StringAlignment.Far : mnuAlignV_Click(mnuAlignBottom, Nothing)
        End Select
    End Sub

    Private Sub UpdateTextFont()
        'Displays the font in the text box.
        txtText.Font = TextArgs.Font

        ' Only horizontal alignment can be shown in a TextBox. LineAlignment has no effect on the
        ' preview.
        Select Case TextArgs.Alignment
            Case StringAlignment.Near : txtText.TextAlign = HorizontalAlignment.Left
            Case StringAlignment.Center : txtText.TextAlign = HorizontalAlignment.Center
            Case StringAlignment.Far : txtText.TextAlign = HorizontalAlignment.Right
        End Select
    End Sub

    Private Sub mnuAlignH_Click(sender As Object, e As EventArgs) Handles mnuAlignLeft.Click, mnuAlignCenter.Click, mnuAlignRight.Click
        'Set the horizontal alignment.
        mnuAlignLeft.Checked = False
        mnuAlignCenter.Checked = False
        mnuAlignRight.Checked = False
        If sender Is mnuAlignLeft Then
            TextArgs.Alignment = StringAlignment.Near : mnuAlignLeft.Checked = True
        ElseIf sender Is mnuAlignCenter Then
            TextArgs.Alignment = StringAlignment.Center : mnuAlignCenter.Checked = True
        ElseIf sender Is mnuAlignRight Then
            TextArgs.Alignment = StringAlignment.Far : mnuAlignRight.Checked = True
        End If

        UpdateTextFont()
    End Sub

    Private Sub mnuAlignV_Click(sender As Object, e As EventArgs) Handles mnuAlignTop.Click, mnuAlignMiddle.Click, mnuAlignBottom.Click
        'Set the vertical alignment.
        mnuAlignTop.Checked = False
        mnuAlignMiddle.Checked = False
        mnuAlignBottom.Checked = False
        If sender Is mnuAlignTop Then
            TextArgs.LineAlignment = StringAlignment.Near : mnuAlignTop.Checked = True
        ElseIf sender Is mnuAlignMiddle Then
            TextArgs.LineAlignment = StringAlignment.Center : mnuAlignMiddle.Checked = True
        ElseIf sender Is mnuAlignBottom Then
            TextArgs.LineAlignment = StringAlignment.Far : mnuAlignBottom.Checked = True
        End If

        UpdateTextFont()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

    End Sub
End Class
