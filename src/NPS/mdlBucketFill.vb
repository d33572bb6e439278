''' <summary>
''' Recolours pixels of a 32-bit image buffer whose bytes run blue, green, red, alpha, and returns
''' how many pixels were repainted. All and Inverse scan every pixel against old_color within
''' Tolerance, while Contiguous and Bounded grow outward from a seed point using an explicit stack.
''' FloodFillCheckPoint tests and paints each neighbour and pushes it for later expansion, sharing
''' the module-level count and passed array with BucketFill. Because that state is shared, two fills
''' must not run at the same time.
''' </summary>
Public Module mdlBucketFill
 Public Enum NPSFillMode
  All
  Contiguous
  Bounded
  Inverse
 End Enum
 ''' <summary>
 ''' Running total of repainted pixels, reset at the start of each BucketFill and also incremented
 ''' inside FloodFillCheckPoint.
 ''' </summary>
 Dim count As Integer
 ''' <summary>
 ''' Visited flags indexed (x, y), sized only for the flood-fill modes; a point is marked when it is
 ''' pushed, so it is never pushed twice.
 ''' </summary>
 Dim passed(0, 0) As Boolean
 ''' <summary>
 ''' Returns the number of pixels given the fill colour; with bmDest omitted the source is edited in
 ''' place.
 ''' </summary>
 Public Function BucketFill(
    ByRef bm As FastBitmap,
    bmDest As FastBitmap,
    x As Integer,
    y As Integer,
    old_color As Color,
    new_color As Color,
    FillMode As NPSFillMode,
    Directions As Byte,
    Tolerance As Integer,
    alt_color As Color,
    AlphaAware As Boolean) As Integer

  count = 0
  If bmDest Is Nothing Then bmDest = bm
  If bmDest.Width <> bm.Width OrElse
  bmDest.Height <> bm.Height Then
   Throw New ArgumentException("Source and destination image must have the same dimensions")
  End If
  Dim i As Integer
  Dim j As Integer
  Dim k As Integer = 0
  ' Each pixel takes four bytes, so the offset k advances by four per pixel across the packed
  ' buffer.
  Dim Inc As Integer = 4
  Dim b As Integer
  Dim g As Integer
  Dim r As Integer
  Dim a As Integer

  Select Case FillMode
   Case NPSFillMode.All
    'Fill intolerance area with new color
    For j = 0 To bm.Height - 1
     For i = 0 To bm.Width - 1
      b = bm.Pixels(k + 0)
      g = bm.Pixels(k + 1)
      r = bm.Pixels(k + 2)
      a = bm.Pixels(k + 3)
      ' Each channel is compared separately, for example old_color.B = 100 with Tolerance 10
      ' accepts blue values 90 through 110; alpha is only compared when AlphaAware is set.
      If ((
       Math.Abs(b - old_color.B) <= Tolerance And
       Math.Abs(g - old_color.G) <= Tolerance And
       Math.Abs(r - old_color.R) <= Tolerance
      ) And (
       Not AlphaAware OrElse Math.Abs(a - old_color.A) <= Tolerance
      )) Then
       b = new_color.B
       g = new_color.G
       r = new_color.R
       a = new_color.A
       count += 1
      End If

      ' Every pixel is written to the destination, so pixels that do not match are copied across
      ' unchanged.
      bmDest.Pixels(k + 0) = b
      bmDest.Pixels(k + 1) = g
      bmDest.Pixels(k + 2) = r
      bmDest.Pixels(k + 3) = a
      k += Inc
     Next
    Next

   Case NPSFillMode.Inverse
    'Fill intolerance area with new color
    For j = 0 To bm.Height - 1
     For i = 0 To bm.Width - 1
      b = bm.Pixels(k + 0)
      g = bm.Pixels(k + 1)
      r = bm.Pixels(k + 2)
      a = bm.Pixels(k + 3)
      ' Same test as All but negated, so only pixels outside the tolerance are repainted.
      If Not ((
       Math.Abs(b - old_color.B) <= Tolerance And
       Math.Abs(g - old_color.G) <= Tolerance And
       Math.Abs(r - old_color.R) <= Tolerance
      ) And (
       Not AlphaAware OrElse Math.Abs(a - old_color.A) <= Tolerance
      )) Then
       b = new_color.B
       g = new_color.G
       r = new_color.R
       a = new_color.A
       count += 1
      End If

      bmDest.Pixels(k + 0) = b
      bmDest.Pixels(k + 1) = g
      bmDest.Pixels(k + 2) = r
      bmDest.Pixels(k + 3) = a
      k += Inc
     Next
    Next

   Case NPSFillMode.Contiguous, NPSFillMode.Bounded 'flood fill and boundary fill
    'get array of booleans to keep track of checked points
    ReDim passed(bm.Width, bm.Height)

    ' Uses a heap-allocated stack instead of recursion, so large regions cannot exhaust the call
    ' stack.
    Dim pts As New Stack(1024)
    Dim p As Point
    'set initial point
    pts.Push(New Point(x, y))

    'put new color into starting point
    k = bm.Stride * y + x * 4
    If alt_color = Color.Empty Then
     bmDest.Pixels(k + 0) = new_color.B
     bmDest.Pixels(k + 1) = new_color.G
     bmDest.Pixels(k + 2) = new_color.R
     bmDest.Pixels(k + 3) = new_color.A
    Else
     bmDest.Pixels(k + 0) = alt_color.B
     bmDest.Pixels(k + 1) = alt_color.G
     bmDest.Pixels(k + 2) = alt_color.R
     bmDest.Pixels(k + 3) = alt_color.A
    End If

    passed(x, y) = True
    count += 1
    While pts.Count > 0
     p = CType(pts.Pop(), Point)

     'check four surrounding points (prevent duplicate checks by using stack)
     If p.X > 0 Then _
      FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X - 1, p.Y, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
     If p.Y > 0 Then _
      FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X, p.Y - 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
     If p.X < bm.Width - 1 Then _
      FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X + 1, p.Y, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
     If p.Y < bm.Height - 1 Then _
      FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X, p.Y + 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
     'check diagionals if Directions=8
     If Directions = 8 Then
      If p.X > 0 And p.Y > 0 Then _
       FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X - 1, p.Y - 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
      If p.X < bm.Width - 1 And p.Y < bm.Height - 1 Then _
       FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X + 1, p.Y + 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
      If p.Y > 0 And p.X < bm.Width - 1 Then _
       FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X + 1, p.Y - 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
      If p.X > 0 And p.Y < bm.Height - 1 Then _
       FloodFillCheckPoint(bm.Pixels, bmDest.Pixels, pts, bm.Stride, p.X - 1, p.Y + 1, old_color, new_color, Tolerance, FillMode, alt_color, AlphaAware)
     End If
    End While
   End Select

  'Clear array in case function is used again but resized image
  passed = New Boolean(0, 0) {}

  ' In the flood modes, destination pixels that were never reached keep whatever bmDest already
  ' held.
  BucketFill = count

 End Function

 ''' <summary>
 ''' Tests one neighbour; if it qualifies, it is painted, marked, counted and pushed, so its own
 ''' neighbours are examined later.
 ''' </summary>
 Private Sub FloodFillCheckPoint(
    ByRef bytes As Byte(),
    ByRef dest As Byte(),
    ByRef pts As Stack,
    stride As Integer,
    x As Integer,
    y As Integer,
    old_color As Color,
    new_color As Color,
    Tolerance As Integer,
    FillMode As NPSFillMode,
    alt_color As Color,
    AlphaAware As Boolean)

  'make sure the location hasn't already been checked
  If passed(x, y) Then Exit Sub

  ' Byte offset of the pixel, for example stride 400 at (3, 2) gives 800 + 12 = 812.
  Dim k As Integer = stride * y + x * 4
  Dim b As Integer
  Dim g As Integer
  Dim r As Integer
  Dim a As Integer

  b = bytes(k + 0)
  g = bytes(k + 1)
  r = bytes(k + 2)
  a = bytes(k + 3)

  ' Contiguous spreads into pixels close to old_color, and these are always painted with new_color
  ' even when alt_color is set.
  If (
   FillMode = NPSFillMode.Contiguous AndAlso
   Math.Abs(b - old_color.B) <= Tolerance And
   Math.Abs(g - old_color.G) <= Tolerance And
   Math.Abs(r - old_color.R) <= Tolerance
  ) And (
   Not AlphaAware OrElse Math.Abs(a - old_color.A) <= Tolerance
  ) Then
   pts.Push(New Point(x, y))
   passed(x, y) = True
   count += 1
   dest(k + 0) = new_color.B
   dest(k + 1) = new_color.G
   dest(k + 2) = new_color.R
   dest(k + 3) = new_color.A
  ElseIf (
   FillMode = NPSFillMode.Bounded AndAlso
   (
    Math.Abs(b - new_color.B) > Tolerance Or
    Math.Abs(g - new_color.G) > Tolerance Or
    Math.Abs(r - new_color.R) > Tolerance
   )) Then
   ' Bounded spreads into any pixel whose RGB differs from new_color by more than Tolerance in
   ' some channel, ignoring alpha, so pixels near new_color act as the boundary.
   pts.Push(New Point(x, y))
   passed(x, y) = True
   count += 1
   ' When alt_color is set, the bounded region is painted with it while new_color still defines
   ' the boundary.
   If alt_color = Color.Empty Then
    dest(k + 0) = new_color.B
    dest(k + 1) = new_color.G
    dest(k + 2) = new_color.R
    dest(k + 3) = new_color.A
   Else
    dest(k + 0) = alt_color.B
    dest(k + 1) = alt_color.G
    dest(k + 2) = alt_color.R
    dest(k + 3) = alt_color.A
   End If
  End If
 End Sub

End Module
