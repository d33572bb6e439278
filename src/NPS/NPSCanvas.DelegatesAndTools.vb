' Part of the canvas control that declares its event delegates and implements several tools.
' Dragging any of four Bezier handles turns their positions into document points pt1 to pt4 and
' redraws a preview curve into tBitmap. Channel picking, alpha/mask swapping and making opaque
' each act on the selection image when a selection is shown or active, and on the active layer
' otherwise. Layer and selection edits record an undo step before pixels change, then refresh the
' paint area or selection. Smaller helpers cover the document title, a random-draw timing routine
' and Shift+arrow canvas resizing.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Imaging

Partial Public Class NPSCanvas
    Inherits UserControl

#Region "Controls"

#End Region

#Region "Painting"

#End Region

#Region "Selections"

#End Region

#Region "Events"

    ''' <summary>
    ''' Signatures for the canvas's public events; each handler takes a sender and an event-specific
    ''' argument object.
    ''' </summary>
    Public Delegate Sub ActiveLayerChangedEventHandler(sender As Object, e As LayerEventArgs)
    Public Delegate Sub BeforeBeginDrawEventHandler(sender As Object, e As DrawEventArgs)
    Public Delegate Sub BeginDrawEventHandler(sender As Object, e As DrawEventArgs)
    Public Delegate Sub CloneSourceChangedEventHandler(sender As Object, e As CloneToolEventArgs)
    Public Delegate Sub ColorModeChangedEventHandler(sender As Object, e As ColorModeChangeEventArgs)
    Public Delegate Sub CurrentToolChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub CursorMovedEventHandler(sender As Object, e As CursorMovedEventArgs)
    Public Delegate Sub DocumentAnimationEnabledChangedEventHandler(sender As Object, e As AnimationEnabledEventArgs)
    Public Delegate Sub DocumentAnimationFrameChangedEventHandler(sender As Object, e As AnimationFrameEventArgs)
    Public Delegate Sub DocumentAnimationPlayingChangedEventHandler(sender As Object, e As AnimationEnabledEventArgs)
    Public Delegate Sub DocumentChangedEventHandler(sender As Object, e As DocumentStateEventArgs)
    Public Delegate Sub DocumentUpdatedEventHandler(sender As Object, e As DocumentStateEventArgs)
    Public Delegate Sub EndDrawEventHandler(sender As Object, e As DrawEventArgs)
    Public Delegate Sub LayerDataUpdatedEventHandler(sender As Object, e As LayerEventArgs)
    Public Delegate Sub LayerListUpdatedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub LayerPropertiesUpdatedEventHandler(sender As Object, e As LayerEventArgs)
    Public Delegate Sub ObjectCreatedEventHandler(sender As Object, e As ObjectMovedResizedEventArgs)
    Public Delegate Sub ObjectMovedResizedEventHandler(sender As Object, e As ObjectMovedResizedEventArgs)
    Public Delegate Sub ObjectPlacedEventHandler(sender As Object, e As ObjectMovedResizedEventArgs)
    Public Delegate Sub PaintColorChangedEventHandler(sender As Object, e As ColorChangeEventArgs)
    Public Delegate Sub PaintColorPreviewEventHandler(sender As Object, e As ColorChangeEventArgs)
    Public Delegate Sub PaintErrorEventHandler(sender As Object, e As PaintErrorEventArgs)
    Public Delegate Sub PerformDrawEventHandler(sender As Object, e As DrawEventArgs)
    Public Delegate Sub RequestDeferVisualUpdatesEventHandler(sender As Object, e As VisualUpdateEventArgs)
    Public Delegate Sub StatusUpdatedEventHandler(sender As Object, e As StatusUpdatedEventArgs)
    Public Delegate Sub UndoStateChangedEventHandler(sender As Object, e As UndoStateEventArgs)
    Public Delegate Sub ZoomLevelChangedEventHandler(sender As Object, e As ZoomLevelEventArgs)

#End Region

