' Maps any color to the nearest entry of a fixed palette by squared RGB distance, and remembers
' each answer by its ARGB value. Palettes of up to 16 colors are searched linearly. Larger
' palettes go through a coarse 16×16×16 grid of 4096 cells: _NearestColorHashCache points each
' cell at a bucket of HashedPalette, and only that bucket's candidate colors are searched. The
' grid must exist before a hashed lookup runs, so GenerateOptimizedLookupCache builds it, and
' FindNearestColor calls that lazily when the cell map is empty. A full table covering every
' opaque color can be built across BackgroundWorkers, with the message loop pumped while waiting,
' and can be saved to or loaded from a flat binary file.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO

'PaletteQuantizerH supports a variable number of bits for the "hash" palette cache size
Public Class PaletteQuantizerH
    ''' <summary>
    ''' Palettes with more entries than this use the grid lookup, and palettes with this many or
    ''' fewer are searched linearly. The value also caps the worker count when the cell map is
    ''' built.
    ''' </summary>
    Private Const MAX_SIMPLE_LOOKUP = 16
    ''' <summary>
    ''' Any input alpha below this maps to the palette's transparent entry, if the palette has one.
    ''' </summary>
    Private Const TRANS_THRESHOLD = 128

    'Private members
    Private _Palette As List(Of Color) = Nothing 'This is the source of truth - not the Hash palette
    ''' <summary>
    ''' When True, lookups read and fill _NearestColorCache. The background builders turn it off
    ''' while workers run, so the workers never touch that shared dictionary.
    ''' </summary>
    Private _CacheOnLookup As Boolean
    ''' <summary>
    ''' Together with _TransparentIndex, this remembers the result of the first scan in
    ''' TransparentIndex, where -1 means there is no fully transparent entry.
    ''' </summary>
    Private _TestedTransparency As Boolean = False
    Private _TransparentIndex As Integer = -1

    ''' <summary>
    ''' Each key is a 12-bit grid-cell hash. Its list holds the palette colors that
    ''' GenerateHashedPalette registered to that cell or to a nearby cell, so one color can appear
    ''' in many lists.
    ''' </summary>
    Private HashedPalette As New Dictionary(Of Integer, List(Of Color)) 'Keyed by the hash of the corresponding palette colors

    'Cached colors
    Private _NearestColorCache As New Dictionary(Of Integer, Color) 'Keyed by RGB for faster lookups
    ''' <summary>
    ''' Maps grid cells to the hash of a populated HashedPalette bucket. Worker code reads and
    ''' merges into it under SyncLock on the dictionary itself.
    ''' </summary>
    Private _NearestColorHashCache As New Dictionary(Of Integer, Integer) 'Keyed by hash

    'Hash levels
    Private Const BITS_CACHED = 4 '16: Number of shades per color to cache, and number of shades to exclude from compare when cached (testing)
    ''' <summary>
    ''' 2^4 gives 16 cells per channel, and three 4-bit cell indexes pack into 4096 possible hashes.
    ''' </summary>
    Private UNITS_CACHED As Integer = 2 ^ BITS_CACHED 'Number of colors cached in one direction
    ''' <summary>
    ''' Divisor that turns a channel value into a cell index. Since 16 × 16 = 256, cells 0-15 cover
    ''' 0-255; for example, red 200 falls in cell 12.
    ''' </summary>
    Private UNITS_UNCACHED As Integer = 2 ^ BITS_CACHED 'Number of colors for each RGB component for which we want to use the cache for

    'Optional custom palette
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

    'Misc
    Public ReadOnly Property HasTransparentColor As Boolean
        Get
            ' The first call runs the lazy scan inside TransparentIndex.
            Return TransparentIndex >= 0
        End Get
    End Property
    Public ReadOnly Property TransparentIndex As Integer
        Get
            ' Finds the first entry whose alpha is exactly 0. The result, including -1, is kept
            ' even if the palette list changes later.
            If _TestedTransparency = False Then
                For n = 0 To Palette.Count - 1
                    If Palette(n).A = 0 Then
                        _TransparentIndex = n
                        Exit For
                    End If
                Next
                _TestedTransparency = True
            End If

            Return _TransparentIndex
        End Get
    End Property

    'Constructors
    Public Sub New(Palette As List(Of Color))
        If Palette Is Nothing OrElse Palette.Count = 0 Then Throw New ArgumentException("Palette must contain at least 1 color")
        ' Stores the caller's list itself rather than a copy. Later edits to that list reach
        ' lookups but do not reset the transparency scan or any cache.
        Me.Palette = Palette
        CacheOnLookup = True
    End Sub
    ''' <summary>
    ''' Carries a warmed-up cache over to a new quantizer. The dictionaries are new objects, but the
    ''' bucket lists inside HashedPalette are the same List objects that Source holds.
    ''' </summary>
    Public Sub New(Source As PaletteQuantizerH)
        Palette = New List(Of Color)(Source.Palette)
        CacheOnLookup = Source.CacheOnLookup
        _TestedTransparency = Source._TestedTransparency
        _TransparentIndex = Source._TransparentIndex

        HashedPalette = New Dictionary(Of Integer, List(Of Color))(Source.HashedPalette) 'Easier to create a new dictionary and add these in than re-hash the palette
        _NearestColorCache = New Dictionary(Of Integer, Color)(Source._NearestColorCache)
        _NearestColorHashCache = New Dictionary(Of Integer, Integer)(Source._NearestColorHashCache)
    End Sub

    'Regenerates the optimized lookup cache for the palette
    Public Sub GenerateOptimizedLookupCache(Optional Force As Boolean = False, Optional MultiThread As Boolean = False)
        ' Small palettes never use the grid, so nothing is built for them.
        If Palette.Count <= MAX_SIMPLE_LOOKUP Then Exit Sub
        ' Without Force, an existing cell map is kept. HashedPalette is not rebuilt here once it
        ' is filled, even when Force is set.
        If Force Then _NearestColorHashCache.Clear()
        If _NearestColorHashCache.Count > 0 Then Exit Sub

        If HashedPalette.Count = 0 Then GenerateHashedPalette()

        ' The single-threaded path replaces the map with a fresh dictionary, while the threaded
        ' path merges into the current empty one.
        If Not MultiThread Then _
        _NearestColorHashCache = GenerateNearestColorHashCache()
        'Add exact hash lookups to the cache
        If MultiThread Then GenerateNearestColorHashCacheMT()
        ' Runs last so exact palette hits are answered from _NearestColorCache. It does nothing
        ' when CacheOnLookup is False.
        AddExactColorsToLookupCache()
    End Sub

    'Adds exact hash lookups to the cache
    Public Sub AddExactColorsToLookupCache()
        For Each col In Palette
            If col.A >= 255 Then
                Dim RGB = col.ToArgb
                If CacheOnLookup AndAlso _NearestColorCache.ContainsKey(RGB) = False Then _NearestColorCache.Add(RGB, col)
                If col.A < 255 Then Stop
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives each worker an equal slice of red values, then merges each slice's cell map into
    ''' _NearestColorHashCache. For example, with 6 workers each slice is 256\6 = 42 wide, so worker
    ''' 1 covers reds 42-83, which is red cells 2-5. Neighboring slices can share a cell, and the
    ''' first merged result for that cell is kept.
    ''' </summary>
    Private Sub GenerateNearestColorHashCacheMT()
        Dim threads As New List(Of BackgroundWorker)
        Dim NumProcessors = Math.Min(Environment.ProcessorCount, MAX_SIMPLE_LOOKUP)

        Dim original = CacheOnLookup
        CacheOnLookup = False
        Dim Completed As Integer = 0

        'Kickoff
        For n = 0 To NumProcessors - 1
            Dim worker As New BackgroundWorker
            ' The worker index passed to RunWorkerAsync arrives as e.Argument and picks the slice.
            AddHandler worker.DoWork, Sub(sender, e)
                                          e.Result =
                                          GenerateNearestColorHashCache(
                                              e.Argument * (256 \ NumProcessors), (e.Argument + 1) * (256 \ NumProcessors) - 1)
                                      End Sub
            ' Merging happens in the completion handler. The counter is raised in Finally so the
            ' wait loop can end even if a merge throws.
            AddHandler worker.RunWorkerCompleted, Sub(sender, e)
                                                      Try
                                                          SyncLock _NearestColorHashCache
                                                              For Each col As KeyValuePair(Of Integer, Integer) In e.Result
                                                                  If _NearestColorHashCache.ContainsKey(col.Key) = False Then
                                                                      _NearestColorHashCache.Add(col.Key, col.Value)
                                                                  End If
                                                              Next
                                                          End SyncLock
                                                      Finally
                                                          System.Threading.Interlocked.Increment(Completed)
                                                      End Try
                                                  End Sub
            threads.Add(worker)

            worker.RunWorkerAsync(n)
        Next

        'Wait
        Dim IsWorking As Boolean = True
        ' Loops until no worker is busy and every completion handler has counted itself.
        ' Application.DoEvents lets completion handlers that are queued to this thread's message
        ' loop run while it waits.
        Do While IsWorking
            IsWorking = False
            For Each w In threads
                If w.IsBusy Then
                    IsWorking = True
                    Exit For
                End If
            Next
            If System.Threading.Volatile.Read(Completed) < NumProcessors Then IsWorking = True
            Application.DoEvents()
        Loop

        ' Restores the caller's setting after all workers finish.
        CacheOnLookup = original
    End Sub

    ''' <summary>
    ''' Builds the per-ARGB table for every opaque color, using up to 255 workers, each over a slice
    ''' of red values. With CacheOnLookup off, FindNearestColor inside the workers neither reads nor
    ''' writes _NearestColorCache, and the results are merged in the completion handlers.
    ''' </summary>
    Private Sub GenerateFullLookupCacheMT()
        Dim threads As New List(Of BackgroundWorker)
        Dim NumProcessors = Math.Min(Environment.ProcessorCount, 255)

        Dim original = CacheOnLookup
        CacheOnLookup = False

        'Kickoff
        For n = 0 To NumProcessors - 1
            Dim worker As New BackgroundWorker
            AddHandler worker.DoWork, Sub(sender, e)
                                          Dim RangeEnd As Integer = (e.Argument + 1) * (256 \ NumProcessors) - 1
                                          ' With 6 workers, slices are 42 wide, so without this
                                          ' the last worker would stop at 251 and reds 252-255
                                          ' would never be computed.
                                          If e.Argument = NumProcessors - 1 Then RangeEnd = 255 'The last worker covers the remaining shades
                                          e.Result =
                                          GenerateNearestColorCache(
                                              e.Argument * (256 \ NumProcessors), RangeEnd)
                                      End Sub
            AddHandler worker.RunWorkerCompleted, Sub(sender, e)
                                                      For Each col As KeyValuePair(Of Integer, Color) In e.Result
                                                          If _NearestColorCache.ContainsKey(col.Key) = False Then
                                                              _NearestColorCache.Add(col.Key, col.Value)
                                                              If col.Value.A < 255 Then Stop
                                                          End If
                                                      Next
                                                  End Sub
            threads.Add(worker)

            worker.RunWorkerAsync(n)
        Next

        'Wait
        Dim IsWorking As Boolean = True
        ' Unlike the cell-map builder, this loop waits only on IsBusy, and DoEvents lets queued
        ' completion handlers run.
        Do While IsWorking
            IsWorking = False
            For Each w In threads
                If w.IsBusy Then
                    IsWorking = True
                    Exit For
                End If
            Next
            Application.DoEvents()
        Loop

        CacheOnLookup = original
    End Sub

    'Generates a complete cache of nearest colors (could be as big as 256 * 256 * 256 = 16,777,216 entries)
    Public Sub GenerateFullColorCache()
        ' The grid must be built before the workers start; otherwise each worker's
        ' FindNearestColor would find an empty cell map and try to build it at the same time.
        GenerateOptimizedLookupCache()
        GenerateFullLookupCacheMT()
    End Sub
    Public Sub ClearFullColorCache()
        _NearestColorCache.Clear()
        ' Forces a collection after dropping up to 16,777,216 entries so the memory comes back
        ' promptly.
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Registers each palette color in its own cell and in every cell up to Neighbors steps away
    ''' along each channel, forming a cube. A bucket therefore lists candidates from the cells
    ''' around it.
    ''' </summary>
    Private Sub GenerateHashedPalette()
        If Palette Is Nothing Then Throw New ArgumentNullException("Palette cannot be null")
        HashedPalette.Clear()

        ' The neighbor radius shrinks as the palette grows and is capped at 8 cells. For 17 colors
        ' it is min(35, 8) = 8; for 256 colors it is 600\256 = 2, a 5×5×5 cube; above 600 colors
        ' it is 0, meaning the color's own cell only.
        Dim Neighbors = Math.Min(600 \ Palette.Count, UNITS_CACHED \ 2)

        For Each col In Palette 'Does not consider luminocity; used for nothing else
            Dim hash = ColorHash(col)

            AddColorToHashedPalette(hash, col)
            For j = -Neighbors To Neighbors
                For k = -Neighbors To Neighbors
                    For l = -Neighbors To Neighbors
                        If j = 0 And k = 0 And l = 0 Then Continue For 'Ignore this block (this is the original)

                        'Calculate adjacent hash
                        Dim hashCol = HashToColor(hash)
                        ' Neighbor positions are in channel units, starting from the cell's lowest
                        ' corner and stepping 16 per offset.
                        Dim rNeighbor = hashCol.R + j * UNITS_CACHED 'These need to be shadow copied
                        Dim gNeighbor = hashCol.G + k * UNITS_CACHED
                        Dim bNeighbor = hashCol.B + l * UNITS_CACHED
                        ' Offsets that leave 0-255 on any channel are skipped rather than clamped,
                        ' so cells at the grid edge get fewer neighbors.
                        If rNeighbor < 0 OrElse gNeighbor < 0 OrElse bNeighbor < 0 OrElse rNeighbor > 255 OrElse gNeighbor > 255 OrElse bNeighbor > 255 Then Continue For
                        hashCol = Color.FromArgb(rNeighbor, gNeighbor, bNeighbor)
                        Dim NewHash = ColorHash(hashCol)
                        If NewHash = hash Then Continue For 'Do not add this to the palette

                        AddColorToHashedPalette(NewHash, col)
                    Next
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Creates a bucket the first time its hash is used.
    ''' </summary>
    Private Sub AddColorToHashedPalette(hash As Integer, col As Color)
        If HashedPalette.ContainsKey(hash) = False Then HashedPalette.Add(hash, New List(Of Color))
        HashedPalette(hash).Add(col)
    End Sub

    ''' <summary>
    ''' Covers every cell whose red index lies between RangeStart\16 and RangeEnd\16; the default
    ''' range covers all 4096 cells. A populated cell maps to itself, and an empty cell maps to the
    ''' nearest populated cell by distance in cell units.
    ''' </summary>
    Private Function GenerateNearestColorHashCache(Optional RangeStart As Integer = 0, Optional RangeEnd As Integer = 255) As Dictionary(Of Integer, Integer)
        Dim NC = New Dictionary(Of Integer, Integer)

        Dim PaletteHashes = HashedPalette.Keys.ToList

        Try
            For R = RangeStart \ UNITS_CACHED To RangeEnd \ UNITS_CACHED
                For G = 0 To UNITS_CACHED - 1
                    For B = 0 To UNITS_CACHED - 1
                        ' The loop variables are already cell indexes from 0 to 15, so they go
                        ' straight to the packing overload.
                        Dim hash = ColorHash(R, G, B)
                        If HashedPalette.ContainsKey(hash) Then
                            NC(hash) = hash
                            Continue For
                        End If
                        NC(hash) = FindNearestHashedColor(hash, PaletteHashes)
                    Next
                Next
            Next
        Catch ex As Exception
            Throw
        End Try

        Return NC
    End Function

    ''' <summary>
    ''' For each opaque color whose red lies in the range, stores the FindNearestColor result keyed
    ''' by ARGB. One red value alone accounts for 65,536 entries.
    ''' </summary>
    Private Function GenerateNearestColorCache(Optional RangeStart As Integer = 0, Optional RangeEnd As Integer = 255) As Dictionary(Of Integer, Color)
        Dim NC = New Dictionary(Of Integer, Color)

        For R = RangeStart To RangeEnd
            For G = 0 To 255
                For B = 0 To 255
                    ' The three-argument FromArgb gives alpha 255, so the transparency shortcut in
                    ' FindNearestColor never applies here.
                    Dim col = Color.FromArgb(R, G, B)
                    Dim NewCol = FindNearestColor(col)
                    Dim RGB = col.ToArgb
                    If NC.ContainsKey(RGB) = False Then
                        NC.Add(RGB, NewCol)
                    End If
                Next
            Next
        Next

        Return NC
    End Function

    'Finds the closest color in the quantized palette using the calculated vector distance on simple RGB values
    Public Function FindNearestColor(Color As Color) As Color
        ' Larger palettes are answered from the grid. Building the cell map on the first such call
        ' can be slow.
        If Palette.Count > MAX_SIMPLE_LOOKUP Then
            If _NearestColorHashCache.Count = 0 Then GenerateOptimizedLookupCache()
            Return FindNearestColorHashed(Color)
        End If

        If Color.A < TRANS_THRESHOLD AndAlso HasTransparentColor Then
            Return Palette(TransparentIndex)
        End If

        Dim RGB = Color.ToArgb
        If CacheOnLookup AndAlso _NearestColorCache.ContainsKey(RGB) Then Return _NearestColorCache(RGB)

        ' This is the result if no opaque entry is found: Palette(0), or Palette(1) when
        ' Palette(0) is not fully opaque.
        Dim nearest = Palette(0)
        If Not nearest.A = 255 AndAlso Palette.Count > 1 Then nearest = Palette(1)
        Dim nearestDistance = Integer.MaxValue
        For Each col In Palette
            ' The exact-match test compares full ARGB, so a half-transparent input never matches
            ' here; it is compared by RGB alone below.
            If RGB = col.ToArgb Then
                Return Color
            End If
            ' Only fully opaque entries compete, and the strict less-than keeps the earliest of
            ' equally near entries. For example, (200,100,50) against (192,96,48) gives 64 + 16 +
            ' 4 = 84.
            If col.A = 255 Then
                Dim dis = ColorDistance(Color, col)
                If dis < nearestDistance Then
                    nearest = col
                    nearestDistance = dis
                End If
            End If
        Next
        If CacheOnLookup AndAlso _NearestColorCache.ContainsKey(RGB) = False Then _NearestColorCache.Add(RGB, nearest)
        If nearest.A < 255 Then
            Stop
        End If
        Return nearest
    End Function
    ''' <summary>
    ''' Searches like FindNearestColor but only within the bucket that the input's cell maps to. The
    ''' result is the nearest color among that bucket's candidates, which need not be the nearest in
    ''' the whole palette.
    ''' </summary>
    Private Function FindNearestColorHashed(Color As Color) As Color
        If Color.A < TRANS_THRESHOLD AndAlso HasTransparentColor Then
            Return Palette(TransparentIndex)
        End If

        Dim RGB = Color.ToArgb
        If CacheOnLookup AndAlso _NearestColorCache.ContainsKey(RGB) Then Return _NearestColorCache(RGB)

        Dim nearest = Palette(0)
        If Not nearest.A = 255 AndAlso Palette.Count > 1 Then nearest = Palette(1)
        Dim nearestDistance = Integer.MaxValue

        ' For example, (200,100,50) falls in cells 12, 6 and 3, giving hash 12 + 6·16 + 3·256 =
        ' 876.
        Dim hash = ColorHash(Color)
        If _NearestColorHashCache.ContainsKey(hash) Then
            Dim NewHash = _NearestColorHashCache(hash)
            ' Once GenerateOptimizedLookupCache has run, each cell is expected to map to a
            ' non-empty bucket.
            If HashedPalette.ContainsKey(NewHash) = False OrElse HashedPalette(NewHash).Count = 0 Then Throw New Exception("Palette not initialized correctly")
            For Each col In HashedPalette(NewHash)
                If Color.ToArgb = col.ToArgb Then
                    Return Color
                End If
                If col.A = 255 Then
                    Dim dis = ColorDistance(Color, col)
                    If dis < nearestDistance Then
                        nearest = col
                        nearestDistance = dis
                    End If
                End If
            Next
            If CacheOnLookup AndAlso _NearestColorCache.ContainsKey(RGB) = False Then _NearestColorCache.Add(RGB, nearest)
            Return nearest
        Else
            Stop
        End If
    End Function
    ''' <summary>
    ''' Here the Palette parameter is a list of cell hashes and hides the property. An answer
    ''' already in the shared cell map is returned first, read under the same lock the merge uses;
    ''' otherwise the nearest hash is found with ties going to the earliest.
    ''' </summary>
    Private Function FindNearestHashedColor(Hash As Integer, Palette As List(Of Integer)) As Integer
        If Palette Is Nothing Or Palette.Count < 1 Then Throw New Exception("Palette must contain at least one color")

        SyncLock _NearestColorHashCache
            If _NearestColorHashCache.ContainsKey(Hash) Then Return _NearestColorHashCache(Hash)
        End SyncLock

        Dim nearest = Palette(0)
        Dim nearestDistance = Integer.MaxValue
        For Each col In Palette
            If Hash = col Then
                Return Hash
            End If
            Dim dis = ColorHashDistance(Hash, col)
            If dis < nearestDistance Then
                nearest = col
                nearestDistance = dis
            End If
        Next
        Return nearest 'Actually returns an int
    End Function

    'Generates a shade-insensitive hash for a color (i.e., all shades for that hash are the same hash)
    Private Function ColorHash(Color As Color) As Integer
        ' Integer division by 16 picks the cell: channel values 0-15 land in cell 0 and 240-255 in
        ' cell 15.
        Return ColorHash(Color.R \ UNITS_UNCACHED, Color.G \ UNITS_UNCACHED, Color.B \ UNITS_UNCACHED)
    End Function
    Private Function ColorHash(R As Integer, G As Integer, B As Integer) As Integer
        ' Only the upper bound is checked, because callers already pass cell indexes.
        If R > UNITS_CACHED - 1 OrElse G > UNITS_CACHED - 1 OrElse B > UNITS_CACHED - 1 Then Throw New ArgumentException("Value must be 0-" & UNITS_CACHED - 1)

        ' Red goes in bits 0-3, green in bits 4-7 and blue in bits 8-11.
        Return R Or
               G << BITS_CACHED Or
               B << (2 * BITS_CACHED)
    End Function
    Private Sub ColorUnHash(Hash As Integer, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)
        R = Hash And (UNITS_CACHED - 1)
        G = (Hash >> BITS_CACHED) And (UNITS_CACHED - 1)
        B = (Hash >> (2 * BITS_CACHED)) And (UNITS_CACHED - 1)
    End Sub
    ''' <summary>
    ''' Returns the opaque color at the cell's lowest corner; for example, hash 876 gives (192, 96,
    ''' 48).
    ''' </summary>
    Private Function HashToColor(Hash As Integer) As Color
        Dim R As Integer = Hash And (UNITS_CACHED - 1)
        Dim G As Integer = (Hash >> BITS_CACHED) And (UNITS_CACHED - 1)
        Dim B As Integer = (Hash >> (2 * BITS_CACHED)) And (UNITS_CACHED - 1)
        Return Color.FromArgb(R * UNITS_UNCACHED, G * UNITS_UNCACHED, B * UNITS_UNCACHED)
    End Function

    'Finds the vector distance between the two supplied colors (returns only the squared value)
    Private Function ColorDistance(Col1 As Color, Col2 As Color) As Integer
        ' Squared distance, which orders colors the same way as true distance. Its maximum, 3 ×
        ' 255² = 195,075, fits in an Integer, since ^ works in Double and CInt converts back.
        Return CInt(((CInt(Col1.R) - CInt(Col2.R)) ^ 2) +
               ((CInt(Col1.G) - CInt(Col2.G)) ^ 2) +
               ((CInt(Col1.B) - CInt(Col2.B)) ^ 2))
    End Function
    ''' <summary>
    ''' Same squared measure in cell units, reaching at most 3 × 15² = 675.
    ''' </summary>
    Private Function ColorHashDistance(Col1 As Integer, Col2 As Integer) As Integer
        Dim R1 As Integer = Col1 And (UNITS_CACHED - 1)
        Dim G1 As Integer = (Col1 >> BITS_CACHED) And (UNITS_CACHED - 1)
        Dim B1 As Integer = (Col1 >> (2 * BITS_CACHED)) And (UNITS_CACHED - 1)
        Dim R2 As Integer = Col2 And (UNITS_CACHED - 1)
        Dim G2 As Integer = (Col2 >> BITS_CACHED) And (UNITS_CACHED - 1)
        Dim B2 As Integer = (Col2 >> (2 * BITS_CACHED)) And (UNITS_CACHED - 1)
        Return CInt(((R1 - R2) ^ 2) +
               ((G1 - G2) ^ 2) +
               ((B1 - B2) ^ 2))
    End Function

    'FullCache
    Public ReadOnly Property FullCacheExists 'Overloaded - doesn't mean the file exists, it refers to the in-memory cache
        Get
            ' True once at least 256³ − 1 = 16,777,215 entries are cached.
            Return (_NearestColorCache.Count >= (256 ^ 3) - 1)
        End Get
    End Property
    ''' <summary>
    ''' Writes one Int32 per opaque color in ascending ARGB order, from Color.Black.ToArgb
    ''' (−16,777,216) up to Color.White.ToArgb (−1). That is 16,777,216 values, or 64 MiB. A value's
    ''' position in the file gives its key, and Integer.MinValue marks a color with no cached
    ''' answer.
    ''' </summary>
    Public Sub SerializeFullCache(Filename As String)
        Using fs As New IO.FileStream(Filename, IO.FileMode.Create, IO.FileAccess.Write)
            Using bw As New BinaryWriter(fs)
                For RGB As Integer = Color.Black.ToArgb To Color.White.ToArgb
                    If _NearestColorCache.ContainsKey(RGB) Then
                        bw.Write(_NearestColorCache(RGB).ToArgb)
                    Else
                        bw.Write(Integer.MinValue)
                    End If
                Next
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Rebuilds keys from file positions in the order SerializeFullCache writes them. The cache is
    ''' cleared first, so if the file is short, ReadInt32 throws EndOfStreamException and the cache
    ''' is left partly filled.
    ''' </summary>
    Public Sub DeserializeFullCache(Filename As String)
        _NearestColorCache.Clear()
        Using fs As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
            Using br As New BinaryReader(fs)
                For RGB As Integer = Color.Black.ToArgb To Color.White.ToArgb
                    Dim col = br.ReadInt32
                    If col <> Integer.MinValue Then _NearestColorCache.Add(RGB, Color.FromArgb(col))
                Next
            End Using
        End Using
    End Sub
End Class
