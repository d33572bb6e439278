' A modal text-entry dialog. ShowDialog fills in the prompt, title, default text and button
' captions, then runs the expand handler so the textbox, Enter-key behaviour and form height match
' the requested single- or multi-line mode before the form is shown. ResizeDialog rebuilds the
' form height from InitialHeight plus the measured prompt and the current textbox height. Load
' applies skin colours and sizes toolstrip buttons and icons by FormScaleFactor. Text changes keep
' OK and Clear enabled to match the content, and the keyboard shortcuts reuse the click handlers.
Imports System.Drawing.Drawing2D

Public Class frmInputBox

    Private InitialHeight As Integer
    Private AllowBlankText As Boolean
    ''' <summary>
    ''' Starts at 1,1 and is multiplied by every ScaleControl factor, so scalings of 1.25 and then
    ''' 1.2 leave 1.5.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub


    Public Overloads Function ShowDialog(Prompt As String, DialogTitle As String, DefaultText As String, AllowExpand As Boolean, MultiLine As Boolean, AllowBlankText As Boolean, AcceptButtonText As String, CancelButtonText As String, Optional ByVal Owner As System.Windows.Forms.IWin32Window = Nothing) As Object

        lblCaption.Text = Prompt

        If DialogTitle <> "" Then Me.Text = DialogTitle

        txtInput.Text = DefaultText

        Me.AllowBlankText = AllowBlankText 'Whether to ALLOW NO TEXT in the textbox

        If AcceptButtonText <> "" Then
            cmdOK.Text = AcceptButtonText 'Display custom text on Accept button
        End If

        If CancelButtonText <> "" Then
            cmdCancel.Text = CancelButtonText 'Display custom text on Cancel button
        End If


        ' Keeps only the fixed parts of the form, e.g. 200 - 15 - 20 = 165. It must be read before
        ' cmdExpand_Click changes the textbox height, because ResizeDialog adds the current
        ' heights back.
        InitialHeight = Me.Height - lblCaption.Height - txtInput.Height 'Obtain initial height of form for later re-dimensioning (lose textbox)

        cmdExpand.Visible = AllowExpand

        cmdExpand.Checked = MultiLine 'Set CHECKED state to desired multiline value

        ' Setting Checked in code does not raise Click, so the handler is called directly to apply
        ' Multiline, height and AcceptButton.
        cmdExpand_Click(Me, New EventArgs()) 'Show textbox in correct state

        ResizeDialog() 'Adjust height after allowing for textbox size

        ' Manual placement keeps the location that CenterForm computes.
        Me.StartPosition = FormStartPosition.Manual
        mdlGeneral.CenterForm(Me, Owner)


        Return Me.ShowDialog(Owner)


    End Function

    Private Sub ResizeDialog()

        ' Measuring at the label's width with unlimited height counts the wrapped lines, so a
        ' prompt that wraps to three lines gets three lines of height.
        lblCaption.Height = TextRenderer.MeasureText(lblCaption.Text, lblCaption.Font, New Size(lblCaption.Width, Int32.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height 'Allow for 1 or more lines of text in caption

        txtInput.Top = lblCaption.Top + lblCaption.Height + 8

        ' With the example above, a 45-pixel label and a 150-pixel textbox give a form height of
        ' 360.
        Me.Height = InitialHeight + lblCaption.Height + txtInput.Height

    End Sub

    Private Sub frmInputBox_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        ' Checked again on each activation because the clipboard can change while the dialog is in
        ' the background.
        cmdPaste.Enabled = Clipboard.ContainsText

    End Sub

    Private Sub frmInputBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        HybridInstancingNotifyClose(Me)

    End Sub

    Private Sub frmInputBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        HybridInstancingInitializeForm(Me, False)

        SetSkinColors()

        tsControls.Renderer = NPSProRenderBorderless

        txtInput.SelectAll()

        'Enable paste command if clipboard contains text
        cmdPaste.Enabled = Clipboard.ContainsText

        ' The TextChanged raised in ShowDialog ran before AllowBlankText was assigned, so the
        ' enable rules are evaluated again here with the final flag.
        txtInput_TextChanged(sender, e)


        Const BaseWidth As Single = 23
        Const BaseHeight As Single = 22
        ' The 23x22 base button size is scaled, e.g. a factor of 2 gives 46x44.
        SetToolstripButtonSize(tsControls, CInt(BaseWidth * FormScaleFactor.Width), CInt(BaseHeight * FormScaleFactor.Height))

        Const ImageDimensions As Single = 16
        ' Replaces the 27x26 scaling that SetSkinColors set, e.g. 16 becomes 32 at a factor of 2.
        tsControls.ImageScalingSize = New Size(ImageDimensions * FormScaleFactor.Width, ImageDimensions * FormScaleFactor.Height)
        ScaleToolstripImages(tsControls, New Size(ImageDimensions * FormScaleFactor.Width, ImageDimensions * FormScaleFactor.Height))

    End Sub

    Sub SetSkinColors()

        Me.BackColor = SkinColorTable.WindowBase

        Me.pnlControls.BackColor = SkinColorTable.DialogControls

        Me.PanelBorder.BackColor = SkinColorTable.PanelBorder

        SetSkinnedButtonsRecursive(Me)

        Dim IconSize As New Size(27, 26)

        tsControls.ImageScalingSize = New Size(IconSize.Width * FormScaleFactor.Width, IconSize.Height * FormScaleFactor.Height)

        Try

            Dim LocalIconSet As IconSet = GetIconSet()

            ' The Legacy icon set keeps the designer images, and the other sets fetch themed icons
            ' at the current scaling size.
            If LocalIconSet <> IconSet.Legacy Then
                cmdPaste.Image = GetIcon("paste", tsControls.ImageScalingSize, IsDarkTheme(), LocalIconSet = IconSet.Colorful)
                cmdClear.Image = GetIcon("delete", tsControls.ImageScalingSize, IsDarkTheme(), LocalIconSet = IconSet.Colorful)
                cmdExpand.Image = GetIcon("expand", tsControls.ImageScalingSize, IsDarkTheme(), LocalIconSet = IconSet.Colorful)
            End If

        Catch ex As Exception
            ' Icon failures are ignored so the default images stay, pausing only when a debugger
            ' is attached.
            If Debugger.IsAttached Then Debugger.Break()
        End Try

    End Sub


    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint

        DrawPanelGradient(sender, e.Graphics, LinearGradientMode.Vertical)

    End Sub

    Private Sub cmdExpand_Click(sender As Object, e As EventArgs) Handles cmdExpand.Click

        txtInput.Multiline = cmdExpand.Checked 'If state on, allow multiline

        If cmdExpand.Checked Then
            ' The form grows or shrinks by this height change through ResizeDialog.
            txtInput.Height = 150
        Else
            txtInput.Height = 20
        End If

        cmdExpand.Checked = cmdExpand.Checked 'Condition icon state on/off

        ResizeDialog() 'Fit control to contents

        If txtInput.Multiline Then
            Me.AcceptButton = Nothing 'In multiline, return creates a newline
        Else
            Me.AcceptButton = cmdOK 'When single line, press return to accept
        End If

    End Sub

    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click

        Try

            ' Replaces all existing text rather than inserting at the caret, then moves the caret
            ' to the end; clipboard errors are ignored.
            txtInput.Text = Clipboard.GetText()

            txtInput.SelectionStart = txtInput.Text.Length

        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtInput_TextChanged(sender As Object, e As EventArgs) Handles txtInput.TextChanged

        If Not AllowBlankText Then 'Don't respond to no text in textbox
            ' With blank text not allowed, an empty box disables OK.
            cmdOK.Enabled = txtInput.Text.Length > 0
        Else
            cmdOK.Enabled = True
        End If

        cmdClear.Enabled = txtInput.Text.Length > 0

    End Sub

    Private Sub pnlControls_Paint(sender As Object, e As PaintEventArgs) Handles pnlControls.Paint

    End Sub

    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click

        txtInput.Clear()

    End Sub

    Private Sub txtInput_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInput.KeyDown

        If e.KeyCode = Keys.Enter And e.Control Then 'Allow CTRL ENTER to OK dialog
            ' Setting DialogResult closes the modal dialog, which gives multiline mode a way to
            ' accept. The key is suppressed even when OK is disabled, so no newline is added.
            If cmdOK.Enabled Then Me.DialogResult = vbOK
            e.SuppressKeyPress = True
        End If

        If e.KeyCode = Keys.Delete And e.Control Then 'Clear textbox with ctrl+delete
            cmdClear_Click(cmdClear, New EventArgs())
            e.SuppressKeyPress = True
        End If

        If e.KeyCode = Keys.M And e.Control Then 'Toggle MULTILINE with ctrl+M
            ' Flips the state and calls the handler, since a change made in code raises no Click.
            cmdExpand.Checked = Not cmdExpand.Checked
            cmdExpand_Click(cmdExpand, New EventArgs())
            e.SuppressKeyPress = True
        End If

    End Sub

End Class
