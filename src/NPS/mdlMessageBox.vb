' Provides custom replacements for the standard message and input boxes. The main MsgBoxEx checks
' whether the user has suppressed a dialog, builds a frmMessageBox with any custom button
' captions, shows it modally and records a new "do not show" choice in settings. The MsgBoxStyle
' overload turns classic MsgBox flags into the custom button and icon enums and then calls the
' main MsgBoxEx. NPSDialogToDialogResult supplies the result returned for a suppressed dialog.
' InputBoxEx wraps frmInputBox and reports cancellation either as an empty string or as an
' exception.
Option Strict On
Option Explicit On
Imports System.Windows.Forms

Public Module mdlMessageBox

    ''' <summary>
    ''' Displays a message form. 
    ''' </summary>
    ''' <param name="DialogIdentifier">Unique identifier for the dialog. If specified and is not "", it is used as the key in the settings to determine if the user wants to suppress this dialog.</param>
    ''' <param name="DialogTitle">Title of the dialogue.</param>
    ''' <param name="MessageTitle">Title of the message.</param>
    ''' <param name="MessageText">Message text to display.</param>
    ''' <param name="Buttons">Buttons to display</param>
    ''' <param name="IconIndex">Index of icon to display.</param>
    Public Function MsgBoxEx(
        ByVal DialogIdentifier As String,
        ByVal MessageTitle As String,
        ByVal MessageText As String,
        Optional ByVal DialogTitle As String = "",
        Optional ByVal Buttons As Enums.NPSDialogButtonFlags = Enums.NPSDialogButtonFlags.OK,
        Optional ByVal DefaultButton As Enums.NPSDialogButtonFlags = Enums.NPSDialogButtonFlags.None,
        Optional ByVal IconIndex As Enums.NPSDialogIcon = Enums.NPSDialogIcon.None,
        Optional ByVal CustomIcon As Image = Nothing,
        Optional ByVal CanDisable As Boolean = False,
        Optional ByVal DisableDefaultState As Boolean = False,
        Optional ByVal HelpTopic As String = "",
        Optional ByVal DoNotShowText As String = "",
        Optional ByVal YesText As String = "",
        Optional ByVal NoText As String = "",
        Optional ByVal CancelText As String = "",
        Optional ByVal OKText As String = "",
        Optional ByVal AbortText As String = "",
        Optional ByVal RetryText As String = "",
        Optional ByVal IgnoreText As String = "",
        Optional ByVal HelpText As String = "",
        Optional Owner As IWin32Window = Nothing
    ) As DialogResult
        DebMsg("Show message box with id=" & DialogIdentifier & " title='" & DialogTitle & "' messagetitle='" & MessageTitle & "' messagetext='" & MessageText & "'", NPSDebugMessageType.PlainText)
        ' Suppression only applies when the dialog has an identifier and may be disabled. A
        ' suppressed dialog returns its DefaultButton mapped to a DialogResult, so DefaultButton
        ' None yields DialogResult.None.
        If DialogIdentifier <> "" And CanDisable = True Then
            Try
                ' If reading the setting throws, the error is swallowed and the dialog is shown
                ' normally.
                If NPSSettings.ReadSettingBool("SuppressDialogs", DialogIdentifier, False) Then
                    DebMsg("Message box suppressed. Returning dialog result " & NPSDialogToDialogResult(DefaultButton), NPSDebugMessageType.Return)
                    Return NPSDialogToDialogResult(DefaultButton)
                End If
            Catch
            End Try
        End If
        ' This check comes after the suppression check, so in validation mode a suppressed dialog
        ' still returns its default, while any other dialog raises an exception instead of waiting
        ' for a user.
        If StartupArgs.ValidationMode Then Throw New NPSValidationException(MessageTitle & " " & MessageText)
        Dim MsgBox As New frmMessageBox
        If DoNotShowText <> "" Then MsgBox.chkDoNotShow.Text = DoNotShowText
        If YesText <> "" Then MsgBox.cmdYes.Text = YesText
        If NoText <> "" Then MsgBox.cmdNo.Text = NoText
        If CancelText <> "" Then MsgBox.cmdCancel.Text = CancelText
        If OKText <> "" Then MsgBox.cmdOK.Text = OKText
        If AbortText <> "" Then MsgBox.cmdAbort.Text = AbortText
        If RetryText <> "" Then MsgBox.cmdRetry.Text = RetryText
        If IgnoreText <> "" Then MsgBox.cmdIgnore.Text = IgnoreText
        If HelpText <> "" Then MsgBox.cmdHelp.Text = HelpText
        MsgBox.HelpTopic = HelpTopic
        ' An empty title, including a Nothing title from the MsgBoxStyle overload, falls back to
        ' the application title.
        If DialogTitle = "" Then DialogTitle = GetAppTitle("", False, "")
        ' The dialog copies TopMost from a topmost owner form or from the splash screen, so it is
        ' not hidden behind them.
        If Not Owner Is Nothing AndAlso TypeOf Owner Is Form Then
            If DirectCast(Owner, Form).TopMost = True Then MsgBox.TopMost = True
        End If
        If Owner Is frmSplash Then MsgBox.TopMost = True
        MsgBox.ShowDialog(Owner, DialogTitle, MessageTitle, MessageText, Buttons, DefaultButton, CanDisable, DisableDefaultState, IconIndex, CustomIcon)
        Try
            ' A failure to save the suppression setting is ignored. The dialog's result is still
            ' returned.
            If MsgBox.chkDoNotShow.Checked And DialogIdentifier <> "" Then
                NPSSettings.WriteSetting("SuppressDialogs", DialogIdentifier, True)
            End If
        Catch
        End Try
        DebMsg("Message box returned dialog result " & MsgBox.DialogResult, NPSDebugMessageType.Return)
        ' The result and text are read before Dispose, because the form is not used after it is
        ' disposed.
        Dim Result As DialogResult = MsgBox.DialogResult
        MsgBox.Dispose()
        Return Result
    End Function

    Public Function InputBoxEx(Prompt As String, Optional DialogTitle As String = "", Optional DefaultText As String = "", Optional AllowExpand As Boolean = False, Optional MultiLine As Boolean = False, Optional AllowBlankText As Boolean = False, Optional AcceptButtonText As String = "", Optional CancelButtonText As String = "", Optional Owner As IWin32Window = Nothing) As String
        Dim Dlg As New frmInputBox
        Dlg.ShowDialog(Prompt, DialogTitle, DefaultText, AllowExpand, MultiLine, AllowBlankText, AcceptButtonText, CancelButtonText, Owner)
        Dim Result As DialogResult = Dlg.DialogResult
        Dim InputText As String = Dlg.txtInput.Text
        Dlg.Dispose()
        ' Cancel is reported as an exception only when blank input is allowed. In that case an
        ' empty string would be a valid answer and could not signal cancellation.
        If Result = DialogResult.OK Then
            Return InputText
        Else
            If AllowBlankText Then
                Throw New DialogCanceledException
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps classic MsgBoxStyle flags onto the custom dialog. The checks run in order and a later
    ''' match overwrites an earlier one. For YesNoCancel (3), OkCancel (1), AbortRetryIgnore (2) and
    ''' YesNoCancel match, which ends with Yes|No|Cancel. For RetryCancel (5), OkCancel, YesNo (4)
    ''' and RetryCancel match, which ends with Retry|Cancel.
    ''' </summary>
    Public Function MsgBoxEx(Prompt As Object, Optional Buttons As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.ApplicationModal, Optional Title As Object = Nothing) As DialogResult
        Dim dialogButtons As Enums.NPSDialogButtonFlags
        Dim iconType As Enums.NPSDialogIcon
        If (Buttons And MsgBoxStyle.ApplicationModal) = 0 Then dialogButtons = Enums.NPSDialogButtonFlags.OK
        If (Buttons And MsgBoxStyle.OkCancel) = MsgBoxStyle.OkCancel Then dialogButtons = Enums.NPSDialogButtonFlags.OK Or Enums.NPSDialogButtonFlags.Cancel
        If (Buttons And MsgBoxStyle.YesNo) = MsgBoxStyle.YesNo Then dialogButtons = Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No
        If (Buttons And MsgBoxStyle.AbortRetryIgnore) = MsgBoxStyle.AbortRetryIgnore Then dialogButtons = Enums.NPSDialogButtonFlags.Abort Or Enums.NPSDialogButtonFlags.Retry Or Enums.NPSDialogButtonFlags.Ignore
        If (Buttons And MsgBoxStyle.YesNoCancel) = MsgBoxStyle.YesNoCancel Then dialogButtons = Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No Or Enums.NPSDialogButtonFlags.Cancel
        If (Buttons And MsgBoxStyle.RetryCancel) = MsgBoxStyle.RetryCancel Then dialogButtons = Enums.NPSDialogButtonFlags.Retry Or Enums.NPSDialogButtonFlags.Cancel
        ' Exclamation (48) contains the bits of Critical (16) and Question (32), and it is tested
        ' last so that it wins and gives Warning.
        If (Buttons And MsgBoxStyle.Critical) = MsgBoxStyle.Critical Then iconType = Enums.NPSDialogIcon.ErrorIcon
        If (Buttons And MsgBoxStyle.Information) = MsgBoxStyle.Information Then iconType = Enums.NPSDialogIcon.Info
        If (Buttons And MsgBoxStyle.Question) = MsgBoxStyle.Question Then iconType = Enums.NPSDialogIcon.Question
        If (Buttons And MsgBoxStyle.Exclamation) = MsgBoxStyle.Exclamation Then iconType = Enums.NPSDialogIcon.Warning
        ' The empty identifier means dialogs shown through this overload can never be suppressed.
        Return MsgBoxEx("", "", Prompt.ToString(), CStr(Title), dialogButtons, Enums.NPSDialogButtonFlags.None, iconType)

    End Function

    ''' <summary>
    ''' Only single button flags are mapped. None or a combined value matches no case, so the
    ''' function returns the default DialogResult.None.
    ''' </summary>
    Public Function NPSDialogToDialogResult(ByVal Button As Enums.NPSDialogButtonFlags) As DialogResult
        Select Case Button
            Case Enums.NPSDialogButtonFlags.Yes
                Return DialogResult.Yes
            Case Enums.NPSDialogButtonFlags.No
                Return DialogResult.No
            Case Enums.NPSDialogButtonFlags.OK
                Return DialogResult.OK
            Case Enums.NPSDialogButtonFlags.Cancel
                Return DialogResult.Cancel
            Case Enums.NPSDialogButtonFlags.Abort
                Return DialogResult.Abort
            Case Enums.NPSDialogButtonFlags.Retry
                Return DialogResult.Retry
            Case Enums.NPSDialogButtonFlags.Ignore
                Return DialogResult.Ignore
        End Select
    End Function

End Module
