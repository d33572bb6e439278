''' <summary>
''' A modal message dialog whose ShowDialog overload lays out a title, a wrapped body, an optional
''' icon, an optional "do not show" check box and the flag-selected buttons, then shows the form.
''' Width is the larger of the text width and the button row, capped by a DPI-scaled limit and the
''' screen; height follows the wrapped text, and the body scrolls when it would be too tall. Buttons
''' are placed right to left, and the accept and cancel buttons are chosen. The tab order is rotated
''' so the accept button comes first. DialogIcon is stored so that Load, raised inside
''' MyBase.ShowDialog, can play the matching system sound.
''' </summary>
Public Class frmMessageBox
    Private DialogIcon As Enums.NPSDialogIcon
    Private DialogButtons As Enums.NPSDialogButtonFlags
    Private HoveredButton As Button
    Private PressedButton As Button

    ''' <summary>
    ''' All layout happens here, before MyBase.ShowDialog raises Load, so the form must be shown
    ''' through this overload for the fields and sizes to be set.
    ''' </summary>
    Public Overloads Function ShowDialog(Owner As IWin32Window, DialogTitle As String, MessageTitle As String, MessageText As String, Buttons As Enums.NPSDialogButtonFlags, DefaultButton As Enums.NPSDialogButtonFlags, CanDisable As Boolean, DisableDefaultState As Boolean, IconIndex As Enums.NPSDialogIcon, CustomIcon As Image)
        Text = DialogTitle
        txtMessageTitle.Text = MessageTitle
        txtMessageBody.Text = MessageText
        ' Pixel gap used for margins between the icon, text, panel edges and button row.
        Dim ElementSpacing As Integer = 16
        DialogIcon = IconIndex
        DialogButtons = Buttons

        chkDoNotShow.Visible = CanDisable
        If CanDisable = True Then
            chkDoNotShow.Checked = DisableDefaultState
        End If
        ' With late binding, a nonzero And result converts to True, so Buttons = OK Or Cancel
        ' shows only those two.
        cmdYes.Visible = Buttons And Enums.NPSDialogButtonFlags.Yes
        cmdNo.Visible = Buttons And Enums.NPSDialogButtonFlags.No
        cmdAbort.Visible = Buttons And Enums.NPSDialogButtonFlags.Abort
        cmdRetry.Visible = Buttons And Enums.NPSDialogButtonFlags.Retry
        cmdIgnore.Visible = Buttons And Enums.NPSDialogButtonFlags.Ignore
        cmdOK.Visible = Buttons And Enums.NPSDialogButtonFlags.OK
        cmdCancel.Visible = Buttons And Enums.NPSDialogButtonFlags.Cancel
        cmdHelp.Visible = Buttons And Enums.NPSDialogButtonFlags.Help

        picIcon.SizeMode = PictureBoxSizeMode.StretchImage
        ' NoIcon with no custom image collapses the picture box to zero size at Left 0, so the
        ' text starts ElementSpacing from the edge. A custom image below overrides any stock icon
        ' whatever IconIndex is.
        Select Case IconIndex
            Case Enums.NPSDialogIcon.NoIcon
                If CustomIcon Is Nothing = True Then
                    picIcon.Image = Nothing
                    picIcon.Width = 0
                    picIcon.Height = 0
                    picIcon.Left = 0
                End If
            Case Enums.NPSDialogIcon.Warning, Enums.NPSDialogIcon.Critical, Enums.NPSDialogIcon.Information, Enums.NPSDialogIcon.Question
                picIcon.Image = GetDialogIcon(IconIndex, New Size(48, 48))
        End Select
        picIcon.Top = txtMessageTitle.Top
        If CustomIcon Is Nothing = False Then
            picIcon.Image = CustomIcon
        End If
        ' For example, an icon at Left 16 with Width 48 puts both text boxes at 16 + 48 + 16 = 80.
        txtMessageBody.Left = picIcon.Left + picIcon.Width + ElementSpacing
        txtMessageTitle.Left = txtMessageBody.Left

        'Now we need to set the width of the dialog
        Dim ButtonCount As Integer
        Dim ButtonWidth As Integer
        Dim PanelControl As Control

        ' Each button's Tag holds its flag value as text, so only buttons whose flag is in Buttons
        ' add their width plus an 8 pixel gap.
        For Each PanelControl In pnlControls.Controls
            If (TypeOf PanelControl Is Button) And (Buttons And Val(PanelControl.Tag)) Then
                ButtonCount += 1
                ButtonWidth += PanelControl.Width + 8
            End If
        Next PanelControl
        ' Graphics is taken only to read DpiX for the width cap and is disposed once that is done.
        Dim g As Graphics = Graphics.FromHwnd(Handle)
        ' Unwrapped single-line width of the longer of title and body, so short messages give a
        ' narrow dialog.
        Dim MaxStringWidth As Integer = Math.Max(TextRenderer.MeasureText(txtMessageTitle.Text, txtMessageTitle.Font).Width, TextRenderer.MeasureText(txtMessageBody.Text, txtMessageBody.Font).Width)
        Dim MinWidth1 As Integer = txtMessageBody.Left + MaxStringWidth + ElementSpacing
        ' When the check box is shown, its right edge is added, because it shares the bottom panel
        ' with the buttons.
        Dim MinWidth2 As Integer = ButtonWidth + IIf(CanDisable = True, chkDoNotShow.Width + chkDoNotShow.Left, 0) + ElementSpacing
        Dim DialogWidth As Integer = Max(MinWidth1, MinWidth2)
        Dim CurrentScreen As Screen = Screen.FromHandle(Me.Handle)
        If Owner Is Nothing = False Then CurrentScreen = Screen.FromHandle(Owner.Handle)
        ' The cap is 768 pixels at 96 DPI (1152 at 144 DPI) or the owner's screen working width
        ' less the window frame, whichever is smaller.
        DialogWidth = Math.Min(DialogWidth, Math.Min(768 * (g.DpiX / 96), CurrentScreen.WorkingArea.Width - (Me.Width - Me.ClientSize.Width)))
        g.Dispose()

        txtMessageTitle.Width = DialogWidth - txtMessageBody.Left - ElementSpacing
        txtMessageBody.Width = txtMessageTitle.Width
        ' Heights are measured with wrapping at the final width; the Integer.MaxValue height lets
        ' the text grow as tall as it needs.
        txtMessageTitle.Height = TextRenderer.MeasureText(txtMessageTitle.Text, txtMessageTitle.Font, New Size(txtMessageTitle.Width, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height
        txtMessageBody.Height = TextRenderer.MeasureText(txtMessageBody.Text, txtMessageBody.Font, New Size(txtMessageBody.Width, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height

        ' An empty title moves the title box to the top, so the body starts just ElementSpacing
        ' below it.
        If MessageTitle = "" Then
            txtMessageTitle.Text = ""
            txtMessageTitle.Top = 0
        End If

        txtMessageBody.Top = txtMessageTitle.Top + txtMessageTitle.Height + ElementSpacing

        ' The bottom margin repeats the title's top offset. With no title and no icon, the body's
        ' top offset is added again to balance the spacing.
        Dim DialogHeight As Integer = txtMessageBody.Top + txtMessageBody.Height + txtMessageTitle.Top + IIf(MessageTitle = "" And picIcon.Image Is Nothing, txtMessageBody.Top, 0)
        ' The area must also fit the icon with equal space above and below it.
        DialogHeight = Max(DialogHeight, picIcon.Top + picIcon.Height + picIcon.Top) + ElementSpacing

        ' Too tall for the working area less 80 pixels: the body is cut to fit but kept at least
        ' 200 tall and gets a scroll bar. For example, height 1000, body top 40, title 20 tall at
        ' top 16 and panel 50 give 1000-80-40-20-16-50 = 794.
        If DialogHeight > CurrentScreen.WorkingArea.Height - 80 Then
            txtMessageBody.Height = Math.Max(200, CurrentScreen.WorkingArea.Height - 80 - txtMessageBody.Top - txtMessageTitle.Height - txtMessageTitle.Top - pnlControls.Height)
            txtMessageBody.ScrollBars = ScrollBars.Vertical
            DialogHeight = txtMessageBody.Top + txtMessageBody.Height + txtMessageTitle.Top + IIf(MessageTitle = "" And picIcon.Image Is Nothing, txtMessageBody.Top, 0)
        End If

        ' The button panel sits below the message area, so its height is added to the client
        ' height.
        ClientSize = New Size(DialogWidth, DialogHeight + pnlControls.Height)
        pnlMessageBody.Top = 0
        pnlMessageBody.Left = 0
        pnlMessageBody.Width = ClientSize.Width
        pnlMessageBody.Height = ClientSize.Height - pnlControls.Height
        pnlControls.Left = 0
        pnlControls.Top = ClientSize.Height - pnlControls.Height
        pnlControls.Width = ClientSize.Width

        ' This unparented button only carries a starting Left. Each shown button is placed one gap
        ' left of the previous one, in the order Help, Cancel, OK, Ignore, Retry, Abort, No, Yes.
        ' With width 400, scale 1 and 75-wide buttons, Cancel lands at 392-75-8 = 309 and OK at
        ' 226.
        Dim LastButton As New Button
        LastButton.Left = pnlControls.Width - 8 * PaintFormScaleFactor.Width
        Dim LastButtonSpacing As Integer = 8 * PaintFormScaleFactor.Width
        If (Buttons And Enums.NPSDialogButtonFlags.Help) Then
            cmdHelp.Left = 0 - cmdHelp.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Help Then AcceptButton = cmdHelp
            LastButton = cmdHelp
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.Cancel) Then
            cmdCancel.Left = 0 - cmdCancel.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Cancel Then AcceptButton = cmdCancel
            LastButton = cmdCancel
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.OK) Then
            cmdOK.Left = 0 - cmdOK.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.OK Then AcceptButton = cmdOK
            LastButton = cmdOK
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.Ignore) Then
            cmdIgnore.Left = 0 - cmdIgnore.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Ignore Then AcceptButton = cmdIgnore
            LastButton = cmdIgnore
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.Retry) Then
            cmdRetry.Left = 0 - cmdRetry.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Retry Then AcceptButton = cmdRetry
            LastButton = cmdRetry
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.Abort) Then
            cmdAbort.Left = 0 - cmdAbort.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Abort Then AcceptButton = cmdAbort
            LastButton = cmdAbort
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.No) Then
            cmdNo.Left = 0 - cmdNo.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.No Then AcceptButton = cmdNo
            LastButton = cmdNo
        End If
        If (Buttons And Enums.NPSDialogButtonFlags.Yes) Then
            cmdYes.Left = 0 - cmdYes.Width + LastButton.Left - LastButtonSpacing
            If DefaultButton = Enums.NPSDialogButtonFlags.Yes Then AcceptButton = cmdYes
            LastButton = cmdYes
        End If

        ' If DefaultButton matched no shown button, the leftmost placed button becomes the
        ' default.
        If AcceptButton Is Nothing = True Then
            AcceptButton = LastButton
        End If
        LastButton = Nothing

        ' Esc maps to Cancel when it is shown. Otherwise it maps to OK only when OK is the sole
        ' button apart from Help; otherwise Esc does nothing.
        If (Buttons And Enums.NPSDialogButtonFlags.Cancel) Then
            CancelButton = cmdCancel
        Else
            If (Buttons And Not Enums.NPSDialogButtonFlags.Help) = Enums.NPSDialogButtonFlags.OK Then
                CancelButton = cmdOK
            Else
                CancelButton = Nothing
            End If
        End If

        If AcceptButton Is Nothing = False Then
            DirectCast(AcceptButton, Button).TabIndex = 0
            ' Rotates the fixed cycle so the accept button gets 0 and the rest follow it. For
            ' accept cmdOK (index 7) the offset is 2: Cancel 1, Help 2, check box 3, Yes 4, and so
            ' on up to Ignore 8.
            Dim OffsetAdjust As Integer = 9 - ButtonIndex(AcceptButton)
            chkDoNotShow.TabIndex = (1 + OffsetAdjust) Mod 9
            cmdYes.TabIndex = (2 + OffsetAdjust) Mod 9
            cmdNo.TabIndex = (3 + OffsetAdjust) Mod 9
            cmdAbort.TabIndex = (4 + OffsetAdjust) Mod 9
            cmdRetry.TabIndex = (5 + OffsetAdjust) Mod 9
            cmdIgnore.TabIndex = (6 + OffsetAdjust) Mod 9
            cmdOK.TabIndex = (7 + OffsetAdjust) Mod 9
            cmdCancel.TabIndex = (8 + OffsetAdjust) Mod 9
            cmdHelp.TabIndex = (9 + OffsetAdjust) Mod 9
        End If

        Return MyBase.ShowDialog(Owner)
    End Function

    Public Sub SetSkinColors()
        BackColor = SkinColorTable.ModernBackground
        ForeColor = SkinColorTable.ModernForeground
        pnlControls.BackColor = SkinColorTable.WindowBase
        txtMessageBody.BackColor = SkinColorTable.PanelGradientMiddle
        txtMessageTitle.BackColor = SkinColorTable.PanelGradientMiddle
        chkDoNotShow.ForeColor = SkinColorTable.ControlText
        PanelBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    ''' <summary>
    ''' Positions 1 to 9 match the tab cycle below; any other control leaves the default 0.
    ''' </summary>
    Private Function ButtonIndex(Button As Control) As Integer
        If Button Is chkDoNotShow Then ButtonIndex = 1
        If Button Is cmdYes Then ButtonIndex = 2
        If Button Is cmdNo Then ButtonIndex = 3
        If Button Is cmdAbort Then ButtonIndex = 4
        If Button Is cmdRetry Then ButtonIndex = 5
        If Button Is cmdIgnore Then ButtonIndex = 6
        If Button Is cmdOK Then ButtonIndex = 7
        If Button Is cmdCancel Then ButtonIndex = 8
        If Button Is cmdHelp Then ButtonIndex = 9
    End Function

    Private Sub pnlMessageBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlMessageBody.Paint
        DrawPanelGradient(pnlMessageBody, e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    ''' <summary>
    ''' The topic the Help button opens (MsgBoxEx HelpTopic).
    ''' </summary>
    Public HelpTopic As String = ""

    ''' <summary>
    ''' HelpTopic must be set by the caller before the dialog is shown; it is empty by default.
    ''' </summary>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ShowHelp(HelpTopic, HelpNavigator.Topic, Me, False, False)
    End Sub

    Private Sub frmMessageBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub frmMessageBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' With no cancel button, a close that would return Cancel, such as the title-bar close
        ' box, is refused, so a shown button must be used. When OK doubles as cancel, every close
        ' reports OK.
        If CancelButton Is Nothing Then
            If DialogResult = DialogResult.Cancel Then e.Cancel = True
        ElseIf CancelButton Is cmdOK Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btn_Paint(sender As Button, e As PaintEventArgs) Handles cmdAbort.Paint, cmdCancel.Paint, cmdHelp.Paint, cmdIgnore.Paint, cmdNo.Paint, cmdOK.Paint, cmdRetry.Paint, cmdYes.Paint
        ' A button is drawn as the default only while it is the accept button and holds focus.
        PaintSkinnedButton(sender, e.Graphics, sender Is AcceptButton AndAlso sender.ContainsFocus, sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus, Nothing, False)
    End Sub

    Private Sub frmMessageBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        CenterForm(Me, Owner)

        ' The sound follows the IconIndex passed in, even when a custom image replaced the
        ' picture.
        Select Case DialogIcon
            Case Enums.NPSDialogIcon.NoIcon
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
            Case Enums.NPSDialogIcon.Critical
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Hand)
            Case Enums.NPSDialogIcon.Warning
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
            Case Enums.NPSDialogIcon.Information
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
            Case Enums.NPSDialogIcon.Question
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Question)
        End Select
    End Sub
End Class
