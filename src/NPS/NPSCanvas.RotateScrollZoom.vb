Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Net.WebRequestMethods
Imports System.Text.Json
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports KGySoft.Drawing.Magnify
Imports KGySoft.Threading
Imports Microsoft.Win32
Imports Zentavia.NPS.mdlTextTool
Imports NPS.NPSFileFormat
Imports NPSShared
Imports NPSShared.Pipes

Partial Public Class NPSCanvas
    Inherits UserControl

    Public Sub SimpleRotateActiveLayer(RotateDirection As mdlGraphics.NPSImageRotateDirection)
        ' Both prompts run before anything changes. Declining either leaves the layer untouched.
        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        If PromptRasterizeText() = False Then Exit Sub
        Dim rot As System.Drawing.RotateFlipType
        Dim ui_name As String = "Rotate"
        Dim _dimensions As Size
        ' A visible floating selection is rotated on its own. Otherwise the whole active layer is
        ' rotated.
        If picSelection.Visible Then
            _dimensions = picSelection.Image.Size
        Else
            _dimensions = CurrentDocument.Size
        End If
        Dim NewHeight, NewWidth As Integer
        Select Case RotateDirection
            Case mdlGraphics.NPSImageRotateDirection.Deg_90
                ' A quarter turn swaps the sides. A 200x100 selection becomes 100x200.
                NewWidth = _dimensions.Height
                NewHeight = _dimensions.Width
                rot = RotateFlipType.Rotate90FlipNone
                ui_name = "Rotate 90° Clockwise"
            Case mdlGraphics.NPSImageRotateDirection.Deg_180
                NewWidth = _dimensions.Width
                NewHeight = _dimensions.Height
                rot = RotateFlipType.Rotate180FlipNone
                ui_name = "Rotate 180°"
            Case mdlGraphics.NPSImageRotateDirection.Deg_270
                NewWidth = _dimensions.Height
                NewHeight = _dimensions.Width
                rot = RotateFlipType.Rotate270FlipNone
                ui_name = "Rotate 90° Counterclockwise"
        End Select
        If picSelection.Visible = False Then
            Dim new_data As Bitmap = mdlGraphics.RotateFlipImage(ActiveLayer.ImageData, rot)
            ' The mask is rotated the same way so it stays aligned with the layer. When the layer
            ' has no mask, Nothing is passed.
            Dim new_mask As Bitmap = mdlGraphics.RotateFlipImage(ActiveLayer.Mask?.ImageData, rot)
            ReplaceActiveLayer(new_data, new_mask, ui_name, False)
        Else
            picSelection.Image.RotateFlip(rot)
            If SelectionMask IsNot Nothing Then
                SelectionMask.RotateFlip(rot)
                ' The stored outline points are in pre-rotation coordinates, so they are dropped
                ' rather than kept misaligned.
                SelectionPoints.Clear()
            End If
            ' The control size is in screen pixels, so the new image size is multiplied by the
            ' zoom.
            picSelection.Width = NewWidth * ZoomLevel
            picSelection.Height = NewHeight * ZoomLevel
            UpdateSelectionAfterMove()
        End If
    End Sub
    Public Sub SkewActiveLayer(skewargs As mdlGraphics.NPSImageSkewArgs)
        Dim new_layer As Bitmap = mdlGraphics.SkewImage(ActiveLayer.ImageData, skewargs)
        Dim new_mask As Bitmap = mdlGraphics.SkewImage(ActiveLayer.Mask?.ImageData, skewargs)
        ReplaceActiveLayer(new_layer, new_mask, "Skew", False)
    End Sub
    Public Sub SkewSelection(skewargs As mdlGraphics.NPSImageSkewArgs)
        Dim new_layer As Bitmap = mdlGraphics.SkewImage(picSelection.Image, skewargs)
        ' Without a mask, a fully white mask of the selection's size is made, so the skew has a
        ' shape to carry.
        If SelectionMask Is Nothing Then
            SelectionMask = New Bitmap(picSelection.Image.Width, picSelection.Image.Height)
            Dim msk = Graphics.FromImage(SelectionMask)
            msk.Clear(Color.White)
            msk.Dispose()
            SelectionPoints.Clear()
        End If
        ' Areas uncovered by the transform are filled black so they fall outside the selection.
        ' Nearest-neighbour sampling keeps the mask edges free of intermediate greys.
        skewargs.FillColor = Color.Black
        skewargs.InterpolationMode = InterpolationMode.NearestNeighbor
        SelectionMask = mdlGraphics.SkewImage(SelectionMask, skewargs)
        Dim SrcImageCenter As Point = New Point(picSelection.Image.Width / 2, picSelection.Image.Height / 2)
        Dim DestImageCenter As Point = New Point(SelectionMask.Width / 2, SelectionMask.Height / 2)
        SelectionPoints.Clear()
        ' The old image is disposed before replacement. The new control image is a separate Bitmap
        ' built from the transformed result.
        picSelection.Image.Dispose()
        picSelection.Image = New Bitmap(new_layer)
        new_layer.Dispose()
        ' A skew or rotation can enlarge the bounds, so the size is taken from the new image.
        picSelection.Width = picSelection.Image.Width * ZoomLevel
        picSelection.Height = picSelection.Image.Height * ZoomLevel
        UpdateSelectionAfterMove()
        Exit Sub
    End Sub
    Public Sub RotateActiveLayer(rotateargs As mdlGraphics.NPSImageRotateArgs)
        If Not PromptCanEditLayer(ActiveLayer) Then Exit Sub
        Dim new_layer As Bitmap = mdlGraphics.RotateImage(ActiveLayer.ImageData, rotateargs)
        Dim new_mask As Bitmap = mdlGraphics.RotateImage(ActiveLayer.Mask?.ImageData, rotateargs)
        ' The angle is part of the name passed on, for example "Rotate 45°".
        ReplaceActiveLayer(new_layer, new_mask, "Rotate " & rotateargs.Angle & "°", False)
    End Sub

    Public Sub RotateSelection(rotateargs As mdlGraphics.NPSImageRotateArgs)
        Dim new_layer As Bitmap = mdlGraphics.RotateImage(picSelection.Image, rotateargs)
        ' A default mask also gets a rectangular outline at the four image corners, so the
        ' rotation below has points to move.
        If SelectionMask Is Nothing Then
            SelectionMask = New Bitmap(picSelection.Image.Width, picSelection.Image.Height)
            Dim msk = Graphics.FromImage(SelectionMask)
            msk.Clear(Color.White)
            msk.Dispose()
            SelectionPoints.Clear()
            SelectionPoints.Add(New Point(0, 0))
            SelectionPoints.Add(New Point(0, picSelection.Image.Height))
            SelectionPoints.Add(New Point(picSelection.Image.Width, picSelection.Image.Height))
            SelectionPoints.Add(New Point(picSelection.Image.Width, 0))
        End If
        rotateargs.FillColor = Color.Black
        rotateargs.InterpolationMode = InterpolationMode.NearestNeighbor
        SelectionMask = mdlGraphics.RotateImage(SelectionMask, rotateargs)
        ' Both corners start at (0,0), so only negative coordinates move the top-left. Positive
        ' offsets are never subtracted.
        Dim SrcTopLeft As Point = New Point(0, 0)
        Dim SrcBottomRight As Point = New Point(0, 0)
        For i = 0 To SelectionPoints.Count - 1
            If SelectionPoints(i).X < SrcTopLeft.X Then SrcTopLeft.X = SelectionPoints(i).X
            If SelectionPoints(i).Y < SrcTopLeft.Y Then SrcTopLeft.Y = SelectionPoints(i).Y
            If SelectionPoints(i).X > SrcBottomRight.X Then SrcBottomRight.X = SelectionPoints(i).X
            If SelectionPoints(i).Y < SrcBottomRight.Y Then SrcBottomRight.Y = SelectionPoints(i).Y
        Next
        ' Point rounds the halves to the nearest even value. A width of 101 gives 50, and 103
        ' gives 52.
        Dim SrcImageCenter As Point = New Point(picSelection.Image.Width / 2, picSelection.Image.Height / 2)
        Dim DestImageCenter As Point = New Point(SelectionMask.Width / 2, SelectionMask.Height / 2)
        'Translate the points so they are consistant with the rotated image
        For i = 0 To SelectionPoints.Count - 1
            Dim TranslatedPoint As Point = New Point(SelectionPoints(i).X - SrcTopLeft.X, SelectionPoints(i).Y - SrcTopLeft.Y)
            ' Each point is rotated about the source centre by the negated angle in radians, to
            ' follow the image rotation.
            SelectionPoints(i) = RotatePoint(TranslatedPoint, -Deg2Rad(rotateargs.Angle), SrcImageCenter)
            ' The rotated image can differ in size, so points are moved from the old centre to the
            ' new one. If a 100x50 source becomes 50x100, the centres (50,25) and (25,50) shift
            ' every point by (-25,+25).
            SelectionPoints(i) = New Point(SelectionPoints(i).X - SrcImageCenter.X + DestImageCenter.X, SelectionPoints(i).Y - SrcImageCenter.Y + DestImageCenter.Y)
        Next
        picSelection.Image.Dispose()
        picSelection.Image = New Bitmap(new_layer)
        new_layer.Dispose()
        picSelection.Width = picSelection.Image.Width * ZoomLevel
        picSelection.Height = picSelection.Image.Height * ZoomLevel
        UpdateSelectionAfterMove()
    End Sub
    ''' <summary>
    ''' Handles scroll events to the canvas.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaintAreaPanel_Scroll(sender As Object, e As ScrollEventArgs) Handles PaintAreaPanel.Scroll
        ' Repaints only when the scroll moves more than one zoomed document pixel. At zoom 4, a
        ' move of 3 screen pixels does not repaint.
        If Math.Abs(e.NewValue - e.OldValue) > ZoomLevel Then RefreshPaintArea()
    End Sub

    Public Sub New()
        ' These fields are assigned before InitializeComponent runs. Keep them ahead of it if its
        ' setup code reads them.
        FormScaleFactor = New SizeF(1.0F, 1.0F)
        CurImageFormat = mdlFileLoading.NPSImageFormat.PNG
        PrintSettings = New System.Drawing.Printing.PrinterSettings()
        PageSettings = New System.Drawing.Printing.PageSettings()
        InitializeComponent()
    End Sub

    Dim InMouseWheelHandler As Boolean

    ''' <summary>
    ''' The base is not called, so the MouseWheel event is not raised and the control's built-in
    ''' wheel scrolling does not run.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MouseWheelHandlerAction(e, ScrollDirection.Vertical)
    End Sub
    Private Sub MouseWheelHandlerAction(e As MouseEventArgs, Direction As ScrollDirection)
        PerformScroll(e.Delta, Direction, False)
    End Sub
    Private Sub PerformScroll(delta As Integer, SourceDirection As ScrollDirection, Optional NoModifiers As Boolean = False)
        If IgnoreScrollEvents Then Exit Sub
        ' A Static local in an instance method keeps its value between calls, separately for each
        ' canvas.
        Static MouseWheelPartialDelta As Integer = 0
        Dim ScrollInertiaDelta As Integer
        'Keep track of the amount of movement of the mouse wheel to deal with rapid scrollings better
        If Math.Abs(MouseWheelPartialDelta) >= 120 Then
            MouseWheelPartialDelta = delta
        Else
            If MouseWheelPartialDelta * delta > 0 Then
                MouseWheelPartialDelta += delta
            Else
                MouseWheelPartialDelta = delta
            End If
        End If
        'Scroll by at least one pixel to make changes
        Dim DeltaDir As Integer = IIf(delta = 0, 0, IIf(delta < 0, -1, 1))
        'Generate the scrolling amount
        Select Case ScrollWheelMode
            Case Is = NPSScrollWheelMode.Disabled
                ' This exits before the modifier keys are read, so the Disabled mode also turns
                ' off the Ctrl, Alt and Shift zoom and width actions.
                Exit Sub
            Case Is = NPSScrollWheelMode.Smooth
                ' Smooth mode scrolls half the wheel delta but never less than one pixel. A delta
                ' of 1 becomes 0 here and is then set to 1.
                ScrollInertiaDelta = delta \ 2
                If ScrollInertiaDelta = 0 Then ScrollInertiaDelta = DeltaDir
            Case Is = NPSScrollWheelMode.Discrete
                If Math.Abs(MouseWheelPartialDelta) >= 120 Then
                    ' Discrete mode moves 60 pixels only on the event that completes a notch and
                    ' does nothing for the partial deltas in between.
                    ScrollInertiaDelta = 120 * DeltaDir / 2
                Else
                    ScrollInertiaDelta = 0
                End If
            Case Is = NPSScrollWheelMode.Absolute
                ' Absolute mode moves a fixed ScrollWheelDelta per event, whatever the size of the
                ' wheel delta.
                ScrollInertiaDelta = ScrollWheelDelta * DeltaDir
        End Select
        'Handle Alt-, Ctrl-, and Shift+wheel actions
        Dim SelectedWheelAction As NPSScrollWheelAction = NPSScrollWheelAction.NormalScroll
        ' Shift is tested last, so it takes precedence over Alt, and Alt over Ctrl, when several
        ' keys are held. NoModifiers ignores all three.
        If Not NoModifiers Then
            If (Control.ModifierKeys And Keys.Control) <> 0 Then SelectedWheelAction = ScrollingCtrlWheelAction
            If (Control.ModifierKeys And Keys.Alt) <> 0 Then SelectedWheelAction = ScrollingAltWheelAction
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then SelectedWheelAction = ScrollingShiftWheelAction
        End If
        'Perform a scrolling action
        Select Case SelectedWheelAction
            Case Is = NPSScrollWheelAction.Disabled
                Exit Sub
            Case Is = NPSScrollWheelAction.NormalScroll
                ScrollBy(ScrollInertiaDelta, SourceDirection)
            Case Is = NPSScrollWheelAction.ForceHorizontal
                ScrollBy(ScrollInertiaDelta, ScrollDirection.Horizontal)
            Case Is = NPSScrollWheelAction.ForceVertical
                ScrollBy(ScrollInertiaDelta, ScrollDirection.Vertical)
            Case Is = NPSScrollWheelAction.Zoom
                ' The sign of the accumulated delta always matches this event's delta. A zero
                ' delta zooms out.
                If MouseWheelPartialDelta > 0 Then
                    ZoomIn()
                Else
                    ZoomOut()
                End If
            Case Is = NPSScrollWheelAction.DrawWidth
                ' Each event changes the width by one, whatever the wheel mode. The width never
                ' drops below 1, and a zero delta counts as an increase.
                If MouseWheelPartialDelta < 0 Then
                    'Decrease the width
                    LineWidth -= 1
                    If LineWidth = 0 Then LineWidth = 1
                    pPen.Width = IIf(pPen.Width - 1 > 0, pPen.Width - 1, 1)
                Else
                    'Increase the width
                    LineWidth += 1
                    pPen.Width += 1
                End If
        End Select
    End Sub

    Private Sub ScrollBy(ScrollAmount As Integer, ScrollDirection As ScrollDirection)
        If ScrollAmount = 0 Then Exit Sub
        Dim pScrollPos As Point = New Point(PaintAreaPanel.AutoScrollPosition.X, PaintAreaPanel.AutoScrollPosition.Y)
        ' With no direction given, scrolling is horizontal only when the canvas plus both
        ' resize-handle margins fits vertically but overflows horizontally.
        If ScrollDirection = 0 Then
            'No scrollbar is showing the scrolling direction, figure it out based on the dimensions of the canvas
            If pnlPaintArea.Height + presizeE.Height * 2 < PaintAreaPanel.ClientSize.Height And pnlPaintArea.Width + presizeE.Width * 2 > PaintAreaPanel.ClientSize.Width Then
                ScrollDirection = NPS.ScrollDirection.Horizontal
            Else
                ScrollDirection = NPS.ScrollDirection.Vertical
            End If
        End If
        'Scroll the canvas by the mouse wheel
        If ScrollDirection = NPS.ScrollDirection.Horizontal Then
            ' The AutoScrollPosition getter returns negated offsets, but the setter takes positive
            ' ones, so the sign is flipped here. For example, a getter value of -200 with an
            ' amount of +60 sets 140, moving 60 pixels toward the top.
            pScrollPos.X = 0 - (pScrollPos.X + ScrollAmount)
            pScrollPos.Y = 0 - pScrollPos.Y
        ElseIf ScrollDirection = NPS.ScrollDirection.Vertical Then
            pScrollPos.X = 0 - pScrollPos.X
            pScrollPos.Y = 0 - (pScrollPos.Y + ScrollAmount)
        End If
        PaintAreaPanel.AutoScrollPosition = pScrollPos
    End Sub
    ''' <summary>
    ''' Sets the scroll position of the canvas.
    ''' </summary>
    ''' <param name="corner">Supplies the target top-left corner for the scroll position.</param>
    ''' <remarks></remarks>
    Sub ScrollTo(corner As Point)
        DebMsg("Scrolling to " & corner.ToString, mdlDebug.NPSDebugMessageType.PlainText)
        ' Converts a document corner to panel pixels. For example, corner (10,20) at zoom 2 with a
        ' presizeNW of 8x8 gives (28,48).
        PaintAreaPanel.AutoScrollPosition =
            New Point(corner.X * ZoomLevel + presizeNW.Width, corner.Y * ZoomLevel + presizeNW.Height)
    End Sub

    ''' <summary>
    ''' Returns the corner of the viewport of the canvas.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetScrollPosition() As Point
        ' This is the inverse of ScrollTo, rounded down to whole document pixels. A getter value
        ' of (-28,-48) with the same settings gives (10,20).
        Return New Point(
            Math.Floor((0 - PaintAreaPanel.AutoScrollPosition.X - presizeNW.Width) / ZoomLevel),
            Math.Floor((0 - PaintAreaPanel.AutoScrollPosition.Y - presizeNW.Height) / ZoomLevel))
    End Function

    ''' <summary>
    ''' The current values for zoom levels.
    ''' </summary>
    ''' <remarks></remarks>
    Public ZoomLevels() As Single = {0.1F, 0.125F, 0.25F, 0.5F, 0.75F, 0.9F, 1.0F, 1.25F, 1.5F, 2.0F, 4.0F, 8.0F, 12.0F, 16.0F, 32.0F}

    Public Function GetMaxValidZoomLevel() As Single
        If IsDocumentOpen = False Then Return 1
        ' Caps zoom so that (width+1)*(height+1)*zoom² stays at or below the constant. A 1000x1000
        ' background gives about 23.15. With no document open, the result is 1.
        Return Math.Sqrt(536870912.0F / ((CurrentDocument.BackgroundLayer.Size.Width + 1) * (CurrentDocument.BackgroundLayer.Size.Height + 1)))
    End Function
    ''' <summary>
    ''' Sets the zoom level for the paint area.
    ''' </summary>
    ''' <param name="NewZoomLevel">Supplies the new canvas zoom level.</param>
    ''' <param name="corner">Supplies the location of the scroll position after zoom.</param>
    ''' <remarks></remarks>
    Sub SetZoomLevel(NewZoomLevel As Single)
        SetZoomLevel(NewZoomLevel, GetScrollPosition)
    End Sub
    Sub SetZoomLevel(NewZoomLevel As Single, corner As Point)
        If Not IsDocumentOpen Then Exit Sub
        Dim MaxValidZoom As Single = GetMaxValidZoomLevel()
        ' When the zoom is clamped, the requested corner is not used. The recursive call keeps the
        ' current scroll position.
        If NewZoomLevel > MaxValidZoom Then
            SetZoomLevel(MaxValidZoom)
            RaiseEvent PaintError(Me, New PaintErrorEventArgs(NPSPaintError.MaxZoomExceeded, ""))
            Exit Sub
        End If
        If Not IsValidImageSize(CurrentDocument.BackgroundLayer.Size.Width * NewZoomLevel, CurrentDocument.BackgroundLayer.Size.Height * NewZoomLevel) Then Throw New ArgumentException("Zoom level exceeds valid image size")
        ' The previous zoom is needed below to turn the overlay controls' screen positions back
        ' into document pixels.
        Dim oldzoom As Double = ZoomLevel
        Static Recovering As Boolean = False
        Try
            SuspendLayoutProperly(PaintAreaPanel.Handle)
            ZoomLevel = NewZoomLevel
            ' ScrollTo runs after this, so the position is applied against the canvas at the new
            ' zoom.
            FitCanvasToDocument(New Size(0, 0), True)
            ScrollTo(corner)
            If picSelection.Visible Then
                ' Each position is rounded to a whole document pixel before rescaling, so overlays
                ' can shift by up to one pixel. For example, Left 30 at zoom 4 gives 7.5, which
                ' rounds to 8 and becomes 16 at zoom 2.
                Dim SelX As Integer = picSelection.Left / oldzoom
                Dim SelY As Integer = picSelection.Top / oldzoom
                Dim SelW As Integer = picSelection.Width / oldzoom
                Dim SelH As Integer = picSelection.Height / oldzoom
                picSelection.Left = SelX * ZoomLevel
                picSelection.Top = SelY * ZoomLevel
                picSelection.Width = SelW * ZoomLevel
                picSelection.Height = SelH * ZoomLevel
                DrawSelectionRectangle(picSelection.Left, picSelection.Top, picSelection.Width, picSelection.Height)
                DrawSelectionPoints(SelX * ZoomLevel, SelY * ZoomLevel, SelW * ZoomLevel, SelH * ZoomLevel, True, True)
                picSelection.Refresh()
            End If
            If picText.Visible Then
                Dim TextX As Integer = picText.Left / oldzoom
                Dim TextY As Integer = picText.Top / oldzoom
                Dim TextW As Integer = picText.Width / oldzoom
                Dim TextH As Integer = picText.Height / oldzoom
                picText.Left = TextX * ZoomLevel
                picText.Top = TextY * ZoomLevel
                picText.Width = TextW * ZoomLevel
                picText.Height = TextH * ZoomLevel
                DrawSelectionPoints(TextX * ZoomLevel, TextY * ZoomLevel, TextW * ZoomLevel, TextH * ZoomLevel, True, True)
                picText.Refresh()
            End If
            If BezierPlaced Then
                pBezier1.Left = pBezier1.Left / oldzoom * ZoomLevel
                pBezier1.Top = pBezier1.Top / oldzoom * ZoomLevel
                pBezier2.Left = pBezier2.Left / oldzoom * ZoomLevel
                pBezier2.Top = pBezier2.Top / oldzoom * ZoomLevel
                pBezier3.Left = pBezier3.Left / oldzoom * ZoomLevel
                pBezier3.Top = pBezier3.Top / oldzoom * ZoomLevel
                pBezier4.Left = pBezier4.Left / oldzoom * ZoomLevel
                pBezier4.Top = pBezier4.Top / oldzoom * ZoomLevel
            End If
            ResumeLayoutProperly(PaintAreaPanel.Handle)
            Me.Refresh()
            RaiseEvent ZoomLevelChanged(Me, New ZoomLevelEventArgs(NewZoomLevel, ZoomMode.Absolute))
            Exit Sub
        Catch ex As Exception
            ShowError("SetZoomLevel", ex, "", "", False, False)
            'Try recovering once.  A failure during recovery is not retried.
            If Not Recovering Then
                Recovering = True
                Try
                    SetZoomLevel(oldzoom)
                Finally
                    Recovering = False
                End Try
            End If
        End Try
    End Sub
    Public Sub AdjustMaxZoom()
        ' Only zoom above 1 is reduced, and only when the paint area has grown past a valid image
        ' size.
        If ZoomLevel <= 1 Then Exit Sub
        If IsValidImageSize(picPaintArea.Width, picPaintArea.Height) Then Exit Sub
        SetZoomLevel(GetMaxValidZoomLevel)
    End Sub
    ''' <summary>
    ''' Increases the zoom of the paint area.
    ''' </summary>
    ''' <remarks></remarks>
    Sub ZoomIn()
        ' ZoomLevels must stay in ascending order for this search. A zoom between two presets
        ' resolves to the lower one and then steps up. For example, 3 goes to 4. A zoom above 32
        ' ends at 32.
        Dim NewZoomLevel As Integer = 0
        Dim z As Single = -1
        For i = LBound(ZoomLevels) To UBound(ZoomLevels)
            z = ZoomLevels(i)
            If Val(z) = ZoomLevel Then Exit For
            If Val(z) > ZoomLevel Then
                NewZoomLevel -= 1
                Exit For
            End If
            NewZoomLevel += 1
        Next
        If z = -1 Then z = 1
        NewZoomLevel += 1
        If NewZoomLevel > UBound(ZoomLevels) Then NewZoomLevel = UBound(ZoomLevels)
        Dim newZ As Single = ZoomLevels(NewZoomLevel)
        Dim newCorner As Point = If(GetZoomCorner(newZ), New Point(0, 0))
        SetZoomLevel(newZ, newCorner)
    End Sub
    Sub ZoomOut()
        Dim NewZoomLevel As Integer
        Dim z As Single = -1
        ' This mirrors ZoomIn from the top of the list. A zoom of 3 resolves to 4 and then steps
        ' down to 2.
        NewZoomLevel = UBound(ZoomLevels)
        For i = UBound(ZoomLevels) To LBound(ZoomLevels) Step -1
            z = ZoomLevels(i)
            If Val(z) = ZoomLevel Then Exit For
            If Val(z) < ZoomLevel Then
                NewZoomLevel += 1
                Exit For
            End If
            NewZoomLevel -= 1
        Next
        If z = -1 Then z = 1
        NewZoomLevel -= 1
        If NewZoomLevel < LBound(ZoomLevels) Then NewZoomLevel = LBound(ZoomLevels)
        Dim newZ As Single = ZoomLevels(NewZoomLevel)
        Dim newCorner As Point = If(GetZoomCorner(newZ), New Point(0, 0))
        SetZoomLevel(newZ, newCorner)
    End Sub

    Private Function GetZoomCorner(nextZoom As Single)
        ' Keeps the point under the cursor centred after the zoom. For example, a cursor at
        ' (400,300) at zoom 1, with an 800x600 view, going to zoom 2 gives a corner of (200,150).
        Dim selectionCenter As New Point(Math.Floor(CursorX / ZoomLevel), Math.Floor(CursorY / ZoomLevel))
        ' The visible span is the smaller of the viewport and the canvas, measured in document
        ' pixels at the new zoom.
        Dim scrollSize As New Size(Math.Min(PaintAreaPanel.ClientRectangle.Width, picPaintArea.Width) / nextZoom, Math.Min(PaintAreaPanel.ClientRectangle.Height, picPaintArea.Height) / nextZoom)
        Return New Point(selectionCenter.X - scrollSize.Width \ 2, selectionCenter.Y - scrollSize.Height \ 2)
    End Function

    'Stores the last invalidated rectangle from the control.
    Dim LastInvalidatedRect As New Rectangle(0, 0, 0, 0)

    ''' <summary>
    ''' The current transparency mode for the background of the canvas.
    ''' </summary>
    ''' <remarks></remarks>
    Public TransBackMode As NPSTransparencyBackgroundMode = NPSTransparencyBackgroundMode.LightChecker

    ''' <summary>
    ''' An array of floats containing the dash sequence to use when in ANT mode.
    ''' </summary>
    ''' <remarks></remarks>
    Dim _PaintDashCustomPattern() As Single = {}

    ''' <summary>
    ''' THe color the rubber band draws with.
    ''' </summary>
    ''' <remarks></remarks>
    Dim rPen As New Pen(Color.Red, 1)

    ''' <summary>
    ''' The current foreground and background colors of the drawing tools.
    ''' </summary>
    ''' <remarks></remarks>
    Public PaintForegroundColor As Color = Color.Black
    Public PaintBackgroundColor As Color = Color.White


    ''' <summary>
    ''' The list of frames to draw on the paint area.  If only one frame is present, then the brush is not animated.
    ''' </summary>
    ''' <remarks></remarks>
    Dim CurBrushFrames As New List(Of Bitmap)

    Dim CurTextureBrush As New NPSTextureBrush
    Dim _CloneSourceDefining As Boolean = False


    Dim CloneSourceDefined As Boolean = False
    Dim CloneSourcePoint As Point
    Dim CloneStarted As Boolean = False
    Dim CloneReferencePoint As Point

    ''' <summary>
    ''' The current mode for the bucket fill tool.
    ''' </summary>
    ''' <remarks></remarks>
    Public BucketFillMode As mdlBucketFill.NPSFillMode = mdlBucketFill.NPSFillMode.Contiguous

    ''' <summary>
    ''' The number of directions to scan in the bucket fill tool.
    ''' This is usually 4 (N,E,S,W), but can be set to 8 (N,NE,E,SE,S,SW,W,NW) as well.
    ''' </summary>
    ''' <remarks></remarks>
    Public BucketFillDirections As Integer = 4

    Public MagicWandFillMode As mdlBucketFill.NPSFillMode = mdlBucketFill.NPSFillMode.Contiguous

    ''' <summary>
    ''' The number of directions to scan in the magic wand tool.
    ''' This is usually 4 (N,E,S,W), but can be set to 8 (N,NE,E,SE,S,SW,W,NW) as well.
    ''' </summary>
    ''' <remarks></remarks>
    Public MagicWandFillDirections As Integer = 4

    Public TextEffect As mdlTextTool.NPSTextEffect = mdlTextTool.NPSTextEffect.None
    Public TextBackground As mdlTextTool.NPSTextBackground = mdlTextTool.NPSTextBackground.Transparent

    Public CurrentTool As NPSDrawingTool = NPSDrawingTool.Pencil
    Public BrushShape As mdlPaintForm.NPSBrushShape = mdlPaintForm.NPSBrushShape.FilledSquare
    Public FillStyle As mdlPaintForm.NPSFillStyle = mdlPaintForm.NPSFillStyle.BorderOnly
    Public AirbrushShape As mdlPaintForm.NPSAirbrushShape = mdlPaintForm.NPSAirbrushShape.SquareNoise
    Public AirbrushIntensity As Integer = 50
    Dim BezierDrawing As Boolean = False
    Dim BezierPlaced As Boolean = False


    ' The points of the current selection, if any.
    Public SelectionPoints As New List(Of Point)
    ' The current selection mask, if any. If this is not set to Nothing, then a selection has been made.
    ' The source copy of the current selection. This is a copy of the clipping surface of the image (the selected area).
    ' A copy of the selection mask.
    Public ResetSelectionCompositingMode As mdlGraphics.NPSCompositingMode = -1

    Public _ZoomLevel As Single = 1
    'The default viewport.
    Dim viewport As New Rectangle
    'The default target for the current zoom.
    Dim curZoom As New Rectangle
    'The pending zoom to be applied.

    ''' <summary>
    ''' Sets whether the scroll lock is on or off.
    ''' </summary>
    ''' <remarks></remarks>
    Public ScrollLock As Boolean = True

    ''' <summary>
    ''' Determines how the scroll wheel behaves in the canvas.
    ''' </summary>
    ''' <remarks></remarks>
    Public ScrollWheelMode As NPSScrollWheelMode = NPSScrollWheelMode.Smooth

    ''' <summary>
    ''' Determines the style in which the selection outline is rendered.
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectionOutlineStyle As NPSSelectionOutlineStyle = NPSSelectionOutlineStyle.Translucent

    ''' <summary>
    ''' Determines the color that will be used to render the selection outline.
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectionOutlineColor As Color = SystemColors.Highlight

    ''' <summary>
    ''' Determines the color that will be used to fill the selection.
    ''' </summary>
    ''' <remarks></remarks>
    Public SelectionFillColor As Color = Color.FromArgb(128, SystemColors.Highlight)

    ''' <summary>
    ''' A queue of layer image data pixels, updated to be used for undo/redo.
    ''' </summary>
    ''' <remarks></remarks>
    Dim UndoImagePixelsList As New Queue(Of Tuple(Of String, Byte(), NPSLayer, Size))
    Public CurrentMultiUndoStep As String = ""
    Public CurrentMultiUndoStepFriendlyName As String = ""

    Public _UndoInProgress As Boolean = False

    Public Sub MarkClean()
        IsImageModified = False
    End Sub
    Public Sub MarkDirty()
        IsImageModified = True
    End Sub
    Private Sub picSelection_DoubleClick(sender As Object, e As EventArgs) Handles picSelection.DoubleClick
        PlaceSelection(False)
    End Sub
End Class
