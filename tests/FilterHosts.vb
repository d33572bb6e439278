Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Zentavia.NPS.ExtensionModel

''' <summary>Records the progress a filter reports.</summary>
Friend Class Notifier
    Implements IProgressNotifier
    ''' <summary>
    ''' Every value written to Progress is appended in order, repeats included, so a test can
    ''' compare the full sequence, e.g. {0, 25, 50, 75} for a 64-row image.
    ''' </summary>
    Public Reports As New List(Of Integer)
    Public Property Progress As Integer Implements IProgressNotifier.Progress
        Get
            ' LastOrDefault gives 0 before any report, so reading Progress on a fresh notifier
            ' does not throw.
            Return Reports.LastOrDefault
        End Get
        Set(value As Integer)
            ' Appending instead of storing keeps the whole history, while the getter still returns
            ' the latest value.
            Reports.Add(value)
        End Set
    End Property
    Public Property ShowProgress As Boolean Implements IProgressNotifier.ShowProgress
    Public Property StatusMessage As String Implements IProgressNotifier.StatusMessage
    ''' <summary>
    ''' Adds nothing to Reports, so finishing a task leaves the recorded sequence as it was.
    ''' </summary>
    Public Sub CompleteTask() Implements IProgressNotifier.CompleteTask
    End Sub
End Class

''' <summary>Test double for NPS's ExtensionHost: colours by name or #RRGGBB, as the filters' parameters hold them; the foreground colour is black.</summary>
Friend Class TestHost
    Implements INPSExtensionHost
    Public ReadOnly Property PaintForegroundColor As Color = Color.Black Implements INPSExtensionHost.PaintForegroundColor
    Public ReadOnly Property PaintBackgroundColor As Color = Color.White Implements INPSExtensionHost.PaintBackgroundColor
    Public ReadOnly Property HostName As String = "test" Implements INPSExtensionHost.HostName
    Public ReadOnly Property HostVersion As Version = New Version(1, 0) Implements INPSExtensionHost.HostVersion
    ''' <summary>
    ''' Never assigned, so SkinColorTable reads Nothing.
    ''' </summary>
    Public ReadOnly Property SkinColorTable As Zentavia.NPS.ISkinColorTable Implements INPSExtensionHost.SkinColorTable
    ''' <summary>
    ''' Returns the colour passed in, as if the picker were closed without a change; no window is
    ''' shown, so tests run without interaction.
    ''' </summary>
    Public Function ShowColorDialog(Current As Color, Optional Owner As IWin32Window = Nothing) As Color Implements INPSExtensionHost.ShowColorDialog
        Return Current
    End Function
    Public Function ShowColorDialog(Current As String, Optional Owner As IWin32Window = Nothing) As String Implements INPSExtensionHost.ShowColorDialog
        Return Current
    End Function
    ''' <summary>
    ''' ColorTranslator.FromHtml takes #RRGGBB or a known colour name, e.g. "#0000FF" gives R 0, G
    ''' 0, B 255 with alpha 255.
    ''' </summary>
    Public Function ResolveColor(Expression As String) As Color Implements INPSExtensionHost.ResolveColor
        Return ColorTranslator.FromHtml(Expression)
    End Function
    ''' <summary>
    ''' ColorTranslator.ToHtml writes no alpha, so a translucent colour comes back opaque after
    ''' ResolveColor.
    ''' </summary>
    Public Function ColorToString(Color As Color) As String Implements INPSExtensionHost.ColorToString
        Return ColorTranslator.ToHtml(Color)
    End Function
    ''' <summary>
    ''' CBool accepts True and False in any letter case and numeric text, zero being False; other
    ''' text throws InvalidCastException.
    ''' </summary>
    Public Function StrToBool(Value As String) As Boolean Implements INPSExtensionHost.StrToBool
        Return CBool(Value)
    End Function
    ''' <summary>
    ''' No action runs; 0 is returned for every name.
    ''' </summary>
    Public Function ExecAction(Action As String) As Integer Implements INPSExtensionHost.ExecAction
        Return 0
    End Function
    ''' <summary>
    ''' Returns DefaultText, as if the prompt were accepted untouched; the other options have no
    ''' effect.
    ''' </summary>
    Public Function InputBoxEx(Prompt As String, Optional DialogTitle As String = "", Optional DefaultText As String = "", Optional AllowExpand As Boolean = False, Optional MultiLine As Boolean = False, Optional AllowBlankText As Boolean = False, Optional AcceptButtonText As String = "", Optional CancelButtonText As String = "") As String Implements INPSExtensionHost.InputBoxEx
        Return DefaultText
    End Function
    ''' <summary>
    ''' Answers OK whatever buttons or default button are requested.
    ''' </summary>
    Public Function MsgBoxEx(DialogIdentifier As String, MessageTitle As String, MessageText As String, Optional DialogTitle As String = "", Optional Buttons As Zentavia.NPS.Enums.NPSDialogButtonFlags = Zentavia.NPS.Enums.NPSDialogButtonFlags.OK, Optional DefaultButton As Zentavia.NPS.Enums.NPSDialogButtonFlags = CType(0, Zentavia.NPS.Enums.NPSDialogButtonFlags), Optional IconIndex As Zentavia.NPS.Enums.NPSDialogIcon = Zentavia.NPS.Enums.NPSDialogIcon.None, Optional CustomIcon As Object = Nothing, Optional CanDisable As Boolean = False, Optional DisableDefaultState As Boolean = False, Optional HelpTopic As String = "", Optional DoNotShowText As String = "", Optional YesText As String = "", Optional NoText As String = "", Optional CancelText As String = "", Optional OKText As String = "", Optional AbortText As String = "", Optional RetryText As String = "", Optional IgnoreText As String = "", Optional HelpText As String = "", Optional Owner As IWin32Window = Nothing) As DialogResult Implements INPSExtensionHost.MsgBoxEx
        Return DialogResult.OK
    End Function
