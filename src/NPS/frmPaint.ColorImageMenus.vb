' Handles the paint window's color swatches and gradient picker, plus the Color, Image and Edit
' menu commands. Most commands follow the same path: confirm that text is rasterized and that the
' active layer or document may be edited, refuse indexed images where the operation needs true
' color, show a dialog, then apply its result to the selection when Canvas.IsSelectionActive is
' true and to the whole active layer otherwise. The foreground and background colors live on
' Canvas and are changed through Canvas.SetPaintColor. RefreshColorDisplay copies those colors
' into the two swatches, quantized to the current color mode and palette, and the gradient strip
' paints from the swatches. Several handlers go through ExecAction with a method's name as a
' string instead of calling the method directly. Status text is set before longer work and put
' back to Ready afterwards.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.Serialization.Formatters.Binary
Imports Zentavia.NPS.Enums
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports KGySoft.Drawing.Imaging
Imports KGySoft.Collections
Imports Microsoft.Win32
Imports Zentavia.NPS.NPS.Tools
Imports Zentavia.NPS.Tools

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

#Region "General UI - Colors"
    ''' <summary>
    ''' Opens the color picker seeded with the fill swatch color and passes the canvas's color mode
    ''' and palette quantizer along. The chosen color goes to Canvas.SetPaintColor with True as the
    ''' second argument, the same pattern RestoreColors uses for the background. The status text
    ''' brackets the modal dialog.
    ''' </summary>
    Private Sub UiColorBackground()
        UpdateStatus("Loading NPS Color Picker...", NPSStatusPanel.Main)
        Canvas.SetPaintColor(ShowColorDialog(picFillColor.BackColor, Me, NPSColorDialogType.None, True, Canvas.GetCurrentColorModeForColorPicker, Canvas.GetCurrentPaletteQuantizer, False), True, False, False)
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End Sub
    ''' <summary>
    ''' With TransparentBack set, neither canvas color changes and only the display refresh can run.
    ''' Otherwise IsBackground picks the background slot and False picks the foreground.
    ''' InternalOnly skips RefreshColorDisplay, so the swatches keep showing the previous colors
    ''' until a later refresh.
    ''' </summary>
    Public Sub SetPaintColorDisplay(Color As Color, Optional IsBackground As Boolean = False, Optional InternalOnly As Boolean = False, Optional TransparentBack As Boolean = False)
        'if not in transparent back mode, set the color on the canvas
        If Not IsBackground And Not TransparentBack Then
            ' Only a foreground change is pushed to the text tool through UpdateTextTool.
            Canvas.PaintForegroundColor = Color
            Canvas.UpdateTextTool()
        ElseIf Not TransparentBack Then
            ' Setting the background leaves the text tool untouched.
            Canvas.PaintBackgroundColor = Color

            If Canvas.TransparencyEditingMode Then
            End If
        End If
        'update the color display areas if doing a full refresh
        If Not InternalOnly Then RefreshColorDisplay()
    End Sub
    'added so the transparent back mode can be exited correctly
    Private Sub RefreshColorDisplay()
        ' Mode and palette are read once so both swatches are quantized the same way. The swatches
        ' show the color as the document can hold it, which may differ from the raw value on
        ' Canvas.
        Dim ColorMode As NPSColorMode = Canvas.GetCurrentColorModeForColorPicker()
        Dim Palette As PaletteQuantizer = Canvas.GetCurrentPaletteQuantizer()
        picForeColor.BackColor = Quantize(Canvas.PaintForegroundColor, ColorMode, True, Palette)
        picFillColor.BackColor = Quantize(Canvas.PaintBackgroundColor, ColorMode, True, Palette)
        picForeColor.Refresh()
        picFillColor.Refresh()
        ' The gradient strip paints from the swatch BackColors, so it is refreshed after both
        ' swatches are set. Refreshed earlier, it would draw the old pair.
        picPGradient.Refresh()
    End Sub

    'The restore colors button (black foreground and white background)
    Private Sub RestoreColors_Click(sender As System.Object, e As System.EventArgs) Handles RestoreColors.Click
        ' Three separate calls: foreground black, background white, then the transparent
        ' background color is reset to Color.Transparent.
        Canvas.SetPaintColor(Color.Black, False, False, False)
        Canvas.SetPaintColor(Color.White, True, False, False)
        Canvas.SetTransparentBackgroundColor(Color.Transparent)
    End Sub

    'Shift colors around (switch foreground and background)
    Private Sub ShiftColors_Click(sender As System.Object, e As System.EventArgs) Handles ShiftColors.Click
        ' Both colors are captured before either is set. The first SetPaintColor overwrites the
        ' foreground, so reading it afterwards would give the background twice.
        Dim OldForeColor As Color = Canvas.PaintForegroundColor
        Dim OldBackColor As Color = Canvas.PaintBackgroundColor
        Canvas.SetPaintColor(OldBackColor, False, False, False)
        Canvas.SetPaintColor(OldForeColor, True, False, False)
    End Sub

    'Supports selecting colors directly off of the spectrum
    Private Sub picPGradient_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles picPGradient.MouseUp
        ' Only release points inside the strip are accepted, including the right and bottom edges.
        ' Releasing after dragging off the control picks nothing.
        If e.X >= 0 AndAlso e.Y >= 0 AndAlso e.X <= picPGradient.Width AndAlso e.Y <= picPGradient.Height Then
            Dim PercentageF As Single
            Dim R, G, B As Byte
            Dim NewColor As Color
            NewColor = Nothing

            'get percetage over, get red blue and green values, get new color
            PercentageF = 1.0F - e.X / picPGradient.Width
            ' PercentageF runs from 1 at the left edge to 0 at the right edge and weights the
            ' foreground against the background. For example, with a width of 100 and X = 25 it is
            ' 0.75, so a foreground red of 200 and a background red of 0 give 200*0.75 + 0*0.25 =
            ' 150. The Single result is converted to Byte on assignment.
            R = Canvas.PaintForegroundColor.R * PercentageF + Canvas.PaintBackgroundColor.R * (1.0F - PercentageF)
            G = Canvas.PaintForegroundColor.G * PercentageF + Canvas.PaintBackgroundColor.G * (1.0F - PercentageF)
            B = Canvas.PaintForegroundColor.B * PercentageF + Canvas.PaintBackgroundColor.B * (1.0F - PercentageF)
            ' Alpha is blended with the same weight as the channels, so a pick between an opaque
            ' and a transparent color comes out partly transparent. The blend uses the raw Canvas
            ' colors, while the strip is drawn from the quantized swatch colors.
            NewColor = Color.FromArgb(Canvas.PaintForegroundColor.A * PercentageF + Canvas.PaintBackgroundColor.A * (1.0F - PercentageF), R, G, B)

            'set the forecolor on the left button and the backcolor on the right button
            If e.Button = Windows.Forms.MouseButtons.Left Then Canvas.SetPaintColor(NewColor, False, False, False)
            ' The left button sets the foreground and the right button sets the background. Other
            ' buttons leave both colors unchanged.
            If e.Button = Windows.Forms.MouseButtons.Right Then Canvas.SetPaintColor(NewColor, True, False, False)
        End If
    End Sub

    'draws the gradient
    Private Sub picPGradient_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles picPGradient.Paint
        ' The horizontal brush runs from the foreground swatch on the left to the fill swatch on
        ' the right, matching the left-to-right weighting in the MouseUp handler.
        Dim GradientBrush As New LinearGradientBrush(New RectangleF(0, 0, picPGradient.Width, picPGradient.Height), picForeColor.BackColor, picFillColor.BackColor, LinearGradientMode.Horizontal)
        e.Graphics.FillRectangle(GradientBrush, New RectangleF(0, 0, picPGradient.Width, picPGradient.Height))
        ' A new brush is created on every paint and disposed right after its single fill.
        GradientBrush.Dispose()
    End Sub
