' Maps any color to a palette color by keeping three copies of the palette sorted by red, green
' and blue. A lookup first gathers candidates whose channel value equals or lies next to the
' query's value in each list. It then picks the candidate with the smallest squared RGB distance.
' The constructors validate the palette and build the sorted lists before any lookup, and
' FindNearestColor relies on them. Transparency is detected lazily on first use and then cached.
Imports System.Drawing

Public Class PaletteQuantizer3S

    Private _Palette As List(Of Color) = Nothing
    Private _CacheOnLookup As Boolean
    Private _TestedTransparency As Boolean = False
    Private _TransparentIndex As Integer = -1

    ''' <summary>
    ''' Each list holds (channel value, color) pairs in ascending key order, and equal keys stay in
    ''' palette order because InsertSorted places a new pair before the first strictly larger key.
    ''' </summary>
    Private Sorted_R As List(Of KeyValuePair(Of Integer, Color))
    Private Sorted_G As List(Of KeyValuePair(Of Integer, Color))
    Private Sorted_B As List(Of KeyValuePair(Of Integer, Color))

    Public Property Palette As List(Of Color)
        Get
            Return _Palette
        End Get
        Private Set(value As List(Of Color))
            _Palette = value
        End Set
    End Property

    Public Property CacheOnLookup As Boolean
        Get
            Return _CacheOnLookup
        End Get
        Set(value As Boolean)
            _CacheOnLookup = value
        End Set
    End Property

    Public ReadOnly Property HasTransparentColor As Boolean
        Get
            Return (TransparentIndex >= 0)

        End Get
    End Property

    ''' <summary>
    ''' The scan does not stop early, so the last color with alpha below 255 wins; with alphas [255,
    ''' 0, 128] this returns 2. The result is cached, so later edits to the Palette list are not
    ''' seen.
    ''' </summary>
    Public ReadOnly Property TransparentIndex As Integer
        Get
            If _TestedTransparency = False Then
                For i = 0 To Palette.Count - 1
                    If Palette(i).A < 255 Then
                        _TransparentIndex = i

                    End If

                Next

                _TestedTransparency = True

            End If

            Return _TransparentIndex

        End Get
    End Property

    Sub New(Palette As List(Of Color))
        If Palette Is Nothing OrElse Palette.Count = 0 Then
            Throw New ArgumentException("Palette must contain at least 1 color")

        End If

        Me.Palette = Palette
        CacheOnLookup = True

        GenerateOptimizedLookupCache()

    End Sub

    ''' <summary>
    ''' Color and KeyValuePair are structures, so the new lists hold independent entries and can be
    ''' rebuilt without touching the source.
    ''' </summary>
    Sub New(Source As PaletteQuantizer3S)
        Palette = New List(Of Color)(Source.Palette)
        CacheOnLookup = Source.CacheOnLookup
        _TestedTransparency = Source._TestedTransparency
        _TransparentIndex = Source._TransparentIndex

        Sorted_R = New List(Of KeyValuePair(Of Integer, Color))(Source.Sorted_R)
        Sorted_G = New List(Of KeyValuePair(Of Integer, Color))(Source.Sorted_G)
        Sorted_B = New List(Of KeyValuePair(Of Integer, Color))(Source.Sorted_B)

    End Sub

    Public Sub GenerateOptimizedLookupCache(Optional ByVal Force As Boolean = False, Optional ByVal MultiThread As Boolean = False)
        If Palette Is Nothing OrElse Palette.Count = 0 Then
            Throw New ArgumentException("Palette must contain at least one color")

        End If

        ' Each call rebuilds all three lists from scratch, costing O(n²) comparisons for n palette
        ' colors because of the linear insertion.
        Sorted_R = New List(Of KeyValuePair(Of Integer, Color))
        Sorted_G = New List(Of KeyValuePair(Of Integer, Color))
        Sorted_B = New List(Of KeyValuePair(Of Integer, Color))

        For Each Col In Palette
            InsertSorted(Col.R, Col, Sorted_R)
            InsertSorted(Col.G, Col, Sorted_G)
            InsertSorted(Col.B, Col, Sorted_B)

        Next

        AddExactColorsToLookupCache()

    End Sub

    ''' <summary>
    ''' Keys [10, 20, 20]: inserting 15 lands at index 1, and inserting 20 finds no larger key, so
    ''' it is appended after the existing 20s.
    ''' </summary>
    Private Sub InsertSorted(Key As Integer, Value As Color, List As List(Of KeyValuePair(Of Integer, Color)))
        If List.Count = 0 Then
            List.Add(New KeyValuePair(Of Integer, Color)(Key, Value))
            Return

        End If

        For i = 0 To List.Count - 1
            If Key < List(i).Key Then
                List.Insert(i, New KeyValuePair(Of Integer, Color)(Key, Value))
                Return

            End If

        Next

        List.Add(New KeyValuePair(Of Integer, Color)(Key, Value))

    End Sub


    ''' <summary>
    ''' This makes sure the exact colors are in the cache, something that GenerateOptimizedLookupCache should always do, but this is just to make sure, because that would really negatively impact pure-insertion performance
    ''' </summary>
    Public Sub AddExactColorsToLookupCache()
        For Each col In Palette
            If col.A < 255 Then Continue For
            Dim argb = col.ToArgb()
            If col.A < 255 Then Debugger.Break()

        Next

    End Sub


    Private Sub GenerateFullLookupCacheMT()
        Debugger.Break()

    End Sub

    Public Sub GenerateFullColorCache()
        GenerateFullLookupCacheMT()

    End Sub

    Public Sub ClearFullColorCache()
        GC.Collect()

    End Sub

    Private Function GenerateNearestColorCache(RangeStart As Integer, RangeEnd As Integer) As Dictionary(Of Integer, Color)
        Dim RetDic As New Dictionary(Of Integer, Color)

        For r = RangeStart To RangeEnd

            For g = 0 To 255

                For b = 0 To 255
                    Dim CurColor As Color = Color.FromArgb(r, g, b)
                    Dim TargetColor = FindNearestColor(CurColor)

                    Dim ColorArgb = CurColor.ToArgb
                    If Not RetDic.ContainsKey(ColorArgb) Then RetDic.Add(ColorArgb, TargetColor)

                Next

            Next

        Next

        Return RetDic

    End Function

    Public Function FindNearestColor(Color As Color) As Color
        ' A fully transparent input only short-circuits when the palette has a transparent entry,
        ' and it then returns the entry found by the lazy scan.
        If Color.A = 0 AndAlso HasTransparentColor = True Then Return Palette(TransparentIndex)

        Dim ColorArgb = Color.ToArgb()

        Dim CurrentColor As Color
        Dim CurrentDistance As Integer

        Dim ClosestColor As Color = Palette(0)
        ' This default is only returned if every candidate is translucent; a translucent first
        ' entry is avoided when a second entry exists.
        If ClosestColor.A < 255 AndAlso Palette.Count > 1 Then ClosestColor = Palette(1)

        Dim ClosestDistance As Integer = Integer.MaxValue

        'Don't need to check A because that's only set to 255 or 0 when it comes in.
        Dim Possibles As New List(Of Color)
        AddAllForDimension(Color.R, Sorted_R, Possibles)
        AddAllForDimension(Color.G, Sorted_G, Possibles)
        AddAllForDimension(Color.B, Sorted_B, Possibles)

        If Possibles.Count = 0 Then Debugger.Break()
        ' A single candidate is returned without the alpha or distance checks.
        If Possibles.Count = 1 Then Return Possibles(0)

        For Each Possibility In Possibles
            ' The comparison is on full ARGB, so an exact palette hit returns the input itself.
            If Color.ToArgb = Possibility.ToArgb Then Return Color
            If Possibility.A < 255 Then Continue For

            CurrentDistance = ColorDistance(Color, Possibility)

            ' Strict less-than keeps the earliest candidate on ties, and candidates are ordered
            ' red list first, then green, then blue.
            If CurrentDistance < ClosestDistance Then
                ClosestColor = Possibility
                ClosestDistance = CurrentDistance

            End If

        Next

        If ClosestColor.A < 255 Then Debugger.Break()
        Return ClosestColor

    End Function

    ''' <summary>
    ''' Every entry whose key equals the query is added, found by a full linear scan. When fewer
    ''' than three entries match, the nearest key and its two list neighbours are added as well. For
    ''' keys [0, 50, 100, 200] and query 120, the nearest index is 2, which adds the colors keyed
    ''' 100, 50 and 200.
    ''' </summary>
    Private Sub AddAllForDimension(Key As Integer, SortedList As List(Of KeyValuePair(Of Integer, Color)), Out As List(Of Color))
        Dim ExactMatchCount As Integer = 0
        For Each Item In SortedList
            If Item.Key = Key Then
                AddDeduped(Item.Value, Out)
                ExactMatchCount += 1

            End If

        Next

        If ExactMatchCount < 3 Then
            Dim NearestIndex = NearestNeighborIndex(Key, SortedList)

            If NearestIndex >= 0 Then
                AddDeduped(SortedList(NearestIndex).Value, Out)
                If NearestIndex <> 0 Then AddDeduped(SortedList(NearestIndex - 1).Value, Out)
                If NearestIndex < SortedList.Count - 1 Then AddDeduped(SortedList(NearestIndex + 1).Value, Out)

            End If

        End If

    End Sub

    Private Sub AddDeduped(Of T)(Value As T, List As List(Of T))
        ' Duplicates are detected with Color equality through a linear Contains, so the candidate
        ' list stays small but each add costs O(candidates).
        If List.Contains(Value) = False Then List.Add(Value)

    End Sub

    ''' <summary>
    '''  Finds the nearest key range from the list
    ''' </summary>
    Private Function NearestNeighborIndex(Key As Integer, List As List(Of KeyValuePair(Of Integer, Color))) As Integer
        If List Is Nothing Then Throw New ArgumentException("List must be specified")
        If List.Count = 0 Then Throw New ArgumentException("List must have at least one color")

        ' Queries at or beyond either end clamp to that end, which also guarantees that Low is at
        ' least 1 after the search.
        If Key <= List.First.Key Then Return 0
        If Key >= List.Last.Key Then Return List.Count - 1

        Dim Low As Integer = 0
        Dim High As Integer = List.Count - 1
        Dim Mid As Integer

        'Binary search
        While Low < High
            ' The search narrows to the first index whose key is at least the query, returning
            ' early on an exact key.
            Mid = (Low + High) \ 2

            If List(Mid).Key = Key Then Return Mid

            If List(Mid).Key < Key Then
                Low = Mid + 1

            Else
                High = Mid

            End If

        End While

        'Find nearest neighbor between Low-1 and Low
        Dim Lower As Integer = List(Low - 1).Key
        Dim Upper As Integer = List(Low).Key

        ' Ties go to the lower key: with keys 100 and 200 and query 150, this returns the index of
        ' 100.
        If Math.Abs(Key - Lower) <= Math.Abs(Key - Upper) Then Return Low - 1
        Return Low

    End Function

    ''' <summary>
    ''' Distance formula
    ''' </summary>
    Private Function ColorDistance(Col1 As Color, Col2 As Color) As Integer
        ' Squared Euclidean distance keeps the same ordering as true distance without a square
        ' root, and its maximum of 3 × 255² = 195075 fits an Integer. The CInt conversions keep
        ' Byte subtraction from overflowing on negative differences.
        Return CInt(Math.Pow(CInt(Col1.R) - CInt(Col2.R), 2) + Math.Pow(CInt(Col1.G) - CInt(Col2.G), 2) + Math.Pow(CInt(Col1.B) - CInt(Col2.B), 2))

    End Function

    ''' <summary>
    ''' This always reports False, and with no declared type the property is typed as Object.
    ''' </summary>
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
