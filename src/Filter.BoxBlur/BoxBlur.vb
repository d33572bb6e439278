' Implements a 3x3 box blur plugin that replaces each pixel's blue, green, red and alpha with the
' rounded mean of that channel over its 3x3 neighbourhood. Out-of-range neighbours are clamped to
' the nearest edge pixel. The public ApplyFilter reads a pixel-indexed source array and writes a
' separate dest array. The private overload blurs a flat BGRA byte buffer in place. Both report
' progress every 16 rows and check CancelFilter there.
Imports System.Drawing
Imports Zentavia.NPS.ExtensionModel

Public Class BoxBlur
    Implements INPSFilter

    ''' <summary>
    ''' Each pixel in the flat buffer takes four bytes, stored in the channel order given by the
    ''' offsets below.
    ''' </summary>
    Private Const BYTES_PER_PIXEL As Integer = 4
    Private Const CH_B As Integer = 0
    Private Const CH_G As Integer = 1
    Private Const CH_R As Integer = 2
    Private Const CH_A As Integer = 3

    Public Property Parameters As Dictionary(Of String, String) Implements INPSFilter.Parameters
    Public Property DisplayName As String Implements INPSFilter.DisplayName

    Public Property InternalName As String Implements INPSFilter.InternalName

    Public Property ProgressNotifier As IProgressNotifier Implements INPSFilter.ProgressNotifier
    Public Property CancelFilter As Boolean = False Implements INPSFilter.CancelFilter

    ''' <summary>
    ''' Parameters is created before SetDefaultParams runs, so defaults written there have a
    ''' dictionary to go into.
    ''' </summary>
    Public Sub New()
        Parameters = New Dictionary(Of String, String)
        SetDefaultParams()
    End Sub

    ''' <summary>
    '''  Sets the default parameters
    ''' </summary>
    Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams
    End Sub

    ''' <summary>
    ''' source and dest are indexed (x, y, channel). Only srcSize sets the loop bounds; fullSize and
    ''' clipRegion are not read here.
    ''' </summary>
    Public Function ApplyFilter(source As Byte(,,), dest As Byte(,,),
                               srcSize As Size, fullSize As Size,
                                          clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
        Dim TotalB, TotalG, TotalR, TotalA As Integer
        Dim red, green, blue, alpha As Integer
        ' A radius of 1 gives a (1*2+1) = 3 pixel window on each axis, so each sum covers 9
        ' samples.
        Dim Radius As Integer = 1

        For y = 0 To srcSize.Height - 1
            For x = 0 To srcSize.Width - 1
                blue = source(x, y, CH_B)
                green = source(x, y, CH_G)
                red = source(x, y, CH_R)
                alpha = source(x, y, CH_A)
                TotalB = 0
                TotalG = 0
                TotalR = 0
                TotalA = 0
                For filterX = 0 To Radius * 2
                    For filterY = 0 To Radius * 2
                        Dim TestX As Integer = x + filterX - Radius
                        Dim TestY As Integer = y + filterY - Radius

                        ' Clamping repeats edge pixels rather than skipping them. At corner (0,0)
                        ' the pixel itself is counted 4 of the 9 times.
                        If TestX < 0 Then TestX = 0
                        If TestX > srcSize.Width - 1 Then TestX = srcSize.Width - 1
                        If TestY < 0 Then TestY = 0
                        If TestY > srcSize.Height - 1 Then TestY = srcSize.Height - 1

                        TotalB += source(TestX, TestY, CH_B)
                        TotalG += source(TestX, TestY, CH_G)
                        TotalR += source(TestX, TestY, CH_R)
                        TotalA += source(TestX, TestY, CH_A)

                    Next
                Next

                ' The / operator yields a Double, and assigning it to Integer rounds to the
                ' nearest value. For example, a total of 13 gives 13/9 = 1.44, which becomes 1,
                ' and 14 gives 1.56, which becomes 2.
                blue = TotalB / ((Radius * 2 + 1) ^ 2)
                green = TotalG / ((Radius * 2 + 1) ^ 2)
                red = TotalR / ((Radius * 2 + 1) ^ 2)
                alpha = TotalA / ((Radius * 2 + 1) ^ 2)


                dest(x, y, CH_B) = If(blue < 0, 0, If(blue > Byte.MaxValue, Byte.MaxValue, blue))
                dest(x, y, CH_G) = If(green < 0, 0, If(green > Byte.MaxValue, Byte.MaxValue, green))
                dest(x, y, CH_R) = If(red < 0, 0, If(red > Byte.MaxValue, Byte.MaxValue, red))
                dest(x, y, CH_A) = If(alpha < 0, 0, If(alpha > Byte.MaxValue, Byte.MaxValue, alpha))
            Next

            ' Row 0 always passes this test, so ProgressNotifier must be set whenever the image
            ' has any rows. For example, y = 16 of 64 rows reports 25.
            If y Mod 16 = 0 Then
                ProgressNotifier.Progress = y / srcSize.Height * 100
                If CancelFilter Then
                    ' On cancel the method returns False and rows below y are left unwritten in
                    ' dest.
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Works on one contiguous buffer with rows of Width*4 bytes, changing ImageBytes itself.
    ''' </summary>
    Private Sub ApplyFilter(ByRef ImageBytes() As Byte, Width As Integer, Height As Integer, Optional UpdateProgress As Boolean = False, Optional ClipX As Integer = -1, Optional ClipY As Integer = -1,
                            Optional ClipWidth As Integer = -1, Optional ClipHeight As Integer = -1)

        ' The flag is cleared at entry, so a cancel request only counts if it arrives while this
        ' call is running.
        CancelFilter = False

        Dim TotalB, TotalG, TotalR, TotalA As Integer
        Dim Radius As Integer = 1

        If UpdateProgress = True Then
            ProgressNotifier.ShowProgress = True
            ProgressNotifier.Progress = 0
            ProgressNotifier.StatusMessage = "Applying filter..."
        End If

        Dim x As Integer, y As Integer
        Dim texX As Integer = 0
        Dim texY As Integer = 0
        ' IIf evaluates both branches and returns Object, which is converted back to Integer here.
        Dim startX As Integer = IIf(ClipX = -1, 0, ClipX)
        Dim startY As Integer = IIf(ClipY = -1, 0, ClipY)
        ' stride is the byte length of one row. Pixel (x, y) starts at y*stride + x*4.
        Dim stride As Integer = Width * BYTES_PER_PIXEL
        ' mem starts at 0 and advances by 4 per pixel in row-major order, so it always points at
        ' the current pixel (x, y).
        Dim mem As Integer

        Dim blue, green, red, alpha As Byte

        For y = 0 To Height - 1
            For x = 0 To Width - 1
                texX = x + startX
                texY = y + startY

                blue = ImageBytes(mem + CH_B)
                green = ImageBytes(mem + CH_G)
                red = ImageBytes(mem + CH_R)
                alpha = ImageBytes(mem + CH_A)
                TotalB = 0
                TotalG = 0
                TotalR = 0
                TotalA = 0
                For filterX = 0 To Radius * 2
                    For filterY = 0 To Radius * 2
                        Dim TestX As Integer = x + filterX - Radius
                        Dim TestY As Integer = y + filterY - Radius

                        If TestX < 0 Then TestX = 0
                        If TestX > Width - 1 Then TestX = Width - 1
                        If TestY < 0 Then TestY = 0
                        If TestY > Height - 1 Then TestY = Height - 1

                        ' Neighbour addresses are computed from the clamped coordinates. For
                        ' example, with Width 10, the green byte of (2,1) is 1 + 40 + 8 = 49.
                        TotalB += ImageBytes(CH_B + (TestY * stride) + (TestX * BYTES_PER_PIXEL))
                        TotalG += ImageBytes(CH_G + (TestY * stride) + (TestX * BYTES_PER_PIXEL))
                        TotalR += ImageBytes(CH_R + (TestY * stride) + (TestX * BYTES_PER_PIXEL))
                        TotalA += ImageBytes(CH_A + (TestY * stride) + (TestX * BYTES_PER_PIXEL))

                    Next
                Next

                blue = ToByte(TotalB / ((Radius * 2 + 1) ^ 2))
                green = ToByte(TotalG / ((Radius * 2 + 1) ^ 2))
                red = ToByte(TotalR / ((Radius * 2 + 1) ^ 2))
                alpha = ToByte(TotalA / ((Radius * 2 + 1) ^ 2))

                ImageBytes(mem + CH_B) = blue
                ImageBytes(mem + CH_G) = green
                ImageBytes(mem + CH_R) = red
                ImageBytes(mem + CH_A) = alpha

                mem += BYTES_PER_PIXEL
            Next

            ' Without UpdateProgress, neither progress nor CancelFilter is consulted, and the
            ' whole image is processed.
            If UpdateProgress = True Then
                If y Mod 16 = 0 Then
                    ProgressNotifier.Progress = y / Height * 100
                    If CancelFilter Then
                        ' Unlike the public overload, cancellation here is signalled by an
                        ' exception, and rows already processed stay modified.
                        Throw New FilterCanceledException
                    End If
                End If
            End If
        Next
        If UpdateProgress = True Then ProgressNotifier.CompleteTask()
    End Sub

    ''' <summary>
    ''' Clamps to 0..255. A Double argument is rounded to Integer at the call before this check
    ''' runs.
    ''' </summary>
    Function ToByte(Value As Integer) As Byte
        If Value < 0 Then
            Return 0
        ElseIf Value > 255 Then
            Return 255
        Else
            Return Value
        End If
    End Function

End Class
