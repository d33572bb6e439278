''' <summary>
''' A user control that shows one layer of an NPSCanvas's current document as a row with a
''' thumbnail, a name label, and show/hide and lock toggle buttons. Setting Layer, Index or IsActive
''' all lead to RefreshLayerInfo. That method does nothing until both Canvas and Layer are set, so
''' Canvas must be assigned before Layer for the first refresh to have any effect. Mouse input on
''' the inner label, thumbnail and tool strip is re-raised as the control's own events. The toggle
''' buttons and Ctrl+wheel over the thumbnail raise layer events for the owner to act on, and wheel
''' opacity changes are previewed step by step, then reported once when the pointer leaves the
''' thumbnail.
''' </summary>
Public Class NPSLayerControl
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only turning this on changes layout: it hides the thumbnail, moves the label to the right of
    ''' the tool strip and sets the row height to the show/hide button height plus 10; setting False
    ''' only stores the flag.
    ''' </summary>
    Public Property CompactView As Boolean
        Set
            _CompactView = Value
            If Value Then
                picThumbnail.Visible = False
                lblName.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                lblName.Left = tsLayer.Width
                lblName.Top = 6
                Me.Height = tbShowHide.Height + 10
            End If
        End Set
        Get
            Return _CompactView
        End Get
    End Property
    Private _CompactView As Boolean
    Public Property Layer As NPSLayer
        Set(value As NPSLayer)
            _Layer = value
            RefreshLayerInfo()
        End Set
        Get
            Return _Layer
        End Get
    End Property
    Private _Layer As NPSLayer

    Public Property Index As Integer
        Set(value As Integer)
            _Index = value
            RefreshLayerInfo(True) 'so it doesn't regenerate the same thumbnail image
        End Set
        Get
            Return _Index
        End Get
    End Property
    Private _Index As Integer

    ''' <summary>
    ''' Refreshes without a new thumbnail, because only the row colours depend on this flag.
    ''' </summary>
    Public Property IsActive As Boolean
        Set
            _IsActive = Value
            RefreshLayerInfo(True)
        End Set
        Get
            Return _IsActive
        End Get
    End Property
    Private _IsActive As Boolean
    ''' <summary>
    ''' Multiplied into the image sizes by ScaleControls, so it must be set before that call; the
    ''' default of 1,1 keeps the base sizes.
    ''' </summary>
    Public FormScaleFactor As New SizeF(1, 1)
    ''' <summary>
    ''' Tool strip images become 9 times the factor on each axis, so a factor of 2 gives 18×18; the
    ''' two toggle buttons are scaled from a base of 23×15.
    ''' </summary>
    Public Sub ScaleControls()
        Dim sc As New Size(9 * FormScaleFactor.Width, 9 * FormScaleFactor.Height)
        tsLayer.ImageScalingSize = sc
        ScaleToolstripImages(tsLayer, FormScaleFactor)

        Dim sc2 = New Size(23, 15)
        ScaleOneToolstripButton(tbShowHide, sc2, FormScaleFactor)
        ScaleOneToolstripButton(tbLockUnlock, sc2, FormScaleFactor)

    End Sub
    Public Property Canvas As NPSCanvas
        Set(value As NPSCanvas)
            _Canvas = Value
        End Set
        Get
            Return _Canvas
        End Get
    End Property
    Private _Canvas As NPSCanvas


    ''' <summary>
    ''' Fills the row from the layer and the canvas's current document: the toggles are hidden in
    ''' frame mode and their checked states mirror Visible and Locked. The thumbnail is rebuilt only
    ''' when NoThumbnail is False and the view is not compact.
    ''' </summary>
    Public Sub RefreshLayerInfo(Optional NoThumbnail As Boolean = False)
        If Canvas Is Nothing OrElse _Layer Is Nothing Then Exit Sub

        lblName.Text = Canvas.CurrentDocument.GetLayerDisplayName(_Layer)
        lblName.ForeColor = SkinColorTable.MenuText
        tbShowHide.Visible = Not Canvas.CurrentDocument.FrameMode
        tbLockUnlock.Visible = Not Canvas.CurrentDocument.FrameMode

        tbShowHide.Checked = _Layer.Visible
        tbLockUnlock.Checked = _Layer.Locked

        If IsActive Then
            Me.BackColor = SkinColorTable.ButtonSelectedHighlight
            Me.ForeColor = SkinColorTable.FlatButtonText
        Else
            Me.BackColor = Color.Transparent
            Me.ForeColor = SystemColors.ControlText
        End If

        If NoThumbnail = False AndAlso CompactView = False Then
            Dim bmp As Bitmap = Nothing
            Try
                ' The first matching case picks the source: the active layer with an active
                ' selection uses the canvas's render with the selection, then global colour mode
                ' with an indexed background decodes through the background palette, then an
                ' indexed layer uses its own palette, and otherwise the raw image is used.
                If Canvas.IsSelectionActive AndAlso _Layer Is Canvas.ActiveLayer Then
                    bmp = GenerateThumbnailImage(Canvas.GetRenderedActiveLayerWithSelection())
                ElseIf Canvas.IsGlobalColorMode(False) AndAlso Canvas.BackgroundLayer.ColorMode = NPSLayerColorMode.Indexed Then
                    'show an indexed layer
                    bmp = GenerateThumbnailImage(FromIndexedInternal(_Layer.ImageDataFast, Canvas.BackgroundLayer.Palette, True).ImageData)
                ElseIf Not (Canvas.IsGlobalColorMode(False)) AndAlso _Layer.ColorMode = NPSLayerColorMode.Indexed Then
                    'display indexed layer using its own palette
                    bmp = GenerateThumbnailImage(FromIndexedInternal(_Layer.ImageDataFast, _Layer.Palette, True).ImageData)
                Else
                    bmp = GenerateThumbnailImage(_Layer.ImageData)
                End If
            Catch ex As Exception
                ' Any failure while rendering still leaves the row with an X placeholder sized to
                ' the thumbnail box.
                bmp = GenerateXPlaceholderImage(picThumbnail.ClientRectangle.Width, picThumbnail.ClientRectangle.Height)
            End Try

            ' The new image is assigned before the old one is disposed, so the picture box never
            ' holds a disposed bitmap; nothing is disposed when both are the same object.
            Dim oldThumbnail = picThumbnail.Image
            picThumbnail.Image = bmp
            If oldThumbnail IsNot Nothing AndAlso oldThumbnail IsNot bmp Then oldThumbnail.Dispose()
            picThumbnail.Refresh()

        End If
        tsLayer.Renderer = NPSProRenderBorderless
        Refresh()
    End Sub


    ''' <summary>
    ''' Returns Nothing in compact view or when the box has zero width or height. Otherwise the
    ''' source is fitted into rectangle r inside the box, keeping its aspect ratio, and drawn into a
    ''' bitmap the size of the box.
    ''' </summary>
    Private Function GenerateThumbnailImage(Source As Bitmap) As Bitmap
        If CompactView Then Return Nothing
        If picThumbnail.ClientRectangle.Width = 0 Or picThumbnail.ClientRectangle.Height = 0 Then Return Nothing
        Dim r = FitToAspectRatio(picThumbnail.ClientRectangle, New Rectangle(0, 0, Source.Width, Source.Height))

        Dim bmp = GetThumbnail(Source, picThumbnail.ClientRectangle.Size, r, Drawing2D.InterpolationMode.Low)

        'display logic for bitmap, grayscale
        Select Case _Layer.ColorMode
            Case NPSLayerColorMode.Grayscale
                bmp = ToGrayscale(bmp)
            Case NPSLayerColorMode.Bitmap
                bmp = ToBlackAndWhite(bmp)
            Case NPSLayerColorMode.Palette
                bmp = New Bitmap(ToPalette(New FastBitmap(bmp), Canvas.GetCurrentPaletteQuantizer(), True).ImageData)
        End Select


        If _Layer.Mask IsNot Nothing Then
            ' The mask is scaled into the same rectangle r so that it lines up pixel for pixel
            ' with the layer thumbnail before composing.
            Dim maskbmp = GetThumbnail(_Layer.Mask.ImageData, picThumbnail.ClientRectangle.Size, r, Drawing2D.InterpolationMode.Low)
            bmp = ComposeMask(bmp, maskbmp)
        End If

        Using g = Graphics.FromImage(bmp), BorderPen As New Pen(SkinColorTable.ButtonSelectedBorder)
            g.InterpolationMode = Drawing2D.InterpolationMode.Low
            ' The height is reduced by 1 so the bottom edge lands on the last row of r instead of
            ' one row below it.
            g.DrawRectangle(BorderPen, New Rectangle(r.X, r.Y, r.Width, r.Height - 1))
        End Using
        Return bmp
    End Function

    Private Sub NPSLayerControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsLayer.Renderer = NPSProRenderBorderless
    End Sub

    Private Sub InnerControl_Click(sender As Object, e As EventArgs) Handles lblName.Click, picThumbnail.Click
        MyBase.OnClick(e)
    End Sub

    ''' <summary>
    ''' The same event args are passed on unchanged, so their coordinates stay relative to the inner
    ''' control that was clicked.
    ''' </summary>
    Private Sub InnerControl_MouseDown(sender As Object, e As MouseEventArgs) Handles lblName.MouseDown, picThumbnail.MouseDown, tsLayer.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub InnerControl_MouseMove(sender As Object, e As MouseEventArgs) Handles lblName.MouseMove, picThumbnail.MouseMove, tsLayer.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub InnerControl_MouseUp(sender As Object, e As MouseEventArgs) Handles lblName.MouseUp, picThumbnail.MouseUp, tsLayer.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    Private Sub ToolstripControl_MouseDown(sender As Object, e As MouseEventArgs) Handles tbLockUnlock.MouseDown, tbShowHide.MouseDown
        ' Right and middle presses reach the row's MouseDown, while left presses are left to the
        ' buttons' Click handlers.
        If e.Button <> MouseButtons.Left Then OnMouseDown(e) 'this is ignored if left mouse button

    End Sub

    Private Sub tbShowHide_CheckStateChanged(sender As Object, e As EventArgs) Handles tbShowHide.CheckStateChanged

    End Sub

    Private Sub tbShowHide_Click(sender As Object, e As EventArgs) Handles tbShowHide.Click
        ' Only raises the event: Layer.Visible is not changed here, and the next RefreshLayerInfo
        ' sets Checked from the layer again.
        RaiseEvent LayerVisibilityChanged(Me, e)
    End Sub

    Private Sub tbShowHide_Paint(sender As Object, e As PaintEventArgs) Handles tbShowHide.Paint
        If Not tbShowHide.Checked Then
            'show a line over the image
            Using linePen As New Pen(Color.Black, 2)
                ' When the layer is hidden, a 2-pixel black slash is drawn from (7,12) to (16,3)
                ' across the button image.
                e.Graphics.DrawLine(linePen, New Point(7, 12), New Point(16, 3))
            End Using
        End If
    End Sub

    Private Sub TbMore_Click(sender As Object, e As EventArgs) Handles tbMore.Click

    End Sub

    Private Sub tbMore_DropDownOpening(sender As Object, e As EventArgs) Handles tbMore.DropDownOpening

    End Sub

    Private Sub TbLockUnlock_Click(sender As Object, e As EventArgs) Handles tbLockUnlock.Click
        RaiseEvent LayerLockedChanged(Me, e)
    End Sub


    Public Event LayerUpdated(sender As Object, e As EventArgs)
    Public Event LayerVisibilityChanged(sender As Object, e As EventArgs)
    Public Event LayerLockedChanged(sender As Object, e As EventArgs)
    Public Event LayerRenameInitiated(sender As Object, e As EventArgs)
    Public Event LayerOpacityPreviewRequested(sender As Object, e As LayerOpacityEventArgs)
    Public Event LayerOpacityChanged(sender As Object, e As LayerOpacityEventArgs)

    ''' <summary>
    ''' A value of -1 means not captured: OriginalOpacity is set on entering the thumbnail and
    ''' RequestedOpacity by Ctrl+wheel.
    ''' </summary>
    Private OriginalOpacity As Integer = -1
    Private RequestedOpacity As Integer = -1

    Private Sub lblName_DoubleClick(sender As Object, e As EventArgs) Handles lblName.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub


    Private Sub picThumbnail_DoubleClick(sender As Object, e As EventArgs) Handles picThumbnail.DoubleClick
        MyBase.OnDoubleClick(e)
    End Sub

    Private Sub tsLayer_MouseWheel(sender As Object, e As MouseEventArgs) Handles tsLayer.MouseWheel
        MyBase.OnMouseWheel(e)
    End Sub

    Private Sub picThumbnail_MouseEnter(sender As Object, e As EventArgs) Handles picThumbnail.MouseEnter
        ' Records the opacity before any wheel steps, so the final event can carry both the old
        ' and the new value; this needs Layer to be set.
        OriginalOpacity = Layer.Opacity
    End Sub

    Private Sub picThumbnail_MouseLeave(sender As Object, e As EventArgs) Handles picThumbnail.MouseLeave
        ' Reports only when both values were captured, then resets both so the next hover starts
        ' fresh.
        If OriginalOpacity = -1 OrElse RequestedOpacity = -1 Then Exit Sub
        RaiseEvent LayerOpacityChanged(Me, New LayerOpacityEventArgs(RequestedOpacity, OriginalOpacity))
        OriginalOpacity = -1
        RequestedOpacity = -1

    End Sub

    ''' <summary>
    ''' Each wheel event moves opacity by 3, whatever the size of the delta, and the result is
    ''' clamped to 0–255; at 254, wheel up gives 257, which is clamped to 255. Steps only add up if
    ''' the owner applies each preview to the layer, because every step starts from Layer.Opacity.
    ''' </summary>
    Private Sub picThumbnail_MouseWheel(sender As Object, e As MouseEventArgs) Handles picThumbnail.MouseWheel
        If My.Computer.Keyboard.CtrlKeyDown = False Then Exit Sub
        Dim newval = Layer.Opacity
        If e.Delta < 0 Then
            newval -= 3
        ElseIf e.Delta > 0 Then
            newval += 3
        End If
        If newval > 255 Then newval = 255
        If newval < 0 Then newval = 0
        ' No preview is raised when clamping leaves the value unchanged, for example wheel up at
        ' 255.
        If newval <> Layer.Opacity Then
            RequestedOpacity = newval
            RaiseEvent LayerOpacityPreviewRequested(Me, New LayerOpacityEventArgs(RequestedOpacity, OriginalOpacity))

        End If
    End Sub
End Class