#Region "Tools"


    ''' <summary>
    ''' Updates the Bezier curve points as the mouse is moved.
    ''' </summary>
    Private Sub pBezier_MouseMove(sender As Object, e As MouseEventArgs) Handles pBezier4.MouseMove, pBezier3.MouseMove, pBezier2.MouseMove, pBezier1.MouseMove
        ' Runs while a handle is dragged, or when called with a Nothing sender to rebuild the
        ' preview without moving a handle; e is not read in that case.
        If IsMouseDown Or sender Is Nothing Then

            If sender IsNot Nothing Then
                ' Moves the dragged handle by the cursor's change since PrevCursorX/Y; e.X is
                ' relative to the handle, so Left 100, e.X 7 and PrevCursorX 4 give Left 103.
                CType(sender, Control).Left = CType(sender, Control).Left + e.X - PrevCursorX
                CType(sender, Control).Top = CType(sender, Control).Top + e.Y - PrevCursorY
            End If

            ' The offset shifts a handle's top-left corner to near its centre; width 9 gives 9\2+1
            ' = 5. Both axes use the handle width.
            Dim offsetLeft As Single = pBezier1.Width \ 2 + 1 - ActiveLayer.Location.X
            Dim offsetTop As Single = pBezier1.Width \ 2 + 1 - ActiveLayer.Location.Y

            ' When an end handle moves, its control handle follows and keeps its document offset
            ' scaled by zoom: pt2-pt1 = (10,-5) at zoom 2 puts pBezier2 20 right of and 10 above
            ' pBezier1. This must run before pt1 to pt4 are recomputed, because it reads their
            ' previous values.
            If (sender Is pBezier1) Or (sender Is pBezier4) Then
                pBezier2.Left = pBezier1.Left + (pt2.X - pt1.X) * ZoomLevel
                pBezier2.Top = pBezier1.Top + (pt2.Y - pt1.Y) * ZoomLevel
                pBezier3.Left = pBezier4.Left + (pt3.X - pt4.X) * ZoomLevel
                pBezier3.Top = pBezier4.Top + (pt3.Y - pt4.Y) * ZoomLevel
            End If

            ' Converts each handle position back to document units, rounded to whole pixels.
            pt1 = New Point((pBezier1.Location.X + offsetLeft) / ZoomLevel, (pBezier1.Location.Y + offsetTop) / ZoomLevel)
            pt2 = New Point((pBezier2.Location.X + offsetLeft) / ZoomLevel, (pBezier2.Location.Y + offsetTop) / ZoomLevel)
            pt3 = New Point((pBezier3.Location.X + offsetLeft) / ZoomLevel, (pBezier3.Location.Y + offsetTop) / ZoomLevel)
            pt4 = New Point((pBezier4.Location.X + offsetLeft) / ZoomLevel, (pBezier4.Location.Y + offsetTop) / ZoomLevel)

            ' Bounding box of all four points, padded by LineWidth on the left and top and twice
            ' that on the right and bottom so thick strokes and caps are not cut off. An x range
            ' of 10 to 50 with LineWidth 3 gives lx 7 and lx1 56.
            Dim lx As Integer = Min(pt1.X, pt2.X, pt3.X, pt4.X) - LineWidth
            Dim ly As Integer = Min(pt1.Y, pt2.Y, pt3.Y, pt4.Y) - LineWidth
            Dim lx1 As Integer = Max(pt1.X, pt2.X, pt3.X, pt4.X) + LineWidth * 2
            Dim ly1 As Integer = Max(pt1.Y, pt2.Y, pt3.Y, pt4.Y) + LineWidth * 2

            ' Document position where the preview bitmap is placed.
            tBitmapX = lx
            tBitmapY = ly

            ' The box scaled by zoom; a width of 49 at zoom 2 becomes 98.
            Dim rect1 As Rectangle = New Rectangle(lx * ZoomLevel, ly * ZoomLevel, Abs(lx1 - lx) * ZoomLevel, Abs(ly1 - ly) * ZoomLevel)
            ' Releases the previous preview before a new one replaces it.
            If tBitmap IsNot Nothing Then tBitmap.Dispose()
            ' ToBounds keeps each side at least 1, so an empty box still yields a valid bitmap.
            tBitmap = New Bitmap(ToBounds(rect1.Width, 1, Integer.MaxValue), ToBounds(rect1.Height, 1, Integer.MaxValue))

            Using g As Graphics = Graphics.FromImage(tBitmap)
                g.Clear(Color.Transparent)

                ' With two-colour drawing, a background-colour curve of the same width is drawn
                ' first and the foreground curve on top of it.
                If TwoColorBorderFill Then
                    Using p As Pen = New Pen(GetCurrentDrawingColorForPixels(PaintBackgroundColor), LineWidth)
                        ' Points are shifted by (lx, ly) so the curve is drawn relative to the
                        ' preview bitmap's origin.
                        g.DrawBezier(p, pt1 - New Point(lx, ly), pt2 - New Point(lx, ly), pt3 - New Point(lx, ly), pt4 - New Point(lx, ly))
                    End Using
                End If

                ' Only the foreground curve takes the pen caps and dash style.
                Using p As Pen = New Pen(GetCurrentDrawingColorForPixels(PaintForegroundColor), LineWidth)
                    p.StartCap = pPen.StartCap
                    p.EndCap = pPen.EndCap
                    p.DashStyle = PaintDashStyle
                    g.DrawBezier(p, pt1 - New Point(lx, ly), pt2 - New Point(lx, ly), pt3 - New Point(lx, ly), pt4 - New Point(lx, ly))
                End Using
            End Using

            ' Normally just the paint area is invalidated, and Update forces that repaint at once;
            ' the debug flag falls back to a full RefreshPaintArea.
            If DebugDisableHighPerformanceRedraw Then
                RefreshPaintArea()
            Else
                picPaintArea.Invalidate()
                picPaintArea.Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the Bezier curve.
    ''' </summary>
    Private Sub pBezier_MouseUp(sender As Object, e As MouseEventArgs) Handles pBezier4.MouseUp, pBezier3.MouseUp, pBezier2.MouseUp, pBezier1.MouseUp
        ' Clearing the flag ends the drag, so later MouseMove events on the handles do nothing.
        IsMouseDown = False
        RefreshPaintArea()
    End Sub

    ''' <summary>
    ''' Swaps the alpha channel with the layer mask.
    ''' </summary>
    Public Sub SwapAlphaAndMask()
        ' With a visible selection, a missing selection mask is first created as an all-white
        ' bitmap the size of the selection image.
        If picSelection.Visible Then
            If SelectionMask Is Nothing Then
                SelectionMask = New Bitmap(picSelection.Image.Width, picSelection.Image.Height)
                Dim g As Graphics = Graphics.FromImage(SelectionMask)
                g.Clear(Color.White)
                g.Dispose()
            End If
            SwapAlphaMask(picSelection.Image, SelectionMask)
            picSelection.Refresh()
        Else
            ' Without a selection, nothing happens unless the active layer has a mask.
            If ActiveLayer.Mask IsNot Nothing Then
                SwapLayerAlphaMask(ActiveLayer, False)
                RefreshPaintArea()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the appropriate color channel.
    ''' </summary>
    Public Sub PickChannels(Channels As NPSChannelSelection)
        If IsSelectionActive Then
            ' VB converts True to -1, so -CInt(flag) is 1 for a kept channel and 0 for a dropped
            ' one on the diagonal. The last row is the translation: a kept alpha has scale 1 and
            ' offset 1+(-1) = 0, while a dropped alpha has scale 0 and offset 1, giving full
            ' opacity. With only Red picked, (200,100,50,128) becomes (200,0,0,255).
            Dim NewMatrix As ColorMatrix = New ColorMatrix(
                    New Single()() {New Single() {-CInt(Channels.Red), 0, 0, 0, 0},
                                    New Single() {0, -CInt(Channels.Green), 0, 0, 0},
                                    New Single() {0, 0, -CInt(Channels.Blue), 0, 0},
                                    New Single() {0, 0, 0, -CInt(Channels.Alpha), 0},
                                    New Single() {0, 0, 0, 1 + CInt(Channels.Alpha), 1} _
                                    })
            ' Unless the mask is kept, the selection mask and its outline points are discarded.
            If Channels.Mask = False Then
                SelectionMask = Nothing
                SelectionPoints.Clear()
            End If
            Dim nbmp As Bitmap = ApplyColorMatrix(picSelection.Image, NewMatrix)
            Dim g As Graphics = Graphics.FromImage(picSelection.Image)
            ' The undo step is recorded before the selection image is overwritten.
            SetUndoStep("Pick Color Channels")
            ' Clearing first means transparent pixels in the result replace the old pixels instead
            ' of blending over them.
            g.Clear(Color.Transparent)
            g.DrawImageUnscaled(nbmp, New Point(0, 0))
            g.Dispose()
            nbmp.Dispose()
            picSelection.Refresh()
        Else
            ' Without an active selection, the layer overload runs and records undo.
            PickChannels(ActiveLayer, Channels, False)
        End If
    End Sub

    ''' <summary>
    ''' Picks the appropriate color channel.
    ''' </summary>
    Public Sub PickChannels(Layer As NPSLayer, Channels As NPSChannelSelection, Optional NoUndo As Boolean = False)
        Dim NewMatrix As ColorMatrix = New ColorMatrix(
                    New Single()() {New Single() {-CInt(Channels.Red), 0, 0, 0, 0},
                                    New Single() {0, -CInt(Channels.Green), 0, 0, 0},
                                    New Single() {0, 0, -CInt(Channels.Blue), 0, 0},
                                    New Single() {0, 0, 0, -CInt(Channels.Alpha), 0},
                                    New Single() {0, 0, 0, 1 + CInt(Channels.Alpha), 1} _
                                    })
        ' Groups the mask deletion and the layer replacement into one undo step; with NoUndo, the
        ' replacement gets an empty label.
        If NoUndo = False Then
            BeginMultiUndoStep("Pick Channels")
        End If
        If Channels.Mask = False Then
            DeleteLayerMask(Layer, NoUndo)
        End If
        Dim nbmp As Bitmap = ApplyColorMatrix(Layer.ImageData, NewMatrix)
        ' The filtered bitmap replaces the layer at its resolved position in the document.
        ReplaceLayer(nbmp, CurrentDocument.ResolvePosition(Layer), If(NoUndo, "", "_Pick Channels"), False)
        If NoUndo = False Then
            EndMultiUndoStep()
        End If
        RefreshPaintArea()
        RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(Layer))
    End Sub

    ''' <summary>
    ''' Makes a transparent layer into an opaque layer by adding the background color as a background.
    ''' </summary>
    Public Sub MakeOpaque()
        'Do some checks...
        If IsSelectionActive = False Then
            ' Stops without changes when the layer cannot be edited.
            If PromptCanEditLayer(ActiveLayer) = False Then
                Return
            End If
            ' A copy of the original is drawn back over the background fill, so partly transparent
            ' pixels blend onto it; 50% red over white becomes opaque pink.
            Dim tBmp As New Bitmap(ActiveLayer.ImageData)
            SetUndoStep("Make Opaque")

            Using g = Graphics.FromImage(ActiveLayer.ImageData)
                Using b As New SolidBrush(Me.PaintBackgroundColor)
                    g.FillRectangle(b, New Rectangle(0, 0, CurrentDocument.Size.Width, CurrentDocument.Size.Height))
                End Using
                g.DrawImageUnscaled(tBmp, New Point(0, 0))
            End Using

            tBmp.Dispose()
            tBmp = Nothing

            RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
            RefreshPaintArea()
        Else
            ' Same compositing for the selection image, sized to the selection rather than the
            ' document.
            Dim tBmp As New Bitmap(picSelection.Image)
            Dim g As Graphics = Graphics.FromImage(picSelection.Image)
            g.PixelOffsetMode = PixelOffsetMode.Half
            g.FillRectangle(New SolidBrush(Me.PaintBackgroundColor), New Rectangle(0, 0, picSelection.Image.Width, picSelection.Image.Height))
            g.DrawImageUnscaled(tBmp, New Point(0, 0))
            tBmp.Dispose()
            tBmp = Nothing
            g.Dispose()
            picSelection.Refresh()
            ' Marks the selection as changed, as a move does.
            SelectionMoved = True
        End If
    End Sub

