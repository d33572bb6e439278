' Records edits on the canvas into an undo manager and plays them back. A step is either stored at
' once through SetUndoStep or, when the UndoFastDraw setting is on, queued as a raw pixel copy and
' committed later by a timer, by a step-count limit, or by any step, undo, redo or clear.
' Multi-step groups bracket their steps with MultiBegin and MultiEnd markers that carry the same
' GUID, and Undo/Redo keep popping until the matching marker while visual updates are blocked.
' ApplyUndoState dispatches each popped state by its action kind to the layer and document
' setters. The file also holds a memory-size estimate and the clone-source cursor state.
Imports System.ComponentModel
Imports KGySoft.Drawing

Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl

#Region "Components"

#End Region

#Region "Events"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Estimates the document's pixel memory in bytes as width × height × bits / 8 per layer, with
    ''' a mask counted at its layer's depth. For example, a 100×50 HighColor layer adds 100*50*2 =
    ''' 10000. A 3×3 Bitmap layer adds 9*0.125 = 1.125. Because `/` yields a Double, that amount is
    ''' rounded to an Integer on each addition, so it adds 1. Returns 0 when no document is open or
    ''' it has no layers.
    ''' </summary>
    Public Function GetFullDocumentSize() As Integer
        If CurrentDocument Is Nothing Then Return 0

        GetFullDocumentSize = 0

        For Each Layer In CurrentDocument.Layers
            Dim ColorModeBits As Integer
            ' When the document uses a global color mode, that mode overrides each layer's own
            ' mode.
            Select Case If(IsGlobalColorMode(False), GetCurrentColorMode(), Layer.ColorMode)
                Case NPSLayerColorMode.WebSafe, NPSLayerColorMode.Grayscale, NPSLayerColorMode.Palette, NPSLayerColorMode.Indexed
                    ColorModeBits = 8
                Case NPSLayerColorMode.HighColor
                    ColorModeBits = 16
                Case NPSLayerColorMode.Bitmap
                    ColorModeBits = 1
                Case Else
                    ColorModeBits = 32
            End Select
            GetFullDocumentSize += Layer.ImageData.Width * Layer.ImageData.Height * (ColorModeBits / 8)
            If Layer.Mask IsNot Nothing Then GetFullDocumentSize += (Layer.Mask.Width * Layer.Mask.Height) * (ColorModeBits / 8)
        Next
    End Function

    ''' <summary>
    ''' Setting True shows the cross cursor. Setting False shows the Unavailable cursor only while
    ''' no source is defined, and otherwise leaves the cursor as it is.
    ''' </summary>
    Public Property CloneSourceDefining
        Get
            Return _CloneSourceDefining
        End Get
        Set(value)
            _CloneSourceDefining = value
            If value = True Then
                PaintCursor = NPSPaintCursor.Cross
            Else
                If CloneSourceDefined = False Then PaintCursor = NPSPaintCursor.Unavailable
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resets all clone flags. CloneSourceDefined is cleared first, so the property setter already
    ''' shows Unavailable, and the last line sets it again without any condition.
    ''' </summary>
    Sub ClearCloneSource()
        CloneSourceDefined = False
        CloneStarted = False
        CloneSourceDefining = False
        PaintCursor = NPSPaintCursor.Unavailable
    End Sub

#End Region

#Region "UI Updates"

    ''' <summary>
    ''' Tells listeners whether a document is open and whether it has unsaved changes.
    ''' </summary>
    Private Sub UpdateDocumentState()
        RaiseEvent DocumentUpdated(Me, New DocumentStateEventArgs(IsDocumentOpen, IsImageModified))
    End Sub

#End Region

