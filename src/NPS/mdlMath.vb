Module mdlMath
    ''' <summary>
    ''' Parses an expression such as: 50, 50%, -50, rnd
    ''' </summary>
    ''' <param name="Expression">Expression to parse</param>
    ''' <param name="Max">Maximum value to use</param>
    ''' <returns>Resulting value</returns>
    Public Function ResolveRelative(ByVal Expression As String, ByVal Max As Integer) As Integer

        ' An empty expression gives 0 whatever Max is.
        If Expression.Length = 0 Then
            Return 0
        End If

        ' Rnd is below 1, but converting to Integer rounds, so Max itself can come out.
        If Expression.ToLower = "rnd" Then
            Return Rnd() * Max
        End If

        ' Val reads the leading number and stops at %. For example, 25% with Max 200 gives 50.
        If Expression(Expression.Length - 1) = "%" Then
            Return Val(Expression) / 100 * Max
        Else
            ' A leading minus counts back from Max. For example, -50 with Max 200 gives 150.
            If Expression(0) = "-" Then
                Return Max + Integer.Parse(Expression)
            Else
                ' Anything else must be a plain integer, or Integer.Parse throws FormatException.
                Return Integer.Parse(Expression)
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns a URL segment as two digits.
    ''' </summary>
    ''' <param name="number">String to format.</param>
    Public Function As2Digit(ByVal number As String) As String

        ' Only pads to two characters. For example, 5 becomes 05 and 123 stays 123.
        If Len(number) = 0 Then
            Return "00"
        ElseIf Len(number) = 1 Then
            Return "0" & number
        Else
            Return number
        End If

    End Function

    ''' <summary>
    ''' Snaps a number to a specified amount, rounding to the nearest valid number.
    ''' </summary>
    ''' <param name="Number">Number to snap</param>
    ''' <param name="SnapAmount">Amount to snap to.</param>
    ''' <returns>Snapped number.</returns>
    Public Function Snap(ByVal Number As Integer, ByVal SnapAmount As Single) As Integer

        ' A step below 1 turns snapping off and returns the number unchanged.
        If SnapAmount < 1 Then Return Number

        ' CInt rounds half to even. With step 10, 15 gives 1.5, then 2, then 20, and 25 gives 2.5,
        ' then 2, then 20 as well.
        Return CInt(CInt(Number / SnapAmount) * SnapAmount)

    End Function

    ''' <summary>
    ''' Snaps a number to a specified amount by flooring it (NO MORE than the number)
    ''' </summary>
    ''' <param name="Number">Number to snap</param>
    ''' <param name="SnapAmount">Amount to snap to.</param>
    ''' <returns>Snapped number.</returns>
    Public Function SnapFloor(ByVal Number As Integer, ByVal SnapAmount As Single) As Integer

        If SnapAmount < 1 Then Return Number

        ' Floor goes toward negative infinity. With step 10, 15 gives 10 and -5 gives -10.
        Return CInt(CInt(Math.Floor(Number / SnapAmount)) * SnapAmount)

    End Function

    ''' <summary>
    ''' Snaps a number to a specified amount by ceiling it (NO LESS than the number)
    ''' </summary>
    ''' <param name="Number">Number to snap</param>
    ''' <param name="SnapAmount">Amount to snap to.</param>
    ''' <returns>Snapped number.</returns>
    Public Function SnapCeiling(ByVal Number As Integer, ByVal SnapAmount As Single) As Integer

        If SnapAmount < 1 Then Return Number

        ' With step 10, 15 gives 20 and -5 gives 0.
        Return CInt(CInt(Math.Ceiling(Number / SnapAmount)) * SnapAmount)

    End Function

    ''' <summary>
    ''' Snaps a number to a specified amount, rounding to the nearest valid number.
    ''' </summary>
    ''' <param name="Number">Number to snap</param>
    ''' <param name="SnapAmount">Amount to snap to.</param>
    ''' <returns>Snapped number.</returns>
    Public Function SnapF(ByVal Number As Single, ByVal SnapAmount As Single) As Integer

        ' The early return still converts Number to Integer, rounding half to even.
        If SnapAmount < 1 Then Return Number

        Return CInt(CSng(Math.Round(Number / SnapAmount)) * SnapAmount)

    End Function

    ''' <summary>
    ''' Rounds a decimal while allowing control over the direction.
    ''' </summary>
    ''' <param name="d">Number to round.</param>
    ''' <param name="cond">Floor if True, Ceiling if False.</param>
    ''' <returns>Rounded decimal.</returns>
    Public Function ConditionalRound(ByVal d As Decimal, ByVal cond As Boolean) As Decimal

        If cond = True Then
            Return Math.Floor(d)
        Else
            Return Math.Ceiling(d)
        End If

    End Function

    ''' <summary>
    ''' Returns a Rectangle with an adjusted set of drawing points.
    ''' </summary>
    ''' <param name="StartX">x component of the origin.</param>
    ''' <param name="StartY">y component of the origin.</param>
    ''' <param name="drawX">x component of the (potentially) adjusted point.</param>
    ''' <param name="drawY">y component of the (potentially) adjusted point.</param>
    ''' <param name="Constrain">Whether to constrain (to a 1:1 ratio)</param>
    Public Function AdjustPoints(ByVal StartX As Integer, ByVal StartY As Integer, ByVal drawX As Integer, ByVal drawY As Integer, ByVal Constrain As Boolean) As Rectangle

        Dim x1 As Integer
        Dim y1 As Integer
        Dim x2 As Integer
        Dim y2 As Integer

        Dim tmpX As Integer
        Dim tmpY As Integer

        'Figure out constrain
        If Constrain Then
            ' With Constrain, the shorter drag distance sets both sides, giving a square that
            ' follows the drag direction. For example, start (0,0) and drag (30,-10) give the
            ' corner (10,-10) and a 10 by 10 square.
            If Math.Abs(drawX - StartX) <= Math.Abs(drawY - StartY) Then
                tmpX = drawX
                If drawY > StartY Then
                    tmpY = StartY + Math.Abs(drawX - StartX)
                Else
                    tmpY = StartY - Math.Abs(drawX - StartX)
                End If
            Else
                tmpY = drawY
                If drawX > StartX Then
                    tmpX = StartX + Math.Abs(drawY - StartY)
                Else
                    tmpX = StartX - Math.Abs(drawY - StartY)
                End If
            End If
        Else
            tmpX = drawX
            tmpY = drawY
        End If

        'x end / start
        If tmpX > StartX Then
            x1 = StartX
            x2 = tmpX
        Else
            x1 = tmpX
            x2 = StartX
        End If

        'y end / start
        If tmpY > StartY Then
            y1 = StartY
            y2 = tmpY
        Else
            y1 = tmpY
            y2 = StartY
        End If

        Return New Rectangle(x1, y1, x2 - x1, y2 - y1)

    End Function

    ''' <summary>
    ''' Ensures that the specified Rectangle has an origin in the top-left.
    ''' </summary>
    ''' <param name="rect">Input Rectangle</param>
    ''' <returns>Input rectangle with origin in the top-left.</returns>
    Public Function OriginateRectangle(ByVal rect As Rectangle) As Rectangle

        ' Rectangle is a structure, so out is a copy and the caller's value is untouched.
        Dim out As Rectangle = rect

        ' A negative width moves X to the far edge. For example, X 10 with width -4 becomes X 6
        ' with width 4.
        If rect.Width < 0 Then
            out.X = rect.X + rect.Width
            out.Width = Math.Abs(rect.Width)
        End If

        If rect.Height < 0 Then
            out.Y = rect.Y + rect.Height
            out.Height = Math.Abs(rect.Height)
        End If

        Return out

    End Function

    ''' <summary>
    ''' Tests against (0,0) up to the Size. By default the right and bottom edges are excluded, so
    ''' with width 10, X may be 0 to 9, or 0 to 10 when IsInclusive.
    ''' </summary>
    Public Function IsInBounds(ByVal TestPoint As Point, ByVal BoundingRect As Size, Optional ByVal IsInclusive As Boolean = False) As Boolean

        Dim Success As Boolean = True

        Dim Off As Integer = IIf(IsInclusive, 0, 1)

        If TestPoint.X < 0 Then Success = False
        If TestPoint.Y < 0 Then Success = False
        If TestPoint.X > BoundingRect.Width - Off Then Success = False
        If TestPoint.Y > BoundingRect.Height - Off Then Success = False

        Return Success

    End Function

    ''' <summary>
    ''' Forces the specified number to be in the given bounds
    ''' </summary>
    ''' <param name="Input">Input number</param>
    ''' <param name="Limit">Limit</param>
    ''' <param name="LowLimit">Lower limit</param>
    ''' <returns>Input number (within inclusive limit bounds)</returns>
    Public Function ForceBounds(ByVal Input As Single, ByVal Limit As Single, Optional ByVal LowLimit As Single = 0) As Single

        Dim Output As Single = Input

        ' Limit is applied before LowLimit, so when LowLimit exceeds Limit the result is always
        ' LowLimit.
        If Output > Limit Then Output = Limit
        If Output < LowLimit Then Output = LowLimit

        Return Output

    End Function

    ''' <summary>
    ''' Forces the specified number to be in the given bounds
    ''' </summary>
    ''' <param name="Input">Input number</param>
    ''' <param name="Limit">Limit</param>
    ''' <param name="LowLimit">Lower limit</param>
    ''' <returns>Input number (within inclusive limit bounds)</returns>
    Public Function ForceBounds(ByVal Input As Integer, ByVal Limit As Integer, Optional ByVal LowLimit As Integer = 0) As Integer

        Dim Output As Integer = Input

        ' Same order as the Single overload: LowLimit wins when the limits cross.
        If Output > Limit Then Output = Limit
        If Output < LowLimit Then Output = LowLimit

        Return Output

    End Function

    ''' <summary>
    ''' Index of the first True argument, or -1 when none is True or no arguments are given.
    ''' </summary>
    Public Function FirstTrue(ByVal ParamArray Values() As Boolean) As Integer

        For i As Integer = 0 To UBound(Values)
            If Values(i) = True Then Return i
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Gives the same result as FirstTrue.
    ''' </summary>
    Public Function BoolsToInt(ByVal ParamArray Bools() As Boolean) As Integer

        For i As Integer = 0 To Bools.Length - 1
            If Bools(i) Then Return i
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Sets only the flag whose position equals num and clears the rest. A num outside 0 to 9
    ''' clears all ten.
    ''' </summary>
    Public Sub IntToBools(ByVal num As Integer, ByRef Bool0 As Boolean, Optional ByRef Bool1 As Boolean = False, Optional ByRef Bool2 As Boolean = False, Optional ByRef Bool3 As Boolean = False, Optional ByRef Bool4 As Boolean = False, Optional ByRef Bool5 As Boolean = False, Optional ByRef Bool6 As Boolean = False, Optional ByRef Bool7 As Boolean = False, Optional ByRef Bool8 As Boolean = False, Optional ByRef Bool9 As Boolean = False)

        If num = 0 Then Bool0 = True Else Bool0 = False
        If num = 1 Then Bool1 = True Else Bool1 = False
        If num = 2 Then Bool2 = True Else Bool2 = False
        If num = 3 Then Bool3 = True Else Bool3 = False
        If num = 4 Then Bool4 = True Else Bool4 = False
        If num = 5 Then Bool5 = True Else Bool5 = False
        If num = 6 Then Bool6 = True Else Bool6 = False
        If num = 7 Then Bool7 = True Else Bool7 = False
        If num = 8 Then Bool8 = True Else Bool8 = False
        If num = 9 Then Bool9 = True Else Bool9 = False

    End Sub

    ''' <summary>
    ''' With no arguments this returns 0 instead of throwing. Otherwise it returns the largest
    ''' value, which may be negative.
    ''' </summary>
    Public Function Max(ByVal ParamArray Numbers() As Integer) As Integer

        Dim FirstIndex As Integer = -1

        FirstIndex = LBound(Numbers)
        ' UBound of an empty array is -1. This check must stay before Numbers is indexed.
        If UBound(Numbers) = -1 Then Return 0

        Dim currentMax As Integer = Numbers(FirstIndex)

        For i As Integer = FirstIndex To UBound(Numbers)
            Dim n As Integer = Numbers(i)
            If n > currentMax Then
                currentMax = n
            End If
        Next

        Return currentMax

    End Function

    ''' <summary>
    ''' Same rules as the Integer overload.
    ''' </summary>
    Public Function Max(ByVal ParamArray Numbers() As Double) As Double

        Dim FirstIndex As Integer = -1

        FirstIndex = LBound(Numbers)
        If UBound(Numbers) = -1 Then Return 0

        Dim currentMax As Double = Numbers(FirstIndex)

        For i As Integer = FirstIndex To UBound(Numbers)
            Dim n As Double = Numbers(i)
            If n > currentMax Then
                currentMax = n
            End If
        Next

        Return currentMax

    End Function

    ''' <summary>
    ''' With no arguments this returns 0 instead of throwing.
    ''' </summary>
    Public Function Min(ByVal ParamArray Numbers() As Integer) As Integer

        Dim FirstIndex As Integer = -1

        FirstIndex = LBound(Numbers)
        If UBound(Numbers) = -1 Then Return 0

        Dim currentMin As Integer = Numbers(FirstIndex)

        For i As Integer = FirstIndex To UBound(Numbers)
            Dim n As Integer = Numbers(i)
            If n < currentMin Then
                currentMin = n
            End If
        Next

        Return currentMin

    End Function

    ''' <summary>
    ''' Same rules as the Integer overload.
    ''' </summary>
    Public Function Min(ByVal ParamArray Numbers() As Double) As Double

        Dim FirstIndex As Integer = -1

        FirstIndex = LBound(Numbers)
        If UBound(Numbers) = -1 Then Return 0

        Dim currentMin As Double = Numbers(FirstIndex)

        For i As Integer = FirstIndex To UBound(Numbers)
            Dim n As Double = Numbers(i)
            If n < currentMin Then
                currentMin = n
            End If
        Next

        Return currentMin

    End Function

    ''' <summary>
    ''' Min is checked first. When Min exceeds Max, values below Min give Min and all others give
    ''' Max.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer

        If Value < Min Then
            Return Min
        ElseIf Value > Max Then
            Return Max
        Else
            Return Value
        End If

    End Function

    Public Function ToLBound(ByVal Value As Integer, ByVal Min As Integer) As Integer

        If Value < Min Then
            Return Min
        Else
            Return Value
        End If

    End Function
    Public Function ToUBound(ByVal Value As Integer, ByVal Max As Integer) As Integer

        If Value > Max Then
            Return Max
        Else
            Return Value
        End If

    End Function

    Public Function ToBoundsF(ByVal Value As Double, ByVal Min As Double, ByVal Max As Double) As Double

        If Value < Min Then
            Return Min
        ElseIf Value > Max Then
            Return Max
        Else
            Return Value
        End If

    End Function

    ''' <summary>
    ''' Normalizes a value
    ''' </summary>
    ''' <param name="v">Value</param>
    ''' <param name="OldMax">Old Max</param>
    ''' <param name="NewMax">New Max</param>
    ''' <returns>Normalized value</returns>
    Public Function Normalize(ByVal v As Double, ByVal OldMax As Integer, ByVal NewMax As Integer) As Double

        ' Rounds half to even. For example, 128 of 255 onto 100 gives 50.196, which rounds to 50.
        ' OldMax 0 gives infinity or NaN, not an exception.
        Return Math.Round((v / OldMax) * NewMax)

    End Function

    ''' <summary>
    ''' Normalizes a value
    ''' </summary>
    ''' <param name="v">Value</param>
    ''' <param name="OldMax">Old Max</param>
    ''' <param name="NewMax">New Max</param>
    ''' <param name="OldMin">Old Min</param>
    ''' <param name="NewMin">New Min</param>
    ''' <returns>Normalized value</returns>
    Public Function Normalize(ByVal v As Double, ByVal OldMax As Integer, ByVal NewMax As Integer, ByVal OldMin As Integer, ByVal NewMin As Integer) As Double

        v -= OldMin
        OldMax -= OldMin

        Return Math.Round((v / OldMax) * (NewMax - NewMin) + NewMin)

    End Function

    ''' <summary>
    ''' Returns a fraction based on a decimal, fraction (n/m), or percent.
    ''' </summary>
    ''' <param name="Expression">Expression to resolve.</param>
    ''' <param name="Max">Maximum value.</param>
    ''' <param name="FavorFraction">Whether or not to return Max if "1" is supplied.</param>
    Public Function IntFraction(ByVal Expression As String, Optional ByVal Max As Integer = 255, Optional ByVal FavorFraction As Boolean = False) As Integer

        Expression = Trim(Expression)

        Dim output As Integer

        ' A dot means a fraction of Max. For example, 0.5 with Max 255 is 127.5, which rounds to
        ' 128.
        If Expression.Contains(".") Then
            'Parse as Decimal
            output = Double.Parse(Expression) * Max
        ElseIf Expression.Contains("%") Then
            'Parse as Percent
            output = Integer.Parse(Expression.Substring(0, Expression.IndexOf("%")))
            ' The division is done in Double and rounded once on assignment. For example, 50% of
            ' 255 is 127.5, which becomes 128.
            output = output / 100 * Max
        Else
            'Parse as Integer
            output = Integer.Parse(Expression)
            ' With FavorFraction, a bare 1 means the whole of Max.
            If output = 1 And FavorFraction = True Then output = Max
        End If

        ' Only the upper end is clamped, so negative results pass through.
        If output > Max Then output = Max

        Return output

    End Function

    Public Function Distance(ByVal pt1 As Point, ByVal pt2 As Point) As Integer

        ' The result is rounded to Integer. For example, (0,0) to (1,1) is 1.414, which becomes 1.
        Return Math.Sqrt((pt1.X - pt2.X) ^ 2 + (pt1.Y - pt2.Y) ^ 2)

    End Function

    Public Function Deg2Rad(ByVal Degrees As Double) As Double
        Return Degrees * (Math.PI / 180)
    End Function

    Public Function Rad2Deg(ByVal Radians As Double) As Double
        Return Radians * (180 / Math.PI)
    End Function

    ''' <summary>
    ''' Rotates a single point 
    ''' </summary>
    ''' <param name="p">Point value to rotate</param>
    ''' <param name="angle">Angle (in radians)</param>
    ''' <returns>Rotated point.</returns>
    Public Function RotatePoint(ByVal p As Point, ByVal angle As Double) As Point

        Dim x As Integer = ((p.X * Math.Cos(angle)) - (p.Y * Math.Sin(angle)))
        Dim y As Integer = ((-p.X * Math.Sin(angle)) - (p.Y * Math.Cos(angle)))

        Return New Point(x, y)

    End Function

    Public Function RotatePoint(ByVal p As Point, ByVal angle As Double, ByVal Center As Point) As Point

        ' With Y growing downward, a positive angle turns the point counterclockwise on screen.
        ' Offsets are rounded before Center is added back, so repeated small rotations drift.
        Dim x As Integer = (((p.X - Center.X) * Math.Cos(angle)) + ((p.Y - Center.Y) * Math.Sin(angle)))
        Dim y As Integer = (((p.Y - Center.Y) * Math.Cos(angle)) - ((p.X - Center.X) * Math.Sin(angle)))

        Return New Point(x + Center.X, y + Center.Y)

    End Function

    Public Function RotatePoints(ByVal pts As List(Of Point), ByVal Angle As Double, ByVal Origin As Point) As List(Of Point)

        ErrNotImplemented("RotatePoints", Nothing)

        Return Nothing

    End Function

    ''' <summary>
    ''' Translates a series of Points such that the top-left of the enclosing rectangle is the point (0, 0).
    ''' </summary>
    ''' <param name="pts">Points to translate.</param>
    ''' <returns>Translated points.</returns>
    Public Function TranslatePointsToOrigin(ByVal pts() As Point) As Point()

        Dim OriginalPoint As New Point(0, 0)

        For i As Integer = 0 To pts.Length - 1

            If pts(i).X < OriginalPoint.X Then OriginalPoint.X = pts(i).X
            If pts(i).Y < OriginalPoint.Y Then OriginalPoint.Y = pts(i).Y

        Next

        ' The array is changed in place and the same array is returned, so the caller's array
        ' changes too.
        For i As Integer = 0 To pts.Length - 1

            pts(i) = New Point(pts(i).X - OriginalPoint.X, pts(i).Y - OriginalPoint.Y)

        Next

        Return pts

    End Function

    Public Function GetTopLeftPoint(ByVal pts() As Point)

        Dim OriginalPoint As New Point(0, 0)

        For Each p In pts

            If p.X < OriginalPoint.X Then OriginalPoint.X = p.X
            If p.Y < OriginalPoint.Y Then OriginalPoint.Y = p.Y

        Next

        Return OriginalPoint

    End Function

    ''' <summary>
    ''' Creates a rectangle from two points - always starting from the top left.
    ''' </summary>
    ''' <param name="x1">X-coordinate of first point.</param>
    ''' <param name="y1">Y-coordinate of first point.</param>
    ''' <param name="x2">X-coordinate of second point.</param>
    ''' <param name="y2">Y-coordinate of second point.</param>
    ''' <returns>Resulting rectangle.</returns>
    Public Function CreateRect(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) As Rectangle
        Dim tmpx1 As Integer, tmpx2 As Integer, tmpy1 As Integer, tmpy2 As Integer

        ' For example, (10,5) and (2,8) give X 2, Y 5, width 8 and height 3.
        If x1 > x2 Then
            tmpx1 = x2 : tmpx2 = x1
        Else
            tmpx1 = x1 : tmpx2 = x2
        End If

        If y1 > y2 Then
            tmpy1 = y2 : tmpy2 = y1
        Else
            tmpy1 = y1 : tmpy2 = y2
        End If

        Return New Rectangle(tmpx1, tmpy1, tmpx2 - tmpx1, tmpy2 - tmpy1)

    End Function

    ''' <summary>
    ''' Gets a rectangle containing two rectangles.
    ''' </summary>
    ''' <param name="rect1">First rectangle.</param>
    ''' <param name="rect2">Second rectangle.</param>
    ''' <returns>A rectangle containing both rect1 and rect2.</returns>
    Public Function UnionRect(rect1 As Rectangle, rect2 As Rectangle) As Rectangle

        ' Right and Bottom are X + Width and Y + Height, so using them as the second corner gives
        ' the exact combined size.
        Return CreateRect(Math.Min(rect1.X, rect2.X),
                          Math.Min(rect1.Y, rect2.Y),
                          Math.Max(rect1.Right, rect2.Right),
                          Math.Max(rect1.Bottom, rect2.Bottom))

    End Function

    Private Function retline(ByVal x1 As Int32, ByVal y1 As Int32, ByVal x2 As Int32, ByVal y2 As Int32) As Tuple(Of Point, Point)
        Return New Tuple(Of Point, Point)(New Point(x1, y1), New Point(x2, y2))
    End Function

    Public Function ExtendLine(ByVal xmin As Int32, ByVal ymin As Int32, ByVal xmax As Int32, ByVal ymax As Int32, ByVal x1 As Int32, ByVal y1 As Int32, ByVal x2 As Int32, ByVal y2 As Int32) As Tuple(Of Point, Point)

        ' Horizontal and vertical lines must be handled here, because the formulas below divide by
        ' y2 - y1 and x2 - x1.
        If y1 = y2 Then Return retline(xmin, y1, xmax, y1)
        If x1 = x2 Then Return retline(x1, ymin, x1, ymax)

        ' These are the crossings of the infinite line with the left, right, top and bottom edges,
        ' each rounded to Int32.
        Dim yleft As Int32 = y1 + (((y2 - y1) * (xmin - x1)) / (x2 - x1))
        Dim yright As Int32 = y1 + (((y2 - y1) * (xmax - x1)) / (x2 - x1))
        Dim xtop As Int32 = x1 + (((x2 - x1) * (ymin - y1)) / (y2 - y1))
        Dim xbott As Int32 = x1 + (((x2 - x1) * (ymax - y1)) / (y2 - y1))

        ' Picks the two crossings that lie inside the box. For example, box 0 to 10 and line
        ' (0,0)-(1,1) give (0,0)-(10,10). A line that misses the box returns two (0,0) points.
        If (yleft >= ymin) AndAlso (yleft <= ymax) AndAlso (yright >= ymin) AndAlso (yright <= ymax) Then
            Return retline(xmin, yleft, xmax, yright)
        ElseIf (yleft >= ymin) AndAlso (yleft <= ymax) Then
            If (xbott >= xmin) AndAlso (xbott <= xmax) Then
                Return retline(xmin, yleft, xbott, ymax)
            ElseIf (xtop >= xmin) AndAlso (xtop <= xmax) Then
                Return retline(xmin, yleft, xtop, ymin)
            Else
                Return retline(0, 0, 0, 0)
            End If
        ElseIf (yright >= ymin) AndAlso (yright <= ymax) Then
            If (xtop >= xmin) AndAlso (xtop <= xmax) Then
                Return retline(xtop, ymin, xmax, yright)
            ElseIf (xbott >= xmin) AndAlso (xbott <= xmax) Then
                Return retline(xbott, ymax, xmax, yright)
            Else
                Return retline(0, 0, 0, 0)
            End If
        ElseIf (xtop >= xmin) AndAlso (xtop <= xmax) AndAlso (xbott >= xmin) AndAlso (xbott <= xmax) Then
            Return retline(xtop, ymin, xbott, ymax)
        Else
            Return retline(0, 0, 0, 0)
        End If

    End Function

    Public Function GetPerpendicularLine(ByVal a As Point, ByVal b As Point, ByVal Width As Int32) As Tuple(Of Point, Point)

        Dim dY As Int32, dX As Int32
        Dim NormalX As Single, NormalY As Single
        Dim Length As Double

        Dim W As Int32 = Width

        dX = b.X - a.X
        dY = b.Y - a.Y

        ' a and b must differ, or Length is 0 and the divisions below have no usable result.
        Length = Math.Sqrt(dX * dX + dY * dY)

        ' NormalX and NormalY form the normal (-dy, dx) / Length, and the ends lie Width/2 either side
        ' of a. For example, a (0,0), b (10,0) and Width 4 give (0,2) and (0,-2).
        NormalX = -dY / Length
        NormalY = dX / Length

        Dim x1, y1, x2, y2 As Int32

        x1 = a.X + W / 2 * NormalX
        y1 = a.Y + W / 2 * NormalY

        x2 = a.X - W / 2 * NormalX
        y2 = a.Y - W / 2 * NormalY

        Return New Tuple(Of Point, Point)(New Point(x1, y1), New Point(x2, y2))

    End Function

End Module
