' Expresses colors in cylindrical coordinates: HCLUV takes the polar angle and radius of the LUV
' u, v pair, HCL does the same for Lab a, b, and HSL and HSV work directly on RGB. For the two
' polar classes the Cartesian components are divided by 128 before the radius is multiplied by
' 100, so chroma 100 means a radius of 128 units, and the inverse scales back the same way. Each
' class stores Integer fields filled by FromColor from a Color.
Imports System.Math

Namespace ColorSpaces

  Public Class HCLUV
		Implements IConvertibleColor

		Public Hue As Integer
		Public Chroma As Integer
		Public Luma As Integer


		Public Sub New(H As Integer, C As Integer, L As Integer)
			Hue = H
			Chroma = C
			Luma = L
		End Sub
		Public Sub New(c As Color)
			FromColor(c)
		End Sub

		Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
			RGBtoHCL(c.R, c.G, c.B, Hue, Chroma, Luma)
		End Sub

		Public Function ToColor() As Color Implements IConvertibleColor.ToColor
			Return HCLtoColor(Hue, Chroma, Luma)
		End Function

		Public Shared Function HCLtoColor(H As Integer, C As Integer, L As Integer) As Color
			Dim R, G, B As Integer
			HCLtoRGB(H, C, L, R, G, B)
			Return Color.FromArgb(R, G, B)
		End Function

		Public Shared Sub RGBtoHCL(r As Integer, g As Integer, b As Integer, ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)
			Dim LuvV As Integer
			Dim LuvU As Integer
			Dim H1 As Double
			Dim C1 As Double

			' The arguments are in the order L, U, V.
			LUV.RGBToLUV(r, g, b, l, LuvU, LuvV)
			' Dividing by 128 before taking the radius makes c = 100 match a u, v distance of 128;
			' for example u = 64, v = 0 gives C1 = 0.5, c = 50 and h = 0.
			Dim A1 As Double = LuvU / 128
			Dim B1 As Double = LuvV / 128

			C1 = Sqrt(A1 ^ 2 + B1 ^ 2)
			H1 = Atan2(B1, A1)
			c = C1 * 100
			' Atan2 returns -180 to 180 degrees; adding 360 before Mod 360 moves negative angles
			' into range, so u = 0, v = -64 gives -90 + 360 = 270. The Double result rounds on
			' assignment to Integer h.
			h = ((H1 * (180 / PI)) + 360) Mod 360


		End Sub
		Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
			' Reverse of RGBtoHCL: degrees back to radians and the polar pair back to u and v on
			' the 128 scale, after which LUV.LUVToRGB finishes with its 0..255 clamp.
			Dim C1 As Double = c / 100
			Dim H1 As Double = h * (PI / 180)
			Dim A As Double = C1 * Cos(H1)
			Dim B1 As Double = C1 * Sin(H1)

			' For example, h = 90 and c = 50 give LuvU = 0 and LuvV = 64.
			Dim LuvU As Integer = CInt((A * 128))
			Dim LuvV As Integer = CInt((B1 * 128))

			LUV.LUVToRGB(l, LuvU, LuvV, r, g, b)
		End Sub
	End Class
	''' <summary>
	''' Same polar scheme as HCLUV but over Lab a and b, so hue is an angle in the a, b plane.
	''' </summary>
	Public Class HCL
		Implements IConvertibleColor

		Public Hue As Integer
		Public Chroma As Integer
		Public Luma As Integer


		Public Sub New(H As Integer, C As Integer, L As Integer)
			Hue = H
			Chroma = C
			Luma = L
		End Sub
		Public Sub New(c As Color)
			FromColor(c)
		End Sub

		Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
			RGBtoHCL(c.R, c.G, c.B, Hue, Chroma, Luma)
		End Sub

		Public Function ToColor() As Color Implements IConvertibleColor.ToColor
			Return HCLtoColor(Hue, Chroma, Luma)
		End Function

		Public Shared Function HCLtoColor(H As Integer, C As Integer, L As Integer) As Color
			Dim R, G, B As Integer
			HCLtoRGB(H, C, L, R, G, B)
			Return Color.FromArgb(R, G, B)
		End Function

		Public Shared Sub RGBtoHCL(r As Integer, g As Integer, b As Integer, ByRef h As Integer, ByRef c As Integer, ByRef l As Integer)
			Dim LabB As Integer
			Dim LabA As Integer
			Dim H1 As Double
			Dim C1 As Double

			' Lab lightness passes through as l unchanged; only a and b become hue and chroma.
			Lab.RGBToLab(r, g, b, l, LabA, LabB)
			Dim A1 As Double = LabA / 128
			Dim B1 As Double = LabB / 128

			C1 = Sqrt(A1 ^ 2 + B1 ^ 2)
			H1 = Atan2(B1, A1)
			c = C1 * 100
			h = ((H1 * (180 / PI)) + 360) Mod 360


		End Sub
		Public Shared Sub HCLtoRGB(h As Integer, c As Integer, l As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
			' With h = 180 and c = 100 the components are a = -128 and b = 0 before Lab.LabToRGB.
			Dim C1 As Double = c / 100
			Dim H1 As Double = h * (PI / 180)
			Dim A As Double = C1 * Cos(H1)
			Dim B1 As Double = C1 * Sin(H1)

			Dim LabA As Integer = CInt((A * 128))
			Dim LabB As Integer = CInt((B1 * 128))

			Lab.LabToRGB(l, LabA, LabB, r, g, b)
		End Sub
	End Class
	Public Class HSL
		Implements IConvertibleColor

		Public Hue As Integer
		Public Saturation As Integer
		Public Lightness As Integer


		Public Sub New(H As Integer, S As Integer, L As Integer)
			Hue = H
			Saturation = S
			Lightness = L
		End Sub
		Public Sub New(c As Color)
			FromColor(c)
		End Sub

		Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
			RGBtoHSL(c.R, c.G, c.B, Hue, Saturation, Lightness)
		End Sub

		Public Function ToColor() As Color Implements IConvertibleColor.ToColor
			Return HSLtoColor(Hue, Saturation, Lightness)
		End Function

		Public Shared Function HSLtoColor(H As Integer, S As Integer, L As Integer) As Color
			Dim R, G, B As Integer
			HSLtoRGB(H, S, L, R, G, B)
			Return Color.FromArgb(R, G, B)
		End Function

		Public Shared Sub RGBtoHSL(Red As Integer, Green As Integer, Blue As Integer, ByRef Hue As Integer, ByRef Saturation As Integer, ByRef Lightness As Integer)
			' convert rgb values to appropriate ranges for calculation
			Dim r As Double = CDbl(Red) / 255.0
			Dim g As Double = CDbl(Green) / 255.0
			Dim b As Double = CDbl(Blue) / 255.0

			' calculate the maximum and minimum rgb values
			Dim max As Double = mdUtilities.Max(r, g, b)
			Dim min As Double = mdUtilities.Min(r, g, b)

			' h and s are overwritten below; only l keeps this value, so lightness is the mean of
			' the largest and smallest channel.
			Dim h As Double = (max + min) / 2
			Dim s As Double = (max + min) / 2
			Dim l As Double = (max + min) / 2

			If (max = min) Then
				'hue and saturation are zero because there
				'is only one color
				h = 0.0
				s = 0.0
			Else
				' Both saturation denominators are nonzero here: max > min >= 0 rules out max +
				' min = 0, and 2 - max - min is zero only when both are 1. IIf evaluates both
				' branches, so this matters for each.
				Dim d As Double = max - min
				'saturation can differ depending upon the
				'lightness
				s = IIf(l > 0.5, d / (2.0 - max - min), d / (max + min))

				' Select Case takes the first channel equal to max, so ties go to red, then green.
				' Each 60-degree sector yields h on 0..6 before dividing by 6; adding 6 when g < b
				' keeps the red sector non-negative.
				Select Case max
					Case r
						h = (g - b) / d + IIf(g < b, 6, 0)

					Case g
						h = (b - r) / d + 2.0

					Case b
						h = (r - g) / d + 4.0

				End Select
				h = h / 6.0
			End If

			'expand values into 255 scale
			Hue = (h * 360)
			Saturation = (s * 255)
			Lightness = (l * 255)

		End Sub
		Public Shared Sub HSLtoRGB(Hue As Integer, Saturation As Integer, Lightness As Integer, ByRef Red As Integer, ByRef Green As Integer, ByRef Blue As Integer)
			' coeficients into calculation ranges
			Hue = mdUtilities.ToBounds(Hue, 0, 360)
			Saturation = mdUtilities.ToBounds(Saturation, 0, 255)
			Lightness = mdUtilities.ToBounds(Lightness, 0, 255)

			Dim r As Double
			Dim g As Double
			Dim b As Double
			' Hue is read on 0..360 while saturation and lightness use 0..255, matching what
			' RGBtoHSL produces.
			Dim h As Double = Hue / 360.0
			Dim s As Double = Saturation / 255
			Dim l As Double = Lightness / 255.0

			' if there is no saturation
			If (s = 0) Then
				r = l
				g = l
				b = l

			Else
				Dim t2 As Double

				' calculate second temp variable
				t2 = IIf(l < 0.5, l * (1.0 + s), l + s - (l * s))

				Dim t1 As Double = 2.0 * l - t2

				' adjust each color according to its
				' initial value
				r = hue2rgb(t1, t2, h + (1.0 / 3))
				g = hue2rgb(t1, t2, h)
				b = hue2rgb(t1, t2, h - (1.0 / 3))

			End If
			' convwet color back into 255 scale
			Red = mdUtilities.ToBounds(CInt(255 * r), 0, 255)
			Green = mdUtilities.ToBounds(CInt(255 * g), 0, 255)
			Blue = mdUtilities.ToBounds(CInt(255 * b), 0, 255)

		End Sub

		' uses two temp values and a color value to calculate rgb values
		Private Shared Function hue2rgb(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Double
			If t < 0 Then t += 1.0
			If t > 1 Then t -= 1.0

			' Piecewise curve over one turn: rises from p to q in the first sixth, holds q to one
			' half, falls back to p by two thirds and stays at p after that.
			If t < 1.0 / 6.0 Then
				Return p + (q - p) * 6.0 * t
			ElseIf t < 1.0 / 2.0 Then
				Return q
			ElseIf t < 2.0 / 3.0 Then
				Return p + (q - p) * ((2.0 / 3.0) - t) * 6
			End If

			Return p
		End Function

	End Class
	Public Class HSV
		Implements IConvertibleColor

		Public Hue As Integer
		Public Saturation As Integer
		Public Value As Integer



		Public Sub New(H As Integer, S As Integer, V As Integer)
			Hue = H
			Saturation = S
			Value = V
		End Sub
		Public Sub New(c As Color)
			FromColor(c)
		End Sub

		Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
			RGBtoHSV(c.R, c.G, c.B, Hue, Saturation, Value)
		End Sub

		Public Function ToColor() As Color Implements IConvertibleColor.ToColor
			Return HSVtoColor(Hue, Saturation, Value)
		End Function

		Public Shared Function HSVtoColor(H As Integer, S As Integer, V As Integer) As Color
			Dim R, G, B As Integer
			HSVtoRGB(H, S, V, R, G, B)
			Return Color.FromArgb(R, G, B)
		End Function

		Public Shared Sub RGBtoHSV(r As Integer, g As Integer, b As Integer, ByRef h As Integer, ByRef s As Integer, ByRef v As Integer)
			Dim max As Integer = mdUtilities.Max(r, g, b)
			Dim min As Integer = mdUtilities.Min(r, g, b)

			If max = min Then
				h = 0
			ElseIf max = r Then
				' Integer differences divided with / give a Double, and the red branch wraps
				' negatives, so (255, 0, 51) gives -12 + 360 = 348.
				h = ((60 * ((g - b) / (max - min))) + 360) Mod 360
			ElseIf max = g Then
				h = 60 * ((b - r) / (max - min)) + 120
			ElseIf max = b Then
				h = 60 * ((r - g) / (max - min)) + 240
			End If

			If max = 0 Then
				s = 0
			Else
				' Saturation is on 0..255 and value is the raw largest channel, so pure blue gives
				' h = 240, s = 255, v = 255.
				s = (1 - (min / max)) * 255
			End If
			v = max

		End Sub
		Public Shared Sub HSVtoRGB(h As Integer, s As Integer, v As Integer, ByRef r As Integer, ByRef g As Integer, ByRef b As Integer)
			Dim S1 As Double = (s / 255)
			Dim h1 As Double = h / 60
			' i picks one of six 60-degree sectors, with Mod 6 sending 360 back to sector 0, and f
			' is the position inside it; p, q and t are the lowest, falling and rising channel
			' levels, rounded on assignment. Hue 240, saturation 255, value 255 gives i = 4, f =
			' 0, p = 0, q = 255, t = 0, hence r = 0, g = 0, b = 255.
			Dim i As Integer = Math.Floor(h1) Mod 6
			Dim f As Double = h1 - Math.Floor(h1)
			Dim p As Integer = v * (1 - S1)
			Dim q As Integer = v * (1 - f * S1)
			Dim t As Integer = v * (1 - (1 - f) * S1)

			Select Case i
				Case 0, 6
					r = v
					g = t
					b = p

				Case 1
					r = q
					g = v
					b = p

				Case 2
					r = p
					g = v
					b = t

				Case 3
					r = p
					g = q
					b = v

				Case 4
					r = t
					g = p
					b = v

				Case 5
					r = v
					g = p
					b = q
			End Select

			If (r < 0) Then r = 0
			If (g < 0) Then g = 0
			If (b < 0) Then b = 0
			If (r > 255) Then r = 255
			If (g > 255) Then g = 255
			If (b > 255) Then b = 255
		End Sub
	End Class
End Namespace
