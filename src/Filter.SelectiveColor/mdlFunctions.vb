' Converts between System.Drawing colours and an integer HSL form with hue in 0..360 and
' saturation and lightness in 0..255. ColorToHSL and HSLToColor are the two directions, and HSL
' packs three integers into HSLDATA for the reverse step. hue2rgb computes each channel of that
' reverse step, ToBounds clamps values on the way back, and the ParamArray Max and Min overloads
' find the channel extremes.
Imports System.Drawing
Module mdlFunctions
    Function HSL(ByVal Hue As Integer, ByVal Saturation As Integer, ByVal Lightness As Integer) As Color

        Dim sData As HSLDATA
        sData.Hue = Hue
        sData.Saturation = Saturation
        sData.Lightness = Lightness

        Return HSLToColor(sData)

    End Function


    Function ColorToHSL(ByVal Color As Color) As HSLDATA

        Dim tR As Double = Color.R / 255
        Dim tG As Double = Color.G / 255
        Dim tB As Double = Color.B / 255

        ' The channels have been scaled to 0..1, and the Double arguments select the Double
        ' overloads of Max and Min.
        Dim MaxVal As Double = Max(tR, tG, tB)
        Dim MinVal As Double = Min(tR, tG, tB)
        Dim H As Double = (MaxVal + MinVal) / 2
        Dim S As Double = (MaxVal + MinVal) / 2
        Dim L As Double = (MaxVal + MinVal) / 2

        If MaxVal = MinVal Then
            H = 0
            S = 0
        Else
            Dim tDelta As Double = MaxVal - MinVal
            ' Saturation divides the spread by the sum, or by 2 minus the sum when lightness is
            ' above one half. Pure red (255,0,0) gives L=0.5, S=1 and H=0, stored as 0, 255 and
            ' 128 after rounding.
            S = IIf(L > 0.5, tDelta / (2 - MaxVal - MinVal), tDelta / (MaxVal + MinVal))
            ' Cases are tested in order, so when channels tie for the maximum, red wins over
            ' green. Adding 6 keeps a red-based hue from going negative before H/6 maps it into
            ' 0..1.
            Select Case MaxVal
                Case tR
                    H = ((tG - tB) / tDelta) + (IIf(tG < tB, 6, 0))
                Case tG
                    H = ((tB - tR) / tDelta) + 2
                Case tB
                    H = ((tR - tG) / tDelta) + 4
            End Select
            H /= 6
        End If
        Dim R As HSLDATA
        R.Hue = H * 360
        R.Saturation = S * 255
        R.Lightness = L * 255
        Return R

    End Function
    Function HSLToColor(ByVal HSL As HSLDATA) As Color
        ' Inputs are clamped first, so saturation the filter pushes below 0 or above 255 becomes 0
        ' or 255.
        Dim H As Double = ToBounds(HSL.Hue, 0, 360) / 360
        Dim S As Double = ToBounds(HSL.Saturation, 0, 255) / 255
        Dim L As Double = ToBounds(HSL.Lightness, 0, 255) / 255
        Dim r As Double
        Dim g As Double
        Dim b As Double
        If S = 0 Then
            r = L
            g = L
            b = L
        Else
            ' tQ and tP are the upper and lower channel levels, and the three channels sample
            ' hue2rgb a third of a turn apart.
            Dim tQ As Double = IIf(L < 0.5, L * (1 + S), L + S - L * S)
            Dim tP As Double = 2 * L - tQ
            r = hue2rgb(tP, tQ, H + (1 / 3))
            g = hue2rgb(tP, tQ, H)
            b = hue2rgb(tP, tQ, H - (1 / 3))
        End If
        ' Each product is rounded to Integer when passed to ToBounds, then clamped to 0..255.
        Return Color.FromArgb(ToBounds(r * 255, 0, 255), ToBounds(g * 255, 0, 255), ToBounds(b * 255, 0, 255))
    End Function
    Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
        ' t is wrapped once into 0..1, which is enough for H±1/3 with H in 0..1. The result ramps
        ' from p up to q below 1/6, holds q until 1/2, ramps back down until 2/3, then stays at p.
        If t < 0 Then
            t += 1
        End If

        If t > 1 Then
            t -= 1
        End If

        If t < (1 / 6) Then
            Return p + (q - p) * 6 * t
        End If
        If t < (1 / 2) Then
            Return q
        End If
        If t < (2 / 3) Then
            Return p + ((q - p) * ((2 / 3) - t) * 6)
        End If

        Return p
    End Function

    Structure HSLDATA

        Dim Hue As Integer
        Dim Saturation As Integer
        Dim Lightness As Integer

    End Structure


    Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        If Value < Min Then Return Min
        If Value > Max Then Return Max
        Return Value
    End Function
    ''' <summary>
    ''' Shifts v and OldMax by OldMin, rescales to NewMax, subtracts NewMin and rounds half to even.
    ''' For example, v=50, OldMax=100, NewMax=255 and both minimums 0 give 127.5, which is returned
    ''' as 128.
    ''' </summary>
    Function Normalize(ByVal v As Double, ByVal OldMax As Integer, ByVal NewMax As Integer, ByVal OldMin As Integer, ByVal NewMin As Integer) As Double
        v += OldMin
        OldMax += OldMin
        Normalize = v
        Normalize /= OldMax
        Normalize *= NewMax
        Normalize -= NewMin
        Normalize = Math.Round(Normalize)
    End Function


    ''' <summary>
    ''' Starts from the first element and keeps any larger one, converting each Object element to
    ''' Integer as it is read.
    ''' </summary>
    Function Max(ByVal ParamArray Numbers() As Object) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim LBnd As Integer = -1
        LBnd = LBound(Numbers)
        If LBnd = -1 Then Return 0
        j = UBound(Numbers)
        Max = Numbers(LBnd)
        Dim tNumber As Integer
        For i = LBnd To j
            tNumber = Numbers(i)
            If tNumber > Max Then Max = tNumber
        Next
    End Function
    Function Max(ByVal ParamArray Numbers() As Double) As Double
        Dim i As Integer
        Dim j As Integer
        Dim LBnd As Integer = -1
        LBnd = LBound(Numbers)
        If LBnd = -1 Then Return 0
        j = UBound(Numbers)
        Max = Numbers(LBnd)
        Dim tNumber As Double
        For i = LBnd To j
            tNumber = Numbers(i)
            If tNumber > Max Then Max = tNumber
        Next
    End Function

    Function Min(ByVal ParamArray Numbers() As Integer) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim LBnd As Integer = -1
        LBnd = LBound(Numbers)
        If LBnd = -1 Then Return 0
        j = UBound(Numbers)
        Min = Numbers(LBnd)
        Dim tNumber As Integer
        For i = LBnd To j
            tNumber = Numbers(i)
            If tNumber < Min Then Min = tNumber
        Next
    End Function
    Function Min(ByVal ParamArray Numbers() As Double) As Double
        Dim i As Integer
        Dim j As Integer
        Dim LBnd As Integer = -1
        LBnd = LBound(Numbers)
        If LBnd = -1 Then Return 0
        j = UBound(Numbers)
        Min = Numbers(LBnd)
        Dim tNumber As Double
        For i = LBnd To j
            tNumber = Numbers(i)
            If tNumber < Min Then Min = tNumber
        Next
    End Function

End Module