#End Region


#Region "General UI - Selection Modifications"
'Crop to selection
'Crop to selection menu item
Private Sub mnuImageCropToSelection_Click(sender As Object, e As EventArgs) Handles mnuImageCropToSelection.Click
    ' The crop runs through ExecAction under the name "CropToSelection", the same name as the
    ' method below, instead of a direct call.
    ExecAction("CropToSelection", "")
End Sub
Private Sub CropToSelection()
    ' With no active selection nothing happens, not even a status change.
    If Canvas.IsSelectionActive Then
        UpdateStatus("Cropping to selection...", NPSStatusPanel.Main)
        Canvas.CropActiveLayerToSelection()
        UpdateStatus("Ready", NPSStatusPanel.Main)
    End If
End Sub

'Alpha mask swap
Private Sub mnuColorSwapAlphaMask_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorSwapAlphaMask.Click
    ' Delegates entirely to the canvas. Unlike the channel and matrix commands, no editability or
    ' color-mode check is made here.
    Canvas.SwapAlphaAndMask()
End Sub

'Pick channels
Private Sub mnuColorPickChannels_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorPickChannels.Click
    ' The editability check comes first, then the indexed check, then the dialog. A locked layer
    ' or an indexed image never reaches the dialog.
    If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
        'Check for indexed; N/A if so
        If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
            MsgBoxEx("", "Cannot remove channels from an indexed image", "Please convert to a true-color mode and try again.", "", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Exit Sub
        End If

        'Display dlg
        Dim ChannelSelect As New frmColorPickChannels
        ' FormResult is assigned only inside the Try. The early exit on cancel keeps PickChannels
        ' from running with an unset value.
        Dim FormResult As NPSChannelSelection
        Try
            'Display dlg
            Dim MaskExists As Boolean = (Canvas.IsSelectionActive AndAlso Canvas.SelectionHasMask) OrElse Canvas.ActiveLayer.Mask IsNot Nothing
            FormResult = ChannelSelect.ShowDialog(Me, MaskExists)
        Catch ex As DialogCanceledException
            ' A cancelled dialog surfaces as DialogCanceledException, so PickChannels only runs
            ' with a confirmed selection of channels.
            Exit Sub
        End Try

        'Get the setting back and perform proc
        Canvas.PickChannels(FormResult)
    End If
End Sub

'Make opaque
Private Sub mnuColorMakeOpaque_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorMakeOpaque.Click
    Canvas.MakeOpaque()
End Sub

'Color count
Private Sub mnuColorCount_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorCount.Click
    ' Holds one counter per RGB triple: 256*256*256 = 16,777,216 Integers, about 64 MB, allocated
    ' on every run. Alpha is not part of the key, so two pixels that differ only in transparency
    ' count as one color.
    Dim ColorMap(0 To 255, 0 To 255, 0 To 255) As Integer
    Dim X, Y As Integer
    Dim ImageResult As Bitmap
    Dim ColorCount As Integer
    UpdateStatus("Counting colors...", NPSStatusPanel.Main)
    ' Counts the selection image when a selection is active, otherwise the rendered document of
    ' all layers.
    If Canvas.IsSelectionActive Then
        ImageResult = Canvas.SelectionImage
    Else
        ImageResult = Canvas.GetRenderedDocument()
    End If

    'count the colors
    For Y = 0 To ImageResult.Height - 1
        For X = 0 To ImageResult.Width - 1
            'get color
            With ImageResult.GetPixel(X, Y)
                ' The With block evaluates GetPixel once, so R, G and B come from the same read of
                ' the pixel.
                ColorMap(.R, .G, .B) += 1
            End With
        Next X
        ' Progress updates once per row. Y is zero-based, so the last row reports
        ' (Height-1)/Height, for example 99% for a height of 100.
        UpdateStatus("Counting colors (" & Math.Round(Y / ImageResult.Height * 100, 0) & "%)...", NPSStatusPanel.Main)
    Next Y

    'get color totals and display
    UpdateStatus("Calculating results...", NPSStatusPanel.Main)
    ' The second pass walks every cell of the table whatever the image size, counting each cell
    ' hit at least once.
    ColorCount = 0
    Dim R, G, B As Integer
    For R = 0 To 255
        For G = 0 To 255
            For B = 0 To 255
                If ColorMap(R, G, B) > 0 Then ColorCount += 1
            Next B
        Next G
    Next R
    UpdateStatus("Ready", NPSStatusPanel.Main)
    ' The ratio is unique colors divided by pixel count, rounded to 4 places. For example, 3
    ' colors in a 10 by 10 image give 0.03:1. CDbl forces floating-point division, and
    ' IsSelectionActive is read again here to pick the word "selection" or "image".
    MsgBoxEx("", "Color count results", "Unique colors: " & ColorCount & vbCrLf & "Total pixels in " & IIf(Canvas.IsSelectionActive, "selection", "image") & ": " & ImageResult.Width * ImageResult.Height & vbCrLf & "Color to pixel ratio: " & Math.Round(ColorCount / CDbl(ImageResult.Width * ImageResult.Height), 4) & ":1", "Color Count", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnOK, NPSDialogIcon.None, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
End Sub

'Color averaging
Private Sub mnuColorAverage_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorAverage.Click
    'get image to average
    Dim ImageResult As Bitmap
    ' Uses the same source rule as the color count: the selection image if a selection is active,
    ' else the rendered document. The average from GetAverageColor becomes the foreground color
    ' (second argument False), and the background stays unchanged.
    UpdateStatus("Averaging colors...", NPSStatusPanel.Main)
    If Canvas.IsSelectionActive Then
        ImageResult = Canvas.SelectionImage
    Else
        ImageResult = Canvas.GetRenderedDocument()
    End If

    'calculate average
    Dim AverageColor As Color = GetAverageColor(ImageResult)

    'set average
    Canvas.SetPaintColor(AverageColor, False, False, False)
    UpdateStatus("Ready", NPSStatusPanel.Main)
End Sub
#End Region

#Region "Image"

    '"Matrix" function
    Private Sub mnuColorMatrix_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorMatrix.Click
        'if active layer can be edited...
        If PromptRasterizeText() AndAlso Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
            'Check for indexed; N/A if so
            If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                MsgBoxEx("", "Cannot apply color matrix to an indexed image", "Please convert to a true-color mode and try again.", "", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Exit Sub
            End If

            'Display dlg
            Dim MatrixDlg As New frmColorMatrix
            ' The dialog is always shown the active layer's full image data, even when a selection
            ' is active. Only DialogResult and ColorMatrix are read from the returned arguments.
            Dim Result As NPSColorMatrixArgs
            Result = MatrixDlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me)
            ' The whole-layer branch asks PromptCanEditLayer again together with the OK check.
            ' ApplyColorMatrix returns a new bitmap, which replaces the layer under the label
            ' "Color Matrix Adjustment".
            If Not Canvas.IsSelectionActive Then
                'whole layer only
                If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) AndAlso Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply matrix (just basic color matrix transform)
                    Dim FinalResult As Bitmap = mdlGraphics.ApplyColorMatrix(Canvas.ActiveLayer.ImageData, Result.ColorMatrix)
                    Canvas.ReplaceActiveLayer(FinalResult, "Color Matrix Adjustment")

                End If
            Else
                'selection
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' Only the selection image is transformed, and it is written back through
                    ' ReplaceSelection.
                    Canvas.ReplaceSelection(mdlGraphics.ApplyColorMatrix(Canvas.SelectionImage, Result.ColorMatrix))
                End If
            End If
        End If
    End Sub

    '"Invert" function
    Private Sub mnuColorsInvert_Click(sender As System.Object, e As System.EventArgs) Handles mnuColorsInvert.Click
        ' Text must be rasterized first. The indexed check then stops the command before any
        ' pixels change.
        If PromptRasterizeText() Then
            'Check for indexed; N/A if so
            If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                MsgBoxEx("", "Cannot invert colors in an indexed image", "Please convert to a true-color mode and try again. You can also invert the colors in the palette using a palette filter.", "", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Exit Sub
            End If

            ' The editability prompt guards only the whole-layer branch. A selection is inverted
            ' and written back directly.
            If Not Canvas.IsSelectionActive Then
                If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
                    Canvas.ReplaceActiveLayer(mdlGraphics.InvertColors(Canvas.ActiveLayer.ImageData), "Invert Colors")
                End If
            Else
                Canvas.ReplaceSelection(mdlGraphics.InvertColors(Canvas.SelectionImage))
            End If
        End If
    End Sub

    'Sets the transparent background color (only fully opaque colors are shown)
    Public Sub SetTransparentColor(Color As Color)
        ' Only fully opaque colors are kept. Any alpha below 255, for example 128, falls back to
        ' Color.Transparent.
        If Color.A = 255 Then
            picTBack.BackColor = Color
        Else
            picTBack.BackColor = Color.Transparent
        End If
        ' The canvas is given the swatch's resulting color rather than the argument, so the two
        ' agree, and the canvas is then repainted.
        Canvas.SetTransparentBackgroundColor(picTBack.BackColor)
        Canvas.Refresh()
    End Sub

    '"Offset" function
    Private Sub mnuImageOffset_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageOffset.Click
        UiImageOffset()
    End Sub
    Private Sub UiImageOffset()
        ' The dialog receives whichever image will change, the selection image or the active
        ' layer's data. OffsetImage is then applied to that same image, so the settings are chosen
        ' against the image they affect.
        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) AndAlso PromptRasterizeText() Then
            'Display dlg
            Dim OffsetDlg As New frmImageOffset
            Dim Result As NPSImageOffsetArgs
            If Not Canvas.IsSelectionActive Then
                'whole layer only
                Result = OffsetDlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply offset
                    UpdateStatus("Offsetting image, please wait...", NPSStatusPanel.Main)
                    ' Only the whole-layer branch shows progress text. The new bitmap replaces the
                    ' layer under the label "Offset".
                    Canvas.ReplaceActiveLayer(Zentavia.NPS.mdlGraphics.OffsetImage(Canvas.ActiveLayer.ImageData, Result), "Offset")
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                End If
            Else
                'selection
                Result = OffsetDlg.ShowDialog(Canvas.SelectionImage, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply offset
                    Canvas.ReplaceSelection(Zentavia.NPS.mdlGraphics.OffsetImage(Canvas.SelectionImage, Result))
                End If
            End If
        End If
    End Sub

    '"Tile" function
    Private Sub mnuImageTile_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageTile.Click
        ' Same structure as the offset command: the dialog and TileImage both work on the
        ' selection image when one is active, or on the layer data otherwise.
        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) AndAlso PromptRasterizeText() Then
            'Display dlg
            Dim TileDlg As New frmTile
            Dim Result As NPSImageTileArgs
            If Not Canvas.IsSelectionActive Then
                'whole layer only
                Result = TileDlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply tile
                    UpdateStatus("Tiling image, please wait...", NPSStatusPanel.Main)
                    ' TileImage builds a new bitmap from the layer data and the dialog arguments,
                    ' and ReplaceActiveLayer stores it under the label "Tile".
                    Canvas.ReplaceActiveLayer(Zentavia.NPS.mdlGraphics.TileImage(Canvas.ActiveLayer.ImageData, Result), "Tile")
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                End If
            Else
                'selection
                Result = TileDlg.ShowDialog(Canvas.SelectionImage, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    Canvas.ReplaceSelection(Zentavia.NPS.mdlGraphics.TileImage(Canvas.SelectionImage, Result))
                End If
            End If
        End If
    End Sub

    '"Resize" function
    Private Sub mnuImageResize_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageResize.Click
        UiImageResize()
    End Sub
    Private Sub UiImageResize()
        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) AndAlso PromptRasterizeText() Then
            'Display dlg
            Dim ResizeDlg As New frmResize

            'if indexed, disable interpolation mode parameter
            If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                ' For indexed images, the interpolation combo is forced to its first entry and
                ' greyed out. Blending neighboring pixels would produce colors that are not in the
                ' palette.
                ResizeDlg.cboInterpolationMode.SelectedIndex = 0
                ResizeDlg.cboInterpolationMode.Enabled = False
                ResizeDlg.lblInterpolationMode.Enabled = False
            End If

            If Not Canvas.IsSelectionActive Then
                'whole layer only
                Dim Result As NPSImageResizeArgs
                Result = ResizeDlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply stretch or simpleresize
                    'advise user background layer is moved
                    PromptModifyBackground()
                    ' PromptModifyBackground only informs the user. Its return value is ignored
                    ' and the resize goes ahead whatever the answer.
                    UpdateStatus("Resizing image, please wait...", NPSStatusPanel.Main)
                    ' The whole-layer resize of an indexed layer always uses NearestNeighbor,
                    ' whatever value came back from the dialog.
                    If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then Result.InterpolationMode = InterpolationMode.NearestNeighbor
                    Canvas.ResizeActiveLayer(Result)
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                End If
            Else
                'selection
                Dim Result As NPSImageResizeArgs = ResizeDlg.ShowDialog(Canvas.SelectionImage, Me)
                ' The selection branch hands the dialog result straight to ResizeSelection.
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply resize
                    Canvas.ResizeSelection(Result)
                End If
            End If
        End If
    End Sub

    '"Canvas size" function
    Private Sub mnuImageCanvasSize_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageCanvasSize.Click
        ' Routed through ExecAction under the name "UIImageCanvasSize", matching the method below.
        ExecAction("UIImageCanvasSize", "")
    End Sub
    Private Sub UIImageCanvasSize()
        ' The check covers the document rather than the active layer, matching ResizeCanvas acting
        ' on the whole canvas.
        If Canvas.PromptCanEditDocument Then
            'Display dlg
            Dim ResizeDlg As New frmResizeCanvas
            Dim Result As NPSImageResizeArgs
            ' IIf evaluates both arguments, so the document is rendered even when the selection
            ' image is the one passed. The third argument tells the dialog which case it is in.
            Result = ResizeDlg.ShowDialog(CType(IIf(Canvas.IsSelectionActive, Canvas.SelectionImage, Canvas.GetRenderedDocument), Bitmap), Me, Canvas.IsSelectionActive)
            If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Without a selection the whole canvas is resized. With a selection,
                ' ResizeSelectionOutline changes only the selection's outline and leaves the
                ' pixels alone.
                If Not Canvas.IsSelectionActive Then
                    'whole canvas
                    'apply resize (Canvas resize window only goes two ways)
                    UpdateStatus("Resizing canvas, please wait...", NPSStatusPanel.Main)
                    Canvas.ResizeCanvas(Result, False)
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                Else
                    'only the selection outline
                    Canvas.ResizeSelectionOutline(Result)
                End If
            End If
        End If
    End Sub

    '"Flip" function (handles a number of controls)
    Private Sub mnuImageFlip_Click(sender As Object, e As System.EventArgs) Handles mnuImageFlipHorizontal.Click, mnuImageFlipVertical.Click, mnuImageFlipBoth.Click
        ' One handler serves three menu items and picks the direction by the identity of sender.
        ' Any other sender falls through and nothing happens.
        If sender Is mnuImageFlipHorizontal Then
            Canvas.FlipActiveLayer(NPSImageFlipDirection.Horizontal)
        ElseIf sender Is mnuImageFlipVertical Then
            Canvas.FlipActiveLayer(NPSImageFlipDirection.Vertical)
        ElseIf sender Is mnuImageFlipBoth Then
            Canvas.FlipActiveLayer(NPSImageFlipDirection.Both)
        End If
    End Sub

    '"Rotate" function (handles a number of controls)
    Private Sub mnuImageRotate_Click(sender As Object, e As System.EventArgs) Handles mnuImageRotate90.Click, mnuImageRotate180.Click, _
    mnuImageRotate270.Click
        ' Fixed quarter-turn rotations go through SimpleRotateActiveLayer, separate from the
        ' arbitrary-angle path in UIImageRotateCustom.
        If sender Is mnuImageRotate90 Then
            Canvas.SimpleRotateActiveLayer(NPSImageRotateDirection.Deg_90)
        ElseIf sender Is mnuImageRotate180 Then
            Canvas.SimpleRotateActiveLayer(NPSImageRotateDirection.Deg_180)
        ElseIf sender Is mnuImageRotate270 Then
            Canvas.SimpleRotateActiveLayer(NPSImageRotateDirection.Deg_270)
        End If
    End Sub

    '"Skew/distort" function
    Private Sub mnuImageSkew_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageSkew.Click
        ' Routed through ExecAction under the name "UIImageSkew", matching the method below.
        ExecAction("UIImageSkew", "")
    End Sub
    Private Sub UIImageSkew()
        If PromptRasterizeText() AndAlso Canvas.PromptCanEditLayer(Canvas.ActiveLayer) Then
            'Display dlg
            Dim SkewDlg As New frmSkew

            'if indexed, disable interpolation mode parameter
            If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                ' Same indexed rule as resize: the interpolation combo is locked to its first
                ' entry and disabled.
                SkewDlg.cboInterpolationMode.SelectedIndex = 0
                SkewDlg.cboInterpolationMode.Enabled = False
                SkewDlg.lblInterpolationMode.Enabled = False
            End If

            If Not Canvas.IsSelectionActive Then
                'whole layer only
                Dim Result As NPSImageSkewArgs
                Result = SkewDlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply skew
                    UpdateStatus("Skewing image, please wait...", NPSStatusPanel.Main)
                    ' The whole-layer skew of an indexed layer is forced to NearestNeighbor
                    ' regardless of the dialog's value.
                    If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then Result.InterpolationMode = InterpolationMode.NearestNeighbor
                    Canvas.SkewActiveLayer(Result)
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                End If
            Else
                'selection
                Dim Result As NPSImageSkewArgs
                ' The selection branch shows the selection image in the dialog and applies the
                ' result through SkewSelection.
                Result = SkewDlg.ShowDialog(Canvas.SelectionImage, Me)
                If Result.DialogResult = Windows.Forms.DialogResult.OK Then
                    'apply skew
                    Canvas.SkewSelection(Result)
                End If
            End If
        End If
    End Sub

    '"Rotate custom" function
    Private Sub mnuImageRotateCustom_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageRotateCustom.Click
        ExecAction("UIImageRotateCustom", "")
    End Sub
    Private Sub UIImageRotateCustom()
        If Canvas.PromptCanEditLayer(Canvas.ActiveLayer) AndAlso PromptRasterizeText() Then

            'Display dlg
            Dim rotatedlg As New frmRotateCustom

            'if indexed, disable interpolation mode parameter
            If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then
                ' Same indexed lock on interpolation as resize and skew.
                rotatedlg.cboInterpolationMode.SelectedIndex = 0
                rotatedlg.cboInterpolationMode.Enabled = False
                rotatedlg.lblInterpolationMode.Enabled = False
            End If

            Dim result As NPSImageRotateArgs
            ' Unlike resize and skew, this dialog always receives the active layer data and learns
            ' through the third argument whether a selection is active. The single result then
            ' drives either RotateActiveLayer or RotateSelection.
            result = rotatedlg.ShowDialog(Canvas.ActiveLayer.ImageData, Me, Canvas.IsSelectionActive)
            If result.DialogResult = Windows.Forms.DialogResult.OK Then
                If Not Canvas.IsSelectionActive Then
                    'whole layer only
                    'apply rotation
                    UpdateStatus("Rotating image, please wait...", NPSStatusPanel.Main)
                    If Canvas.GetCurrentColorMode = NPSLayerColorMode.Indexed Then result.InterpolationMode = InterpolationMode.NearestNeighbor
                    Canvas.RotateActiveLayer(result)
                    UpdateStatus("Ready", NPSStatusPanel.Main)
                Else
                    'selection
                    Canvas.RotateSelection(result)
                End If
            End If

        End If
    End Sub

    '"Clear image" function
    Private Sub mnuImageClearImage_Click(sender As System.Object, e As System.EventArgs) Handles mnuImageClearImage.Click
        ' ClearImage runs without a prompt here. The menu text set in mnuImage_DropDownOpening
        ' shows whether a layer or the image is cleared.
        Canvas.ClearImage()
    End Sub
    Private Function PromptModifyBackground() As DialogResult
        'warns the user that resizing the background layer of a multi-layer image resizes the canvas
        If Canvas.CurrentDocument.HasMultipleLayers AndAlso Canvas.CurrentDocument.BackgroundLayer Is Canvas.ActiveLayer Then
            Return MsgBoxEx("PromptModifyBackground", "Resizing the background layer will resize the canvas.", "", "", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.None, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Me)
        End If
    End Function

    '"Image" menu
    Private Sub mnuImage_DropDownOpening(sender As Object, e As System.EventArgs) Handles mnuImage.DropDownOpening
        'clear image name
        UpdateEditMenu(False)
        ' The label is reset to "Clear Image" on every opening, then switched to "Clear Layer"
        ' when the active layer is not the background, so it tracks the current layer.
        mnuImageClearImage.Text = "Clear Image"

        'change to layer if needed
        If Canvas.IsDocumentOpen AndAlso Not Canvas.ActiveLayer Is Canvas.CurrentDocument.BackgroundLayer Then
            mnuImageClearImage.Text = "Clear Layer"
        End If

        'update GIF animation mode
        If Canvas.IsDocumentOpen Then
            'enable
            mnuImageFrameMode.Enabled = True
            ' The frame mode and animation check marks are read again from the document each time
            ' the menu opens.
            mnuImageFrameMode.Checked = Canvas.CurrentDocument.FrameMode
            mnuImageEnableAnimation.Enabled = True
            mnuImageEnableAnimation.Checked = Canvas.CurrentDocument.SupportsAnimation

            'disable other controls
            If Canvas.CurrentDocument.FrameMode Then
                ' In frame mode, flattening and the show, hide, unlock and merge layer operations
                ' are disabled, and they are re-enabled once frame mode is off. With no document
                ' open, these six items keep whatever state they last had.
                mnuImageFlatten.Enabled = False
                mnuImageLayerOperationsShowAll.Enabled = False
                mnuImageLayerOperationsHideAll.Enabled = False
                mnuImageLayerOperationsUnlockAll.Enabled = False
                mnuImageLayerOperationsMergeToAverage.Enabled = False
                mnuImageLayerOperationsMergeVisible.Enabled = False
            Else
                mnuImageFlatten.Enabled = True
                mnuImageLayerOperationsShowAll.Enabled = True
                mnuImageLayerOperationsHideAll.Enabled = True
                mnuImageLayerOperationsUnlockAll.Enabled = True
                mnuImageLayerOperationsMergeToAverage.Enabled = True
                mnuImageLayerOperationsMergeVisible.Enabled = True
            End If
        Else
            ' With no document open, only the two animation items are disabled.
            mnuImageFrameMode.Enabled = False
            mnuImageEnableAnimation.Enabled = False
        End If
    End Sub

#End Region

#Region "Edit Handling"

    ''' <summary>
    ''' On activation the title bar gets the focused skin (False), the edit menu is updated with
    ''' True, and smooth scrolling is enabled again. Deactivate passes True to give the title bar
    ''' its unfocused skin.
    ''' </summary>
    Private Sub frmPaint_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        'sets skin color when focused, updates edit menu
        SetSkinColorsTitleBar(False)
        UpdateEditMenu(True)
        EnableSmoothScroll()
    End Sub

    Private Sub frmPaint_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        'sets skin color on lost focus
        SetSkinColorsTitleBar(True)
    End Sub

    'Execute cut
    Private Sub mnuEditCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click, tsStandardCut.Click, mnuCSelectionCut.Click
        ' Routed through ExecAction under the name "Cut", matching the method below. One handler
        ' serves the menu, the toolbar and the selection context menu.
        ExecAction("Cut", "")
    End Sub
    Private Sub Cut()
        'cut the selection to the clipboard
        If Canvas.IsSelectionActive Then
            Try
                ' Any exception from Canvas.Cut is reported as a clipboard lock, and the user is
                ' asked whether to delete the selection anyway.
                Canvas.Cut()
            Catch ex As System.Exception
                'error copying
                If MsgBoxEx("", "Clipboard error", "The specified data was not copied to the clipboard because another application has exclusive control of it. Please close any applications that are locking the clipboard and try again." & vbCrLf & vbCrLf & "Would you like to delete the selection anyway?", "Cut", NPSDialogButtonFlags.btnYes Or NPSDialogButtonFlags.btnNo, NPSDialogButtonFlags.btnNo, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) = DialogResult.No Then Exit Sub
            End Try
        End If
    End Sub

    'Execute copy
    Private Sub mnuEditCopy_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditCopy.Click, tsStandardCopy.Click, mnuCSelectionCopy.Click
        ' Routed through ExecAction under the name "Copy", matching the method below. One handler
        ' serves three controls.
        ExecAction("Copy", "")
    End Sub
    Private Sub Copy()
        If Canvas.IsSelectionActive Then
            ' The merge question appears only when a selection image exists, matches the document
            ' size, and the document has more than one layer, the case the dialog text describes.
            ' Any exception, including one from the prompt, lands in the Catch below and is shown
            ' with its message.
            Try
                'copy image to clipboard
                'check the selection size and if it is image size and if it is a multi-layer image at this point
                If Canvas.SelectionImage IsNot Nothing AndAlso Canvas.SelectionImage.Size = Canvas.CurrentDocument.Size AndAlso Canvas.CurrentDocument.Layers.Count > 1 Then
                    'check the user's preferences for asking if they want to merge
                    Dim CopyChoice As DialogResult = MsgBoxEx("CopyPossibleMerged", "Are you trying to copy everything in the image?", "The selection only applies to the active layer. Choose Copy Merged if you want to copy the entire visible image instead.", "Copy Merged", NPSDialogButtonFlags.btnCancel Or NPSDialogButtonFlags.btnNo Or NPSDialogButtonFlags.btnYes, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Information, Nothing, True, False, "", "Always copy active layer only", "Copy Active Layer Only", "Copy Merged", "", "", "", "", "", "", Me)
                    If CopyChoice = DialogResult.No Then
                        ' Only a No result copies merged. Cancel copies nothing, and Yes or any
                        ' other result copies the active layer only.
                        Canvas.CopyMerged()
                    ElseIf CopyChoice <> DialogResult.Cancel Then
                        Canvas.Copy()
                    End If
                Else
                    'image isn't multilayer or the selection is smaller than the image, so we just copy the current selection to the clipboard
                    Canvas.Copy()
                End If
            Catch ex As System.Exception
                'error copying
                MsgBoxEx("", "Clipboard error", "The specified data was not copied to the clipboard because another application has exclusive control of it. Please close any applications that are locking the clipboard and try again." & vbCrLf & vbCrLf & "Additional details: " & ex.Message, "Copy", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            End Try
        End If
    End Sub

    'Executes copy to clipboard of active layer
    Private Sub CopyActiveLayerToClipboard()
        Try
            ' Same error handling as Copy: any exception is reported as a clipboard lock, with its
            ' message appended.
            Canvas.CopyActiveLayerToClipboard()
        Catch ex As System.Exception
            'error copying
            MsgBoxEx("", "Clipboard error", "The specified data was not copied to the clipboard because another application has exclusive control of it. Please close any applications that are locking the clipboard and try again." & vbCrLf & vbCrLf & "Additional details: " & ex.Message, "Copy", NPSDialogButtonFlags.btnOK, NPSDialogButtonFlags.btnNone, NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
        End Try
    End Sub

    'Executes copy merged to clipboard
    Private Sub mnuEditCopyMerged_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditCopyMerged.Click, mnuCSelectionCopyMerged.Click
        ' Shared by the Edit menu and the selection context menu. It calls CopyMerged directly
        ' instead of going through ExecAction.
        CopyMerged()
    End Sub

#End Region

End Class
