Imports Xunit
Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel

Namespace FiltersB
''' <summary>
''' Pixel arrays as the host hands them to a filter (047 FilterIOs.vb): (x, y, channel), channels B, G, R, A.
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
        f.ProgressNotifier = New Progress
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

    Public Class Progress
        Implements IProgressNotifier
        Public Reports As New List(Of Integer)
        Public Property Progress As Integer Implements IProgressNotifier.Progress
            Get
                Return Reports.LastOrDefault
            End Get
            Set(value As Integer)
                Reports.Add(value)
            End Set
        End Property
        Public Property ShowProgress As Boolean Implements IProgressNotifier.ShowProgress
        Public Property StatusMessage As String Implements IProgressNotifier.StatusMessage
        Public Sub CompleteTask() Implements IProgressNotifier.CompleteTask
        End Sub
    End Class

    ''' <summary>Test double for NPS's ExtensionHost: only the colour members filters call in ApplyFilter.</summary>
    Public Class TestHost
        Implements INPSExtensionHost
        Public ReadOnly Property PaintForegroundColor As Color = Color.Black Implements INPSExtensionHost.PaintForegroundColor
        Public ReadOnly Property PaintBackgroundColor As Color = Color.White Implements INPSExtensionHost.PaintBackgroundColor
        Public ReadOnly Property HostName As String = "test" Implements INPSExtensionHost.HostName
        Public ReadOnly Property HostVersion As Version Implements INPSExtensionHost.HostVersion
        Public ReadOnly Property SkinColorTable As Zentavia.NPS.ISkinColorTable Implements INPSExtensionHost.SkinColorTable
        Public Function ResolveColor(Expression As String) As Color Implements INPSExtensionHost.ResolveColor
            Return ColorTranslator.FromHtml(Expression)
        End Function
        Public Function ColorToString(c As Color) As String Implements INPSExtensionHost.ColorToString
            Return ColorTranslator.ToHtml(c)
        End Function
        Public Function ShowColorDialog(Current As Color, Optional Owner As IWin32Window = Nothing) As Color Implements INPSExtensionHost.ShowColorDialog
            Return Current
        End Function
        Public Function ShowColorDialog(Current As String, Optional Owner As IWin32Window = Nothing) As String Implements INPSExtensionHost.ShowColorDialog
            Return Current
        End Function
        Public Function StrToBool(Value As String) As Boolean Implements INPSExtensionHost.StrToBool
            Return CBool(Value)
        End Function
        Public Function ExecAction(Action As String) As Integer Implements INPSExtensionHost.ExecAction
            Return 0
        End Function
        Public Function InputBoxEx(Prompt As String, Optional DialogTitle As String = "", Optional DefaultText As String = "", Optional AllowExpand As Boolean = False, Optional MultiLine As Boolean = False, Optional AllowBlankText As Boolean = False, Optional AcceptButtonText As String = "", Optional CancelButtonText As String = "") As String Implements INPSExtensionHost.InputBoxEx
            Return DefaultText
        End Function
        Public Function MsgBoxEx(DialogIdentifier As String, MessageTitle As String, MessageText As String, Optional DialogTitle As String = "", Optional Buttons As Zentavia.NPS.Enums.NPSDialogButtonFlags = Zentavia.NPS.Enums.NPSDialogButtonFlags.OK, Optional DefaultButton As Zentavia.NPS.Enums.NPSDialogButtonFlags = CType(0, Zentavia.NPS.Enums.NPSDialogButtonFlags), Optional IconIndex As Zentavia.NPS.Enums.NPSDialogIcon = Zentavia.NPS.Enums.NPSDialogIcon.None, Optional CustomIcon As Object = Nothing, Optional CanDisable As Boolean = False, Optional DisableDefaultState As Boolean = False, Optional HelpTopic As String = "", Optional DoNotShowText As String = "", Optional YesText As String = "", Optional NoText As String = "", Optional CancelText As String = "", Optional OKText As String = "", Optional AbortText As String = "", Optional RetryText As String = "", Optional IgnoreText As String = "", Optional HelpText As String = "", Optional Owner As IWin32Window = Nothing) As DialogResult Implements INPSExtensionHost.MsgBoxEx
            Return DialogResult.OK
        End Function
    End Class

    ''' <summary>Test double for NPS's FormsHost: pixel conversions, and a record of what a plug-in's panel sends.</summary>
    Public Class TestFormsHost
        Implements INPSFormsHost
        Public Sent As New Dictionary(Of String, String)
        Public Applied As New List(Of INPSFilter)
        Public F As INPSFilter
        Public Function GetPixels(source As Bitmap, ByRef bmd As BitmapData) As Byte(,,) Implements INPSFormsHost.GetPixels
            Dim a(source.Width - 1, source.Height - 1, 3) As Byte
            For y = 0 To source.Height - 1
                For x = 0 To source.Width - 1
                    Dim c = source.GetPixel(x, y)
                    a(x, y, 0) = c.B : a(x, y, 1) = c.G : a(x, y, 2) = c.R : a(x, y, 3) = c.A
                Next
            Next
            Return a
        End Function
        Public Function GetBitmap(source As Byte(,,), pixelFormat As PixelFormat, Optional palette As ColorPalette = Nothing) As Bitmap Implements INPSFormsHost.GetBitmap
            Dim b As New Bitmap(source.GetLength(0), source.GetLength(1), pixelFormat)
            For y = 0 To b.Height - 1
                For x = 0 To b.Width - 1
                    b.SetPixel(x, y, Color.FromArgb(Px(source, x, y)))
                Next
            Next
            Return b
        End Function
        Public Function GetTransparencyBackground() As Bitmap Implements INPSFormsHost.GetTransparencyBackground
            Return Nothing
        End Function
        Public Sub SetParameter(ParamName As String, Value As String) Implements INPSFormsHost.SetParameter
            Sent(ParamName) = Value
        End Sub
        Public Function GetParameter(ParamName As String) As String Implements INPSFormsHost.GetParameter
            Return Nothing
        End Function
        Public Sub Reset() Implements INPSFormsHost.Reset
        End Sub
        Public ReadOnly Property Filter As INPSFilter Implements INPSFormsHost.Filter
            Get
                Return F
            End Get
        End Property
        Public Function ApplyFilter(Filter As INPSFilter, Source As Bitmap) As Bitmap Implements INPSFormsHost.ApplyFilter
            Applied.Add(Filter)
            Return Source
        End Function
        Public Sub RefreshPreview(Force As Boolean) Implements INPSFormsHost.RefreshPreview
        End Sub
        Public Function GetSourceThumbnail(Size As Size) As Bitmap Implements INPSFormsHost.GetSourceThumbnail
            Return New Bitmap(Size.Width, Size.Height)
        End Function
        Public Function GetPreviewThumbnail(Size As Size) As Bitmap Implements INPSFormsHost.GetPreviewThumbnail
            Return Nothing
        End Function
        Public ReadOnly Property SourceImage As Bitmap Implements INPSFormsHost.SourceImage
        Public Function GetSourceImageClipped(Region As Rectangle) As Bitmap Implements INPSFormsHost.GetSourceImageClipped
            Return Nothing
        End Function
        Public Function GetPreviewImageClipped(Region As Rectangle) As Bitmap Implements INPSFormsHost.GetPreviewImageClipped
            Return Nothing
        End Function
        Public Property IsBusy As Boolean Implements INPSFormsHost.IsBusy
    End Class
End Module
End Namespace
