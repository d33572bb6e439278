' Provides the color-space helpers the filter uses: conversion between RGB colors and an integer
' HSL form with hue in degrees 0–360 and saturation and lightness scaled 0–255, plus clamping,
' linear rescaling and variadic min/max helpers. ColorToHSL relies on the Double Min and Max
' overloads. HSLToColor clamps every component with ToBounds before and after converting, so
' out-of-range inputs still yield a valid Color.
Imports System.Drawing

Friend Class UtilityFunctions


    ''' <summary>
    ''' Integer fields mean fractional values assigned by the filter are rounded when stored.
    ''' </summary>
    Structure HSLDATA
        Public Hue As Integer
        Public Saturation As Integer
        Public Lightness As Integer
    End Structure

    Public Shared Function HSL(Hue As Integer, Saturation As Integer, Lightness As Integer) As Color
        Dim c As HSLDATA
        c.Hue = Hue
        c.Saturation = Saturation
        c.Lightness = Lightness
        Return HSLToColor(c)
    End Function


    ''' <summary>
    ''' Example: pure red (255,0,0) gives max 1, min 0, lightness 0.5, saturation 1 and hue 0,
    ''' stored as (0, 255, 128) because 127.5 rounds to even 128.
    ''' </summary>
    Public Shared Function ColorToHSL(Color As Color) As HSLDATA
        Dim r As Double = Color.R / 255.0
        Dim g As Double = Color.G / 255.0
        Dim b As Double = Color.B / 255.0

        Dim maxValue As Double = Max(r, g, b)
        Dim minValue As Double = Min(r, g, b)

        Dim h As Double = (maxValue + minValue) / 2.0
        Dim s As Double = (maxValue + minValue) / 2.0
        Dim l As Double = (maxValue + minValue) / 2.0

        Dim d As Double
        If maxValue = minValue Then
            h = 0
            s = 0
        Else
            d = maxValue - minValue
            s = If(l > 0.5, d / (2 - maxValue - minValue), d / (maxValue + minValue))
            ' The first matching case wins, so when two channels tie for the maximum, red is
            ' preferred over green and green over blue. Adding 6 when g < b keeps the red-sector
            ' hue non-negative.
            Select Case maxValue
                Case r : h = (g - b) / d + CType(If(g < b, 6, 0), Double)
                Case g : h = (b - r) / d + 2
                Case b : h = (r - g) / d + 4
            End Select
            h /= 6
        End If

        Dim c As HSLDATA
        ' CType rounds to nearest with ties to even rather than truncating.
        c.Hue = CType(h * 360, Integer)
        c.Saturation = CType(s * 255, Integer)
        c.Lightness = CType(l * 255, Integer)
        Return c
    End Function

    ''' <summary>
    ''' p and q are the lowest and highest channel levels, and hue2rgb picks a level for each
    ''' channel from the hue offset by a third. Example: (0, 255, 128) gives q = 1 and p ≈ 0.004, so
    ''' red lands on q and green and blue near p, about (255, 1, 1).
    ''' </summary>
    Public Shared Function HSLToColor(HSL As HSLDATA) As Drawing.Color
        Dim r As Double
        Dim g As Double
        Dim b As Double

        Dim h As Double = ToBounds(HSL.Hue, 0, 360) / 360.0
        Dim s As Double = ToBounds(HSL.Saturation, 0, 255) / 255.0
        Dim l As Double = ToBounds(HSL.Lightness, 0, 255) / 255.0

        If s = 0.0 Then
            r = l
            g = l
            b = l
        Else
            Dim q As Double = If(l < 0.5, l * (1 + s), l + s - l * s)
            Dim p As Double = 2 * l - q
            r = hue2rgb(p, q, h + 1.0 / 3)
            g = hue2rgb(p, q, h)
            b = hue2rgb(p, q, h - 1.0 / 3)
        End If

        Return Color.FromArgb(ToBounds(CType(r * 255, Integer), 0, 255), _
                    ToBounds(CType(g * 255, Integer), 0, 255), _
                    ToBounds(CType(b * 255, Integer), 0, 255))

    End Function

    ''' <summary>
    ''' t is the hue shifted by up to a third, so it lies in [-1/3, 4/3] and one wrap brings it into
    ''' [0, 1]. The pieces form a trapezoid: a rise from p to q over the first sixth, a plateau at q
    ''' to one half, a fall back to p by two thirds, then p.
    ''' </summary>
    Private Shared Function hue2rgb(p As Double, q As Double, t As Double) As Double
        If t < 0 Then : t += 1
        ElseIf t > 1 Then : t -= 1
        End If

        If t < 1.0 / 6 Then : Return p + (q - p) * 6 * t
        ElseIf t < 1.0 / 2 Then : Return q
        ElseIf t < 2.0 / 3 Then : Return p + (q - p) * (2.0 / 3 - t) * 6
        Else : Return p
        End If
    End Function

    ''' <summary>
    ''' Inclusive clamp: ToBounds(300, 0, 255) returns 255 and ToBounds(-4, 0, 255) returns 0.
    ''' </summary>
    Public Shared Function ToBounds(Value As Integer, Min As Integer, Max As Integer) As Integer
        If Value < Min Then : Return Min
        ElseIf Value > Max Then : Return Max
        Else : Return Value
        End If
    End Function

    ''' <summary>
    ''' Linearly maps v from OldMin..OldMax onto NewMin..NewMax and rounds; v = 128 from 0..255 to
    ''' 0..100 gives 50.196, returned as 50. Argument order puts both maxima before both minima.
    ''' </summary>
    Public Shared Function Normalize(v As Double, OldMax As Integer, NewMax As Integer, OldMin As Integer, NewMin As Integer) As Double
        Dim NewValue As Double

        v -= OldMin
        OldMax -= OldMin

        NewValue = v
        NewValue /= OldMax
        NewValue *= (NewMax - NewMin)
        NewValue += NewMin
        NewValue = Math.Round(NewValue)
        Return NewValue
    End Function

    ''' <summary>
    ''' Each argument is converted to Integer, so fractional values are rounded before comparing.
    ''' </summary>
    Public Shared Function Max(ParamArray Numbers() As Object) As Integer
        Dim i, j As Integer
        Dim ii As Integer = -1
        ii = LBound(Numbers)
        If ii = -1 Then Return 0
        j = UBound(Numbers)

        Dim l As Integer = CType(Numbers(ii), Integer)
        Dim tmp As Integer

        For i = ii To j
            tmp = CType(Numbers(i), Integer)
            If tmp > l Then l = tmp
        Next

        Return l
    End Function

    ''' <summary>
    ''' Chosen over the Object overload for Double arguments, as in ColorToHSL.
    ''' </summary>
    Public Shared Function Max(ParamArray Numbers() As Double) As Double
        Dim i, j As Integer
        Dim ii As Integer = -1
        ii = LBound(Numbers)
        If ii = -1 Then Return 0
        j = UBound(Numbers)

        Dim l As Double = Numbers(ii)
        Dim tmp As Double

        For i = ii To j
            tmp = Numbers(i)
            If tmp > l Then l = tmp
        Next

        Return l
    End Function

    Public Shared Function Min(ParamArray Numbers() As Integer) As Integer
        Dim i, j As Integer
        Dim ii As Integer = -1
        ii = LBound(Numbers)
        If ii = -1 Then Return 0
        j = UBound(Numbers)

        Dim l As Integer = Numbers(ii)
        Dim tmp As Integer

        For i = ii To j
            tmp = Numbers(i)
            If tmp < l Then l = tmp
        Next

        Return l
    End Function

    ''' <summary>
    ''' Same linear scan as Max, keeping the smallest value seen.
    ''' </summary>
    Public Shared Function Min(ParamArray Numbers() As Double) As Double
        Dim i, j As Integer
        Dim ii As Integer = -1
        ii = LBound(Numbers)
        If ii = -1 Then Return 0
        j = UBound(Numbers)

        Dim l As Double = Numbers(ii)
        Dim tmp As Double

        For i = ii To j
            tmp = Numbers(i)
            If tmp < l Then l = tmp
        Next

        Return l
    End Function

End Class
