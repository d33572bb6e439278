' Wraps a PaletteQuantizerH and forwards every IPaletteQuantizer member, and FullCacheExists, to
' it without adding logic. The wrapper holds no state besides that one inner object. All lookups,
' caching and cache serialization go through the delegate, so their behaviour and their exceptions
' are those of PaletteQuantizerH.
Imports System.Drawing

Public Class PaletteQuantizer

    Implements IPaletteQuantizer

    ''' <summary>
    ''' Each constructor assigns a newly constructed PaletteQuantizerH here, so two wrappers never
    ''' hold the same inner object.
    ''' </summary>
    Private _Quantizer As PaletteQuantizerH

    Sub New(Palette As List(Of Color))
        _Quantizer = New PaletteQuantizerH(Palette)

    End Sub

    Sub New(Source As PaletteQuantizerH)
        _Quantizer = New PaletteQuantizerH(Source)

    End Sub

    ''' <summary>
    ''' The copy is built from the source's private inner quantizer, so the new wrapper gets its own
    ''' PaletteQuantizerH based on that object rather than a reference to it.
    ''' </summary>
    Sub New(Source As PaletteQuantizer)
        _Quantizer = New PaletteQuantizerH(Source._Quantizer)

    End Sub

    Public ReadOnly Property Palette As List(Of Color) Implements IPaletteQuantizer.Palette
        Get
            Return _Quantizer.Palette
        End Get
    End Property

    Public Property CacheOnLookup As Boolean Implements IPaletteQuantizer.CacheOnLookup
        Get
            Return _Quantizer.CacheOnLookup
        End Get
        Set(value As Boolean)
            _Quantizer.CacheOnLookup = value
        End Set
    End Property

    Public ReadOnly Property HasTransparentColor As Boolean Implements IPaletteQuantizer.HasTransparentColor
        Get
            Return _Quantizer.HasTransparentColor
        End Get
    End Property

    Public ReadOnly Property TransparentIndex As Integer Implements IPaletteQuantizer.TransparentIndex
        Get
            Return _Quantizer.TransparentIndex
        End Get
    End Property

    Public Sub GenerateOptimizedLookupCache(Optional Force As Boolean = False, Optional MultiThread As Boolean = False) Implements IPaletteQuantizer.GenerateOptimizedLookupCache
        _Quantizer.GenerateOptimizedLookupCache(Force, MultiThread)
    End Sub

    Public Sub AddExactColorsToLookupCache() Implements IPaletteQuantizer.AddExactColorsToLookupCache
        _Quantizer.AddExactColorsToLookupCache()

    End Sub

    Public Sub GenerateFullColorCache() Implements IPaletteQuantizer.GenerateFullColorCache
        _Quantizer.GenerateFullColorCache()

    End Sub

    Public Sub ClearFullColorCache() Implements IPaletteQuantizer.ClearFullColorCache
        _Quantizer.ClearFullColorCache()

    End Sub

    Public Sub SerializeFullCache(Filename As String) Implements IPaletteQuantizer.SerializeFullCache
        _Quantizer.SerializeFullCache(Filename)

    End Sub

    Public Sub DeserializeFullCache(Filename As String) Implements IPaletteQuantizer.DeserializeFullCache
        _Quantizer.DeserializeFullCache(Filename)

    End Sub

    Public Function FindNearestColor(Color As Drawing.Color) As Drawing.Color Implements IPaletteQuantizer.FindNearestColor
        Return _Quantizer.FindNearestColor(Color)

    End Function

    ''' <summary>
    ''' This property has no Implements clause and no declared type, so it is not part of the
    ''' IPaletteQuantizer contract and its value comes back typed as Object.
    ''' </summary>
    Public ReadOnly Property FullCacheExists
        Get
            Return _Quantizer.FullCacheExists
        End Get
    End Property


End Class