#End Region

#Region "Main Paint Area"


    ''' <summary>
    ''' Clicks on the selection image are not handled.
    ''' </summary>
    Private Sub picSelection_Click(sender As Object, e As EventArgs) Handles picSelection.Click

    End Sub

    ''' <summary>
    ''' On paint.
    ''' </summary>
    Private Sub pnlPaintArea_Paint(sender As Object, e As PaintEventArgs) Handles pnlPaintArea.Paint

    End Sub

    ''' <summary>
    ''' Gets or sets whether to block visual updates or not.
    ''' </summary>
    Public Property BlockVisualUpdates() As Boolean
        Get
            Return _BlockVisualUpdates
        End Get
        Set(value As Boolean)
            ' The event is raised on every set, even when the value is unchanged, so listeners can
            ' defer or resume redraws.
            _BlockVisualUpdates = value
            RaiseEvent RequestDeferVisualUpdates(Me, New VisualUpdateEventArgs(_BlockVisualUpdates))
        End Set
    End Property


#End Region

#Region "Miscellaneous"

    ''' <summary>
    ''' Gets the document title.
    ''' </summary>
    Public Function GetDocumentTitle() As String
        ' Precedence: a "Title" metadata entry, then a non-empty brush name from the image info;
        ' otherwise, or with no document, an empty string.
        If CurrentDocument Is Nothing Then Return ""
        If CurrentDocument.Metadata.ContainsKey("Title") Then Return CurrentDocument.Metadata("Title")
        If CurrentDocument.ImageInfo IsNot Nothing Then
            If CurrentDocument.ImageInfo.BrushInfoHeader.BrushName <> "" Then Return CurrentDocument.ImageInfo.BrushInfoHeader.BrushName
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Does a random draw on the document.
    '''  -HIDDEN!-
    ''' </summary>
    Public Sub DebugRandomDraw()

        Randomize()
        ' Val reads the leading number of the input, so non-numeric text gives 0.
        Dim Count As Integer = Val(InputBox("Enter the number of random operations you would like to perform.", "Random Draw", "100"))
        Dim StartTime As Long = Now.Ticks \ TimeSpan.TicksPerMillisecond
        Dim CX As Integer = Rnd() * picPaintArea.Width
        Dim CY As Integer = Rnd() * picPaintArea.Height

        ' The loop runs Count+1 times; an entry of 100 performs 101 operations.
        For i = 0 To Count

            CX = Rnd() * picPaintArea.Width
            CY = Rnd() * picPaintArea.Height

            ' Simulates a left click with the current tool at a random point: down, a random
            ' foreground colour, a move and an up at the same spot.
            picPaintArea_MouseDown(picPaintArea, New MouseEventArgs(MouseButtons.Left, 1, CX, CY, 0))
            PaintForegroundColor = Color.FromArgb(Rnd() * 255, Rnd() * 255, Rnd() * 255)
            picPaintArea_MouseMove(picPaintArea, New MouseEventArgs(MouseButtons.Left, 1, CX, CY, 0))
            picPaintArea_MouseUp(picPaintArea, New MouseEventArgs(MouseButtons.Left, 1, CX, CY, 0))
            ' Status and DoEvents run every 10th iteration, or on every iteration when Count is
            ' under 250, so the UI stays responsive during long runs.
            If i Mod 10 = 0 Or Count < 250 Then
                UpdateStatus("Performing random drawing operation " & i & " of " & Count)
                System.Windows.Forms.Application.DoEvents()
            End If

        Next

        ' Elapsed time in milliseconds from the start tick count.
        Dim msTime As Long = (Now.Ticks \ TimeSpan.TicksPerMillisecond) - StartTime
        MsgBoxEx("Completed " & Count & " operations in " & msTime & " milliseconds", MsgBoxStyle.Information, Nothing)
        UpdateStatus("Ready")

    End Sub

    Private Sub NPSCanvas_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub

