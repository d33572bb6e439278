' Routes each command raised by the script object's MethodInvoked event to a canvas operation, a
' form dialog or an existing menu handler. The command name is lowercased and matched in a single
' Select Case, and its arguments are read by position from the string array e.Params and converted
' per command. Coordinates and sizes pass through ResolveRelative against the active layer's width
' or height before they reach the canvas. A missing argument raises IndexOutOfRangeException,
' which the handler turns into a warning dialog; any other exception becomes an error dialog.
' Either way the main status panel is set back to "Ready".
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Web.WebView2.Core
Imports NPS.Enums
Imports System.Xml.Serialization
Imports System.Data

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one invoked script command. Because both catch blocks only show a dialog, a failing
    ''' command never throws back to the script engine; the only way this handler asks the caller to
    ''' stop is by setting e.Abort in the "scope" branch.
    ''' </summary>
    Public Sub script_MethodInvoked(sender As Object, e As NPSScriptMethodInvokedArgs) Handles script.MethodInvoked
        DebMsg("scripting: Invoked " & e.ActionString, NPSDebugMessageType.Event)
        Try
            ' Lowercasing makes matching case-insensitive, so "AddLayer" and "addlayer" reach the
            ' same branch. Every label below must therefore be written in lowercase, or it can
            ' never match.
            Select Case e.MethodName.ToLower
                Case "scope"
                    ' When the first argument is not in scope, e.Abort is set so the invoking side
                    ' can stop. Exit Sub returns before any of the "Ready" status resets further
                    ' down.
                    If Not ScriptInScope(e.Params(0)) Then
                        e.Abort = True
                        Exit Sub
                    End If
                Case "abort"
                    AbortScript(False)
                Case "addlayer"
                    Canvas.AddLayer(False)
                Case "alert"
                    ' The second argument is optional and defaults to "Click OK to continue." The
                    ' long run of empty strings fills positional parameters of MsgBoxEx.
                    MsgBoxEx("", e.Params(0), If(e.Params.Length > 1, e.Params(1), "Click OK to continue."), "NPS Scripting", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Case "animationnextframe"
                    Canvas.AnimationNextFrame(False)
                Case "animationprevframe"
                    Canvas.AnimationPrevFrame()
                Case "animationplay"
                    Canvas.AnimationPlay()
                Case "animationplayonceandwait"
                    ' Plays the animation exactly once and blocks until it ends. Repeat is forced
                    ' off so that AnimationPlaying eventually turns False; with repeat on, the
                    ' wait loop would never exit. Reset starts playback from the first frame, and
                    ' the saved repeat state is restored afterwards.
                    Dim prevAnimationRepeatState As Boolean = Canvas.AnimationRepeat
                    Canvas.AnimationRepeat = False
                    Canvas.AnimationReset(False)
                    Canvas.AnimationPlay()
                    While Canvas.AnimationPlaying
                        ' Processes queued window messages while waiting, so the form keeps
                        ' responding during playback.
                        Application.DoEvents()
                    End While
                    Canvas.AnimationRepeat = prevAnimationRepeatState
                Case "animationpause"
                    Canvas.AnimationPause()
                Case "animationreset"
                    Canvas.AnimationReset(False)
                Case "animationgeneratefullframes"
                    AnimationGenerateFullFrames()
                Case "animationspin"
                    ' Expects five arguments in order: two integers, a color resolved by
                    ' ResolveColor, an InterpolationMode name and a boolean string.
                    AnimationSpin(CInt(e.Params(0)), CInt(e.Params(1)), ResolveColor(e.Params(2)), TextToScriptableType(Of InterpolationMode)(e.Params(3)), StringToBool(e.Params(4)))
                Case "applyfilter"
                    Dim args As New NPSInternalFilterArgs()
                    'Set default color arguments to ensure that color-related filters don't throw when a color is expected
                    args.ForeColor = Canvas.PaintForegroundColor
                    args.BackColor = Canvas.PaintBackgroundColor
                    ' With an active selection, the filter works on the selection bitmap and no
                    ' undo step is recorded here. Without one, it works on the whole active layer.
                    If Canvas.IsSelectionActive Then
                        Dim tBmp As Bitmap = Canvas.SelectionImage
                        ApplyInternalFilter(tBmp, TextToScriptableType(Of NPSInternalFilter)(e.Params(0)), args, False)
                        Canvas.RefreshSelection()
                    Else
                        ' Outside "document" scope this branch does nothing and shows no message.
                        If ScriptInScope("document") Then
                            ' The undo step is recorded before the layer bitmap is changed, so
                            ' that undo can return to the unfiltered image.
                            Canvas.SetUndoStep("Apply Internal Filter")
                            With Canvas.ActiveLayer
                                Dim tBmp As Bitmap = .ImageData
                                ApplyInternalFilter(tBmp, TextToScriptableType(Of NPSInternalFilter)(e.Params(0)), args, False)
                                ' Writes the filtered bitmap back through the ImageData property
                                ' before the paint area is refreshed.
                                .ImageData = tBmp
                            End With
                            Canvas.RefreshPaintArea()
                        End If
                    End If
                Case "beginstep"
                    Dim strStepName As String = e.Params(0)
                    ' An empty step name falls back to "Script". This opens a multi-step undo
                    ' group, which "endstep" closes.
                    If strStepName = "" Then
                        strStepName = "Script"
                    End If
                    Canvas.BeginMultiUndoStep(strStepName)
                Case "endstep"
                    Canvas.EndMultiUndoStep()
                Case "clearbezier"
                    Canvas.ClearBezier()
                Case "clearimage"
                    Canvas.ClearImage()
                Case "clearselection"
                    Canvas.ClearSelection()
                Case "closeallmenus"
                    CloseAllMenus()
                Case "closedocument"
                    CloseDocument()
                Case "closelayerlist"
                    ' The two flags are always set as opposites; "openlayerlist" sets the mirror
                    ' pair before calling the same update.
                    LayerListForcedOpen = False
                    LayerListForcedClosed = True
                    UpdateLayerControls()
                Case "copy"
                    Copy()
                Case "copyactivelayertoclipboard"
                    CopyActiveLayerToClipboard()
                Case "cropfit"
                    Canvas.CropFit(TextToScriptableType(Of CropFitTarget)(e.Params(0)), TextToScriptableType(Of CropFitSource)(e.Params(1)))
                Case "croptocontent"
                    CropToContent()
                Case "croptoselection"
                    CropToSelection()
                Case "cut"
                    Cut()
                Case "delete"
                    Canvas.DeleteSelection(False)
                Case "deselect"
                    Canvas.Deselect()
                Case "dragcancel"
                    WelcomeScreenDragCancel()
                Case "draw"
                    ' Has two modes. Inside a begindraw/enddraw sequence, only X1/Y1 are used, as
                    ' one mouse move. Otherwise all four arguments are required and a complete
                    ' down-move-up stroke is simulated.
                    Dim X1 As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y1 As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    'If a second point is specified we need to track the current calculated second point
                    Dim curX As Integer, curY As Integer
                    ' Params.Count gives the same value as Length for this array. curX/curY stay 0
                    ' when fewer than four arguments are given, but they are then only used on the
                    ' path that throws.
                    If e.Params.Count >= 4 Then
                        'Our current second point starts with the known 2nd X/Y which necessitates resolving relative coords
                        curX = ResolveRelative(e.Params(2), Canvas.ActiveLayer.ImageData.Width)
                        curY = ResolveRelative(e.Params(3), Canvas.ActiveLayer.ImageData.Height)
                    End If
                    ' IsDrawing is True after a prior "begindraw" has sent a mouse-down, so each
                    ' further "draw" adds one point to that stroke.
                    If Canvas.IsDrawing Then
                        Canvas.picPaintArea_MouseMove(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, X1, Y1, 0))
                    Else
                        If e.Params.Count < 4 Then
                            ' This ArgumentException is caught by the general handler below and
                            ' shown as an error dialog.
                            Throw New ArgumentException("Drawing without BeginDraw or EndDraw requires 4 parameters: X1, Y1, X2, Y2")
                        Else
                            'Start draw 
                            Canvas.picPaintArea_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, X1, Y1, 0))
                            'Add second point
                            Canvas.picPaintArea_MouseMove(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, curX, curY, 0))
                            'End draw!
                            Canvas.picPaintArea_MouseUp(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, curX, curY, 0))
                        End If
                    End If
                Case "begindraw"
                    Dim X As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    ' Simulates a left-button press at the resolved point to start a stroke. Later
                    ' "draw" commands add points, and "enddraw" releases the button.
                    Canvas.picPaintArea_MouseDown(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, X, Y, 0))
                Case "enddraw"
                    Dim X As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    Canvas.picPaintArea_MouseUp(Me, New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, X, Y, 0))
                Case "duplicatelayer"
                    ' The optional first argument is a layer number resolved through ResolveLayer;
                    ' without it, the active layer is duplicated.
                    If e.Params.Length > 0 Then
                        Canvas.DuplicateLayer(Canvas.CurrentDocument.ResolveLayer(CInt(e.Params(0))), False)
                    Else
                        Canvas.DuplicateLayer(Canvas.ActiveLayer, False)
                    End If
                Case "emit"
                    Dim strExpr As String = e.Params(0)
                    Dim isEmpty As Boolean
                    Dim isLiteral As Boolean
                    ' ResolveValue fills isEmpty and isLiteral through its ByRef arguments. The
                    ' returned value is then converted to a string for display.
                    Dim strValue As String = CStr(script.ResolveValue(strExpr, isEmpty, isLiteral))
                    ' The dialog shows the raw action, a label chosen by isLiteral, and either the
                    ' value or "(undefined)" when isEmpty is set.
                    MsgBox(e.ActionString & vbCrLf &
                           IIf(isLiteral, "Evaluated expression", "Literal expression") & vbCrLf &
                           vbCrLf &
                           "Current value: " & IIf(isEmpty, "(undefined)", strValue), MsgBoxStyle.ApplicationModal)
                Case "execscript"
                    Dim strScriptPath As String = e.Params(0)
                    ' A rooted path is used as given. A relative path is resolved against the
                    ' folder of the running script, or looked up in the user Scripts folder when
                    ' no script path is known. For example, "sub\a.nps" run from C:\s\main.nps
                    ' becomes C:\s\sub\a.nps.
                    If Not System.IO.Path.IsPathRooted(strScriptPath) Then
                        If e.ScriptPath <> "" Then
                            'The currently executing script is the context when processing a relative path
                            strScriptPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(e.ScriptPath), strScriptPath)
                        Else
                            strScriptPath = GetUserFilePath("Scripts", strScriptPath, True, False, False)
                        End If
                    End If
                    ' An empty result or a missing file shows an error and returns early, which
                    ' also skips the status resets below.
                    If strScriptPath = "" OrElse Not System.IO.File.Exists(strScriptPath) Then
                        MsgBoxEx("", "The script '" & e.Params(0) & "' does not exist", "Please specify a valid script", "NPS Scripting", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                        Exit Sub
                    End If

                    ExecScript(strScriptPath)
                Case "exit"
                    Me.Close()
                Case "explaintool"
                    Dim tool As String = e.Params(0)
                    MsgBox(e.ActionString & vbCrLf & vbCrLf & GetToolDescription(tool), MsgBoxStyle.ApplicationModal)
                Case "flattenimage"
                    ' Passes whether a multi-step undo group is open, so flattening inside
                    ' beginstep/endstep can take that group into account.
                    Canvas.Flatten(False, Canvas.MultiUndoStepInProgress())
                Case "fittocanvas"
                    FitToCanvas()
                Case "invertselection"
                    Canvas.InvertSelection()
                Case "layerlocked"
                    Canvas.SetLayerLocked(Canvas.ActiveLayer, StringToBool(e.Params(0)), False)
                Case "layervisibility"
                    Canvas.SetLayerVisibility(Canvas.ActiveLayer, StringToBool(e.Params(0)), False, False)
                Case "loadswatches"
                    SwatchPalette.LoadSwatches(e.Params(0))
                Case "log"
                    DebMsg(e.Params(0), NPSDebugMessageType.PlainText)
                Case "loginfo"
                    DebMsg(e.Params(0), NPSDebugMessageType.Information)
                Case "logwarning"
                    DebMsg(e.Params(0), NPSDebugMessageType.Warning)
                Case "logerror"
                    DebMsg(e.Params(0), NPSDebugMessageType.Error)
                Case "markclean"
                    Canvas.MarkClean()
                Case "markdirty"
                    Canvas.MarkDirty()
                Case "mergevisible"
                    Canvas.MergeVisible()
                Case "moveobject"
                    ' A selection or active text is moved first. A layer is moved only when the
                    ' Move tool is current; otherwise the user gets a warning.
                    If Canvas.IsSelectionActive OrElse Canvas.IsTextActive Then
                        Canvas.MoveSelection(TextToScriptableType(Of NPSObjectMoveType)(e.Params(0)))
                    Else
                        If Canvas.CurrentTool = NPSDrawingTool.Move Then
                            Canvas.MoveLayer(Canvas.ActiveLayer, TextToScriptableType(Of NPSObjectMoveType)(e.Params(0)))
                        Else
                            MsgBoxEx("", "Nothing to move", "Please create a movable object or select the Move tool", "", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                        End If
                    End If
                Case "newdocument"
                    ' The first argument chooses the source. No argument, or "default", uses the
                    ' default template. "prompt" builds a prompt template. "clipboard" sizes the
                    ' document from the clipboard image and falls back to the default when there
                    ' is none. ".npst" and ".ini" load files from the Templates folder. Anything
                    ' else is read as "width,height,color", e.g. "640,480,white" gives a 640 by
                    ' 480 document.
                    Dim newTemplate As DocumentTemplate = Nothing
                    If e.Params.Length > 0 Then
                        If e.Params(0).ToLower = "default" Then
                            newTemplate = GetDefaultDocumentTemplate()
                        ElseIf e.Params(0).ToLower = "prompt" Then
                            newTemplate = New DocumentTemplate("script", "prompt")
                        ElseIf e.Params(0).ToLower = "clipboard" Then
                            If NPSClipboard.ContainsImage Then
                                newTemplate = New DocumentTemplate("clipboard", NPSClipboard.GetImage.Size, "white", True)
                            Else
                                MsgBoxEx("", "The clipboard does not contain an image", "The default size will be used instead.", "New", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                                newTemplate = GetDefaultDocumentTemplate()
                            End If
                        ElseIf e.Params(0).ToLower.EndsWith(".npst") Then
                            ' A .npst template is opened directly as a document, so newTemplate
                            ' stays Nothing and LaunchTemplate is skipped by the check below.
                            OpenDocument(GetUserFilePath("Templates", e.Params(0), True, False, False), True, False, False)
                        ElseIf e.Params(0).ToLower.EndsWith(".ini") Then
                            'Load legacy template
                            newTemplate = LoadBasicTemplateFromFile(GetUserFilePath("Templates", e.Params(0), True, False, False))
                        Else
                            ' Fewer than three comma-separated parts raises
                            ' IndexOutOfRangeException, which is reported as a missing parameter.
                            ' A non-numeric width or height fails in CInt and is reported by the
                            ' general handler.
                            Dim spl() As String = e.Params(0).Split(",")
                            'This is a call to create a blank image on the spot without the aid of the app
                            newTemplate = New DocumentTemplate("script", New Size(CInt(spl(0)), CInt(spl(1))), spl(2), True)
                        End If
                    Else
                        newTemplate = GetDefaultDocumentTemplate()
                    End If
                    ' Exit Select jumps to the status reset after End Select, without launching
                    ' anything.
                    If newTemplate Is Nothing Then Exit Select

                    Me.LaunchTemplate(newTemplate)
                Case "newinstance"
                    mnuFileNewInstance_Click(sender, e)
                Case "opendocument"
                    Me.OpenDocument(e.Params(0), False, False, False)
                Case "opendocumentmru"
                    Me.OpenDocumentMRU(e.Params(0))
                Case "openlayerlist"
                    LayerListForcedOpen = True
                    LayerListForcedClosed = False
                    UpdateLayerControls()
                Case "paste"
                    Canvas.Paste()
                Case "pasteasnewimage"
                    mnuEditPasteAsNewImage_Click(sender, e)
                Case "placebezier"
                    Canvas.PlaceBezier()
                Case "placeselection"
                    Canvas.PlaceSelection(False)
                Case "promptaction"
                    PromptAction("")
                Case "purgeundo"
                    Canvas.ClearUndoSteps(False)
                Case "rasterizetext"
                    Canvas.RasterizeText()
                Case "refineselection"
                    Canvas.RefineSelection(TextToScriptableType(Of NPSSelectionRefineType)(e.Params(0)))
                Case "redo"
                    Canvas.Redo()
                Case "resize"
                    ' Width and height are resolved against the active layer and always passed as
                    ' pixels. Only the active layer is resized.
                    Dim width As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim height As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    Dim args As New mdlGraphics.NPSImageResizeArgs
                    args.Width = width
                    args.Height = height
                    args.Units = mdlGraphics.NPSImageUnits.Pixels
                    Canvas.ResizeActiveLayer(args)
                Case "save"
                    SaveCurrentDocument("", Nothing)
                Case "selectall"
                    Canvas.SelectAll()
                Case "selectallcontent"
                    Canvas.SelectAllContent()
                Case "selectiontolayer"
                    ' The layer name is optional; an empty string is passed when it is omitted.
                    Dim name As String = ""
                    If e.Params.Length > 0 Then
                        name = e.Params(0)
                    End If
                    Canvas.AddLayerFromSelection(name)
                Case "select"
                    Dim X1 As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y1 As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    Dim X2 As Integer = ResolveRelative(e.Params(2), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y2 As Integer = ResolveRelative(e.Params(3), Canvas.ActiveLayer.ImageData.Height)
                    ' The rectangular selection tool is loaded before the selection is made, so
                    ' the canvas state matches a selection drawn by hand.
                    LoadToolByName("tbRectangularSelect")
                    Canvas.MakeSelection(X1, Y1, X2, Y2, Nothing, False, False, Nothing)
                Case "selectcopy"
                    Dim X1 As Integer = ResolveRelative(e.Params(0), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y1 As Integer = ResolveRelative(e.Params(1), Canvas.ActiveLayer.ImageData.Height)
                    Dim X2 As Integer = ResolveRelative(e.Params(2), Canvas.ActiveLayer.ImageData.Width)
                    Dim Y2 As Integer = ResolveRelative(e.Params(3), Canvas.ActiveLayer.ImageData.Height)
                    LoadToolByName("tbRectangularSelect")
                    ' Identical to "select" except that True is passed as MakeSelection's sixth
                    ' argument.
                    Canvas.MakeSelection(X1, Y1, X2, Y2, Nothing, True, False, Nothing)
                Case "setallframedelay"
                    SetAllFrameDelay(CInt(e.Params(0)))
                Case "setallframedisposal"
                    SetAllFrameDisposal(TextToScriptableType(Of NPSLayerFrameDisposalMethod)(e.Params(0)))
                Case "setglobalcolormode"
                    Canvas.SetGlobalColorMode(StringToBool(e.Params(0)), False, False)
                Case "settool"
                    LoadToolByName(e.Params(0))
                Case "sleep"
                    ' The argument is converted to Long; a non-numeric value fails in CLng and is
                    ' reported by the general handler.
                    Wait(CLng(e.Params(0)), True)
                Case "uianimationspin"
                    UiAnimationSpin()
                Case "uiactivelayerproperties"
                    UiActiveLayerProperties()
                Case "uiclipfromscreenshot"
                    NewScreenClipping(False)
                Case "uiclipfromscreenshotpaste"
                    NewScreenClipping(True)
                Case "uifilenew"
                    mnuFileNew_Click(sender, e)
                Case "uifileopen"
                    mnuFileOpen_Click(sender, e)
                Case "uifileopenurl"
                    mnuFileOpenURI_Click(sender, e)
                Case "uiformatfont"
                    UIFormatFont()
                Case "uihelpcontents"
                    mnuHelpContents_Click(sender, e)
                Case "uiimageanimationspin"
                    ' Runs the same routine as "uianimationspin"; both names are accepted.
                    UiAnimationSpin()
                Case "uiimagecanvassize"
                    UIImageCanvasSize()
                Case "uiimagegenerateiconvariants"
                    UiImageGenerateIconVariants()
                Case "uiimageoffset"
                    UiImageOffset()
                Case "uiimageresize"
                    UiImageResize()
                Case "uiimagerotatecustom"
                    UIImageRotateCustom()
                Case "uiimageskew"
                    UIImageSkew()
                Case "uipastefrommonitor"
                    PasteFromMonitor()
                Case "uiprompttext"
                    UIPromptText()
                Case "uipaletteeditproperties"
                    UIPaletteEditProperties()
                Case "uirenameactivelayer"
                    UiRenameLayer()
                Case "uisetanimationspeed"
                    UiSetAnimationSpeed()
                Case "uisetallframedelay"
                    UiSetAllFrameDelay()
                Case "uisetallframedisposal"
                    UiSetAllFrameDisposal()
                Case "uishowconfigdialogsingle"
                    ' The first argument is passed to GetSimpleConfigurationDialog, and the dialog
                    ' returned is shown modally.
                    GetSimpleConfigurationDialog(e.Params(0), "Settings", False).ShowDialog()
                Case "uishowreleasenotes"
                    ShowReleaseNotesUI()
                Case "uitogglefullscreen"
                    UiToggleFullScreen()
                Case "undo"
                    Canvas.Undo()
                Case Else
                    ' Unknown command names are reported rather than ignored, and the script is
                    ' not aborted.
                    ErrNotImplemented(e.MethodName, Me)
                    UpdateStatus("Ready", NPSStatusPanel.Main)
            End Select
            UpdateStatus("Ready", NPSStatusPanel.Main)
        Catch ex As IndexOutOfRangeException
            MsgBoxEx("", "Missing parameter for action """ & e.MethodName & """", "This command requires additional parameters.", "NPS Scripting", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "Close", "", "", "", "", Me)
            UpdateStatus("Ready", NPSStatusPanel.Main)
        Catch ex As Exception
            ' Catches everything else, such as failed CInt/CLng/CLng conversions or the draw
            ' ArgumentException, and shows the exception message.
            MsgBoxEx("", "Error when executing action " & e.MethodName, ex.Message, "NPS Scripting", NPSDialogButtonFlags.Right, NPSDialogButtonFlags.None, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End Try
        ' Runs after both normal and caught paths. It is skipped only by the early Exit Sub
        ' returns in "scope" and "execscript".
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub

End Class
