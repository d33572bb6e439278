Imports Xunit
Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel

Namespace Filters

''' <summary>
''' Runs a filter the way the host does (FilterIOs.vb ApplyFilter): source and dest are (x, y, channel) BGRA
''' arrays of the image size, dest starts zeroed, fullSize is the image size and the clip region is empty.
''' </summary>
Friend Module FilterKit
    ''' <summary>Pixels are given row by row as {B, G, R, A}.</summary>
    Function Img(w As Integer, h As Integer, ParamArray px As Integer()()) As Byte(,,)
        Dim a(w - 1, h - 1, 3) As Byte
        For i = 0 To px.Length - 1
            For c = 0 To 3 : a(i Mod w, i \ w, c) = px(i)(c) : Next
        Next
        Return a
    End Function

    Function Px(a As Byte(,,), x As Integer, y As Integer) As Integer()
        Return {a(x, y, 0), a(x, y, 1), a(x, y, 2), a(x, y, 3)}
    End Function

    Function Run(f As INPSFilter, src As Byte(,,), ParamArray prm As String()) As Byte(,,)
        Dim dest As Byte(,,) = Nothing
        Assert.True(TryRun(f, src, dest, prm))
        Return dest
    End Function

    Function TryRun(f As INPSFilter, src As Byte(,,), ByRef dest As Byte(,,), ParamArray prm As String()) As Boolean
        If f.ProgressNotifier Is Nothing Then f.ProgressNotifier = New Notifier
        If TypeOf f Is INPSHostedExtension AndAlso CType(f, INPSHostedExtension).ExtensionHost Is Nothing Then CType(f, INPSHostedExtension).ExtensionHost = New TestHost
        If TypeOf f Is INPSFormsHostedExtension Then CType(f, INPSFormsHostedExtension).FormsHost = New TestFormsHost
        If f.Parameters.Count = 0 Then f.SetDefaultParams()
        For i = 0 To prm.Length - 1 Step 2 : f.Parameters(prm(i)) = prm(i + 1) : Next
        Dim size As New Size(src.GetLength(0), src.GetLength(1))
        dest = New Byte(size.Width - 1, size.Height - 1, 3) {}
        Return f.ApplyFilter(src, dest, size, size, Nothing)
    End Function

    Sub AssertImg(expected As Byte(,,), actual As Byte(,,))
        Assert.Equal(expected.GetLength(0) * 1000 + expected.GetLength(1), actual.GetLength(0) * 1000 + actual.GetLength(1))
        For y = 0 To expected.GetLength(1) - 1
            For x = 0 To expected.GetLength(0) - 1
                Assert.Equal(Px(expected, x, y), Px(actual, x, y))
            Next
        Next
    End Sub
End Module
End Namespace
