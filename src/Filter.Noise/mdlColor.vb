' Converts colors between RGB and HSV, HSL or YUV in integer units that the noise filter can
' offset and convert back. Each space has a structure for its three components, a function from a
' Color to that structure, and a function from components back to a Color that clamps each channel
' to 0..255. For HSV and HSL a small wrapper packs three integers into the structure first. Max,
' Min and ToBounds serve the conversions.
Imports System.Drawing

Module mdlColor
    ' Misc
    Public Structure RGBDATA
        Dim Blue As Byte
        Dim Green As Byte
        Dim Red As Byte
    End Structure

    ' *************************************************************************************************************************************
    '   HSV
    ' 
    '   Converts colors between RGB and HSV
    ' *************************************************************************************************************************************

    Public Structure HSVDATA
        ''' <summary>
        ''' Hue is in degrees, Saturation is scaled to 0..360, and Value is the largest RGB byte.
        ''' </summary>
        Dim Hue As Integer
        Dim Saturation As Integer
        Dim Value As Integer
    End Structure

    ' Returns color from HSV values
    Public Function HSV(ByVal Hue As Integer, ByVal Sat As Integer, ByVal Value As Integer) As Color
        Dim NewData As HSVDATA

        NewData.Hue = Hue
        NewData.Saturation = Sat
        NewData.Value = Value

        Return HSVToColor(NewData)
    End Function

    ' Converts color to HSV values
    Public Function ColorToHSV(ByVal Color As Color) As HSVDATA
        Dim ReturnData As New HSVDATA
        Dim RValue As Integer = Color.R
        Dim GValue As Integer = Color.G
        Dim BValue As Integer = Color.B
        Dim MaxValue As Integer = Max(RValue, GValue, BValue)
        Dim MinValue As Integer = Min(RValue, GValue, BValue)
        Dim TempHue As Integer
        Dim TempSat As Double
        Dim TempValue As Integer

        ' Gray pixels get hue 0, and the ElseIf order breaks ties toward red, then green. Only the
        ' red sector can go negative, hence the +360 and Mod 360: (255, 128, 0) gives 60 * 128/255
        ' + 360 = 390.1, Mod 360 = 30.1, stored as 30.
        If (MaxValue = MinValue) Then
            TempHue = 0
        ElseIf (MaxValue = RValue) Then
            TempHue = ((60 * ((GValue - BValue) / (MaxValue - MinValue)) + 360) Mod 360)
        ElseIf (MaxValue = GValue) Then
            TempHue = (60 * ((BValue - RValue) / (MaxValue - MinValue)) + 120)
        ElseIf (MaxValue = BValue) Then
            TempHue = (60 * ((RValue - GValue) / (MaxValue - MinValue)) + 240)
        End If

        ' Black has Max 0 and gets saturation 0 without dividing; (255, 128, 0) gives 1 - 0/255 =
        ' 1, then 360 after scaling.
        If (MaxValue = 0) Then
            TempSat = 0
        Else
            TempSat = 1 - (MinValue / MaxValue)
        End If

        TempSat = TempSat * 360

        TempValue = MaxValue

        ReturnData.Hue = TempHue
        ReturnData.Saturation = TempSat
        ReturnData.Value = TempValue

        Return ReturnData
    End Function

    ' Converts HSV values to color
    Public Function HSVToColor(ByVal HSV As HSVDATA) As Color
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
        Dim Hue As Double = HSV.Hue
        Dim Sat As Double = HSV.Saturation / 360
        Dim Value As Double = HSV.Value
        ' hi picks the 60-degree sector, f the position inside it, and p, q and t the levels the
        ' sector mixes. Hue 30, saturation 360 and value 255 give hi 0, f 0.5, p 0, and q = t =
        ' 127.5 rounded to 128, so case 0 returns (255, 128, 0).
        Dim hi As Integer = Math.Floor(Hue / 60) Mod 6
        Dim f As Double = Hue / 60 - Math.Floor(Hue / 60)
        Dim p As Integer = Value * (1 - Sat)
        Dim q As Integer = Value * (1 - f * Sat)
        Dim t As Integer = Value * (1 - (1 - f) * Sat)
        Dim ReturnColor As Color

        Select Case hi
            Case 0, 6
                R = Value
                G = t
                B = p
            Case 1
                R = q
                G = Value
                B = p
            Case 2
                R = p
                G = Value
                B = t
            Case 3
                R = p
                G = q
                B = Value
            Case 4
                R = t
                G = p
                B = Value
            Case 5
                R = Value
                G = p
                B = q
        End Select

        ' Noise can push Value above 255 or saturation past 360, which makes p, q or t negative,
        ' and FromArgb throws outside 0..255; its three-argument form sets alpha to 255.
        If R < 0 Then R = 0
        If G < 0 Then G = 0
        If B < 0 Then B = 0

        If R > 255 Then R = 255
        If G > 255 Then G = 255
        If B > 255 Then B = 255

        ReturnColor = Color.FromArgb(R, G, B)

        Return ReturnColor
    End Function

    ' *************************************************************************************************************************************
    '   HSL
    ' 
    '   Converts colors between RGB and HSL
    ' *************************************************************************************************************************************

    Public Structure HSLDATA
        ''' <summary>
        ''' Hue is in degrees; Saturation and Lightness span 0..255, unlike HSVDATA's saturation.
        ''' </summary>
        Dim Hue As Integer
        Dim Saturation As Integer
        Dim Lightness As Integer
    End Structure

    ' Returns color from HSL values
    Public Function HSL(ByVal Hue As Integer, ByVal Saturation As Integer, ByVal Lightness As Integer) As Color
        Dim NewData As New HSLDATA

        NewData.Hue = Hue
        NewData.Saturation = Saturation
        NewData.Lightness = Lightness

        Return HSLToColor(NewData)
    End Function

    ' Converts a color to HSL values
    Public Function ColorToHSL(ByVal [Color] As Color) As HSLDATA
        ' Channels are normalized to 0..1, so the Double overloads of Max and Min apply; only L
        ' keeps the midpoint start value in every case.
        Dim R As Double = [Color].R / 255
        Dim G As Double = [Color].G / 255
        Dim B As Double = [Color].B / 255
        Dim MaxValue As Double = Max(R, G, B)
        Dim MinValue As Double = Min(R, G, B)
        Dim H As Double = (MaxValue + MinValue) / 2
        Dim S As Double = (MaxValue + MinValue) / 2
        Dim L As Double = (MaxValue + MinValue) / 2
        Dim ReturnData As HSLDATA
        Dim D As Double

        If MaxValue = MinValue Then
            H = 0
            S = 0
        Else
            D = (MaxValue - MinValue)

            ' IIf evaluates both divisions, which stays safe because this branch runs only when
            ' Max exceeds Min, so neither denominator is zero.
            S = IIf(L > 0.5, D / (2 - MaxValue - MinValue), D / (MaxValue + MinValue))

            ' A tie for the maximum picks red first. H is in sixths of the circle, and G < B adds
            ' a full turn to a negative red-sector hue. Example: (255, 128, 0) gives H = 0.502 /
            ' 6, so hue 30, saturation 255, and lightness 127.5 rounded to 128.
            Select Case MaxValue
                Case R
                    H = ((G - B) / D) + IIf(G < B, 6, 0)
                Case G
                    H = ((B - R) / D) + 2
                Case B
                    H = ((R - G) / D) + 4
            End Select

            H = H / 6
        End If

        ReturnData.Hue = H * 360
        ReturnData.Saturation = S * 255
        ReturnData.Lightness = L * 255

        Return ReturnData
    End Function

    ' Converts HSL values to color values
    Public Function HSLToColor(ByVal HSL As HSLDATA) As Color
        ' Noisy inputs are pinned rather than wrapped, so a hue below 0 stays 0 and a hue past 360
        ' stays 360.
        Dim H As Double = ToBounds(HSL.Hue, 0, 360) / 360
        Dim S As Double = ToBounds(HSL.Saturation, 0, 255) / 255
        Dim L As Double = ToBounds(HSL.Lightness, 0, 255) / 255
        Dim R As Double
        Dim G As Double
        Dim B As Double
        Dim ReturnColor As Color

        If S = 0 Then
            R = L
            G = L
            B = L
        Else
            ' Hue 30, saturation 255 and lightness 128 give q 1 and p 0.0039. Red samples at 0.417
            ' and gets q, green at 0.083 gets 0.502, and blue wraps to 0.75 and gets p, yielding
            ' (255, 128, 1).
            Dim q As Double = IIf(L < 0.5, L * (1 + S), L + S - L * S)
            Dim p As Double = 2 * L - q

            R = hue2rgb(p, q, H + 1 / 3)
            G = hue2rgb(p, q, H)
            B = hue2rgb(p, q, H - 1 / 3)
        End If

        ReturnColor = Color.FromArgb(ToBounds(CInt(R * 255), 0, 255), ToBounds(CInt(G * 255), 0, 255), ToBounds(CInt(B * 255), 0, 255))

        Return ReturnColor
    End Function

    ''' <summary>
    ''' Shifts t once into 0..1, which is enough for H plus or minus one third with H in 0..1. It
    ''' then ramps from p to q over the first sixth, holds q up to one half, ramps back to p by two
    ''' thirds and stays at p after.
    ''' </summary>
    Public Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
        If t < 0 Then t += 1
        If t > 1 Then t -= 1
        If t < 1 / 6 Then Return p + (q - p) * 6 * t
        If t < 1 / 2 Then Return q
        If t < 2 / 3 Then Return p + (q - p) * (2 / 3 - t) * 6
        Return p
    End Function


    ' *************************************************************************************************************************************
    '   YUV
    ' 
    '   Converts colors between RGB and YUV
    ' *************************************************************************************************************************************

    Public Structure YUVDATA
        Dim Y As Integer
        Dim U As Integer
        Dim V As Integer
    End Structure

    ' Converts a color to YUV values
    Public Function ColorToYUV([Color] As Color) As YUVDATA
        Dim ReturnData As YUVDATA
        Dim Rnew As Integer = [Color].R
        Dim Gnew As Integer = [Color].G
        Dim Bnew As Integer = [Color].B
        ' Fixed-point integer form: coefficients are scaled by 256, adding 128 rounds, and >> 8
        ' divides back. Y lands in 16..235 and U and V center on 128; white gives (235, 128, 128)
        ' and black gives (16, 128, 128).
        Dim yValue As Integer = ((66 * Rnew + 129 * Gnew + 25 * Bnew + 128) >> 8) + 16
        Dim uValue As Integer = ((-38 * Rnew - 74 * Gnew + 112 * Bnew + 128) >> 8) + 128
        Dim vValue As Integer = ((112 * Rnew - 94 * Gnew - 18 * Bnew + 128) >> 8) + 128

        ReturnData.Y = yValue
        ReturnData.U = uValue
        ReturnData.V = vValue

        Return ReturnData
    End Function

    ' Returns color from YUV values
    Public Function YUV(ByVal y As Integer, ByVal u As Integer, ByVal v As Integer) As Color
        Dim r As Integer
        Dim g As Integer
        Dim b As Integer
        Dim yValue As Integer = (y - 16)
        Dim uValue As Integer = (u - 128)
        Dim vValue As Integer = (v - 128)

        ' Inverts ColorToYUV in the same fixed-point form. Y 235 with U and V 128 gives (298 * 219
        ' + 128) >> 8 = 255 per channel, so white survives the round trip.
        r = ((298 * yValue + 409 * vValue + 128) >> 8)
        g = ((298 * yValue - 100 * uValue - 208 * vValue + 128) >> 8)
        b = ((298 * yValue + 516 * uValue + 128) >> 8)

        ' Noise can move Y, U and V outside the range real colors produce, so each channel is
        ' clamped before FromArgb.
        If r < 0 Then r = 0
        If r > 255 Then r = 255
        If g < 0 Then g = 0
        If g > 255 Then g = 255
        If b < 0 Then b = 0
        If b > 255 Then b = 255

        Return Color.FromArgb(r, g, b)
    End Function

    ' Misc
    ' These functions are used to evaluate an arbitrary number of integer/double values

    ' Returns the maximum integer value of the values specified
    Public Function Max(ByVal ParamArray Numbers() As Integer) As Integer
        ' Starts from the first element and scans all of them. Callers here always pass three
        ' values, and the argument types pick the Integer or Double overload.
        Dim i As Integer
        Dim MaxValue As Integer
        Dim TestValue As Integer
        Dim LBounder As Integer = -1

        LBounder = LBound(Numbers)
        If LBounder = -1 Then Return 0
        MaxValue = Numbers(LBounder)

        For i = LBounder To UBound(Numbers)
            TestValue = Numbers(i)

            If TestValue > MaxValue Then MaxValue = TestValue
        Next

        Return MaxValue
    End Function

    ' Returns the maximum double value of the values specified
    Public Function Max(ByVal ParamArray Numbers() As Double) As Double
        Dim i As Integer
        Dim MaxValue As Double
        Dim TestValue As Double
        Dim LBounder As Integer = -1

        LBounder = LBound(Numbers)
        If LBounder = -1 Then Return 0
        MaxValue = Numbers(LBounder)

        For i = LBounder To UBound(Numbers)
            TestValue = Numbers(i)

            If TestValue > MaxValue Then MaxValue = TestValue
        Next

        Return MaxValue
    End Function

    ' Returns the minimum integer value of the values specified
    Public Function Min(ByVal ParamArray Numbers() As Integer) As Integer
        ' Same scan as Max with the comparison reversed.
        Dim i As Integer
        Dim MinValue As Integer
        Dim TestValue As Integer
        Dim LBounder As Integer = -1

        LBounder = LBound(Numbers)
        If LBounder = -1 Then Return 0
        MinValue = Numbers(LBounder)

        For i = LBounder To UBound(Numbers)
            TestValue = Numbers(i)

            If TestValue < MinValue Then MinValue = TestValue
        Next

        Return MinValue
    End Function

    ' Returns the minimum double value of the values specified
    Public Function Min(ByVal ParamArray Numbers() As Double) As Double
        Dim i As Integer
        Dim MinValue As Double
        Dim TestValue As Double
        Dim LBounder As Integer = -1

        LBounder = LBound(Numbers)
        If LBounder = -1 Then Return 0
        MinValue = Numbers(LBounder)

        For i = LBounder To UBound(Numbers)
            TestValue = Numbers(i)

            If TestValue < MinValue Then MinValue = TestValue
        Next

        Return MinValue
    End Function

    ' Returns a value within a certain range
    Public Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        ' Clamps into Min..Max inclusive, e.g. ToBounds(400, 0, 360) gives 360; HSLToColor uses it
        ' on its inputs and on its 0..255 outputs.
        If Value < Min Then
            Return Min
        ElseIf Value > Max Then
            Return Max
        Else
            Return Value
        End If
    End Function

End Module
