''' <summary>
''' Maps arbitrary colors onto a fixed palette. The constructor rejects a null or empty list, keeps
''' it, and calls GenerateOptimizedLookupCache, which builds a ColorFinder over an array copy of the
''' palette. FindNearestColor asks that finder for an index and returns the palette entry at that
''' index. The index of a translucent palette entry is found on first use and kept, and fully
''' transparent inputs are sent to that entry. Private helpers search key-sorted lists of palette
''' entries and measure squared RGB distance.
''' </summary>
Public Class PaletteQuantizerOctree
    Private _Palette As List(Of Color) = Nothing
    Public Property Palette As List(Of Color)
        Get
            Return _Palette
        End Get
        Private Set(value As List(Of Color))
            _Palette = value
        End Set
    End Property
    Public Property CacheOnLookup As Boolean
    ''' <summary>
    ''' Set on the first read of TransparentIndex and never reset, so later palette changes do not
    ''' update the cached index. A value of -1 means no translucent entry.
    ''' </summary>
    Private _TestedTransparency As Boolean = False
    Private _TransparentIndex As Integer = -1
    Private Finder As ColorFinder
    Public ReadOnly Property HasTransparentColor As Boolean
        Get
            Return (TransparentIndex >= 0)
        End Get
    End Property
    Public ReadOnly Property TransparentIndex As Integer
        Get
            If Not _TestedTransparency Then
                For i = 0 To Palette.Count - 1
                    ' The loop does not stop at a match, so the last entry with alpha below 255
                    ' wins. For the web-safe palette from PaletteUtils that is index 216.
                    If Palette(i).A < 255 Then _TransparentIndex = i
                Next

                _TestedTransparency = True
            End If

            Return _TransparentIndex
        End Get
    End Property

    ''' <summary>
    ''' The caller's list reference is kept, not copied, so later edits to it reach Palette but not
    ''' Finder until GenerateOptimizedLookupCache runs again.
    ''' </summary>
    Public Sub New(Palette As List(Of Color))

        ' error check
        If Palette Is Nothing OrElse Palette.Count = 0 Then Throw New ArgumentException("Palette must contain at least 1 color")

        ' set properties
        Me.Palette = Palette
        Me.CacheOnLookup = True

        ' generate optimized search cache
        GenerateOptimizedLookupCache()

    End Sub

    Public Sub New(Source As PaletteQuantizerOctree)

        Me.Palette = New List(Of Color)(Source.Palette)
        Me.CacheOnLookup = Source.CacheOnLookup

        Me._TestedTransparency = Source._TestedTransparency
        Me._TransparentIndex = Source._TransparentIndex

        Throw New NotImplementedException("Copy octree")
    End Sub

    ''' <summary>
    ''' Rebuilds Finder from a snapshot of the current palette. Call it after changing the palette
    ''' so that the finder's indices line up with Palette.
    ''' </summary>
    Public Sub GenerateOptimizedLookupCache(Optional Force As Boolean = False,
                                            Optional MultiThread As Boolean = False)

        ' error check
        If Palette Is Nothing OrElse Palette.Count = 0 Then Throw New ArgumentException("Palette must contain at least one color")

        ' re-create the search tree
        Finder = New ColorFinder(Palette.ToArray())

        ' add exact colors to the cache
        AddExactColorsToLookupCache()
    End Sub

    Public Sub AddExactColorsToLookupCache()
        For Each i As Color In Palette
            If i.A >= 255 Then
                Dim ARGB As Integer = i.ToArgb()
                If i.A < 255 Then Stop
            End If
        Next
    End Sub

    Private Sub GenerateFullLookupCacheMT()
        Stop
    End Sub

    Public Sub GenerateFullColorCache()

        GenerateFullLookupCacheMT()

    End Sub

    Public Sub ClearFullColorCache()
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Maps each opaque color whose red lies in RangeStart..RangeEnd to its nearest palette entry,
    ''' keyed by ToArgb. Each red value adds 65,536 lookups, so the full 0..255 range makes
    ''' 16,777,216 calls to FindNearestColor.
    ''' </summary>
    Private Function GenerateNearestColorCache(RangeStart As Integer,
                                                       RangeEnd As Integer) As Dictionary(Of Integer, Color)
        ' create a new color cache dictionary
        Dim cache As New Dictionary(Of Integer, Color)
        Dim col As Color, nearest As Color
        Dim colorArgb As Integer
        For R = RangeStart To RangeEnd
            For G = 0 To 255
                For B = 0 To 255

                    ' find the nearest color
                    col = Color.FromArgb(R, G, B)
                    nearest = FindNearestColor(col)

                    ' add to the cache
                    colorArgb = col.ToArgb
                    If Not cache.ContainsKey(colorArgb) Then cache.Add(colorArgb, nearest)
                Next
            Next
        Next

        ' return compiled cache
        Return cache
    End Function

    ''' <summary>
    ''' Only inputs with alpha exactly 0 take the shortcut, and only when the palette has a
    ''' translucent entry; otherwise the finder decides. If the finder throws, the result is
    ''' Palette(0), or Palette(1) when the first entry is translucent and a second entry exists.
    ''' </summary>
    Public Function FindNearestColor(Color As Color) As Color

        ' if fully transparent, use transparent color deliberately
        If Color.A = 0 AndAlso HasTransparentColor Then
            Return Palette(TransparentIndex)
        End If

        ' try to find the nearest color
        Try
            Dim Nearest As Integer = Me.Finder.GetNearestColorIndex(Color)
            Return Me.Palette(Nearest)
        Catch ex As Exception
            ' if available, default to black
            Dim r As Color = Palette(0)
            If r.A < 255 AndAlso Palette.Count > 1 Then r = Palette(1)
            Return r
        End Try

    End Function

    ''' <summary>
    ''' Adds every entry whose key equals Key to Out without duplicates. With fewer than three
    ''' matches it also adds the nearest entry and its neighbours on both sides. For example, keys
    ''' 10, 20, 30 with Key 22 match nothing, so 20, 10 and 30 are added.
    ''' </summary>
    Private Sub AddAllForDimension(Key As Integer,
                                   SortedList As List(Of KeyValuePair(Of Integer, Color)),
                                   Out As List(Of Color))
        Dim Added As Integer = 0

        For Each P In SortedList
            If P.Key = Key Then
                AddDeduped(P.Value, Out)
                Added += 1
            End If
        Next

        ' less than three added, add more
        If Added < 3 Then

            Dim NearKey As Integer = NearestNeighborIndex(Key, SortedList)

            If NearKey >= 0 Then

                AddDeduped(SortedList(NearKey).Value, Out)

                If NearKey <> 0 Then AddDeduped(SortedList(NearKey - 1).Value, Out)
                If NearKey < SortedList.Count - 1 Then AddDeduped(SortedList(NearKey + 1).Value, Out)

            End If

        End If

    End Sub

    Private Sub AddDeduped(Of T)(Value As T,
                                 List As List(Of T))

        If Not List.Contains(Value) Then List.Add(Value)

    End Sub

    ''' <summary>
    ''' Binary search over a list sorted ascending by key. A Key at or beyond either end returns
    ''' that end's index.
    ''' </summary>
    Private Function NearestNeighborIndex(Key As Integer,
                                          List As List(Of KeyValuePair(Of Integer, Color))) As Integer

        ' error check
        If List Is Nothing Then Throw New ArgumentException("List must be specified")
        If List.Count = 0 Then Throw New ArgumentException("List must have at least one color")

        If Key <= List.First().Key Then
            ' key is lower than lowest item
            Return 0
        ElseIf Key >= List.Last().Key Then
            ' key is higher than highest item
            Return List.Count - 1
        Else
            ' key is inside the range of items
            ' find closest in range
            Dim lo = 0,
                hi = List.Count - 1

            While lo < hi
                Dim i As Integer = (lo + hi) \ 2

                If List(i).Key = Key Then
                    Return i
                ElseIf List(i).Key < Key Then
                    lo = i + 1
                Else
                    hi = i
                End If
            End While

            ' lo=hi; either it or the one before could be nearest

            Dim bNext As Integer = List(lo - 1).Key
            ' lo ends at the first entry whose key is above Key. It is at least 1 because Key
            ' exceeds the first key, so lo - 1 is a valid index.
            Dim bNextLast As Integer = List(lo).Key

            ' Trace for keys 10, 20, 30 and Key 22: i=1 moves lo to 2 and the loop ends. Since
            ' |22-20|=2 is less than |22-30|=8, the result is 1, and ties go to the lower index.
            If Math.Abs(Key - bNext) <= Math.Abs(Key - bNextLast) Then
                Return lo - 1
            Else
                Return lo
            End If
        End If

    End Function

    Private Function ColorDistance(Col1 As Color,
                                   Col2 As Color) As Integer

        ' Squared Euclidean RGB distance, with no square root and no alpha. CInt makes the
        ' subtraction signed, so R 10 against 30 contributes (-20)^2 = 400.
        Return (CInt(Col1.R) - Col2.R) ^ 2 + (CInt(Col1.G) - Col2.G) ^ 2 + (CInt(Col1.B) - Col2.B) ^ 2

    End Function

    Public ReadOnly Property FullCacheExists
        Get
            Return False
        End Get
    End Property

    Public Sub SerializeFullCache(Filename As String)

        Throw New NotImplementedException("SerializeFullCache")
    End Sub

    Public Sub DeserializeFullCache(Filename As String)

        Throw New NotImplementedException("DeserializeFullCache")
    End Sub

End Class
