Partial Public Module mdlColor

    ''' <summary>
    ''' Fills Image with a gradient from StartColor to EndColor (alpha included, so a background
    ''' image shows through), left to right, or top to bottom when Vertical. With a Host, each step
    ''' is shown as the host's colour mode gives it (QuantizeToCurrentMode).
    ''' </summary>
    Public Sub DrawBasicGradient(Image As Image, StartColor As Color, EndColor As Color, Vertical As Boolean, Host As IColorPickerHost)
        Dim bmp As Bitmap = TryCast(Image, Bitmap)
        If bmp Is Nothing Then Return
        Dim steps As Integer = If(Vertical, bmp.Height, bmp.Width)
        If steps <= 0 Then Return
        Using g As Graphics = Graphics.FromImage(bmp)
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            For i = 0 To steps - 1
                Dim t As Double = If(steps = 1, 0, i / (steps - 1))
                Dim c As Color = Color.FromArgb(CInt(StartColor.A + (CInt(EndColor.A) - StartColor.A) * t),
                                                CInt(StartColor.R + (CInt(EndColor.R) - StartColor.R) * t),
                                                CInt(StartColor.G + (CInt(EndColor.G) - StartColor.G) * t),
                                                CInt(StartColor.B + (CInt(EndColor.B) - StartColor.B) * t))
                If Host IsNot Nothing Then
                    Dim q As Object = Host.QuantizeToCurrentMode(c)
                    If TypeOf q Is Color Then c = CType(q, Color)
                End If
                Using b As New SolidBrush(c)
                    If Vertical Then
                        g.FillRectangle(b, 0, i, bmp.Width, 1)
                    Else
                        g.FillRectangle(b, i, 0, 1, bmp.Height)
                    End If
                End Using
            Next
        End Using
    End Sub

End Module
