Imports Xunit
Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel

Namespace MoreFilters
''' <summary>
''' Pixel arrays as the host hands them to a filter (NPS FilterIOs.vb): (x, y, channel), channels B, G, R, A.
''' </summary>
Public Module FilterKit
    ''' <summary>Row-major pixels given as &amp;HAARRGGBB; the last one repeats to fill the image.</summary>
    Public Function Img(w As Integer, h As Integer, ParamArray argb() As Integer) As Byte(,,)
        Dim px(w - 1, h - 1, 3) As Byte
        For y = 0 To h - 1
            For x = 0 To w - 1
                Dim c = Color.FromArgb(argb(Math.Min(y * w + x, argb.Length - 1)))
                px(x, y, 0) = c.B : px(x, y, 1) = c.G : px(x, y, 2) = c.R : px(x, y, 3) = c.A
            Next
        Next
        Return px
    End Function

    Public Function Px(a As Byte(,,), x As Integer, y As Integer) As Integer
        Return Color.FromArgb(a(x, y, 3), a(x, y, 2), a(x, y, 1), a(x, y, 0)).ToArgb()
    End Function

    ''' <summary>A filter with its defaults, then the given "Key=Value" parameters, as frmPyriteFilter sets them.</summary>
    Public Function Make(Of T As {INPSFilter, New})(ParamArray kv() As String) As T
        Dim f As New T
        f.ProgressNotifier = New Notifier
        If TypeOf f Is INPSHostedExtension Then CType(f, INPSHostedExtension).ExtensionHost = New TestHost
        If TypeOf f Is INPSFormsHostedExtension Then CType(f, INPSFormsHostedExtension).FormsHost = New TestFormsHost
        f.SetDefaultParams()
        For Each p In kv
            f.Parameters(p.Split("="c)(0)) = p.Split("="c)(1)
        Next
        Return f
    End Function

    Public Function Run(f As INPSFilter, src As Byte(,,)) As Byte(,,)
        Dim dest(src.GetUpperBound(0), src.GetUpperBound(1), 3) As Byte
        Assert.True(f.ApplyFilter(src, dest, New Size(src.GetLength(0), src.GetLength(1)), New Size(src.GetLength(0), src.GetLength(1)), Nothing))
        Return dest
    End Function
End Module
End Namespace
