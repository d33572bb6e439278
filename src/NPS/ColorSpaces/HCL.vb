Imports Zentavia.NPS.ColorSpaces
Imports System.Drawing

Namespace ColorSpaces
''' <summary>
''' Hue and chroma are the polar form of the Lab a/b plane, and Luma is Lab L. All three are stored
''' as whole numbers.
''' </summary>
Public Class HCL
  Implements IConvertibleColor

  Public Hue As Integer
  Public Chroma As Integer
  Public Luma As Integer

  ''' <summary>Create a new HCL color based on the specified hue, chroma, and luma</summary>
  Sub New(ByVal H As Integer, ByVal C As Integer, ByVal L As Integer)
    Hue = H
    Chroma = C
    Luma = L
  End Sub

  Sub New(ByVal c As Color)
    FromColor(c)
  End Sub

  Public Sub FromColor(ByVal c As Color) Implements IConvertibleColor.FromColor
    RGBtoHCL(c.R, c.G, c.B, Hue, Chroma, Luma)
  End Sub

  Public Function ToColor() As Color Implements IConvertibleColor.ToColor
    Return HCLtoColor(Hue, Chroma, Luma)
  End Function

  ''' <summary>
  ''' Convert a color from HCL to System.Drawing.Color
  ''' </summary>
  ''' <expects>H from 0 to 360, C from 0 to 100, and L from 0 to 100</expects>
  ''' <returns>System.Drawing.Color</returns>
  Public Shared Function HCLtoColor(ByVal H As Integer, ByVal C As Integer, ByVal L As Integer) As Color
    Dim R, G, B As Integer
    HCLtoRGB(H, C, L, R, G, B)
    Return Color.FromArgb(R, G, B)
  End Function

  ''' <summary>
  ''' Convert from RGB to HCL
  ''' </summary>
  ''' <param name="r">Red source color [0..255]</param>
  ''' <param name="g">Green source color [0..255]</param>
  ''' <param name="b">Blue source color [0..255]</param>
  ''' <param name="h">Hue target color [0..360]</param>
  ''' <param name="c">Chroma target color [0..100]</param>
  ''' <param name="l">Luminosity target color [0..100]</param>
  Public Shared Sub RGBtoHCL(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)
    Dim H0, A, B0 As Integer
    Dim AScaled, BScaled As Double

    ' The Lab results land in Integer variables, so a and b lose their fractions before hue and
    ' chroma are derived.
    Lab.RGBToLab(r, g, b, l, A, B0)

    ' Atan2 gives -180..180 degrees, and adding 360 then Mod 360 folds it into 0..360. For example
    ' a=-50, b=-50 gives -135, then 225.
    H0 = (Math.Atan2(B0 / 128, A / 128) * (360 / 2 / Math.PI) + 360) Mod 360

    AScaled = A / 128
    BScaled = B0 / 128

    ' Chroma is the radius of (a/128, b/128) times 100. a=b=64 gives about 71, and a=b=128 gives
    ' 141, so it can exceed 100.
    c = Math.Sqrt(AScaled ^ 2 + BScaled ^ 2) * 100
    h = H0
  End Sub

  ''' <summary>
  ''' Convert from HCL to RGB
  ''' </summary>
  ''' <param name="h">Hue source color [0..360]</param>
  ''' <param name="c">Chroma source color [0..100]</param>
  ''' <param name="l">Luminosity source color [0..100]</param>
  ''' <param name="r">Red target color [0..255]</param>
  ''' <param name="g">Green target color [0..255]</param>
  ''' <param name="b">Blue target color [0..255]</param>
  Public Shared Sub HCLtoRGB(ByVal h As Integer, ByVal c As Integer, ByVal l As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
    Dim HueRadians, C1, A1, B1 As Double

    C1 = c / 100

    ' Degrees to radians for Cos and Sin.
    HueRadians = h * (2 * Math.PI / 360)

    A1 = C1 * Math.Cos(HueRadians)
    B1 = C1 * Math.Sin(HueRadians)

    ' Rebuilds a and b as C/100*128 along the hue, undoing the scaling in RGBtoHCL. For example
    ' H=90, C=50 gives a≈0, b=64.
    Lab.LabToRGB(l, A1 * 128, B1 * 128, r, g, b)
  End Sub
End Class
End Namespace
