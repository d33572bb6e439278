' Exposes the filter form's state and actions to an extension through the INPSFormsHost interface.
' Nearly every member delegates to the frmPyriteFilter instance given to the constructor or to
' static helpers on PyriteExtensionRunner. Extensions read the current filter, source bitmap and
' parameters, push parameter changes back, and request thumbnails or previews. Setting IsBusy also
' mirrors the busy state into the form's status text.
Imports KGySoft.Drawing
Imports Zentavia.NPS.Enums

Public Class FormsHost
    Implements ExtensionModel.INPSFormsHost

    Private frmPaint As frmPaint
    Private frmPyriteFilter As frmPyriteFilter

    Public Sub New(frmPaint As frmPaint, frmPyriteFilter As frmPyriteFilter)
        Me.frmPaint = frmPaint
        Me.frmPyriteFilter = frmPyriteFilter
    End Sub

    Public ReadOnly Property Filter As ExtensionModel.INPSFilter Implements ExtensionModel.INPSFormsHost.Filter
        Get
            Return frmPyriteFilter.Filter
        End Get
    End Property

    Public ReadOnly Property SourceImage As Bitmap Implements ExtensionModel.INPSFormsHost.SourceImage
        Get
            Return frmPyriteFilter.MainBitmap
        End Get
    End Property

    ''' <summary>
    ''' Backing field for IsBusy; set the property rather than this field so the form's status text
    ''' stays in step with it.
    ''' </summary>
    Dim _IsBusy As Boolean

    Public Property IsBusy As Boolean Implements ExtensionModel.INPSFormsHost.IsBusy
        Get
            Return _IsBusy
        End Get
        Set(value As Boolean)
            _IsBusy = value
            ' True shows "Working" in the form's status and False clears it, so the status
            ' reflects only the last value set.
            If value = True Then
                frmPyriteFilter.UpdateStatus("Working")
            Else
                frmPyriteFilter.UpdateStatus("")
            End If
        End Set
    End Property

    Public Function GetTransparencyBackground() As Bitmap Implements ExtensionModel.INPSFormsHost.GetTransparencyBackground
        Return My.Resources.transparency_back
    End Function


    Public Function GetPixels(source As Bitmap, ByRef bmd As System.Drawing.Imaging.BitmapData) As Byte(,,) Implements ExtensionModel.INPSFormsHost.GetPixels
        Return PyriteExtensionRunner.getPixels(source, bmd)
    End Function

    Public Function GetBitmap(source As Byte(,,), pixelFormat As System.Drawing.Imaging.PixelFormat, Optional palette As System.Drawing.Imaging.ColorPalette = Nothing) As Bitmap Implements ExtensionModel.INPSFormsHost.GetBitmap
        Return PyriteExtensionRunner.getBitmap(source, pixelFormat, palette)
    End Function


    Public Sub SetParameter(ParamName As String, Value As String) Implements ExtensionModel.INPSFormsHost.SetParameter
        frmPyriteFilter.SetParameter(ParamName, Value)
    End Sub

    ''' <summary>
    ''' Any exception from the lookup, including a missing filter, is swallowed and returns an empty
    ''' string, so callers cannot tell a failed lookup from an empty value.
    ''' </summary>
    Public Function GetParameter(ParamName As String) As String Implements ExtensionModel.INPSFormsHost.GetParameter
        Try
            Return frmPyriteFilter.Filter.Parameters(ParamName)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function ApplyFilter(Filter As ExtensionModel.INPSFilter, Source As Bitmap) As Bitmap Implements ExtensionModel.INPSFormsHost.ApplyFilter
        ' A filter with no progress notifier gets a temporary NullProgressNotifier for this run,
        ' which is removed afterwards so the filter keeps its original notifier state.
        Dim AddedNullNotifier As Boolean = False
        If Filter.ProgressNotifier Is Nothing Then
            AddedNullNotifier = True
            Filter.ProgressNotifier = New NullProgressNotifier
        End If
        Dim result As Bitmap = PyriteExtensionRunner.ApplyFilter(Filter, Source, False, Nothing, Nothing)
        If AddedNullNotifier Then
            Filter.ProgressNotifier = Nothing
        End If
        Return result
    End Function

    Public Function GetSourceThumbnail(Size As System.Drawing.Size) As System.Drawing.Bitmap Implements NPS.ExtensionModel.INPSFormsHost.GetSourceThumbnail
        Return frmPyriteFilter.GetThumbnail(frmPyriteFilter.MainBitmap, Size.Width, Size.Height)
    End Function

    Public Function GetPreviewThumbnail(Size As System.Drawing.Size) As System.Drawing.Bitmap Implements NPS.ExtensionModel.INPSFormsHost.GetPreviewThumbnail
        ' The thumbnail is built from the main bitmap first, so the filter runs on the
        ' thumbnail-sized image rather than the full source.
        Dim Thumb As Bitmap = frmPyriteFilter.GetThumbnail(frmPyriteFilter.MainBitmap, Size.Width, Size.Height)

        ' Goes through this class's ApplyFilter, so the current filter gets the temporary notifier
        ' handling when it has none.
        Return ApplyFilter(Filter, Thumb)
    End Function

    Public Function GetSourceImageClipped(Region As System.Drawing.Rectangle) As System.Drawing.Bitmap Implements NPS.ExtensionModel.INPSFormsHost.GetSourceImageClipped
        Return Nothing
    End Function

    Public Function GetPreviewImageClipped(Region As System.Drawing.Rectangle) As System.Drawing.Bitmap Implements NPS.ExtensionModel.INPSFormsHost.GetPreviewImageClipped
        Return Nothing
    End Function

    Public Sub Reset() Implements NPS.ExtensionModel.INPSFormsHost.Reset
        frmPyriteFilter.ResetExtension()
    End Sub

    ''' <summary>
    ''' Force selects the form's PreviewFilter; otherwise the request goes to AutoPreviewFilter
    ''' instead.
    ''' </summary>
    Public Sub RefreshPreview(Force As Boolean) Implements NPS.ExtensionModel.INPSFormsHost.RefreshPreview
        If Force Then
            frmPyriteFilter.PreviewFilter()
        Else
            frmPyriteFilter.AutoPreviewFilter()
        End If
    End Sub

End Class
