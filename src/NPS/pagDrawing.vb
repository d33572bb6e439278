''' <summary>
''' Settings page for drawing options. LoadSettings copies stored values from NPSSettings into
''' checkboxes, combo boxes and radio buttons, and each control's change handler queues the new
''' value on SettingsQueue rather than writing it at once. SettingsQueue must be assigned before any
''' handler runs, since every handler calls Add on it. Each radio group is filled through
''' ValToBools, which compares enum values as integers. The default tool combo turns item text into
''' a key by removing spaces and adding a "tb" prefix, both when loading and when saving, so the two
''' must stay in step.
''' </summary>
Public Class pagDrawing
    Implements IConfigurationEditor

    ''' <summary>
    ''' Receives the queue from whoever hosts the page; all handlers below add their changes to it.
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' Settings are addressed by section and key. Most sit under Drawing, but the transparency
        ' background lives under Image and remember-paint under General, matching the sections the
        ' handlers write.
        chkDrawingAutoDetectTransparencyMode.Checked = NPSSettings.ReadSettingBool("Drawing", "AutoDetectTransparencyMode", True)
        cboDrawingTransparencyBackground.SelectedIndex = NPSSettings.ReadSettingInt("Image", "TransparencyBackground", 1)
        ' The checkbox means "show the warning" while the stored flag means "suppress it", so the
        ' value is inverted here and again in the handler.
        chkDrawingPasteWarning.Checked = Not (NPSSettings.ReadSettingBool("SuppressDialogs", "ResizeOnPaste", False))

        'I honestly don't understand ReadSetting's behavior on falling back to the user-specified default value and I'm not interested in figuring it out either.
        If True Then
            ' Passed as the default to the generic ReadSetting, which takes a single dotted key
            ' instead of a section and key pair.
            Dim transparencyEditingMode As NPSTransparencyEditingMode = NPSTransparencyEditingMode.Alpha

            ' Each button is paired with its mode (the enum's values are not the 0, 1 and 2 the
            ' handlers save).
            ValToBools(NPSSettings.ReadSetting(Of NPSTransparencyEditingMode)("Drawing.TransparencyEditingMode", transparencyEditingMode), NPSTransparencyEditingMode.Opaque, optDrawingTransparencyEditingModeOpaque.Checked, NPSTransparencyEditingMode.Keyed, optDrawingTransparencyEditingModeKeyed.Checked,
                       NPSTransparencyEditingMode.Alpha, optDrawingTransparencyEditingModeAlpha.Checked, Nothing, False, Nothing, False, Nothing, False, Nothing, False, Nothing, False, Nothing, False, Nothing, False)
        End If

        Dim selectionCompositingMode As NPSCompositingMode = NPSCompositingMode.Blend
        ' Only two pairs are used; the other eight are Nothing, so their throwaway flags just end
        ' up False.
        ValToBools(NPSSettings.ReadSetting(Of NPSCompositingMode)("Drawing.SelectionCompositingMode", selectionCompositingMode), NPSCompositingMode.Copy, optDrawingTransparencySelectionReplace.Checked,
                    NPSCompositingMode.Blend, optDrawingTransparencySelectionOverlay.Checked,
                    Nothing, False, Nothing, False, Nothing, False, Nothing, False, Nothing, False, Nothing, False,
                    Nothing, False, Nothing, False)

        chkDrawingSmoothEdges.Checked = NPSSettings.ReadSettingBool("Drawing", "SmoothEdges", False)
        chkDrawingShowCursor.Checked = NPSSettings.ReadSettingBool("Drawing", "ShowCursor", True)
        chkDrawingRememberPaintSettings.Checked = NPSSettings.ReadSettingBool("General", "RememberPaintSettings", True)

        ' Index 0 stands for no default tool, saved as an empty string. It is selected first so
        ' that a stored name matching no item leaves it in place.
        cboDrawingDefaultTool.SelectedIndex = 0
        Dim stDefaultDrawingTool As String = NPSSettings.ReadSettingString("Drawing", "DefaultTool", "")

        For intDrawingToolCurr As Integer = 0 To cboDrawingDefaultTool.Items.Count - 1
            ' An item such as "Paint Bucket" becomes "tbPaintBucket" for the comparison; the first
            ' match wins.
            If "tb" & cboDrawingDefaultTool.Items(intDrawingToolCurr).Replace(" ", "") = stDefaultDrawingTool Then
                cboDrawingDefaultTool.SelectedIndex = intDrawingToolCurr
                Exit For
            End If
        Next 'intDrawingToolCurr
    End Sub

    Private Sub cboDrawingDefaultTool_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDrawingDefaultTool.SelectedIndexChanged
        Dim stNewTool As String
        ' Inverse of the lookup in LoadSettings: index 0 saves an empty string, and any other
        ' index saves "tb" plus the text without spaces, e.g. "Text Box" becomes "tbTextBox".
        If cboDrawingDefaultTool.SelectedIndex = 0 Then stNewTool = "" Else stNewTool = "tb" & cboDrawingDefaultTool.Text.Replace(" ", "")
        SettingsQueue.Add("Drawing", "DefaultTool", stNewTool, "NPS")
    End Sub

    Private Sub optDrawingTransparencyEditingModeOpaque_CheckedChanged(sender As Object, e As EventArgs) Handles optDrawingTransparencyEditingModeOpaque.CheckedChanged
        ' CheckedChanged fires both for the button being checked and for the one losing its check,
        ' so switching modes runs two of these handlers, each queuing its own number.
        SettingsQueue.Add("Drawing", "TransparencyEditingMode", 0, "NPS")
    End Sub
    Private Sub optDrawingTransparencyEditingModeKeyed_CheckedChanged(sender As Object, e As EventArgs) Handles optDrawingTransparencyEditingModeKeyed.CheckedChanged
        SettingsQueue.Add("Drawing", "TransparencyEditingMode", 1, "NPS")
    End Sub
    Private Sub optDrawingTransparencyEditingModeAlpha_CheckedChanged(sender As Object, e As EventArgs) Handles optDrawingTransparencyEditingModeAlpha.CheckedChanged
        SettingsQueue.Add("Drawing", "TransparencyEditingMode", 2, "NPS")
    End Sub

    Private Sub optDrawingTransparencySelectionReplace_CheckedChanged(sender As Object, e As EventArgs) Handles optDrawingTransparencySelectionReplace.CheckedChanged
        SettingsQueue.Add("Drawing", "SelectionCompositingMode", "Overwrite", "NPS")
    End Sub
    Private Sub optDrawingTransparencySelectionOverlay_CheckedChanged(sender As Object, e As EventArgs) Handles optDrawingTransparencySelectionOverlay.CheckedChanged
        SettingsQueue.Add("Drawing", "SelectionCompositingMode", "Blend", "NPS")
    End Sub

    Private Sub chkDrawingPasteWarning_CheckedChanged(sender As Object, e As EventArgs) Handles chkDrawingPasteWarning.CheckedChanged
        ' Stored as a suppress flag, so an unchecked box (no warning) saves True.
        SettingsQueue.Add("SuppressDialogs", "ResizeOnPaste", Not chkDrawingPasteWarning.Checked, "NPS")
    End Sub

    Private Sub chkDrawingSmoothEdges_CheckedChanged(sender As Object, e As EventArgs) Handles chkDrawingSmoothEdges.CheckedChanged
        SettingsQueue.Add("Drawing", "SmoothEdges", chkDrawingSmoothEdges.Checked, "NPS")
    End Sub

    Private Sub cboSelectionOutlineStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelectionOutlineStyle.SelectedIndexChanged
        ' The index number itself is stored, so the order of the combo's items defines the saved
        ' values.
        SettingsQueue.Add("Drawing", "SelectionOutlineStyle", cboSelectionOutlineStyle.SelectedIndex, "NPS")
    End Sub

    Private Sub chkDrawingShowCursor_CheckedChanged(sender As Object, e As EventArgs) Handles chkDrawingShowCursor.CheckedChanged
        SettingsQueue.Add("Drawing", "ShowCursor", chkDrawingShowCursor.Checked, "NPS")
    End Sub

    Private Sub chkDrawingAutoDetectTransparencyMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkDrawingAutoDetectTransparencyMode.CheckedChanged
        SettingsQueue.Add("Drawing", "AutoDetectTransparencyMode", chkDrawingAutoDetectTransparencyMode.Checked, "NPS")
    End Sub

    Private Sub cboDrawingTransparencyBackground_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDrawingTransparencyBackground.SelectedIndexChanged
        ' The index is stored as is and read back in LoadSettings as SelectedIndex, with 1 as the
        ' default.
        SettingsQueue.Add("Image", "TransparencyBackground", cboDrawingTransparencyBackground.SelectedIndex, "NPS")
    End Sub

    Private Sub chkDrawingRememberToolSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkDrawingRememberPaintSettings.CheckedChanged
        SettingsQueue.Add("General", "RememberPaintSettings", chkDrawingRememberPaintSettings.Checked, "NPS")
    End Sub

    ''' <summary>
    ''' Sets each flag to whether Value equals the value paired with it (the radio buttons of one
    ''' enum setting). Pairs passed as Nothing/False are unused.
    ''' </summary>
    Private Sub ValToBools(Value As Object, Val0 As Object, ByRef Bool0 As Boolean, Val1 As Object, ByRef Bool1 As Boolean,
                           Val2 As Object, ByRef Bool2 As Boolean, Val3 As Object, ByRef Bool3 As Boolean,
                           Val4 As Object, ByRef Bool4 As Boolean, Val5 As Object, ByRef Bool5 As Boolean,
                           Val6 As Object, ByRef Bool6 As Boolean, Val7 As Object, ByRef Bool7 As Boolean,
                           Val8 As Object, ByRef Bool8 As Boolean, Val9 As Object, ByRef Bool9 As Boolean)
        ' Both sides go through CInt, so enum values compare by their underlying number, and a
        ' Nothing value never matches.
        Dim Match = Function(v As Object) v IsNot Nothing AndAlso CInt(v) = CInt(Value)
        ' The flags are control Checked properties passed ByRef; VB copies each result back into
        ' its property when the call returns, which is how the radio buttons get set.
        Bool0 = Match(Val0) : Bool1 = Match(Val1) : Bool2 = Match(Val2) : Bool3 = Match(Val3) : Bool4 = Match(Val4)
        Bool5 = Match(Val5) : Bool6 = Match(Val6) : Bool7 = Match(Val7) : Bool8 = Match(Val8) : Bool9 = Match(Val9)
    End Sub
End Class
