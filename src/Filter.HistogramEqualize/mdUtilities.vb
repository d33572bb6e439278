' Shared helpers for UI coloring and small math. Module-level panel colors hold Color.Empty until
' assigned. MatchGradientBackground reads them to pick a control's back color from its vertical
' position inside a parent UserControl, using BlendColors and ToBounds. ResolveARGBFromString
' parses color text, and Max and Min scan a ParamArray.
#Region "Using directives"
Imports System
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
#End Region

Module mdUtilities

#Region "Root color of controls"
    ''' <summary>
    ''' These are the gradient stops read by MatchGradientBackground: Begin shows at the top of the
    ''' parent, Middle at half height and End at the bottom.
    ''' </summary>
    Public PanelGradientBegin As Color
    Public PanelGradientMiddle As Color
    Public PanelGradientEnd As Color
    Public PanelBorder As Color
    Public PanelLogicalBorder As Color

    Public WindowBase As Color
#End Region


#Region "Color Utilities"

    ''' <summary>
    ''' Parses space-separated decimal "A R G B" or "R G B"; anything else returns DefaultColor.
    ''' Each pattern must match the whole string, with every component from 0 to 255.
    ''' </summary>
    Public Function ResolveARGBFromString(ByVal ARGB As String, ByVal DefaultColor As Color) As Color
        ' Split runs first, but its parts are indexed only after a pattern has confirmed three or
        ' four components; each part then converts to Integer implicitly.
        Dim sc() As String = Split(ARGB, " ")

        If System.Text.RegularExpressions.Regex.IsMatch(ARGB, "^(?:25[0-5]|2[0-4]\d|[01]?\d?\d)(?: (?:25[0-5]|2[0-4]\d|[01]?\d?\d)){3}\z") Then
            Return Color.FromArgb(sc(0), sc(1), sc(2), sc(3))
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(ARGB, "^(?:25[0-5]|2[0-4]\d|[01]?\d?\d)(?: (?:25[0-5]|2[0-4]\d|[01]?\d?\d)){2}\z") Then
            Return Color.FromArgb(sc(0), sc(1), sc(2))
        Else
            Return DefaultColor
        End If
    End Function

    Public Sub MatchGradientBackground(ByVal ctl As Control)
        If Not TypeOf (ctl.Parent) Is UserControl Then
            Exit Sub
        End If
        Dim p As UserControl = ctl.Parent

        ' k is the control's vertical center divided by half the parent's client height: 0 at the
        ' top, 1 in the middle, 2 at the bottom. For a 200-high parent and a control at top 150
        ' with height 20, k = 160 / 100 = 1.6, giving a blend amount of 153 toward
        ' PanelGradientEnd.
        Dim k As Double = (ctl.Top + ctl.Height / 2) / (p.ClientRectangle.Height / 2)

        If k >= 1 Then
            ctl.BackColor = BlendColors(PanelGradientEnd, PanelGradientMiddle, ToBounds(255 * (k - 1), 0, 255))
        Else
            ctl.BackColor = BlendColors(PanelGradientMiddle, PanelGradientBegin, ToBounds(255 * k, 0, 255))
        End If
    End Sub

    Public Function BlendColors(ByVal Color1 As Color, ByVal Color2 As Color, Optional ByVal BlendAmount As Byte = 128) As Color
        Dim Aa As Integer = Color1.A
        Dim Ar As Integer = Color1.R
        Dim Ag As Integer = Color1.G
        Dim Ab As Integer = Color1.B
        Dim Ba As Integer = Color2.A
        Dim Br As Integer = Color2.R
        Dim Bg As Integer = Color2.G
        Dim Bb As Integer = Color2.B


        ' BlendAmount is Color1's weight out of 255, and the quotient rounds on assignment, so
        ' mixing 255 with 0 at the default 128 gives 128.
        Dim r1 As Integer = (Aa * BlendAmount + Ba * (255 - BlendAmount)) / 255
        Dim r2 As Integer = (Ar * BlendAmount + Br * (255 - BlendAmount)) / 255
        Dim r3 As Integer = (Ag * BlendAmount + Bg * (255 - BlendAmount)) / 255
        Dim r4 As Integer = (Ab * BlendAmount + Bb * (255 - BlendAmount)) / 255

        Return Color.FromArgb(r1, r2, r3, r4)
    End Function

    Public Function ToBounds(ByVal Value As Integer, ByVal Min As Integer, ByVal Max As Integer) As Integer
        If Value < Min Then
            Return Min
        ElseIf Value > Max Then
            Return Max
        Else
            Return Value
        End If
    End Function

#End Region

#Region "Extended Math Functions"

    Public Function Max(ByVal ParamArray Numbers() As Double) As Double
        Dim i, LBnd, UBnd As Integer
        Dim Result As Double

        LBnd = -1
        LBnd = LBound(Numbers)

        If LBnd = -1 Then
            Return 0
        End If

        UBnd = UBound(Numbers)

        ' Starting from the first element, the scan keeps only a strictly larger value, so the
        ' earliest maximum wins ties and all-negative inputs still work.
        Result = Numbers(LBnd)

        For i = LBnd To UBnd
            If Numbers(i) > Result Then
                Result = Numbers(i)
            End If
        Next

        Return Result
    End Function

    Public Function Min(ByVal ParamArray Numbers() As Double) As Double
        Dim i, LBnd, UBnd As Integer
        Dim Result As Double

        LBnd = -1
        LBnd = LBound(Numbers)

        If LBnd = -1 Then
            Return 0
        End If

        UBnd = UBound(Numbers)

        ' Mirrors Max, keeping the smallest element instead.
        Result = Numbers(LBnd)

        For i = LBnd To UBnd
            If Numbers(i) < Result Then
                Result = Numbers(i)
            End If
        Next

        Return Result
    End Function

#End Region

End Module
