' Palette quantizer contract that exposes the palette and transparent index, builds or clears
' lookup caches, finds the nearest palette color, and saves or loads the full cache by file name.
Option Strict On

Imports System.Collections.Generic

Public Interface IPaletteQuantizer
    ReadOnly Property Palette() As List(Of Color)
    Property CacheOnLookup() As Boolean
    ReadOnly Property HasTransparentColor() As Boolean
    ReadOnly Property TransparentIndex() As Integer

    Sub GenerateOptimizedLookupCache(Optional ByVal Force As Boolean = False, Optional ByVal MultiThread As Boolean = False)
    Sub AddExactColorsToLookupCache()
    Sub GenerateFullColorCache()
    Sub ClearFullColorCache()
    Function FindNearestColor(ByVal Color As Color) As Color

    Sub SerializeFullCache(ByVal Filename As String)
    Sub DeserializeFullCache(ByVal Filename As String)
End Interface