End Class

''' <summary>
''' Test double for NPS's FormsHost: the pixel conversions (LockBits, 32bpp ARGB, BGRA bytes), and a record
''' of the parameters a plug-in's panel sends and the filters it applies.
''' </summary>
Friend Class TestFormsHost
    Implements INPSFormsHost
    ''' <summary>
    ''' Latest value per parameter name; SetParameter overwrites, so a test sees only the last value
    ''' a panel sent.
    ''' </summary>
    Public Params As New Dictionary(Of String, String)
    ''' <summary>
    ''' Every filter passed to ApplyFilter, in call order.
    ''' </summary>
    Public Applied As New List(Of INPSFilter)
    ''' <summary>
    ''' Backs the Filter property; Nothing until a test assigns it.
    ''' </summary>
    Public F As INPSFilter
    ''' <summary>
    ''' Locks the whole bitmap as 32bpp ARGB, whose bytes lie blue, green, red, alpha in memory, and
    ''' copies them into an (x, y, channel) array, so channel 0 is blue and 3 is alpha.
    ''' </summary>
    Public Function GetPixels(source As Bitmap, ByRef bmd As BitmapData) As Byte(,,) Implements INPSFormsHost.GetPixels
        bmd = source.LockBits(New Rectangle(Point.Empty, source.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        ' The buffer spans Stride bytes per row; each pixel is read at y * Stride + x * 4 + c,
        ' e.g. with Stride 12 pixel (2, 1) starts at byte 20.
        Dim raw(bmd.Stride * source.Height - 1) As Byte
        Marshal.Copy(bmd.Scan0, raw, 0, raw.Length)
        Dim p(source.Width - 1, source.Height - 1, 3) As Byte
        For y = 0 To source.Height - 1 : For x = 0 To source.Width - 1 : For c = 0 To 3
                    p(x, y, c) = raw(y * bmd.Stride + x * 4 + c)
                Next : Next : Next
        ' Unlocks after copying, so the returned array no longer depends on the bitmap, while the
        ' bmd handed back still holds the stride and size of the lock.
        source.UnlockBits(bmd)
        Return p
    End Function
    ''' <summary>
    ''' Reverses GetPixels: channel 3 becomes alpha, 2 red, 1 green and 0 blue, pixel by pixel
    ''' through SetPixel; the palette is not used.
    ''' </summary>
    Public Function GetBitmap(source As Byte(,,), pixelFormat As PixelFormat, Optional palette As ColorPalette = Nothing) As Bitmap Implements INPSFormsHost.GetBitmap
        Dim b As New Bitmap(source.GetLength(0), source.GetLength(1), pixelFormat)
        For y = 0 To b.Height - 1 : For x = 0 To b.Width - 1
                b.SetPixel(x, y, Color.FromArgb(source(x, y, 3), source(x, y, 2), source(x, y, 1), source(x, y, 0)))
            Next : Next
        Return b
    End Function
    Public Function GetTransparencyBackground() As Bitmap Implements INPSFormsHost.GetTransparencyBackground
        Return New Bitmap(8, 8)
    End Function
    Public Sub SetParameter(ParamName As String, Value As String) Implements INPSFormsHost.SetParameter
        Params(ParamName) = Value
    End Sub
    Public Function GetParameter(ParamName As String) As String Implements INPSFormsHost.GetParameter
        ' TryGetValue writes straight into the function's return variable, so an unknown name
        ' returns Nothing instead of throwing.
        Params.TryGetValue(ParamName, GetParameter)
    End Function
    ''' <summary>
    ''' Does nothing: Params and Applied keep their contents.
    ''' </summary>
    Public Sub Reset() Implements INPSFormsHost.Reset
    End Sub
    Public ReadOnly Property Filter As INPSFilter Implements INPSFormsHost.Filter
        Get
            Return F
        End Get
    End Property
    ''' <summary>
    ''' Records the filter and hands back the source bitmap unchanged; the filter itself is not run.
    ''' </summary>
    Public Function ApplyFilter(Filter As INPSFilter, Source As Bitmap) As Bitmap Implements INPSFormsHost.ApplyFilter
        Applied.Add(Filter)
        Return Source
    End Function
    Public Sub RefreshPreview(Force As Boolean) Implements INPSFormsHost.RefreshPreview
    End Sub
    ''' <summary>
    ''' A blank bitmap of the requested size; the preview and clipped getters below return Nothing.
    ''' </summary>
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