#Region "Undo"

    ''' <summary>
    ''' Records the active layer's whole image. Target -2 is resolved to the active layer's index by
    ''' the generic overload.
    ''' </summary>
    Overloads Sub SetUndoStep(Description As String)
        SetUndoStep(Of FastBitmap)(Description, -2, NPSUndoAction.ImageData, ActiveLayer.ImageDataFast)
    End Sub

    ''' <summary>
    ''' Unless this call comes from CommitPendingUndoSteps (Committing = True), any queued fast-draw
    ''' copies are committed first so they sit below the new step. Target -1 is rejected and -2
    ''' means the active layer. The image is marked modified even when there is no UndoManager.
    ''' </summary>
    Overloads Sub SetUndoStep(Of T)(Description As String, Target As Integer, UndoAction As NPSUndoAction, State As T, Optional Committing As Boolean = False)
        If Not Committing Then
            If PendingUndoStepsExist() Then
                DebMsg("One or more queued undo steps were not committed properly. Committing them now, but they might be in the wrong order.", NPSDebugMessageType.Warning)
#If DEBUG Then
                Stop
#End If
                CommitPendingUndoSteps()
            End If
        End If

        If Target = -1 Then
            Throw New ArgumentException("Invalid step target specified")
        ElseIf Target = -2 Then
            Target = CurrentDocument.Layers.IndexOf(ActiveLayer)
        End If

        ' A Nop step breaks into the debugger. The step is still recorded afterwards.
        If UndoAction = NPSUndoAction.Nop Then
            Stop
        End If

        IsImageModified = True
        If UndoManager IsNot Nothing Then
            UndoManager.SetState(Description, Target, UndoAction, State)
            DebMsg("Undo step set successfully for layer " & Target & " action " & UndoAction.ToString(), NPSDebugMessageType.Success)
        End If
        UpdateUndoMenu()
    End Sub

    ''' <summary>
    ''' With UndoFastDraw on (the default), only the active layer's raw bytes are copied, together
    ''' with its name, layer reference and size, so no bitmap is built during drawing. The queue
    ''' counts toward CanUndo, so the menu is refreshed. With the setting off, a normal step is
    ''' recorded at once.
    ''' </summary>
    Private Sub QueueTempUndoStep(Name As String)
        If NPSSettings.ReadSettingBool("General", "UndoFastDraw", True) Then
            NPSProfiler.ResetProfiler()

            NPSProfiler.BeginStep("Copy for undo")
            Dim dat() As Byte
            ' ReDim takes an upper bound, so the array size equals the pixel byte count.
            ReDim dat(ActiveLayer.ImageDataPixels.Length - 1)
            ActiveLayer.ImageDataPixels.CopyTo(dat, 0)

            UndoImagePixelsList.Enqueue(New Tuple(Of String, Byte(), NPSLayer, Size)(Name, dat, ActiveLayer, ActiveLayer.Size))
            dat = Nothing
            NPSProfiler.EndStep()
            NPSProfiler.DumpPerfToDebug()

            ClearPendingUndoCountdown()
            UpdateUndoMenu()
        Else
            SetUndoStep(Name)
        End If
    End Sub

    Private Sub ClearPendingUndoCountdown()
        tmrUndo.Stop()
    End Sub

    ''' <summary>
    ''' Restarts the wait on each call. Once the queue reaches UndoFastDrawMaxSteps (default 10), it
    ''' commits at once; for example, the 10th queued copy triggers an immediate commit. Otherwise
    ''' the commit waits UndoFastDrawDelay milliseconds (default 500).
    ''' </summary>
    Private Sub StartPendingUndoCountdown()
        tmrUndo.Stop()
        If UndoImagePixelsList.Count >= NPSSettings.ReadSettingInt("General", "UndoFastDrawMaxSteps", 10) Then
            CommitPendingUndoSteps()
        Else
            tmrUndo.Interval = NPSSettings.ReadSettingInt("General", "UndoFastDrawDelay", 500)
            tmrUndo.Start()
        End If
    End Sub

    ''' <summary>
    ''' Drains the queue in FIFO order, so the oldest copy becomes the lowest undo step. Each layer
    ''' reference is resolved to its current index, so a step still targets the right layer after
    ''' layers move. Committing = True stops SetUndoStep from calling back into this method. Does
    ''' nothing while UndoFastDraw is off, leaving any queued entries in place.
    ''' </summary>
    Private Sub CommitPendingUndoSteps()
        If NPSSettings.ReadSettingBool("General", "UndoFastDraw", True) Then
            While UndoImagePixelsList.Count > 0
                UpdateStatus("Committing undo steps (" & UndoImagePixelsList.Count & " remaining)...")
                Dim undo As Tuple(Of String, Byte(), NPSLayer, Size) = UndoImagePixelsList.Dequeue()
                ' The queued bytes are copied into a bitmap of the size the layer had when they
                ' were taken, and the step is bound to that layer, whichever layer is active now.
                Dim fd As FastBitmap = New FastBitmap(undo.Item4.Width, undo.Item4.Height)
                undo.Item2.CopyTo(fd.Pixels, 0)
                SetUndoStep(undo.Item1, CurrentDocument.ResolvePosition(undo.Item3), NPSUndoAction.ImageData, fd, True)
                fd.Dispose()
                fd = Nothing
            End While
            UpdateStatus("Ready")
        End If
    End Sub

    ''' <summary>
    ''' Stopping first makes the timer fire once per countdown.
    ''' </summary>
    Private Sub tmrUndo_Tick(sender As Object, e As EventArgs) Handles tmrUndo.Tick
        tmrUndo.Stop()
        CommitPendingUndoSteps()
    End Sub

    ''' <summary>
    ''' The Integer count converts to Boolean, so any nonzero count gives True.
    ''' </summary>
    Public Function PendingUndoStepsExist() As Boolean
        PendingUndoStepsExist = UndoImagePixelsList.Count
    End Function

    ''' <summary>
    ''' Does nothing when the manager has NoMulti set. If a group is already open, that group is
    ''' closed first, so its MultiEnd marker is still written, and then the exception is thrown. The
    ''' new group gets a GUID id, stored as the MultiBegin state with target 0. Visual updates stay
    ''' blocked until EndMultiUndoStep.
    ''' </summary>
    Public Sub BeginMultiUndoStep(Description As String)
        If UndoManager.NoMulti Then Return

        If CurrentMultiUndoStep <> "" Then
            Dim oldstep = CurrentMultiUndoStep
            Dim oldstepfriendlyname = CurrentMultiUndoStepFriendlyName
            TryEndMultiUndoStep()
            Throw New MultiUndoStepException("You must end the current multi-undo step " & oldstep & " """ & oldstepfriendlyname & """ before starting a new one """ & Description & """.")
        End If

        CurrentMultiUndoStep = Guid.NewGuid().ToString()
        CurrentMultiUndoStepFriendlyName = Description
        BlockVisualUpdates = True

        SetUndoStep(Of String)(Description, 0, NPSUndoAction.MultiBegin, CurrentMultiUndoStep)
    End Sub

    ''' <summary>
    ''' Writes a MultiEnd marker with the same id as the MultiBegin. It then unblocks visual updates
    ''' and refreshes the paint area and layer list once for the whole group.
    ''' </summary>
    Public Sub EndMultiUndoStep()
        If UndoManager.NoMulti Then Return

        If CurrentMultiUndoStep = "" Then Throw New MultiUndoStepException("You must start a multi undo step before ending it.")

        SetUndoStep(Of String)("#End", 0, NPSUndoAction.MultiEnd, CurrentMultiUndoStep)

        BlockVisualUpdates = False
        CurrentMultiUndoStep = ""
        CurrentMultiUndoStepFriendlyName = ""

        RefreshPaintArea()
        RefreshLayerList(True, True)
    End Sub

    Public Function MultiUndoStepInProgress() As Boolean
        Return CurrentMultiUndoStep <> ""
    End Function

    ''' <summary>
    ''' Any exception from ending the group is discarded.
    ''' </summary>
    Public Sub TryEndMultiUndoStep()
        Try
            If CurrentMultiUndoStep <> "" Then EndMultiUndoStep()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Commits queued copies and closes any open group before clearing, so neither outlives the
    ''' cleared stack.
    ''' </summary>
    Public Sub ClearUndoSteps(Optional StartNew As Boolean = False)
        If UndoManager IsNot Nothing Then
            If PendingUndoStepsExist() Then
                CommitPendingUndoSteps()
            End If

            TryEndMultiUndoStep()
            UndoManager.Clear()
        End If
        UpdateUndoMenu()
    End Sub

    Public Sub UpdateUndoMenu()
        If UndoManager Is Nothing Then RaiseEvent UndoStateChanged(Me, New UndoStateEventArgs(False, False, "", "")) : Return

        ' Undo is offered while copies are still queued, because Undo commits them before it
        ' checks CanUndo.
        RaiseEvent UndoStateChanged(Me, New UndoStateEventArgs(UndoManager.CanUndo OrElse PendingUndoStepsExist(), UndoManager.CanRedo, UndoManager.UndoName, UndoManager.RedoName))
    End Sub

    ''' <summary>
    ''' Commits queued copies first so they become the top of the stack. When the popped state is a
    ''' MultiEnd, states keep popping and applying down to the MultiBegin. For example, the stack
    ''' Begin, A(layer 2), B(layer 3), End pops End, B, A, Begin, which gives affected targets {3,
    ''' 2, 0}. The 0 comes from the Begin marker.
    ''' </summary>
    Public Sub Undo()
        If UndoManager Is Nothing Then Return

        If PendingUndoStepsExist() Then
            CommitPendingUndoSteps()
        End If

        If UndoManager.CanUndo Then
            Try
                If AnimationPlaying Then RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditWhileAnimationPlaying, "")) : Return
                If IsObjectActive Then RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotUndoRedoObject, "")) : Return
                Dim state As NPSUndoState = UndoManager.Undo()
                If state.Action = NPSUndoAction.MultiEnd Then BlockVisualUpdates = True
                ApplyUndoState(state)
                If state.Action = NPSUndoAction.MultiEnd Then
                    Dim affectedlayers As New List(Of Integer)
                    ' Apply each step a multi step adds to the undo stack
                    While state.Action <> NPSUndoAction.MultiBegin
                        state = UndoManager.Undo()
                        ApplyUndoState(state)
                        If Not affectedlayers.Contains(state.Target) Then affectedlayers.Add(state.Target)
                    End While
                    BlockVisualUpdates = False
                    RaiseEvent LayerListUpdated(Me, New EventArgs())
                    RefreshPaintArea()
                    ' One LayerDataUpdated event per distinct target, raised after the whole group
                    ' has been applied.
                    For Each cl In affectedlayers
                        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(CurrentDocument.ResolveLayer(cl)))
                    Next
                End If
                UpdateUndoMenu()
            Catch ex As Exception
                ' Unblocks visual updates so a failed group undo does not leave the canvas frozen.
                ' ShowError then reports the wrapped exception from ApplyUndoState.
                BlockVisualUpdates = False
                ShowError("Undo", ex, "", "", False, False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Undo. A popped MultiBegin makes it redo up to the matching MultiEnd. Unlike Undo, it
    ''' raises no per-layer LayerDataUpdated events, and it returns without notice while picText is
    ''' visible.
    ''' </summary>
    Public Sub Redo()
        If UndoManager Is Nothing Then Return

        If PendingUndoStepsExist() Then
            CommitPendingUndoSteps()
        End If

        If UndoManager.CanRedo Then

            If picText.Visible Then Return

            If AnimationPlaying Then RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.CannotEditWhileAnimationPlaying, "")) : Return

            Try
                Dim state As NPSUndoState = UndoManager.Redo()
                If state.Action = NPSUndoAction.MultiBegin Then BlockVisualUpdates = True
                ApplyUndoState(state, True)
                If state.Action = NPSUndoAction.MultiBegin Then
                    ' Apply each step a multi step adds to the undo stack
                    While state.Action <> NPSUndoAction.MultiEnd
                        state = UndoManager.Redo()
                        ApplyUndoState(state, True)
                    End While
                    BlockVisualUpdates = False
                    RaiseEvent LayerListUpdated(Me, New EventArgs())
                    RefreshPaintArea()
                End If
                UpdateUndoMenu()
            Catch ex As Exception
                BlockVisualUpdates = False
                ShowError("Redo", ex, "", "", False, False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On undo (not redo) SetFinalRedoState gets the state before it is applied. _UndoInProgress is
    ''' set for the duration and cleared in Finally even on failure. Any error is wrapped in an
    ''' Exception that names the action, and Undo/Redo catch and show it.
    ''' </summary>
    Private Sub ApplyUndoState(undo As NPSUndoState, Optional IsRedo As Boolean = False)
        DebMsg("Applying state " & undo.Action.ToString & " " & undo.Description & " " & undo.Target, NPSDebugMessageType.Event)

        If Not IsRedo Then
            SetFinalRedoState(undo)
        End If

        Try

            _UndoInProgress = True

            Select Case undo.Action

                Case NPSUndoAction.ImageData

                    ' The state is assigned to a Bitmap. A Nothing state leaves the layer
                    ' untouched.
                    Dim bmp As Bitmap = undo.State
                    If bmp Is Nothing Then Exit Select
                    ReplaceLayer(bmp, undo.Target, "", True)

                Case NPSUndoAction.LayerLocation

                    CurrentDocument.Layers(undo.Target).Location = DirectCast(undo.State, Point)
                    RefreshPaintArea()

                Case NPSUndoAction.LayerName

                    CurrentDocument.Layers(undo.Target).Name = DirectCast(undo.State, String)
                    RaiseEvent LayerListUpdated(Me, New EventArgs())

                Case NPSUndoAction.LayerVisibility

                    SetLayerVisibility(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, Boolean), True, False)

                Case NPSUndoAction.LayerLocked

                    SetLayerLocked(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, Boolean), True)

                Case NPSUndoAction.LayerOutline

                    SetLayerOutline(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, Boolean), True)

                Case NPSUndoAction.LayerBlendingMode

                    SetLayerBlendingMode(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, NPSLayerBlendingMode), True)

                Case NPSUndoAction.LayerColorMode

                    SetLayerColorMode(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, NPSLayerColorMode), True, False)

                Case NPSUndoAction.LayerPalette

                    SetLayerPalette(CurrentDocument.Layers(undo.Target), undo.State, True, "")

                Case NPSUndoAction.LayerTransparencyMode

                    SetLayerTransparencyMode(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, NPSLayerTransparencyMode), True)

                Case NPSUndoAction.LayerOpacity

                    SetLayerOpacity(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, Integer), True)

                Case NPSUndoAction.LayerAnimationFrameDelay

                    SetLayerAnimationFrameDelay(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, Integer), True)

                Case NPSUndoAction.LayerAnimationFrameDisposal

                    SetLayerAnimationFrameDisposal(CurrentDocument.Layers(undo.Target), DirectCast(undo.State, NPSLayerFrameDisposalMethod), True)

                Case NPSUndoAction.LayerCreate

                    ' Undoing a layer creation deletes the layer that sits at the recorded
                    ' position.
                    DeleteLayer(CurrentDocument.ResolveLayer(undo.Target), True)

                Case NPSUndoAction.LayerDelete

                    ' Undoing a deletion re-inserts the stored layer at its recorded index.
                    InsertLayer(undo.State, undo.Target, True)

                Case NPSUndoAction.LayerRearrange

                    ' Item1 is the layer's position and Item2 is the index it is moved to.
                    Dim t As Tuple(Of Integer, Integer) = undo.State
                    MoveLayerTo(CurrentDocument.ResolveLayer(t.Item1), t.Item2, True)

                Case NPSUndoAction.MaskCreate

                    DeleteLayerMask(CurrentDocument.ResolveLayer(undo.Target), True)

                Case NPSUndoAction.MaskDelete

                    SetLayerMask(CurrentDocument.ResolveLayer(undo.Target), undo.State, True)

                Case NPSUndoAction.MaskEdit

                    ' A Nothing state means the layer had no mask at that point, so the current
                    ' mask is removed.
                    If undo.State Is Nothing Then
                        DeleteLayerMask(CurrentDocument.ResolveLayer(undo.Target), True)
                    Else
                        SetLayerMask(CurrentDocument.ResolveLayer(undo.Target), undo.State, True)
                    End If

                Case NPSUndoAction.MaskVisibility

                    SetMaskEnabled(CurrentDocument.ResolveLayer(undo.Target), undo.State, True)

                Case NPSUndoAction.DocumentFrameMode

                    SetFrameMode(undo.State, True)

                Case NPSUndoAction.DocumentEnableAnimation

                    SetEnableAnimation(undo.State, True)

                Case NPSUndoAction.DocumentAnimationLoopCount

                    SetAnimationLoopCount(undo.State, True)

                Case NPSUndoAction.DocumentGlobalColorMode

                    CurrentDocument.GlobalColorMode = undo.State

                Case NPSUndoAction.DocumentMetadata

                    UpdateMetadata(undo.State, True)

                Case NPSUndoAction.Multi

                    ' Undo applies the sub-states last to first and redo applies them first to
                    ' last. Both pass IsRedo = True, so SetFinalRedoState runs only for the outer
                    ' state.
                    If Not IsRedo Then
                        For i As Integer = DirectCast(undo.State, List(Of NPSUndoState)).Count - 1 To 0 Step -1
                            Dim us As NPSUndoState = DirectCast(undo.State, List(Of NPSUndoState))(i)
                            ApplyUndoState(us, True)
                        Next
                    Else
                        For i As Integer = 0 To DirectCast(undo.State, List(Of NPSUndoState)).Count - 1
                            Dim us As NPSUndoState = DirectCast(undo.State, List(Of NPSUndoState))(i)
                            ApplyUndoState(us, True)
                        Next
                    End If

                ' These four actions are accepted but change nothing here. The MultiBegin and
                ' MultiEnd markers only bound the loops in Undo and Redo.
                Case NPSUndoAction.LayerMergeDown
                Case NPSUndoAction.Flatten
                Case NPSUndoAction.MultiBegin
                Case NPSUndoAction.MultiEnd

                ' Any other action raises NotImplementedException, which the Catch below wraps.
                Case Else
                    Throw New NotImplementedException("ApplyUndoState(" + undo.Action.ToString + ")")

            End Select
        Catch ex As Exception
            Throw New Exception("Unable to apply undo action " + undo.Action.ToString(), ex)
        Finally
            _UndoInProgress = False
        End Try
    End Sub

#End Region

End Class
