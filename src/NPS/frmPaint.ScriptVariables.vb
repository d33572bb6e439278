' Maps the scripting engine's named variables onto the paint form's state. script_ValueChanged
' takes a variable name and a text value, picks the matching setting case-insensitively, parses
' the text with helpers such as CInt, StringToBool and TextToScriptableType, and applies it
' through Canvas, a tool panel or a form setter. script_ValueRequested handles the same names in
' reverse, turning current canvas state into text for the script. ScriptInScope checks whether a
' script's declared scope can run right now, warning the user and returning False when it cannot.
Imports Zentavia.NPS.DrawingToolsControls
Imports Zentavia.NPS.Enums

Partial Public Class frmPaint
    Inherits Form


    ''' <summary>
    ''' A failed conversion, such as CInt on "abc", throws and lands in the Catch, so the user sees
    ''' a dialog naming the bad value instead of the exception reaching the script. A name that
    ''' matches no Case is ignored without any message.
    ''' </summary>
    Public Sub script_ValueChanged(sender As Object, e As NPSScriptValueChangedArgs) Handles script.ValueChanged
        DebMsg("scripting: " & e.VariableName & " has been set to """ & e.Value & """", NPSDebugMessageType.Event)

        Try
            ' Lower-casing the name lets "LineWidth" and "linewidth" reach the same Case, and each
            ' Case label is written in lower case to match.
            Select Case e.VariableName.ToLower
                ' Variables like these exist for parity with the getters, and hopefully you should rarely use them.
                ' Usually just run a command instead. That makes scripts easier to read.
                Case "activelayer"
                    Canvas.SetActiveLayer(CInt(e.Value), False)
                    Exit Select
                Case "airbrushshape"
                    ' The value is written to the airbrush tool panel, while the getter for the
                    ' same name reads Canvas.AirbrushShape.
                    pnlToolsAirbrush.AirbrushShape = TextToScriptableType(Of NPSAirbrushShape)(e.Value)
                    Exit Select
                Case "animationrepeat"
                    SetAnimationRepeat(StringToBool(e.Value))
                    Exit Select
                Case "brushshape"
                    pnlToolsBrushShape.SelectedBrushShape = TextToScriptableType(Of NPSBrushShape)(e.Value)
                    Exit Select
                Case "bucketfilltransparencyaware"
                    SetBucketFillTransparencyAware(e.Value)
                    Exit Select
                Case "colorcompositingmode"
                    SetColorCompositingMode(e.Value)
                    Exit Select
                Case "colorcyclingmode"
                    SetColorCyclingMode(e.Value)
                    Exit Select
                Case "documentenableanimation"
                    Canvas.SetEnableAnimation(StringToBool(e.Value), False)
                    Exit Select
                Case "documentframemode"
                    Canvas.SetFrameMode(StringToBool(e.Value), False)
                    Exit Select
                Case "documentglobalcolormode"
                    Canvas.SetGlobalColorMode(StringToBool(e.Value), False, False)
                    Exit Select
                Case "drawingtool"
                    LoadToolByName(e.Value)
                    Exit Select
                Case "eyedropperscope"
                    SetEyedropperScope(e.Value)
                    Exit Select
                Case "forecolor"
                    ' The second argument is False here and True for backcolor, matching the
                    ' getter, which reads PaintForegroundColor and PaintBackgroundColor
                    ' respectively.
                    Canvas.SetPaintColor(ResolveColor(e.Value), False, False, False)
                    Exit Select
                Case "backcolor"
                    Canvas.SetPaintColor(ResolveColor(e.Value), True, False, False)
                    Exit Select
                Case "linewidth"
                    ' CInt on text rounds rather than truncates, so "3.6" becomes 4, and "2.5"
                    ' becomes 2 because ties round to even.
                    Canvas.LineWidth = CInt(e.Value)
                    Exit Select
                Case "selectioncompositingmode"
                    SetSelectionCompositingMode(TextToScriptableType(Of NPSCompositingMode)(e.Value))
                    Exit Select
                Case "transparencyeditingmode"
                    SetTransparencyEditingMode(e.Value)
                    Exit Select
                Case "zoomlevel"
                    SetZoomLevelMenu(e.Value, False)
                    Exit Select
            End Select

        Catch ex As Exception
            MsgBoxEx("", "Unable to set value", """" & e.Value & """ is not a valid value for " & e.VariableName, "NPS Scripting", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        End Try

    End Sub

    ''' <summary>
    ''' Getter counterpart to script_ValueChanged, using the same names so a script can read back
    ''' what it set.
    ''' </summary>
    Public Sub script_ValueRequested(sender As Object, e As NPSScriptValueChangedArgs) Handles script.ValueRequested

        DebMsg("scripting: " & e.VariableName & " has been requested", NPSDebugMessageType.Event)

        ' Clearing the value first means an unknown name, or a failure inside the Try, returns an
        ' empty string rather than whatever text the caller passed in.
        e.Value = ""

        Try
            Select Case e.VariableName.ToLower
                Case "activelayer"
                    ' With no document open, ?. gives Nothing and If falls back to "", so the
                    ' script gets an empty string instead of a null reference error. The two
                    ' document flags below follow the same rule.
                    e.Value = CStr(If(Canvas.CurrentDocument?.ActiveLayerIndex, ""))
                    Exit Select
                Case "airbrushshape"
                    e.Value = ScriptableTypeToText(Of NPSAirbrushShape)(Canvas.AirbrushShape)
                    Exit Select
                Case "animationrepeat"
                    e.Value = Canvas.AnimationRepeat.ToString
                    Exit Select
                Case "brushshape"
                    e.Value = ScriptableTypeToText(Of NPSBrushShape)(Canvas.BrushShape)
                    Exit Select
                Case "bucketfilltransparencyaware"
                    e.Value = Canvas.BucketFillTransparencyAware.ToString
                    Exit Select
                Case "colorcompositingmode"
                    e.Value = ScriptableTypeToText(Of NPSCompositingMode)(Canvas.ColorCompositingMode)
                    Exit Select
                Case "colorcyclingmode"
                    e.Value = ColorCyclingMode
                    Exit Select
                Case "documentenableanimation"
                    e.Value = CStr(If(Canvas.CurrentDocument?.SupportsAnimation, ""))
                    Exit Select
                Case "documentframemode"
                    e.Value = CStr(If(Canvas.CurrentDocument?.FrameMode, ""))
                    Exit Select
                Case "documentglobalcolormode"
                    e.Value = Canvas.IsGlobalColorMode(False).ToString
                    Exit Select
                Case "drawingtool"
                    e.Value = ScriptableTypeToText(Of NPSDrawingTool)(Canvas.CurrentTool)
                    Exit Select
                Case "eyedropperscope"
                    e.Value = ScriptableTypeToText(Of NPSEyedropperScope)(Canvas.EyedropperScope)
                    Exit Select
                Case "forecolor"
                    ' Colors come back as text built by ConvertColor in the Smart format, whereas
                    ' the setter parses incoming text with ResolveColor.
                    e.Value = ConvertColor(Canvas.PaintForegroundColor, NPSColorFormat.Smart)
                    Exit Select
                Case "backcolor"
                    e.Value = ConvertColor(Canvas.PaintBackgroundColor, NPSColorFormat.Smart)
                    Exit Select
                Case "linewidth"
                    e.Value = CStr(Canvas.LineWidth)
                    Exit Select
                Case "selectioncompositingmode"
                    e.Value = ScriptableTypeToText(Of NPSCompositingMode)(Canvas.SelectionCompositingMode)
                    Exit Select
                Case "transparencyeditingmode"
                    e.Value = ScriptableTypeToText(Of NPSTransparencyEditingMode)(Canvas.TransparencyEditingMode)
                    Exit Select
                Case "zoomlevel"
                    e.Value = CStr(Canvas.ZoomLevel)
                    Exit Select
            End Select
        Catch ex As Exception
            ' Unlike the setter, a failure here is only written to the debug log and no dialog is
            ' shown, so the script receives the empty value set above.
            DebMsg("Error retrieving variable " & e.VariableName & ": " & ex.Message, NPSDebugMessageType.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when a script with the given scope may run. Scopes are compared
    ''' case-insensitively, and any scope other than selection, document or layer always passes.
    ''' </summary>
    Private Function ScriptInScope(Scope As String) As Boolean


        ' The "selection" scope fails only when no selection is active, and it does not check for
        ' an open document.
        If Scope.ToLower = "selection" And Not Canvas.IsSelectionActive Then
            MsgBoxEx("", "This script requires a selection.", "Create a selection and run the script again.", "NPS Scripting", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End If

        ' "document" and "layer" share these checks. The open-document test runs first, so
        ' PromptCanEditLayer is only reached when a document exists.
        If Scope.ToLower = "document" Or Scope.ToLower = "layer" Then

            If Not Canvas.IsDocumentOpen Then
                MsgBoxEx("", "This script requires an open document.", "Open or create a document and run the script again.", "NPS Scripting", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Return False
            End If

            If Not Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
                ' No dialog is shown in this branch. Any feedback to the user is left to
                ' PromptCanEditLayer.
                Return False
            End If

        End If

        ' Reached for a selection scope with an active selection, for a document or layer scope
        ' that passed both checks, and for every other scope string.
        Return True

    End Function

End Class
