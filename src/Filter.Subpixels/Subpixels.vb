' Renders a simulated view of display subpixels. The source is cut into square tiles, and each
' tile's pixel colors are averaged. Each tile is then redrawn in the destination as a black cell
' whose average color is split across red, green and blue subpixel cells, plus a white or yellow
' cell in some layouts. The constructor fills Parameters with defaults so ApplyFilter can read
' Layout and ShowGrid. ApplyFilter reports progress to ProgressNotifier and stops early when
' CancelFilter becomes true. Channel index 0 holds blue, 1 green and 2 red.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class Subpixels
    Implements INPSFilter
    Implements INPSHostedExtension

    Public Enum SubpixelLayout
        RGBVertical
        RGBHorizontal
        RGBGQuads
        RGBWQuads
        RGBYQuads
        PenTile
    End Enum

    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
        Parameters("Layout") = SubpixelLayout.RGBVertical
        Parameters("ShowGrid") = False
    End Sub

    'dest is RGBA32 with transparency set to 0 ALWAYS
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,), srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim layout As SubpixelLayout = CType(Parameters("Layout"), Integer)
        Dim showGrid As Boolean = Parameters("ShowGrid")

        Dim sharedPart As Integer, savgry As Integer, order As Integer
        Dim sr As Integer, sg As Integer, sb As Integer, c As Integer

        ' The tile side is 3 for the stripe and PenTile layouts and 2 for the quad layouts.
        Select Case layout
            Case SubpixelLayout.RGBVertical
                order = 3
            Case SubpixelLayout.RGBHorizontal
                order = 3
            Case SubpixelLayout.RGBGQuads
                order = 2
            Case SubpixelLayout.RGBWQuads
                order = 2
            Case SubpixelLayout.RGBYQuads
                order = 2
            Case SubpixelLayout.PenTile
                order = 3
        End Select

        ' With the grid on, each cell gets one extra column and row that is cleared but never lit,
        ' leaving a black line between tiles.
        Dim showGridInt% = If(showGrid, 1, 0)
        Dim bb As Integer, gg As Integer, rr As Integer
        ' The bounds keep every cell inside the image, and leftover edge rows and columns are not
        ' written. For example, height 10 with order 3 and no grid gives y = 0, 3, 6, so row 9
        ' keeps whatever dest already held.
        For y = 0 To srcSize.Height - order - showGridInt Step order + showGridInt
            ' Progress and cancellation are checked only on rows that are multiples of 16, so with
            ' a step of 3 this happens every 48 rows.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = CInt(y / srcSize.Height * 100)
                If CancelFilter Then Return False
            End If
            For x = 0 To srcSize.Width - order - showGridInt Step order + showGridInt
                bb = 0
                gg = 0
                rr = 0
                For xx = 0 To order - 1
                    For yy = 0 To order - 1
                        bb += source(x + xx, y + yy, 0)
                        gg += source(x + xx, y + yy, 1)
                        rr += source(x + xx, y + yy, 2)
                    Next
                Next
                ' Sums stay within 9 × 255, and integer division truncates: red values 100, 100,
                ' 101, 101 sum to 402, which gives 100.
                bb \= order * order
                gg \= order * order
                rr \= order * order

                ' Clearing the whole cell to opaque black first means only the subpixel cells
                ' written below are lit.
                For xx = 0 To order + showGridInt - 1
                    For yy = 0 To order + showGridInt - 1
                        dest(x + xx, y + yy, 0) = 0
                        dest(x + xx, y + yy, 1) = 0
                        dest(x + xx, y + yy, 2) = 0
                        dest(x + xx, y + yy, 3) = 255
                    Next
                Next

                Select Case layout
                    Case SubpixelLayout.RGBVertical
                        ' Red, green and blue fill columns x, x+1 and x+2 across the full tile
                        ' height.
                        For c = 0 To order - 1
                            dest(x + 2, y + c, 0) = bb
                            dest(x + 1, y + c, 1) = gg
                            dest(x + 0, y + c, 2) = rr
                        Next
                    Case SubpixelLayout.RGBHorizontal
                        For c = 0 To order - 1
                            dest(x + c, y + 2, 0) = bb
                            dest(x + c, y + 1, 1) = gg
                            dest(x + c, y + 0, 2) = rr
                        Next
                    Case SubpixelLayout.RGBGQuads
                        dest(x + 0, y + 0, 2) = rr
                        ' Each of the two green cells gets two thirds of the average, and
                        ' converting the Double to Byte rounds it, so 200 becomes 133.
                        dest(x + 1, y + 0, 1) = gg / 1.5
                        dest(x + 0, y + 1, 1) = gg / 1.5
                        dest(x + 1, y + 1, 0) = bb
                    Case SubpixelLayout.RGBWQuads
                        ' The white cell takes the smallest channel: red 200, green 150 and blue
                        ' 100 light it at 100 on all three channels.
                        sharedPart = Math.Min(Math.Min(rr, gg), bb)

                        dest(x + 0, y + 0, 2) = rr
                        dest(x + 1, y + 0, 1) = gg
                        dest(x + 0, y + 1, 0) = bb
                        dest(x + 1, y + 1, 2) = sharedPart
                        dest(x + 1, y + 1, 1) = sharedPart
                        dest(x + 1, y + 1, 0) = sharedPart
                    Case SubpixelLayout.RGBYQuads
                        ' The yellow cell lights red and green at the shared amount, while the red
                        ' and green cells each give up half of it: red 200 and green 120 give
                        ' shared 120, red 140 and green 60.
                        sharedPart = Math.Min(rr, gg)

                        ' The shared amount is at most rr and gg, so these results never go below
                        ' zero.
                        dest(x + 0, y + 0, 2) = rr - (sharedPart \ 2)
                        dest(x + 1, y + 0, 1) = gg - (sharedPart \ 2)
                        dest(x + 0, y + 1, 0) = bb
                        dest(x + 1, y + 1, 2) = Clamp(sharedPart * 1)
                        dest(x + 1, y + 1, 1) = Clamp(sharedPart * 1)
                    Case SubpixelLayout.PenTile
                        For xx = 0 To order - 1
                            ' The parity of x \ order puts red in the two right columns on even
                            ' tiles and blue on odd tiles, with green always in the left column;
                            ' with no grid, x = 0, 3, 6 gives even, odd, even.
                            If ((x \ order) Mod 2 = 0) Then
                                dest(x + 2, y + xx, 2) = rr
                                dest(x + 1, y + xx, 2) = rr
                            Else
                                dest(x + 2, y + xx, 0) = bb
                                dest(x + 1, y + xx, 0) = bb
                            End If
                            dest(x + 0, y + xx, 1) = gg
                        Next
                End Select
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Saturates an Integer into the 0 to 255 range of a byte.
    ''' </summary>
    Private Function Clamp(b As Integer) As Byte
        Return If(b < 0, 0, If(b > 255, 255, b))
    End Function

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters

    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier

    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Sub New()
        ' Defaults are set here so Layout and ShowGrid exist before ApplyFilter reads them.
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub
End Class