#End Region

    ''' <summary>
    ''' Resizes the canvas by one pixel when an arrow key is released while SHIFT is held.
    ''' </summary>
    Private Sub NPSCanvas_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Only acts while Shift is held; 640×480 with Down becomes 640×481.
        If My.Computer.Keyboard.ShiftKeyDown Then
            Dim CurrentSize = CurrentDocument.BackgroundLayer.ImageData.Size
            Select Case e.KeyCode
                Case Keys.Up
                    CurrentSize.Height -= 1
                Case Keys.Down
                    CurrentSize.Height += 1
                Case Keys.Left
                    CurrentSize.Width -= 1
                Case Keys.Right
                    CurrentSize.Width += 1
                Case Else
                    ' Keys other than the four arrows leave the canvas unchanged.
                    Exit Sub
            End Select
            ' Fill for added area: white in Visible mode, the background colour in Keyed mode,
            ' transparent otherwise.
            Dim fgc As Color = Color.Transparent
            Select Case TransparencyEditingMode
                Case NPSTransparencyEditingMode.Visible
                    fgc = Color.White
                Case NPSTransparencyEditingMode.Keyed
                    fgc = PaintBackgroundColor
            End Select

            ' Anchoring TopLeft means rows and columns are added or removed at the right and
            ' bottom edges.
            ResizeCanvas(CurrentSize.Width, CurrentSize.Height, NPSImageUnits.Pixels, ContentAlignment.TopLeft, fgc, False)
        End If
    End Sub

End Class
