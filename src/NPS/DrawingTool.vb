''' <summary>
''' Abstract base for drawing tools: a subclass must implement BeginDraw, Draw and EndDraw, each
''' given a Graphics and integer coordinates. The base holds public drawing parameters and output
''' fields that outside code sets and reads directly. Two overridable functions let a subclass state
''' which part of SourceImage it wants and what access it needs to FullImage. This class performs no
''' drawing and enforces no call order itself.
''' </summary>
Public MustInherit Class DrawingTool
    Public InvalidatedRectangle As Rectangle
    Public PreviewImage As Bitmap
    Public PreviewPosition As Point

    'Drawing parameters
    Public IndexedMode As Boolean
    Public AllowAlpha As Boolean
    ''' <summary>
    ''' Both palette members start as Nothing, so code reading them must handle their absence.
    ''' </summary>
    Public PaletteQuantizer As PaletteQuantizer = Nothing
    Public PaletteIndex As Dictionary(Of Integer, Integer) = Nothing
    Public PaintForegroundColor As Color
    Public PaintBackgroundColor As Color
    Public PaintForegroundColorTrue As Color
    Public PaintBackgroundColorTrue As Color
    Public TransparencyEditingMode As NPSTransparencyEditingMode
    Public ColorCompositingMode As NPSCompositingMode

    Public LineWidth As Integer
    Public DrawShape As NPSDrawingShape
    Public TwoColorBorderFill As Boolean
    Public FillStyle As NPSFillStyle
    Public PaintHatchStyle As Drawing2D.HatchStyle
    Public PrimaryPen As Pen

    Public StartPosition As Point

    Private _SourceImage As Bitmap
    Public Property SourceImage As Bitmap
        Get
            Return _SourceImage
        End Get
        Set(ByVal value As Bitmap)
            _SourceImage = value
        End Set
    End Property

    Private _FullImage As Bitmap
    Public Property FullImage As Bitmap
        Get
            Return _FullImage
        End Get
        Set(ByVal value As Bitmap)
            _FullImage = value
        End Set
    End Property

    ''' <summary>
    ''' By default the tool requests an empty rectangle at the origin; a subclass overrides this to
    ''' ask for a real region.
    ''' </summary>
    Public Overridable Function RequestedSourceImageBounds() As Rectangle
        Return New Rectangle(0, 0, 0, 0)
    End Function

    ''' <summary>
    ''' By default the tool requests no access to FullImage unless a subclass overrides this.
    ''' </summary>
    Public Overridable Function RequestedFullImageAccess() As NPSObjectAccess
        Return NPSObjectAccess.None
    End Function

    Public MustOverride Sub BeginDraw(g As Graphics, drawX As Integer, drawY As Integer)
    ''' <summary>
    ''' The -1 defaults mark that no previous point was passed.
    ''' </summary>
    Public MustOverride Sub Draw(g As Graphics, drawX As Integer, drawY As Integer, Optional prevX As Integer = -1, Optional prevY As Integer = -1)
    Public MustOverride Sub EndDraw(g As Graphics, drawX As Integer, drawY As Integer)

    ''' <summary>
    ''' These assembly-visible fields are separate from Draw's optional parameters of the same
    ''' names.
    ''' </summary>
    Friend prevX As Integer
    Friend prevY As Integer

End Class
