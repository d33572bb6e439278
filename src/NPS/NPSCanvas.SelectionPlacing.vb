' Commits, discards and inverts the canvas's floating selection, and stamps texture-brush dabs.
' The selection lives in picSelection, whose position and size are in zoomed screen pixels and are
' divided by ZoomLevel to get document pixels. ComposeSelection blends the selection image with
' the active-layer pixels beneath it through SelectionMask. PlaceSelection draws that result into
' the layer and then resets picSelection, SelectionMask, SelectionPoints and
' ActiveLayerPreSelectionData. ClearSelection resets the same state without drawing, and
' InvertSelection chains PlaceSelection, MakeSelection and a rebuilt mask.
#Region "Imports"

Imports Zentavia.NPS.mdlMath

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

#End Region ' Imports

Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl

#Region "Common Declarations"

#Region "Variables"

    'Selection

    Private LastTextureStampX As Integer
    ''' <summary>
    ''' Together with LastTextureStampX, holds the position of the last texture stamp rounded to
    ''' whole pixels; a BeginDraw call seeds it with the stroke's start.
    ''' </summary>
    Private LastTextureStampY As Integer

#End Region ' Variables

#Region "Events"

#End Region ' Events

#End Region ' Common Declarations

#Region "Selections"

    ''' <summary>
    ''' Draws the composed selection into ActiveLayer.ImageData and then tears down the floating
    ''' selection. NoUndo skips both the undo step and the compositing-mode reset, which
    ''' InvertSelection relies on when it places the selection only to select again. Nothing happens
    ''' unless picSelection is visible and holds an image.
    ''' </summary>
    Public Sub PlaceSelection(Optional NoUndo As Boolean = False)

        If picSelection.Visible AndAlso picSelection.Image IsNot Nothing Then
            ' If PromptCanEditLayer returns False, the method leaves before touching any state, so
            ' the selection stays floating.
            If SelectionModifiesImage AndAlso Not PromptCanEditLayer(ActiveLayer) Then
                Return
            End If

            ' The composed bitmap has the selection image's own size; the DrawImage below
            ' stretches it to picSelection's size divided by ZoomLevel, using nearest-neighbour
            ' sampling so scaled pixels keep hard edges.
            Dim SelectionImage As Bitmap = ComposeSelection()
            Dim selX As Integer = picSelection.Left / ZoomLevel
            Dim selY As Integer = picSelection.Top / ZoomLevel
            Dim selWidth As Integer = picSelection.Width / ZoomLevel
            Dim selHeight As Integer = picSelection.Height / ZoomLevel

            ' The undo step is recorded before drawing. It passes the stored
            ' ActiveLayerPreSelectionData when present and otherwise records a plain named step.
            If Not NoUndo And SelectionModifiesImage Then

                If ActiveLayerPreSelectionData IsNot Nothing Then
                    SetUndoStep("Place Selection", -2, NPSUndoAction.ImageData, ActiveLayerPreSelectionData, False)
                Else
                    DebMsg("Cannot undo pre-selection data", NPSDebugMessageType.Warning)
                    'Should this be allowed?
                    SetUndoStep("Place Selection")
                End If

                IsImageModified = True

            End If

            Using g = Graphics.FromImage(ActiveLayer.ImageData)
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                ' Overwrite replaces the layer pixels including their transparency, while any
                ' other mode alpha-blends the selection over them.
                If SelectionCompositingMode = NPSCompositingMode.Overwrite Then
                    g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
                Else
                    g.CompositingMode = Drawing2D.CompositingMode.SourceOver
                End If

                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                ' The destination is in layer-local pixels: the zoomed position is divided by
                ' ZoomLevel and the layer Location is subtracted. For example, Left 40 at
                ' ZoomLevel 4 on a layer at X 3 lands at x 7.
                g.DrawImage(SelectionImage, New Rectangle(picSelection.Left / ZoomLevel - ActiveLayer.Location.X, picSelection.Top / ZoomLevel - ActiveLayer.Location.Y, picSelection.ClientRectangle.Width / ZoomLevel, picSelection.ClientRectangle.Height / ZoomLevel), 0, 0, picSelection.Image.Width, picSelection.Image.Height, GraphicsUnit.Pixel)
            End Using
            ' The composed bitmap belongs to this method and is disposed as soon as it has been
            ' drawn.
            SelectionImage.Dispose()

            ActiveLayerPreSelectionData = Nothing
            picSelection.Image = Nothing
            SelectionMask = Nothing
            Dim PlacedSize As Size = picSelection.Size
            picSelection.Width = 0
            picSelection.Height = 0
            ' The reset is skipped when ResetSelectionCompositingMode holds -1.
            If Not NoUndo AndAlso ResetSelectionCompositingMode <> CType(-1, NPSCompositingMode) Then
                Me.SetSelectionCompositingMode(ResetSelectionCompositingMode)
            End If
            DrawSelectionPoints(0, 0, 0, 0, False, False)
            DrawSelectionRectangle(0, 0, 0, 0)
            SelectionPoints.Clear()
            ' Invalidate followed by Update repaints the paint area at once, before picSelection
            ' is hidden.
            picPaintArea.Invalidate()
            picPaintArea.Update()
            picSelection.Visible = False
            ' The size was taken before it was reset, so listeners receive the placed size.
            RaiseEvent ObjectPlaced(Me, New ObjectMovedResizedEventArgs("Selection", picSelection.Location, PlacedSize))

        End If

    End Sub

    ''' <summary>
    ''' Turns the floating selection into a new layer directly above the active one, at the
    ''' selection's document position, instead of drawing it into the active layer. The layer
    ''' receives a clone of the raw selection image rather than the ComposeSelection blend, and the
    ''' mask becomes the layer's own mask.
    ''' </summary>
    Public Sub AddLayerFromSelection(Optional Name As String = "")

        If picSelection.Visible AndAlso picSelection.Image IsNot Nothing Then

            Dim newBitmap As Bitmap = picSelection.Image.Clone()
            Dim selX As Integer = picSelection.Left / ZoomLevel
            Dim selY As Integer = picSelection.Top / ZoomLevel
            Dim selWidth As Integer = picSelection.Width / ZoomLevel
            Dim selHeight As Integer = picSelection.Height / ZoomLevel




            ' When the selection does not modify the image and pre-selection data exists, the data
            ' step and the layer creation are grouped into one multi-step undo. Otherwise they are
            ' recorded separately, and the data step is recorded only if data exists. The index
            ' passed is the current layer count.
            If Not SelectionModifiesImage And ActiveLayerPreSelectionData IsNot Nothing Then
                BeginMultiUndoStep("New Layer from Selection")
                SetUndoStep("NewLayer.Delete Selection", -2, NPSUndoAction.ImageData, ActiveLayerPreSelectionData, False)
                SetUndoStep("NewLayer.New Layer from Selection", CurrentDocument.Layers.Count, NPSUndoAction.LayerCreate, "", False)
                EndMultiUndoStep()
            Else
                If ActiveLayerPreSelectionData IsNot Nothing Then
                    SetUndoStep("Implicitly Delete Selection", -2, NPSUndoAction.ImageData, ActiveLayerPreSelectionData, False)
                End If
                SetUndoStep("New Layer from Selection", CurrentDocument.Layers.Count, NPSUndoAction.LayerCreate, "", False)
            End If

            Dim newLayer As New NPSLayer(newBitmap)
            newLayer.Location = New Point(selX, selY)
            newLayer.Name = Name
            ' An indexed active layer passes its palette state on as new List and Dictionary
            ' copies and a PaletteQuantizer built from the old one, so list and index edits on one
            ' layer leave the other unchanged.
            If ActiveLayer.ColorMode = NPSLayerColorMode.Indexed Then
                newLayer.ColorMode = NPSLayerColorMode.Indexed
                newLayer.PaletteQuantizer = New PaletteQuantizer(ActiveLayer.PaletteQuantizer)
                newLayer.PaletteIndex = New Dictionary(Of Integer, Integer)(ActiveLayer.PaletteIndex)
                newLayer.Palette = New List(Of Color)(ActiveLayer.Palette)
            End If
            ' ResolvePosition(ActiveLayer) + 1 places the new layer directly after the active one
            ' in the document's layer order.
            CurrentDocument.InsertLayer(newLayer, CurrentDocument.ResolvePosition(ActiveLayer) + 1)

            If SelectionMask IsNot Nothing Then
                newLayer.Mask = New FastBitmap(SelectionMask)
            End If

            RaiseEvent LayerListUpdated(Me, New EventArgs())
            ' ClearSelection runs only after the mask has been copied. LayerDataUpdated still
            ' reports the previous active layer, because SetActiveLayer switches to newLayer
            ' afterwards.
            ClearSelection()
            RaiseEvent LayerDataUpdated(Me, New LayerEventArgs(ActiveLayer))
            SetActiveLayer(newLayer, False)
        End If

    End Sub

    ''' <summary>
    ''' With ScaleForDisplay, the composed area is picSelection's size divided by ZoomLevel;
    ''' otherwise it is the selection image's own size. For example, a picSelection 100 wide at
    ''' ZoomLevel 2 gives width 50, even if the image is 80 wide.
    ''' </summary>
    Private Function ComposeSelection(Optional ScaleForDisplay As Boolean = False) As Bitmap

        Dim ClipRectangle As Rectangle

        If ScaleForDisplay Then
            ClipRectangle = New Rectangle(0, 0, picSelection.Width / ZoomLevel, picSelection.Height / ZoomLevel)
        Else
            ClipRectangle = New Rectangle(0, 0, picSelection.Image.Width, picSelection.Image.Height)
        End If

        Return ComposeSelection(ClipRectangle, ScaleForDisplay)

    End Function

    Private Function ComposeSelection(ClipRectangle As Rectangle, Optional ScaleForDisplay As Boolean = False) As Bitmap

        Return ComposeSelectionOld(ClipRectangle, ScaleForDisplay)

    End Function

    ''' <summary>
    ''' Blends the selection image over the active-layer pixels beneath it, limited to ClipRectangle
    ''' in selection coordinates, and returns a new bitmap that the caller must dispose. Three
    ''' equally sized 32-bit buffers are read as Integers and combined index by index: the layer
    ''' pixels, the selection pixels and, when SelectionMask exists, the mask weights.
    ''' </summary>
    Private Function ComposeSelectionOld(ClipRectangle As Rectangle, Optional ScaleForDisplay As Boolean = False) As Bitmap

        Dim selDestRect As New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height)
        Dim selSrcRect As New Rectangle(ClipRectangle.X, ClipRectangle.Y, ClipRectangle.Width, ClipRectangle.Height)

        Dim ReturnImage As New Bitmap(selDestRect.Width, selDestRect.Height)

        Using g As Graphics = Graphics.FromImage(ReturnImage)
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            ' The source rectangle turns the selection's zoomed position into document pixels,
            ' adds the clip offset and subtracts the layer Location to read layer-local pixels.
            g.DrawImage(ActiveLayer.ImageData, selDestRect, New Rectangle(picSelection.Left / ZoomLevel + ClipRectangle.X - ActiveLayer.Location.X, picSelection.Top / ZoomLevel + ClipRectangle.Y - ActiveLayer.Location.Y, selDestRect.Width, selDestRect.Height), GraphicsUnit.Pixel)
        End Using

        Dim Bm1Data = ReturnImage.LockBits(New Rectangle(0, 0, ReturnImage.Width, ReturnImage.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

        ' Stride divided by 4 counts the Integers in a buffer. Because VB arrays are declared by
        ' upper bound, each array holds one element beyond the copied range; the loop processes
        ' it, but it is never copied back. Bm2 and Bm3 share ReturnImage's size, so index i
        ' addresses the same pixel in all three.
        Dim BmLength As Integer = Bm1Data.Stride * Bm1Data.Height \ 4
        Dim BmBytes1(BmLength) As Integer
        Marshal.Copy(Bm1Data.Scan0, BmBytes1, 0, BmLength)

        Dim Bm2 As New Bitmap(ReturnImage.Width, ReturnImage.Height)
        Dim TempImage As Bitmap
        If ScaleForDisplay Then
            ' For display, the selection image is resized with nearest-neighbour sampling to its
            ' on-canvas document size, so selSrcRect addresses that resized copy.
            TempImage = ResizeImage(picSelection.Image, picSelection.Width / ZoomLevel, picSelection.Height / ZoomLevel, InterpolationMode.NearestNeighbor)
        Else
            TempImage = picSelection.Image
        End If
        Using g As Graphics = Graphics.FromImage(Bm2)
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            g.DrawImage(TempImage, selDestRect, selSrcRect, GraphicsUnit.Pixel)
        End Using

        Dim Bm2Data = Bm2.LockBits(New Rectangle(0, 0, Bm2.Width, Bm2.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

        Dim BmBytes2(BmLength) As Integer
        Marshal.Copy(Bm2Data.Scan0, BmBytes2, 0, BmLength)

        Dim ScaleSelection As Boolean
        ScaleSelection = SelectionMask IsNot Nothing
        Dim Bm3 As Bitmap = Nothing
        Dim Bm3Data As System.Drawing.Imaging.BitmapData = Nothing
        Dim BmBytes3((-1)) As Integer 'arbitrary value to appease the compiler
        If ScaleSelection Then
            Bm3 = New Bitmap(ReturnImage.Width, ReturnImage.Height)
            Using g = Graphics.FromImage(Bm3)
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                If Not ScaleForDisplay Then
                    g.DrawImage(SelectionMask, selDestRect, selSrcRect, GraphicsUnit.Pixel)
                Else
                    ' Gray clears the mask buffer to 128, so any area the scaled mask does not
                    ' reach blends half selection and half layer.
                    g.Clear(Color.Gray)
                    Dim HRatio As Double = TempImage.Width / picSelection.Image.Width
                    Dim VRatio As Double = TempImage.Height / picSelection.Image.Height
                    ' When the display copy is enlarged in either direction, the mask is stretched
                    ' by the same ratios; when it is shrunk in both, the whole mask is squeezed to
                    ' fit Bm3.
                    If HRatio >= 1 OrElse VRatio >= 1 Then
                        g.DrawImage(SelectionMask, New Rectangle(0, 0, selDestRect.Width * HRatio, selDestRect.Height * VRatio), selSrcRect, GraphicsUnit.Pixel)
                    Else
                        g.DrawImage(SelectionMask, New Rectangle(0, 0, Bm3.Width, Bm3.Height), New Rectangle(0, 0, SelectionMask.Width, SelectionMask.Height), GraphicsUnit.Pixel)
                    End If
                End If
            End Using
            Bm3Data = Bm3.LockBits(New Rectangle(0, 0, Bm3.Width, Bm3.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)

            Dim Bm3Length As Integer = Bm3Data.Stride * Bm3Data.Height \ 4
            ReDim BmBytes3(Bm3Length)
            Marshal.Copy(Bm3Data.Scan0, BmBytes3, 0, Bm3Length)
        End If



        Dim BackgrColor As Integer = PaintBackgroundColor.ToArgb
        For i As Integer = 0 To BmBytes1.Length - 1

            ' All four bytes are unpacked and blended the same way, so the channel labels do not
            ' change the result.
            Dim A2 As Integer = BmBytes2(i) And &HFF
            Dim R2 As Integer = (BmBytes2(i) >> 8) And &HFF
            Dim G2 As Integer = (BmBytes2(i) >> 16) And &HFF
            Dim B2 As Integer = (BmBytes2(i) >> 24) And &HFF

            Dim A1 As Integer = BmBytes1(i) And &HFF
            Dim R1 As Integer = (BmBytes1(i) >> 8) And &HFF
            Dim G1 As Integer = (BmBytes1(i) >> 16) And &HFF
            Dim B1 As Integer = (BmBytes1(i) >> 24) And &HFF

            If TransparencyEditingMode = NPSTransparencyEditingMode.Keyed Then
                ' In keyed mode, a selection pixel exactly equal to PaintBackgroundColor, alpha
                ' included, takes the layer pixel instead, so the background colour shows the
                ' layer through.
                If BmBytes2(i) = BackgrColor Then
                    A2 = A1
                    R2 = R1
                    G2 = G1
                    B2 = B1
                End If
            End If

            If ScaleSelection Then
                ' The weight is the low byte of the mask pixel, which equals the gray level for a
                ' gray mask.
                Dim A3 As Integer = BmBytes3(i) And &HFF

                ' This is a linear blend with weight w: 255 keeps the selection byte and 0 keeps
                ' the layer byte. For example, w 128 with selection 200 over layer 0 gives 25600 \
                ' 255 = 100.
                A1 = (A2 * A3 + A1 * (255 - A3)) \ 255
                R1 = (R2 * A3 + R1 * (255 - A3)) \ 255
                G1 = (G2 * A3 + G1 * (255 - A3)) \ 255
                B1 = (B2 * A3 + B1 * (255 - A3)) \ 255

                BmBytes1(i) = A1 Or (R1 << 8) Or (G1 << 16) Or (B1 << 24)
            Else

                ' Without a mask, each selection pixel replaces the layer pixel outright.
                A1 = A2
                R1 = R2
                G1 = G2
                B1 = B2

                BmBytes1(i) = A1 Or (R1 << 8) Or (G1 << 16) Or (B1 << 24)
            End If
        Next

        ' Only the composed buffer is written back. Bm2 and Bm3 were locked read-only and are
        ' discarded, and TempImage is disposed only when it is a resized copy rather than
        ' picSelection.Image itself.
        Marshal.Copy(BmBytes1, 0, Bm1Data.Scan0, BmLength)
        ReturnImage.UnlockBits(Bm1Data)
        Bm2.UnlockBits(Bm2Data)
        If ScaleSelection AndAlso Bm3 IsNot Nothing Then Bm3.UnlockBits(Bm3Data)
        Bm2.Dispose()
        If Bm3 IsNot Nothing Then Bm3.Dispose()
        If TempImage IsNot picSelection.Image Then TempImage.Dispose()


        BmBytes1 = Nothing
        BmBytes2 = Nothing
        BmBytes3 = Nothing

        Return ReturnImage


    End Function

    ''' <summary>
    ''' Drops the floating selection without writing it to the layer or recording undo. Unlike
    ''' PlaceSelection, it always attempts the compositing-mode reset and raises no event.
    ''' </summary>
    Public Sub ClearSelection()

        DrawSelectionPoints(0, 0, 0, 0, False, False)
        DrawSelectionRectangle(0, 0, 0, 0)

        ActiveLayerPreSelectionData = Nothing
        picSelection.Image = Nothing
        SelectionMask = Nothing
        picSelection.Width = 0
        picSelection.Height = 0
        picSelection.Visible = False

        SelectionPoints.Clear()

        If ResetSelectionCompositingMode <> CType(-1, NPSCompositingMode) Then
            Me.SetSelectionCompositingMode(ResetSelectionCompositingMode)
        End If

    End Sub

    ''' <summary>
    ''' Resets the text preview in picText and the shared selection outline, leaving picSelection
    ''' untouched.
    ''' </summary>
    Public Sub ClearText()

        DrawSelectionPoints(0, 0, 0, 0, False, False)
        DrawSelectionRectangle(0, 0, 0, 0)

        picText.Image = Nothing
        picText.Width = 0
        picText.Height = 0
        picText.Visible = False

        SelectionPoints.Clear()

    End Sub

    ''' <summary>
    ''' Builds a fully white mask at the selection image's size, which gives every pixel full weight
    ''' in ComposeSelection, and replaces the outline with the image's four corners.
    ''' </summary>
    Private Sub CreateRectangularSelectionMask()

        SelectionMask = New Bitmap(picSelection.Image.Width, picSelection.Image.Height)
        Using g As Graphics = Graphics.FromImage(SelectionMask)
            g.Clear(Color.White)
        End Using

        SelectionPoints.Clear()
        SelectionPoints.Add(New Point(0, 0))
        ' These corners, like the mask, use the image's own size (the outline is drawn zoomed).
        SelectionPoints.Add(New Point(picSelection.Image.Width, 0))
        SelectionPoints.Add(New Point(picSelection.Image.Width, picSelection.Image.Height))
        SelectionPoints.Add(New Point(0, picSelection.Image.Height))

    End Sub

    ''' <summary>
    ''' Swaps selected and unselected areas. It saves the mask, image, position and outline, places
    ''' the selection without undo, selects the whole document and draws the saved image back at the
    ''' saved position with its mask applied. The new mask is white everywhere except the old area,
    ''' which holds the inverted old mask, so formerly fully selected pixels get weight 0.
    ''' </summary>
    Public Sub InvertSelection()

        ' A rectangular selection has no mask yet, so one is created first to have something to
        ' invert.
        If SelectionMask Is Nothing Then
            CreateRectangularSelectionMask()
        End If

        Dim SelectionMaskCopy As New Bitmap(SelectionMask)
        Dim SelectionImageCopy As New Bitmap(picSelection.Image)
        Dim CopyLocation As Point = GetSelectionBounds().Location
        Dim DocumentPoints = New List(Of Point)(SelectionPoints)

        PlaceSelection(True)

        MakeSelection(0, 0, CurrentDocument.Size.Width, CurrentDocument.Size.Height, Nothing, False, False, Nothing)

        Using g As Graphics = Graphics.FromImage(ActiveLayer.ImageData)
            g.DrawImageUnscaled(mdlGraphics.ComposeMask(SelectionImageCopy, SelectionMaskCopy), CopyLocation)
        End Using

        SelectionMask = New Bitmap(CurrentDocument.Size.Width, CurrentDocument.Size.Height)
        Dim gr As Graphics = Graphics.FromImage(SelectionMask)
        gr.Clear(Color.White)

        SelectionMaskCopy = mdlGraphics.InvertColors(SelectionMaskCopy)
        gr.DrawImageUnscaled(SelectionMaskCopy, CopyLocation)
        gr.Dispose()

        SelectionPoints.Clear()

#Disable Warning BC42016
        Dim TopLeftPoint As Point = mdlMath.GetTopLeftPoint(DocumentPoints.ToArray)
#Enable Warning BC42016

        For Each p In DocumentPoints
            ' The saved outline is shifted so that the point from GetTopLeftPoint lands on
            ' CopyLocation while the other points keep their offsets. For example, with top-left
            ' (5,5) and CopyLocation (30,20), the point (15,5) becomes (40,20).
            SelectionPoints.Add(New Point(p.X - TopLeftPoint.X + CopyLocation.X, p.Y - TopLeftPoint.Y + CopyLocation.Y))
        Next

        picSelection.Refresh()

    End Sub


#End Region ' Selections

#Region "Drawing"

    ''' <summary>
    ''' Stamps one LineWidth-sized square or circle filled with CurTextureBrushImage onto pGraphics.
    ''' A TextureBrush tiles from the graphics origin, so successive stamps show one continuous
    ''' texture instead of restarting at each dab.
    ''' </summary>
    Private Sub DrawTextureBrush(drawX As Single, drawY As Single, BeginDraw As Boolean, Optional IsRound As Boolean = False)

        If BeginDraw Then
            LastTextureStampX = drawX
            LastTextureStampY = drawY
        End If

        Dim TempImage As Bitmap
        TempImage = CurTextureBrushImage
        ' Shifting by half the width centres the stamp; for example, LineWidth 6 at x 10 fills x 7
        ' to 13.
        If LineWidth > 1 Then
            drawX -= LineWidth / 2
            drawY -= LineWidth / 2
        End If

        Dim TempBrush As New TextureBrush(TempImage)

        ' At LineWidth 1, IsRound is ignored and a square is filled.
        If Not IsRound Or LineWidth = 1 Then
            pGraphics.FillRectangle(TempBrush, New Rectangle(drawX, drawY, LineWidth, LineWidth))
        Else
            pGraphics.FillEllipse(TempBrush, New Rectangle(drawX, drawY, LineWidth, LineWidth))
        End If
        TempBrush.Dispose()

        ' The last stamped position is kept in LastTextureStampX and LastTextureStampY.
        LastTextureStampX = drawX
        LastTextureStampY = drawY

    End Sub


#End Region ' Drawing

End Class
