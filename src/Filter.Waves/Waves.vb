' Applies a wave distortion to an image: each output pixel takes its colour from a position
' shifted by a sine of the other coordinate. The constructor creates the parameter dictionary and
' fills in defaults, and ApplyFilter parses those strings on every call. ApplyFilter walks the
' source row by row and writes each pixel into dest. It decides how to fill samples that fall
' outside the image by the edge fill mode, using ToBounds for the outermost-colour case. Progress
' is reported, and cancellation checked, every 16 rows.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Waves
	Implements INPSFilter
	Implements INPSHostedExtension

	Public Enum NPSWaveEdgeFillMode
		IgnoreEdges = 0
		OutermostColor = 1
		Transparency = 2
	End Enum

#Region "Properties"

	Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
	Public Property DisplayName As String Implements INPSFilter.DisplayName
	Public Property InternalName As String Implements INPSFilter.InternalName
	Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
	Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
	Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

#End Region

	Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams

		Parameters("Amplitude") = CStr(4I)
		Parameters("Frequency") = CStr(90I)
		Parameters("EdgeFillMode") = CStr(NPSWaveEdgeFillMode.IgnoreEdges)
		Parameters("Horizontal") = CStr(False)
		Parameters("Vertical") = CStr(True)

		Parameters("Channels.Red") = CStr(True)
		Parameters("Channels.Green") = CStr(True)
		Parameters("Channels.Blue") = CStr(True)
		Parameters("Channels.Alpha") = CStr(False)

	End Sub

	Public Function ApplyFilter(
		source(,,) As Byte, dest(,,) As Byte,
		srcSize As Size, fullSize As Size,
		clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter


		Dim Amplitude As Integer = CInt(Parameters("Amplitude"))
		' The degree value divided by 360 is passed straight to Math.Sin as radians per pixel, so
		' the default 90 gives 0.25.
		Dim Frequency As Double = CDbl(Parameters("Frequency")) / 360R
		Dim EdgeFillMode As NPSWaveEdgeFillMode = CType(CInt(Parameters("EdgeFillMode")), NPSWaveEdgeFillMode)
		Dim DoHorizontalShift As Boolean = CBool(Parameters("Horizontal"))
		Dim DoVerticalShift As Boolean = CBool(Parameters("Vertical"))

		Dim DoProcessRedChannel As Boolean
		Dim DoProcessGreenChannel As Boolean
		Dim DoProcessBlueChannel As Boolean
		Dim DoProcessAlphaChannel As Boolean
		Dim SourceX As Integer
		Dim SourceY As Integer
		Dim ScaledRegionBlue As Integer
		Dim ScaledRegionGreen As Integer
		Dim ScaledRegionRed As Integer
		Dim ScaledRegionAlpha As Integer

		' A source that matches neither the full image nor the clip region is treated as a scaled
		' copy. For example, 400x300 against 800x600 gives a factor of 0.5, so amplitude 4 becomes
		' 2 and frequency 0.25 becomes 0.5, keeping the wave proportional to the smaller image.
		If srcSize <> fullSize AndAlso srcSize <> clipRegion.Size Then
			Dim ModWidth As Double = CDbl(srcSize.Width) / CDbl(fullSize.Width)
			Dim ModHeight As Double = CDbl(srcSize.Height) / CDbl(fullSize.Height)
			Dim DivisionFactor As Double = (ModWidth + ModHeight) / 2.0R

			Amplitude = CInt(Amplitude * DivisionFactor)
			Frequency /= DivisionFactor
		End If

		DoProcessRedChannel = CBool(Parameters("Channels.Red"))
		DoProcessGreenChannel = CBool(Parameters("Channels.Green"))
		DoProcessBlueChannel = CBool(Parameters("Channels.Blue"))
		DoProcessAlphaChannel = CBool(Parameters("Channels.Alpha"))

		For PY As Integer = 0 To srcSize.Height - 1
			For PX As Integer = 0 To srcSize.Width - 1

				' Arrays are indexed (x, y, channel) with channels blue, green, red, alpha.
				' Preloading the pixel's own values is what the Transparency fill keeps for
				' colour.
				ScaledRegionBlue = source(PX, PY, 0)
				ScaledRegionGreen = source(PX, PY, 1)
				ScaledRegionRed = source(PX, PY, 2)
				ScaledRegionAlpha = source(PX, PY, 3)

				SourceX = PX
				SourceY = PY

				If DoHorizontalShift Then
					' With PY = 2, frequency 0.25 and amplitude 4, Sin(0.5) * 4 is about 1.92,
					' which CInt rounds to 2, so the sample comes from PX + 2.
					SourceX = CInt(PX + (Math.Sin(PY * Frequency) * Amplitude))
				End If

				If DoVerticalShift Then
					SourceY = CInt(PY + (Math.Sin(PX * Frequency) * Amplitude))
				End If

				' Only sources inside the image, border rows and columns included, are read directly.
				' Anything outside goes to the edge fill.
				If (SourceY >= 0) AndAlso (SourceY <= srcSize.Height - 1) AndAlso (SourceX >= 0) AndAlso (SourceX <= srcSize.Width - 1) Then
					ScaledRegionBlue = source(SourceX, SourceY, 0)
					ScaledRegionGreen = source(SourceX, SourceY, 1)
					ScaledRegionRed = source(SourceX, SourceY, 2)
					ScaledRegionAlpha = source(SourceX, SourceY, 3)
				Else
					Select Case EdgeFillMode
						Case NPSWaveEdgeFillMode.IgnoreEdges
							ScaledRegionBlue = source(PX, PY, 0)
							ScaledRegionGreen = source(PX, PY, 1)
							ScaledRegionRed = source(PX, PY, 2)
							ScaledRegionAlpha = source(PX, PY, 3)
						' Only alpha is changed here; the colour channels keep the values
						' preloaded from the current pixel.
						Case NPSWaveEdgeFillMode.Transparency
							ScaledRegionAlpha = 0
						Case NPSWaveEdgeFillMode.OutermostColor
							' Each coordinate is clamped separately, so a sample past a corner
							' repeats the corner pixel.
							ScaledRegionBlue = source(ToBounds(SourceX, 0, srcSize.Width - 1), ToBounds(SourceY, 0, srcSize.Height - 1), 0)
							ScaledRegionGreen = source(ToBounds(SourceX, 0, srcSize.Width - 1), ToBounds(SourceY, 0, srcSize.Height - 1), 1)
							ScaledRegionRed = source(ToBounds(SourceX, 0, srcSize.Width - 1), ToBounds(SourceY, 0, srcSize.Height - 1), 2)
							ScaledRegionAlpha = source(ToBounds(SourceX, 0, srcSize.Width - 1), ToBounds(SourceY, 0, srcSize.Height - 1), 3)
					End Select
				End If

				' Channels that are not selected are copied from the source pixel unchanged,
				' whatever was sampled.
				If DoProcessBlueChannel = False Then
					dest(PX, PY, 0) = source(PX, PY, 0)
				Else
					dest(PX, PY, 0) = CByte(If(ScaledRegionBlue < 0, 0, If(ScaledRegionBlue > 255, 255, ScaledRegionBlue)))
				End If

				If DoProcessGreenChannel = False Then
					dest(PX, PY, 1) = source(PX, PY, 1)
				Else
					dest(PX, PY, 1) = CByte(If(ScaledRegionGreen < 0, 0, If(ScaledRegionGreen > 255, 255, ScaledRegionGreen)))
				End If

				If DoProcessRedChannel = False Then
					dest(PX, PY, 2) = source(PX, PY, 2)
				Else
					dest(PX, PY, 2) = CByte(If(ScaledRegionRed < 0, 0, If(ScaledRegionRed > 255, 255, ScaledRegionRed)))
				End If

				' Alpha is taken from the sample when the alpha channel is selected. In
				' Transparency mode it is also taken whenever the sampled alpha is 0, so pixels
				' pulled from outside the image become transparent even with alpha unselected.
				If DoProcessAlphaChannel = True Or ((EdgeFillMode = NPSWaveEdgeFillMode.Transparency) And ScaledRegionAlpha = 0) Then
					dest(PX, PY, 3) = CByte(If(ScaledRegionAlpha < 0, 0, If(ScaledRegionAlpha > 255, 255, ScaledRegionAlpha)))
				Else
					dest(PX, PY, 3) = source(PX, PY, 3)
				End If

			Next PX

			' Row 0 also reports. For example, PY = 160 of 400 rows reports 40. Cancelling returns
			' False with only the rows up to this one written.
			If (PY Mod 16) = 0 Then
				ProgressNotifier.Progress = CInt(PY / srcSize.Height * 100R)
				If CancelFilter Then
					Return False
				End If
			End If
		Next PY

		Return True

	End Function

	''' <summary>
	''' Clamps Value into the range Min to Max. It is used by the OutermostColor fill.
	''' </summary>
	Public Function ToBounds(Value As Integer, Min As Integer, Max As Integer) As Integer
		If Value < Min Then
			Return Min
		ElseIf Value > Max Then
			Return Max
		Else
			Return Value
		End If
	End Function

#Region "Constructor"

	''' <summary>
	''' The dictionary must exist before SetDefaultParams runs, because that method assigns keys
	''' into it.
	''' </summary>
	Public Sub New()
		Parameters = New Dictionary(Of String, String)
		SetDefaultParams()
	End Sub

#End Region

End Class
