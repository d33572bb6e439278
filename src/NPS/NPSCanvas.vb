Imports System.ComponentModel
Imports Zentavia.NPS.Enums

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class NPSCanvas
    Inherits System.Windows.Forms.UserControl


#Region "Note"
    'This NPS canvas class is separated into multiple partial classes
    'in order to improve development-time performance
    'There has to be one Partial Public Class NPSCanvas Inherits UserControl
    'with either:
    '"Partial Public Class NPSCanvas"
    'or "Partial Public Class NPSCanvas Inherits UserControl" and NOTHING else.
    '(the UserControl part is only (visibly) needed on the first part
    'However, I decided to put it on as many as possible, as it improves intellisense.)
#End Region 'Category section for only the note

#Region "Designer"
    'Component overrides dispose to clean up the component list.
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base UserControl release its window handle and child controls even
        ' if disposing the designer components throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already have been finalized, so the component container is only disposed
            ' on an explicit Dispose; components may also be Nothing, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last so the base class is torn down after this class has released its own
            ' components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer

#End Region

#Region "Variables"
    ''' <summary>
    ''' These are plain public fields, so writes from the surrounding windows run no validation and
    ''' raise none of the events declared below.
    ''' </summary>
    Public FormScaleFactor As SizeF   'Stores initial scale of form and controls when form is loaded
    Public ModalState As Boolean         'Set to True when a modal dialog box is opened
    Public IgnoreScrollEvents As Boolean  'True if dialog boxes that reset the scroll contents when closed need to avoid all scroll events

    ''' <summary>
    ''' Nothing until a document is assigned; as a public field, replacing it does not raise
    ''' DocumentChanged by itself.
    ''' </summary>
    Public CurrentDocument As NPSDocument
    Private CurImageFormat As NPSImageFormat    'Current image format info
    Private CurImageInfo As NPSImageInfo        'Current image information

    Private _IsImageModified As Boolean
    Public IsAutoRecoverySaved As Boolean    'If the current information is what's saved in auto-recovery data

    Public UndoManager As NPSUndoManager2    'Public so menu items and buttons can refer

    Private PrintSettings As Drawing.Printing.PrinterSettings  'The Printer settings
    Private PageSettings As Drawing.Printing.PageSettings      'The page settings

    Private IsMouseDown As Boolean            'True if the mouse is being pressed down
    ''' <summary>
    ''' tBitmap and tGraphics belong together; a Graphics that draws into a bitmap must not outlive
    ''' that bitmap, so replace or dispose them as a pair.
    ''' </summary>
    Private tBitmap As Bitmap                'Bitmap for NPSTools to draw on screen
    Private tGraphics As Graphics                'Graphics for tBitmap
    ''' <summary>
    ''' The same pairing applies to cBitmap and cGraphics.
    ''' </summary>
    Private cBitmap As Bitmap                'Bitmap for NPSPaintForm and NPSTools
    Private cGraphics As Graphics                'Graphics for cBitmap
    Private qBitmap As Bitmap                'Bitmap for actual state of current image w/ Tools
    Private pPen As Pen                      'Paint pen for NPSForm
    Private pBrush As Brush                  'Paint pen for NPSForm

    ''' <summary>
    ''' Integers, so the viewport offset moves in whole pixels only.
    ''' </summary>
    Private tBitmapX As Integer                            'x-coordinate of the viewport.
    Private tBitmapY As Integer                            'y-coordinate of the viewport.

    Public PaintDashStyle As Drawing2D.DashStyle   'Dash style for drawing
    Public PaintHatchStyle As Drawing2D.HatchStyle            'Style of hatch pattern
    Public TransparencyEditingMode As NPSTransparencyEditingMode
    Public ColorCompositingMode As NPSCompositingMode           'Determines if paint color is applied on the transparent or opaque background color regions
    Public ColorCycler As IColorCycler   'Color cycler to deterine which colors are allowed to draw
    Public EyedropperScope As NPSEyedropperScope    'Where the eyedropper tool selects from

    Private CurCustomBrush As NPSCustomBrush
    Private CurTextureBrushImage As Bitmap

    Public WarpOpacity As Integer                            'Opacity (in percentage) of the warp effect
    Public WarpDirection As Compass                     'Direction of the cursor

    Public CurFilter As NPSInternalFilter                 'Current effect

    Private CloneSource As Point
    Private CloneStart As Point

    Public BucketFillTransparencyAware As Boolean  'If the bucket fill tool refuses to replace a transparent region that is not equal the fill color
    Public BucketFillTolerance As Integer          'Tolerance for how similiar a color can be to count as the same (for gradients and replace)

    Public MagicWandTransparencyAware As Boolean  'If the magic wand tool refuses to replace a transparent region that is not equal the fill color
    Public MagicWandTolerance As Integer          'Tolerance for how similiar a color can be to count as the same (for gradients and replace)

    Private _IsDrawing As Boolean
    Private IsPanning As Boolean       'True if panning the canvas
    Private pGraphics As Graphics      'Graphics object for drawing
    Private CurX As Integer            'Current x-position of the mouse
    Private CurY As Integer            'Current y-position of the mouse
    Private PrevX As Integer           'Previous x-position of the mouse
    Private PrevY As Integer           'Previous y-position of the mouse
    Private DoCursor As Boolean        'If the cursor needs to be redrawn
    Private PrevCursorX As Integer     'Old x value of the mouse.
    Private PrevCursorY As Integer     'Old y value of the mouse.
    Private PrevCursorRect As Rectangle   'Previous position of the mouse
    Private StartX As Integer  'Start of Drawing
    Private StartY As Integer  'Start of Drawing
    Private PrevPos As Rectangle  'Previous Position
    ''' <summary>
    ''' Keeps a reference to the MouseEventArgs from the start of the operation, so its button and
    ''' position stay available after later mouse events arrive.
    ''' </summary>
    Private starte As MouseEventArgs  'MouseEvent in case needed for starte shape movement etc.
    Private InvRegion As Rectangle    'Region to be invalidated
    ''' <summary>
    ''' Both debug switches are False by default.
    ''' </summary>
    Public DebugDisableHighPerformanceRedraw As Boolean       'disables high-performance redraw
    Public DebugShowInvalidatedRegions As Boolean       'shows invalidated regions
    Public EraserIntensity As Integer
    Public DrawShape As NPSDrawingShape
    Public TwoColorBorderFill As Boolean
    Public SmoothDrawing As Boolean
    Public ShowGrid As Boolean
    Private CursorX As Integer
    Private CursorY As Integer
    Private _LineWidth As Integer
    Public DrawingTool As DrawingTool

    ''' <summary>
    ''' An ArrayList stores elements as Object, so each Point is boxed when added and must be cast
    ''' back when read; a value of any other type added here only fails at that cast.
    ''' </summary>
    Private PolyPoints As ArrayList  'Stores the drawing polygon coords
    Private pt1 As Point                       'End Point of Bezier 
    Private pt2 As Point                       'Start Point of Bezier 
    Private pt3 As Point                       'Second Bezier Curve point 
    Private pt4 As Point                       'Second Bezier Curve point 

    Private SelectionMoving As Boolean    'True if the current selection is being dragged
    Private SelectionSizing As Boolean   'True if the current selection is being resized
    Private HideSelectionOutline As Boolean    'True if the MouseMove event outlines a copy of selection instead of trying to draw it
    Private SelectionRelX As Integer   'Stores where on the rectangle the selection is dragged from
    Private SelectionRelY As Integer   'Stores where on the rectangle the selection is dragged from
    Private DrawSelectionRect As Rectangle 'Contains rectangle to be drawn for selection
    Private SelectionMoved As Boolean     'True if the selection has been moved already
    Private SelectionStartedExternally As Boolean  'True if a current selection operation was started by the previous tool (Magic wand) 
    Private SelectionMask As Bitmap                          'A bitmap mask; only white-pixeled areas are modifiable
    Private SelectionSourceCopy As Bitmap                    'Copy of selection source
    Private SelectionMaskCopy As Bitmap                    'Copy of selection source
    Private ActiveLayerPreSelectionData As Bitmap   'Holds copy of layer before selection tool is used

    Public SelectionCompositingMode As NPSCompositingMode        'What the selection tool does with other layers when moved
    Public CurText As String                                      'Current text
    Public TextArgs As NPSTextToolArgs           'Arguments specific to text drawing
    Private TextMoving As Boolean      'True if text is being moved

    Private newZoom As Rectangle         'Value of new zoom when resizing

    Private IsResizing As Boolean        'True when the picture box is being resized
    Private ResizePrevX As Integer       'Previous x value on MouseMove used for canvas resize
    Private ResizePrevY As Integer       'Previous y value on MouseMove used for canvas resize

    Public ScrollWheelDelta As Integer            'Determines the vertical number of lines to scroll on the internal scroll wheel mode
    Public ScrollingCtrlWheelAction As NPSScrollWheelAction
    Public ScrollingAltWheelAction As NPSScrollWheelAction
    Public ScrollingShiftWheelAction As NPSScrollWheelAction
    Public ShowCursorOutline As Boolean           'Draws a rectangle to fill the outside region of the cursor when True

    Private _MaskEditMode As Boolean   'Private true @ mask edit mode

    Private _AnimationPlaying As Boolean     'True if the animation is playing
    Private _AnimationRepeat As Boolean          'True if the animation repeats
    ''' <summary>
    ''' A Dictionary throws when Add is given a key that is already present, so each layer key can
    ''' be recorded only once unless the entry is overwritten through the indexer.
    ''' </summary>
    Private VisibilityStates As Dictionary(Of Integer, Boolean)   'Visibility states of each layer to return to when animation pauses

    Private _IsDocumentOpen As Boolean     'True if a document exists, false if not. An exterior form must set this to False.
    Private _PaintCursor As NPSPaintCursor  'Stores paint cursor data

#End Region


#Region "Events"
    'Events are processed in order, top to bottom, left to right, as they appear in .frm file.

    'Drawing events
    Public Event BeforeBeginDraw As BeforeBeginDrawEventHandler  'Raised before a certain draw operation begins (edit modes: free draw, click draw, etc.)

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so these events can be raised before a
    ''' host window subscribes, and a window that never subscribes misses the notification without
    ''' any error.
    ''' </summary>
    Public Event BeginDraw As BeginDrawEventHandler        'Raised when the image display is clicked and the drawing tool begins drawing
    Public Event PerformDraw As PerformDrawEventHandler
    Public Event EndDraw As EndDrawEventHandler 'Called when mouse button no longer pressed for drawing
    Public Event CursorMoved As CursorMovedEventHandler 'Called to update cursor position (x,y)
    Public Event ObjectCreated As ObjectCreatedEventHandler  'Raised when a primitive shape or freeform editing object has been placed
    Public Event ObjectMovedResized As ObjectMovedResizedEventHandler  'Raised when a primitive shape or freeform editing object has been moved or resized
    Public Event ObjectPlaced As ObjectPlacedEventHandler  'Raised when a primitive shape or freeform editing object has been placed
    'Document, history, and visibility update events, passed onto parent forms for multi-document interface support
    Public Event ActiveLayerChanged As ActiveLayerChangedEventHandler 'Raised when the active layer changes
    Public Event LayerPropertiesUpdated As LayerPropertiesUpdatedEventHandler 'Raised when a layer property has been modified
    Public Event LayerDataUpdated As LayerDataUpdatedEventHandler 'Raised when the the data of a layer property has been modified for real-time rendering
    'only necessary for the paint layer, but could be used for other layers as well.
    'otherwise temporary-paint-view simply shows a modified image of the layer.
    Public Event LayerListUpdated As LayerListUpdatedEventHandler 'Raised when a layer has been created, removed, or reordered in the layer list 
    Public Event DocumentChanged As DocumentChangedEventHandler 'Raised by the NPSCanvas to update the layer and action history, image, and all document properties.
    Public Event DocumentUpdated As DocumentUpdatedEventHandler 'Raised when a vdocument property has been changed
    Public Event DocumentAnimationEnabledChanged As DocumentAnimationEnabledChangedEventHandler 'Raised when animation is enabled or disabled
    Public Event DocumentAnimationPlayingChanged As DocumentAnimationPlayingChangedEventHandler 'Raised when animation starts, pauses, or ends
    Public Event DocumentAnimationFrameChanged As DocumentAnimationFrameChangedEventHandler 'Raised to update the frame display when the document changes frames while animating
    Public Event UndoStateChanged As UndoStateChangedEventHandler  'Raised when the undo state changes (undoing actions and also modifying layers)
    'Primary tool-group update events
    Public Event ZoomLevelChanged As ZoomLevelChangedEventHandler 'Raised when the canvas' zoom level is changed
    Public Event PaintColorChanged As PaintColorChangedEventHandler 'Raised when the paint color (or background color) has been changed
    Public Event PaintColorPreview As PaintColorPreviewEventHandler 'Raised when the paint color (or background color) has a new value under the cursor
    Public Event ColorModeChanged As ColorModeChangedEventHandler 'Raised when the color editing mode has been changed between screen, RGB, or Command-triggered
    Public Event CurrentToolChanged As CurrentToolChangedEventHandler 'Raised to set the visibility attributes of the drawing toolbar
    Public Event CloneSourceChanged As CloneSourceChangedEventHandler 'Raised when the cloning source has been changed

    Public Event StatusUpdated As StatusUpdatedEventHandler 'Raised when the status text and image paths are modified
    Public Event PaintError As PaintErrorEventHandler 'Raised when an error occurs while painting
    Public Event RequestDeferVisualUpdates As RequestDeferVisualUpdatesEventHandler 'Raised when visual updates are to be held back


#End Region

#Region "UndoVariables"
    Private MoveStartPoint As Point
#End Region

#Region "UnsortedVariables"
    Public PixelsToFind As Bitmap
    Public LastFound As Point
#End Region

#Region "Properties"
    ''' <summary>
    ''' A Boolean, not a counter, so nested requests to block updates do not stack: the first one to
    ''' clear it lets updates through again.
    ''' </summary>
    Private _BlockVisualUpdates As Boolean  'Keeps the program from doing visual updates when True
#End Region

End Class
