' Defines the payloads passed with the editor's events and one exception type that carries a
' paint-error payload. Each class inherits EventArgs and is a plain holder of public fields filled
' by its constructor, with no validation and no behavior. Because the fields stay public and
' writable after construction, a handler can change a payload, for example by setting
' CommandEventArgs.CancelDefault, and code that still holds the same object sees the new value.
Imports Microsoft.VisualBasic.Devices

''' <summary>
''' Wraps a PaintErrorEventArgs so that a paint error can be thrown and caught instead of raised as
''' an event. No message is passed to the base Exception constructor, so the exception keeps its
''' default message text and the details live in the e field.
''' </summary>
Public Class PaintErrorException
    Inherits Exception
    Public e As PaintErrorEventArgs
    Public Sub New(e As PaintErrorEventArgs)
        Me.e = e
    End Sub
End Class

Public Class PaintErrorEventArgs
    Inherits EventArgs
    Public [Error] As NPSPaintError
    Public Message As String
    ''' <summary>
    ''' When Message is omitted it is stored as an empty string, not Nothing.
    ''' </summary>
    Public Sub New([Error] As NPSPaintError, Optional Message As String = "")
        Me.Error = [Error]
        Me.Message = Message
    End Sub
End Class

Public Class StatusUpdatedEventArgs
    Inherits EventArgs
    Public Message As String
    Public Sub New(Message As String)
        Me.Message = Message
    End Sub
End Class

Public Class ColorChangeEventArgs
    Inherits EventArgs
    Public Color As Color
    Public Background As Boolean
    Public InternalOnly As Boolean
    Public TransparentBack As Boolean
    ''' <summary>
    ''' Only Color is required, and each of the three flags defaults to False when left out.
    ''' </summary>
    Public Sub New(Color As Color, Optional Background As Boolean = False, Optional InternalOnly As Boolean = False, Optional TransparentBack As Boolean = False)
        Me.Color = Color
        Me.Background = Background
        Me.InternalOnly = InternalOnly
        Me.TransparentBack = TransparentBack
    End Sub
End Class

Public Class ColorModeChangeEventArgs
    Inherits EventArgs
    Public ColorMode As NPSLayerColorMode
    ''' <summary>
    ''' Palette and PaletteQuantizer are not set by the constructor, so they stay Nothing until a
    ''' caller assigns them.
    ''' </summary>
    Public Palette As List(Of Color)
    Public PaletteQuantizer As PaletteQuantizer
    Public Sub New(ColorMode As NPSLayerColorMode)
        Me.ColorMode = ColorMode
    End Sub
End Class

Public Class CloneToolEventArgs
    Inherits EventArgs
    Public IsDefined As Boolean
    Public Source As Point
    Public Sub New(IsDefined As Boolean, Source As Point)
        Me.IsDefined = IsDefined
        Me.Source = Source
    End Sub
End Class

Public Class DocumentStateEventArgs
    Inherits EventArgs
    Public IsOpen As Boolean
    Public IsModified As Boolean
    Public Sub New(IsOpen As Boolean, IsModified As Boolean)
        Me.IsOpen = IsOpen
        Me.IsModified = IsModified
    End Sub
End Class

Public Class AnimationEnabledEventArgs
    Inherits EventArgs
    Public AnimationEnabled As Boolean
    Public Sub New(AnimationEnabled As Boolean)
        Me.AnimationEnabled = AnimationEnabled
    End Sub
End Class

Public Class AnimationFrameEventArgs
    Inherits EventArgs
    Public CurrentFrame As Integer
    Public MaxFrames As Integer
    Public Sub New(CurrentFrame As Integer, MaxFrames As Integer)
        Me.CurrentFrame = CurrentFrame
        Me.MaxFrames = MaxFrames
    End Sub
End Class

Public Class CursorMovedEventArgs
    Inherits EventArgs
    Public Location As Point
    Public Sub New(Location As Point)
        Me.Location = Location
    End Sub
End Class

Public Class LayerEventArgs
    Inherits EventArgs
    Public Layer As NPSLayer
    Public Sub New(Layer As NPSLayer)
        Me.Layer = Layer
    End Sub
End Class

Public Class LayerOpacityEventArgs
    Inherits EventArgs
    Public RequestedOpacity As Integer
    Public OriginalOpacity As Integer
    ''' <summary>
    ''' When OriginalOpacity is left out it is stored as -1, which sets it apart from any value a
    ''' caller passes in.
    ''' </summary>
    Public Sub New(RequestedOpacity As Integer, Optional OriginalOpacity As Integer = -1)
        Me.RequestedOpacity = RequestedOpacity
        Me.OriginalOpacity = OriginalOpacity
    End Sub
End Class

Public Class ObjectMovedResizedEventArgs
    Inherits EventArgs
    Public ItemName As String
    Public Location As Point
    Public Size As Size
    Public Sub New(ItemName As String, Location As Point, Size As Size)
        Me.ItemName = ItemName
        Me.Location = Location
        Me.Size = Size
    End Sub
    ''' <summary>
    ''' Gives the same result as the first constructor called with Rect.Location and Rect.Size.
    ''' </summary>
    Public Sub New(ItemName As String, Rect As Rectangle)
        Me.ItemName = ItemName
        Me.Location = Rect.Location
        Me.Size = Rect.Size
    End Sub
End Class

Public Class DocumentSizeChangedEventArgs
    Inherits EventArgs
    Public MemorySize As Boolean
    ''' <summary>
    ''' The Integer is turned into a Boolean with CBool, so 0 becomes False and any nonzero value,
    ''' such as 1 or -5, becomes True.
    ''' </summary>
    Public Sub New(MemorySize As Integer)
        Me.MemorySize = CBool(MemorySize)
    End Sub
End Class

Public Class DrawEventArgs
    Inherits EventArgs
    Public Tool As NPSDrawingTool
    Public State As NPSDrawingState
    Public Sub New(Tool As NPSDrawingTool, State As NPSDrawingState)
        Me.Tool = Tool
        Me.State = State
    End Sub
End Class

Public Class ZoomLevelEventArgs
    Inherits EventArgs
    Public ZoomLevel As Single
    Public ZoomMode As ZoomMode
    Public Sub New(ZoomLevel As Single, ZoomMode As ZoomMode)
        Me.ZoomLevel = ZoomLevel
        Me.ZoomMode = ZoomMode
    End Sub
End Class

Public Class CommandEventArgs
    Inherits EventArgs
    Public Command As String
    ''' <summary>
    ''' The constructor does not set this field, so it starts as False until a handler sets it.
    ''' </summary>
    Public CancelDefault As Boolean
    Public Sub New(Command As String)
        Me.Command = Command
    End Sub
End Class

Public Class VisualUpdateEventArgs
    Inherits EventArgs
    Public DeferVisualUpdates As Boolean
    Public Sub New(DeferVisualUpdates As Boolean)
        Me.DeferVisualUpdates = DeferVisualUpdates
    End Sub
End Class
