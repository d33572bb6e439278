' Converts between System.Drawing colours and an integer HSV triple whose hue is in degrees,
' saturation is scaled to 0..360 and value is the largest channel, 0..255. ColorToHSV and
' HSVToColor are the two directions, HSV packs loose components before converting, and Max, Min
' and ToBounds serve them. HSVToColor clamps its input, so callers may pass out-of-range
' components.
Imports System.Drawing

Friend Module mdlFunctions
    Function HSV(ByVal Hue As Integer, ByVal Sat As Integer, ByVal Value As Integer) As Color
        Dim Data As New HSVDATA
        Data.Hue = Hue
        Data.Saturation = Sat
        Data.Value = Value
        Return HSVToColor(Data)
    End Function
    Function ColorToHSV(ByVal Color As Color) As HSVDATA
        Dim R, G, B As Integer
        R = Color.R : G = Color.G : B = Color.B
        Dim ColorMax As Integer = Max(R, G, B)
        Dim ColorMin As Integer = Min(R, G, B)
        Dim H As Integer
        ' Grey pixels get hue 0, and the divisions below only run when max and min differ. For
        ' R=255, G=128, B=0 the red branch gives 30.1, stored as 30; adding 360 before Mod turns a
        ' negative -30.1 into 329.9, stored as 330.
        If ColorMax = ColorMin Then
            H = 0
        ElseIf ColorMax = R Then
            H = (60 * ((G - B) / (ColorMax - ColorMin)) + 360) Mod 360
        ElseIf ColorMax = G Then
            H = 60 * ((B - R) / (ColorMax - ColorMin)) + 120
        ElseIf ColorMax = B Then
            H = 60 * ((R - G) / (ColorMax - ColorMin)) + 240
        End If
        Dim S As Double
        If ColorMax = 0 Then
            S = 0
        Else
            ' Saturation is 1 - min/max, then multiplied by 360 to fit the Integer field; in the
            ' example 1 becomes 360.
            S = 1 - (ColorMin / ColorMax)
        End If
        S *= 360
        Dim V As Integer = ColorMax
        Dim Info As New HSVDATA
        Info.Hue = H
        Info.Saturation = S
        Info.Value = V
        Return Info
    End Function
    Function HSVToColor(ByVal HSV As HSVDATA) As Color
        Dim R, G, B As Integer
        Dim H As Double = ToBounds(HSV.Hue, 0, 360)
        Dim S As Double = ToBounds(HSV.Saturation, 0, 360) / 360
        Dim V As Double = ToBounds(HSV.Value, 0, 255)
        ' Six 60-degree sectors; H = 360 gives 6, folded to 0 by Mod 6. F is the position within
        ' the sector.
        Dim I As Integer = Math.Floor(H / 60) Mod 6
        Dim F As Double = H / 60 - Math.Floor(H / 60)
        ' Continuing the example H=30, S=1, V=255: sector 0, F=0.5, P=0, Q and T are 127.5, both
        ' rounding to 128, giving red 255, green 128, blue 0 again.
        Dim P As Integer = V * (1 - S)
        Dim Q As Integer = V * (1 - F * S)
        Dim T As Integer = V * (1 - (1 - F) * S)

        Select Case I
            Case 0, 6
                R = V
                G = T
                B = P
            Case 1
                R = Q
                G = V
                B = P
            Case 2
                R = P
                G = V
                B = T
            Case 3
                R = P
                G = Q
                B = V
            Case 4
                R = T
                G = P
                B = V
            Case 5
                R = V
                G = P
                B = Q
        End Select

        If R < 0 Then R = 0
        If G < 0 Then G = 0
        If B < 0 Then B = 0
        If R > 255 Then R = 255
        If G > 255 Then G = 255
        If B > 255 Then B = 255

        Return Color.FromArgb(R, G, B)
    End Function
    ''' <summary>
    ''' Clamps Value into Min..Max inclusive.
    ''' </summary>
    Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        If Value < Min Then Return Min
        If Value > Max Then Return Max
        Return Value
    End Function
    ''' <summary>
    ''' Shifts v and OldMax by OldMin, rescales to NewMax, subtracts NewMin and rounds half to even;
    ''' v=180, OldMax=360, NewMax=255 with zero minimums gives 127.5, rounded to 128.
    ''' </summary>
    Function Normalize(ByVal v As Double, ByVal OldMax As Integer, ByVal NewMax As Integer, ByVal OldMin As Integer, ByVal NewMin As Integer) As Double
        v += OldMin : OldMax += OldMin
        Dim r As Double = v
        r /= OldMax
        r *= NewMax
        r -= NewMin
        r = Math.Round(r)
        Return r
    End Function
    ''' <summary>
    ''' Scans from the first argument keeping the largest, converting each Object to Integer as
    ''' read; the result is returned through the function's own name.
    ''' </summary>
    Function Max(ByVal ParamArray Numbers() As Object) As Integer
        Dim MinBound As Integer = -1
        Dim MaxBound As Integer
        Dim Num As Integer
        Dim CurrentNum As Integer

        MinBound = LBound(Numbers)
        If MinBound = -1 Then
            Return 0
        End If
        MaxBound = UBound(Numbers)
        Max = Numbers(MinBound)
        For Num = MinBound To MaxBound
            CurrentNum = Numbers(Num)
            If CurrentNum > Max Then Max = CurrentNum
        Next
    End Function
    ''' <summary>
    ''' Same scan as Max keeping the smallest, with arguments already Integer.
    ''' </summary>
    Function Min(ByVal ParamArray Numbers() As Integer) As Integer
        Dim MinBound As Integer = -1
        Dim MaxBound As Integer
        Dim Num As Integer
        Dim CurrentNum As Integer

        MinBound = LBound(Numbers)
        If MinBound = -1 Then
            Return 0
        End If
        MaxBound = UBound(Numbers)
        Min = Numbers(MinBound)
        For Num = MinBound To MaxBound
            CurrentNum = Numbers(Num)
            If CurrentNum < Min Then Min = CurrentNum
        Next
    End Function
    ''' <summary>
    ''' Three Integer fields on the scales ColorToHSV produces; fractional results are rounded when
    ''' stored.
    ''' </summary>
    Public Structure HSVDATA
        Dim Hue, Saturation, Value As Integer
    End Structure
End Module
