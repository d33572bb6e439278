' Applies a swirl that rotates each pixel's sampling point around the image centre by an angle
' that fades with distance, reading from source and writing every pixel of dest. Settings live as
' strings in Parameters; the constructor fills the defaults and ApplyFilter parses them on every
' call. ApplyFilter reports progress and checks CancelFilter every 16 rows, and ToBounds clamps
' coordinates for the edge-color mode.
Imports Zentavia.NPS.ExtensionModel

Public Class Swirl
    Implements INPSFilter, INPSHostedExtension

    ''' <summary>
    ''' Chooses what to do when a rotated sampling point falls outside the image: keep the pixel's
    ''' own color, copy the nearest border pixel, or keep its own color with alpha set to 0.
    ''' </summary>
    Public Enum EdgeFillMode
        IgnoreEdges
        EdgeColor
        Transparency
    End Enum

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter
    Public Property DisplayName As String Implements INPSFilter.DisplayName
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    Public Property InternalName As String Implements INPSFilter.InternalName
    Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Sub New()
        SetDefaultParams()
    End Sub

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        'set up default params
        Parameters("Amount") = 360
        Parameters("Size") = 100
        Parameters("EdgeFillMode") = EdgeFillMode.EdgeColor
        Parameters("Channels.Red") = True
        Parameters("Channels.Green") = True
        Parameters("Channels.Blue") = True
        Parameters("Channels.Alpha") = False
    End Sub
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        'calculate amount in radians
        Dim amount = CDbl(Parameters("Amount")) * (Math.PI / 180)
        Dim Size = CInt(Parameters("Size"))
        Dim EdgeMode = CType(Parameters("EdgeFillMode"), EdgeFillMode)
        Dim DoR = CBool(Parameters("Channels.Red"))
        Dim DoG = CBool(Parameters("Channels.Green"))
        Dim DoB = CBool(Parameters("Channels.Blue"))
        Dim DoA = CBool(Parameters("Channels.Alpha"))

        Dim X, Y, OffsetX, OffsetY, MappedX, MappedY, halfW, halfH As Integer
        Dim R, G, B, A As Integer
        Dim Distance As Double

        ' The radius scales with width only; Size 100 on a 500-pixel-wide image gives a radius of
        ' 100 pixels.
        Dim swirlRadius As Double = ((Size / 500) * srcSize.Width)
        halfW = srcSize.Width \ 2
        halfH = srcSize.Height \ 2

        For Y = 0 To srcSize.Height - 1
            For X = 0 To srcSize.Width - 1
                ' Channels are indexed 0 blue, 1 green, 2 red, 3 alpha, and start as the pixel's
                ' own values so unselected channels stay unchanged.
                B = source(X, Y, 0)
                G = source(X, Y, 1)
                R = source(X, Y, 2)
                A = source(X, Y, 3)

                OffsetX = X - halfW
                OffsetY = Y - halfH

                ' apply the swirl
                Distance = amount * Math.Exp(-(OffsetX * OffsetX + OffsetY * OffsetY) / (swirlRadius * swirlRadius))
                ' Rotates the centre offset by Distance and shifts it back. For example, offset
                ' (100, 0) with radius 100 and amount 2π gives about 2.31 rad, since the angle is
                ' 2π/e.
                MappedX = CInt(Math.Cos(Distance) * OffsetX + Math.Sin(Distance) * OffsetY) + halfW
                MappedY = CInt(-Math.Sin(Distance) * OffsetX + Math.Cos(Distance) * OffsetY) + halfH

                If (MappedX >= 0 And MappedX < srcSize.Width And MappedY >= 0 And MappedY < srcSize.Height) Then
                    ' get the color of the mapped pixel
                    If DoB Then B = source(MappedX, MappedY, 0)
                    If DoG Then G = source(MappedX, MappedY, 1)
                    If DoR Then R = source(MappedX, MappedY, 2)
                    If DoA Then A = source(MappedX, MappedY, 3)
                Else
                    ' handle any parts out of bounds
                    Select Case EdgeMode
                        Case EdgeFillMode.IgnoreEdges

                        Case EdgeFillMode.EdgeColor
                            ' Clamping each coordinate separately picks the nearest border pixel,
                            ' including the corner for diagonal overshoot.
                            B = source(ToBounds(MappedX, 0, srcSize.Width - 1), ToBounds(MappedY, 0, srcSize.Height - 1), 0)
                            G = source(ToBounds(MappedX, 0, srcSize.Width - 1), ToBounds(MappedY, 0, srcSize.Height - 1), 1)
                            R = source(ToBounds(MappedX, 0, srcSize.Width - 1), ToBounds(MappedY, 0, srcSize.Height - 1), 2)
                            A = source(ToBounds(MappedX, 0, srcSize.Width - 1), ToBounds(MappedY, 0, srcSize.Height - 1), 3)
                        Case EdgeFillMode.Transparency
                            A = 0
                    End Select
                End If

                dest(X, Y, 0) = If(B < 0, 0, If(B > 255, 255, B))
                dest(X, Y, 1) = If(G < 0, 0, If(G > 255, 255, G))
                dest(X, Y, 2) = If(R < 0, 0, If(R > 255, 255, R))
                dest(X, Y, 3) = If(A < 0, 0, If(A > 255, 255, A))
            Next

            ' On cancel the function returns False, and rows after the current one are left
            ' unwritten in dest.
            If Y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(Y / CDbl(srcSize.Height) * 100)
                If CancelFilter Then Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Clamps Value into Min..Max inclusive; for example -3 with bounds 0..99 returns 0.
    ''' </summary>
    Public Function ToBounds(Value As Integer, Min As Integer, Max As Integer) As Integer
        If Value < Min Then Return Min
        If Value > Max Then Return Max
        Return Value
    End Function
End Class
