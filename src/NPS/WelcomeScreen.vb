' Shows a centered welcome panel with New, Open, Paste and Help buttons, a version label and a
' rotating tip. Button clicks are not handled here; they are passed on as UiAction events that
' carry a command string. OpenWelcomePane positions and fills the panel, refreshes the paste items
' from the clipboard and loads a tip. SetSkinColors and ScaleUI restyle the controls, and
' cmdWelcome_Paint owner-draws the four large buttons from the skin's accent colors,
' FormScaleFactor and the paste items' enabled state. UpdateWelcomePasteButtons decides which
' paste commands apply, and those states also drive the painting.
Partial Public Class WelcomeScreen
    ''' <summary>
    ''' Starts at 1,1, so painting and layout use unscaled sizes until it is assigned; Width scales
    ''' horizontal measures and Height scales vertical offsets.
    ''' </summary>
    Public FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' Read every time the New drop-down opens, so it must hold a list by then, because ToArray is
    ''' called on it directly.
    ''' </summary>
    Public DocumentTemplateMenus As List(Of ToolStripItem)

    ''' <summary>
    ''' Signals a request for a UI action.
    ''' </summary>
    Public Event UiAction(sender As Object, e As SingleValueChangedEventArgs(Of String))

    ''' <summary>
    ''' Sets up and shows the "Welcome" pane.
    ''' </summary>
    Public Sub OpenWelcomePane()
        ' The panel is anchored Top/Left while its position is set, then set to None so it keeps
        ' its centered place as the form resizes; for example, an 800-wide client and a 300-wide
        ' panel give Left = 400 - 150 = 250.
        pnlWelcome.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        pnlWelcome.Left = ClientRectangle.Width \ 2 - pnlWelcome.Width \ 2
        pnlWelcome.Top = ClientRectangle.Height \ 2 - pnlWelcome.Height \ 2
        pnlWelcome.Anchor = AnchorStyles.None

        'Set up version
        lblWelcomeTitle.Text = "Welcome to NPS Image Editor!"
        lblWelcomeVersion.Text = GetAppVersion(VerType.N_NumberPlus)

        'Set up paste buttons
        UpdateWelcomePasteButtons()

        'Show tip
        ShowNextTip()

        'Show
        pnlWelcome.Visible = True
    End Sub

    ''' <summary>
    ''' Applies the current skin's colors to the control.
    ''' </summary>
    Public Sub SetSkinColors()
        pnlWelcomeControls.BackColor = SkinColorTable.ModernBackground
        pnlWelcomeDialog.BackColor = SkinColorTable.ModernBackground
        lblWelcomeMessage.ForeColor = SkinColorTable.ModernForeground
        ' The tip uses a blend of background and foreground at weight 128, which makes it less
        ' prominent than the welcome message.
        lblWelcomeTip.ForeColor = BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernForeground, 128)

        ' Icons are inverted whenever GetReadableTextColor picks black for the accent foreground,
        ' so their tone follows the same light-or-dark decision as the text; otherwise the
        ' resource images are used unchanged.
        If GetReadableTextColor(SkinColorTable.ModernAccentForeground, -1) = Color.Black Then
            cmdWelcomeNew.Image = InvertColors(My.Resources.metro_icon_new)
            cmdWelcomeOpen.Image = InvertColors(My.Resources.metro_icon_open)
            cmdWelcomePaste.Image = InvertColors(My.Resources.metro_icon_paste)
            cmdWelcomeHelp.Image = InvertColors(My.Resources.metro_icon_help)
        Else
            cmdWelcomeNew.Image = My.Resources.metro_icon_new
            cmdWelcomeOpen.Image = My.Resources.metro_icon_open
            cmdWelcomePaste.Image = My.Resources.metro_icon_paste
            cmdWelcomeHelp.Image = My.Resources.metro_icon_help
        End If
    End Sub

    ''' <summary>
    ''' Scales the UI of the Form according to the FormScaleFactor.
    ''' </summary>
    Public Sub ScaleUI(Optional TouchFriendly As Boolean = False)
        ' DisplayStyle None stops the toolstrip from drawing images and text itself, because
        ' cmdWelcome_Paint draws both; without this they would be drawn twice.
        cmdWelcomeNew.DisplayStyle = ToolStripItemDisplayStyle.None
        cmdWelcomeOpen.DisplayStyle = ToolStripItemDisplayStyle.None
        cmdWelcomePaste.DisplayStyle = ToolStripItemDisplayStyle.None
        cmdWelcomeHelp.DisplayStyle = ToolStripItemDisplayStyle.None

        SetToolstripFlow(tsWelcome, 4, 88, 72, FormScaleFactor.Width, FormScaleFactor.Height, TriState.UseDefault, TriState.True, False, False)
    End Sub

    ''' <summary>
    ''' Enables/disables Welcome screen paste button depending on clipboard contents.
    ''' </summary>
    Public Sub UpdateWelcomePasteButtons()
        ' Any clipboard failure in the outer block disables both plain paste and monitor
        ' selection.
        Try
            cmdWelcomePastePaste.Enabled = NPSClipboard.ContainsImage()

            ' This inner block isolates the monitor check, so a failure there only disables
            ' monitor selection and leaves plain paste as already set.
            Try
                ' Monitor selection needs more than one screen and a clipboard image exactly the
                ' size of the full desktop; for example, two 1920x1080 screens side by side need a
                ' 3840x1080 image.
                If NPSClipboard.ContainsImage() AndAlso Screen.AllScreens.Count > 1 Then
                    Dim r As Rectangle = GetFullDesktopBounds()

                    ' If the clipboard image is not a Bitmap, the cast throws and the inner catch
                    ' disables monitor selection.
                    Dim cBmp As Bitmap = CType(NPSClipboard.GetImage(False, True), Bitmap)
                    cmdWelcomePasteSelectMonitor.Enabled = cBmp.Width = r.Width AndAlso cBmp.Height = r.Height
                Else
                    cmdWelcomePasteSelectMonitor.Enabled = False
                End If
            Catch ex As Exception
                cmdWelcomePasteSelectMonitor.Enabled = False
            End Try
        Catch ex As Exception
            cmdWelcomePastePaste.Enabled = False
            cmdWelcomePasteSelectMonitor.Enabled = False
        Finally
            ' The Finally block copies the monitor state to clip-from-screenshot on every path, so
            ' both items share the full-desktop-size condition even after an exception.
            cmdWelcomePasteClipFromScreenshot.Enabled = cmdWelcomePasteSelectMonitor.Enabled
        End Try

        ' Repaints the panel so the owner-drawn Paste button picks up the new disabled state,
        ' which cmdWelcome_Paint reads from cmdWelcomePastePaste.
        pnlWelcome.Refresh()
    End Sub

    ''' <summary>
    ''' Displays the next tip.
    ''' </summary>
    Private Sub ShowNextTip(Optional ShowPrevious As Boolean = False)
        Try
            ' The tip label is made visible again on each call, because an earlier failure may
            ' have hidden it.
            lblWelcomeTip.Visible = True
            lblWelcomeTip.Text = TipOfTheDay.GetNextTip(ShowPrevious)
        Catch ex As Exception
            'Display error message if debug mode is enabled
            lblWelcomeTip.Text = ex.Message
            ' In debug mode the exception message stays on screen in place of a tip; otherwise the
            ' tip heading and label are hidden.
            If Not StartupArgs.DebugMode Then
                lblTipHeading.Visible = False
                lblWelcomeTip.Visible = False
            End If
        End Try
    End Sub

    Private Sub lblWelcomeTip_MouseUp(sender As Object, e As MouseEventArgs) Handles lblWelcomeTip.MouseUp
        ' A left click moves to the next tip and a right click goes back to the previous one.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ShowNextTip()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ShowNextTip(True)
        End If
    End Sub

    ''' <summary>
    ''' Draws a customized background for the Welcome screen's buttons.
    ''' </summary>
    Private Sub cmdWelcome_Paint(sender As Object, e As PaintEventArgs) Handles cmdWelcomeHelp.Paint, cmdWelcomeNew.Paint, cmdWelcomeOpen.Paint, cmdWelcomePaste.Paint
        Dim b As ToolStripItem = sender
        Dim ts As SizeF = e.Graphics.MeasureString(b.Text, b.Font)
        ' The icon is resized to the parent toolstrip's ImageScalingSize before it is drawn.
        Dim s As Size = b.GetCurrentParent.ImageScalingSize

        Dim BackColor As Color = SkinColorTable.ModernAccentBackground
        Dim ForeColor As Color = SkinColorTable.ModernAccentForeground
        Dim HoverColor As Color = SkinColorTable.ModernAccentBackgroundHover
        Dim ClickColor As Color = SkinColorTable.ModernAccentBackgroundPressed

        Dim bmp As New Bitmap(b.Image, s)
        ' The Paste button looks disabled when its Paste item is off, even though the split button
        ' stays enabled so its drop-down can still open.
        Dim Disabled As Boolean = (Not b.Enabled) Or (b Is cmdWelcomePaste AndAlso (Not cmdWelcomePastePaste.Enabled))

        Dim BackBrush As New SolidBrush(BackColor)
        Dim DisabledBrush As New SolidBrush(BlendColors(BackColor, SkinColorTable.ModernBackground, 128))
        Dim HoverBrush As New SolidBrush(HoverColor)
        Dim ClickBrush As New SolidBrush(ClickColor)
        ' The icon is centered horizontally, 8 scaled pixels from the top; for example, an item 88
        ' wide with a 32-pixel icon gives X = 28, and a height factor of 1.5 gives Y = 12.
        Dim iRect As New Rectangle(New Point(CInt((b.Width - s.Width) / 2), CInt(8.0F * FormScaleFactor.Height)), s)

        ' The background fill follows a fixed priority: disabled, then pressed, then hovered, then
        ' normal.
        If Disabled Then
            e.Graphics.FillRectangle(DisabledBrush, e.ClipRectangle)
        ElseIf b.Pressed Then
            e.Graphics.FillRectangle(ClickBrush, e.ClipRectangle)
        ElseIf b.Selected Then
            e.Graphics.FillRectangle(HoverBrush, e.ClipRectangle)
        Else
            e.Graphics.FillRectangle(BackBrush, e.ClipRectangle)
        End If

        Dim ForePen As New Pen(ForeColor)

        ' A split button gets separate fills for its main and drop-down parts, a separator line
        ' between them, and a column of three dots in the drop-down part.
        If TypeOf b Is ToolStripSplitButton Then
            Dim sb As ToolStripSplitButton = b
            If Not Me.Enabled Then
                e.Graphics.FillRectangle(DisabledBrush, sb.DropDownButtonBounds)
            ElseIf sb.DropDownButtonPressed Then
                e.Graphics.FillRectangle(ClickBrush, sb.DropDownButtonBounds)
            ElseIf sb.DropDownButtonSelected Then
                e.Graphics.FillRectangle(HoverBrush, sb.DropDownButtonBounds)
            Else
                e.Graphics.FillRectangle(BackBrush, sb.DropDownButtonBounds)
            End If

            If Disabled Then
                e.Graphics.FillRectangle(DisabledBrush, sb.ButtonBounds)
            ElseIf sb.ButtonPressed Then
                e.Graphics.FillRectangle(ClickBrush, sb.ButtonBounds)
            ElseIf sb.ButtonSelected Then
                e.Graphics.FillRectangle(HoverBrush, sb.ButtonBounds)
            Else
                e.Graphics.FillRectangle(BackBrush, sb.ButtonBounds)
            End If

            e.Graphics.DrawLine(ForePen, New Point(sb.DropDownButtonBounds.X - 1, 0), New Point(sb.DropDownButtonBounds.X - 1, sb.DropDownButtonBounds.Height))

            Dim DotBrush As New SolidBrush(ForeColor)
            ' The dot size is 4 scaled pixels; the middle dot is centered and the other two sit
            ' two dot sizes above and below it, so at factor 1 the dots are 8 pixels apart.
            Dim ds As Integer = CInt(4.0F * FormScaleFactor.Width)
            Dim dx As Integer = sb.DropDownButtonBounds.X + sb.DropDownButtonBounds.Width \ 2 - ds \ 2
            Dim dy As Integer = sb.DropDownButtonBounds.Height \ 2 - ds \ 2

            e.Graphics.FillEllipse(DotBrush, New Rectangle(dx, dy, ds, ds))
            e.Graphics.FillEllipse(DotBrush, New Rectangle(dx, dy + ds * 2, ds, ds))
            e.Graphics.FillEllipse(DotBrush, New Rectangle(dx, dy - ds * 2, ds, ds))
            DotBrush.Dispose()
        End If

        If b.Enabled Then
            e.Graphics.DrawImage(bmp, iRect.X, iRect.Y)
        Else
            e.Graphics.DrawImage(bmp, iRect.X, iRect.Y)
        End If

        Dim ForeBrush As New SolidBrush(ForeColor)

        ' The label is centered horizontally, with its bottom 8 scaled pixels above the item's
        ' bottom edge.
        e.Graphics.DrawString(b.Text, b.Font, ForeBrush, New PointF((b.Width - ts.Width) / 2, b.Height - ts.Height - 8.0F * FormScaleFactor.Height))

        ' Every brush, pen and bitmap created for this paint pass is disposed here, because they
        ' are rebuilt on each paint.
        ForeBrush.Dispose()
        ForePen.Dispose()
        BackBrush.Dispose()
        DisabledBrush.Dispose()
        HoverBrush.Dispose()
        ClickBrush.Dispose()
        bmp.Dispose()
    End Sub

    Private Sub pnlWelcomeDialog_Paint(sender As Object, e As PaintEventArgs) Handles pnlWelcomeDialog.Paint
    End Sub

    Private Sub cmdWelcomeNew_Click(sender As Object, e As EventArgs) Handles cmdWelcomeNew.ButtonClick
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiFileNew"))
    End Sub

    Private Sub cmdWelcomeOpen_ButtonClick(sender As Object, e As EventArgs) Handles cmdWelcomeOpen.ButtonClick
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiFileOpen"))
    End Sub

    Private Sub cmdWelcomeNew_DropDownOpening(sender As Object, e As EventArgs) Handles cmdWelcomeNew.DropDownOpening
        ' The drop-down is cleared and refilled each time it opens, so it shows whatever
        ' DocumentTemplateMenus holds at that moment.
        cmdWelcomeNew.DropDownItems.Clear()
        cmdWelcomeNew.DropDownItems.AddRange(DocumentTemplateMenus.ToArray)
        ' The skin is reapplied to the freshly built drop-down items.
        SetDropdownSkin(cmdWelcomeNew)
    End Sub

    Private Sub cmdWelcomeOpen_DropDownOpening(sender As Object, e As EventArgs) Handles cmdWelcomeOpen.DropDownOpening
        SetDropdownSkin(cmdWelcomeOpen)
    End Sub

    Private Sub cmdWelcomePaste_DropDownOpening(sender As Object, e As EventArgs) Handles cmdWelcomePaste.DropDownOpening
        SetDropdownSkin(cmdWelcomePaste)
    End Sub

    Private Sub cmdWelcome_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdWelcomeNew.MouseUp, cmdWelcomeOpen.MouseUp
        ' A right click opens the drop-down instead of running the main action.
        If e.Button = Windows.Forms.MouseButtons.Right Then CType(sender, ToolStripSplitButton).ShowDropDown()
    End Sub

    Private Sub cmdWelcomeHelp_Click(sender As Object, e As EventArgs) Handles cmdWelcomeHelp.Click
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiHelpContents"))
    End Sub

    Private Sub cmdWelcomePaste_Click(sender As Object, e As EventArgs) Handles cmdWelcomePaste.ButtonClick, cmdWelcomePastePaste.Click
        ' The enabled check stops a click on the main part of the Paste button from raising a
        ' command when the clipboard has no image.
        If cmdWelcomePastePaste.Enabled Then
            RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("PasteAsNewImage"))
        End If
    End Sub

    ''' <summary>
    ''' This item raises the screen-clipping command on its own, without any clipboard condition.
    ''' </summary>
    Private Sub cmdWelcomePasteScreenClipping_Click(sender As Object, e As EventArgs) Handles cmdWelcomePasteScreenClipping.Click
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiClipFromScreenshot"))
    End Sub

    Private Sub cmdWelcomeNew_MouseMove(sender As Object, e As MouseEventArgs) Handles cmdWelcomeNew.MouseMove
    End Sub

    Private Sub cmdWelcomePaste_MouseUp(sender As Object, e As MouseEventArgs) Handles cmdWelcomePaste.MouseUp
        ' A right click opens the Paste drop-down, the same as for New and Open.
        If e.Button = Windows.Forms.MouseButtons.Right Then CType(sender, ToolStripSplitButton).ShowDropDown()
    End Sub

    Private Sub cmdWelcomePasteSelectMonitor_Click(sender As Object, e As EventArgs) Handles cmdWelcomePasteSelectMonitor.Click
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiPasteFromMonitor"))
    End Sub

    Private Sub cmdWelcomePasteClipFromScreenshot_Click(sender As Object, e As EventArgs) Handles cmdWelcomePasteClipFromScreenshot.Click
        ' This is a separate command from the screen-clipping item; it is only reachable when the
        ' clipboard holds a full-desktop-sized image.
        RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiClipFromScreenshotPaste"))
    End Sub
End Class
