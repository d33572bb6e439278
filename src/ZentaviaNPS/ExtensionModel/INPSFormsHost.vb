' Services a forms-based filter UI draws from its host: converting between Bitmaps and 3-D byte
' pixel arrays, reading and writing filter parameters by name as strings, running a filter on a
' bitmap, and fetching source and preview images whole, clipped or as thumbnails.
Imports System.Drawing.Imaging

Namespace ExtensionModel
	Public Interface INPSFormsHost

        Function GetTransparencyBackground() As Bitmap

        ''' <summary>
        ''' bmd is ByRef, so the BitmapData comes back alongside the array.
        ''' </summary>
        Function GetPixels(source As Bitmap, ByRef bmd As BitmapData) As Byte(,,)

        Function GetBitmap(source As Byte(,,), pixelFormat As PixelFormat, Optional palette As ColorPalette = Nothing) As Bitmap

        Sub SetParameter(ParamName As String, Value As String)

        Function GetParameter(ParamName As String) As String

        Sub Reset()

        ReadOnly Property Filter() As INPSFilter

        Function ApplyFilter(ByVal Filter As INPSFilter, ByVal Source As Bitmap) As Bitmap

        Sub RefreshPreview(ByVal Force As Boolean)

        Function GetSourceThumbnail(ByVal Size As Size) As Bitmap

        Function GetPreviewThumbnail(ByVal Size As Size) As Bitmap

        ReadOnly Property SourceImage() As Bitmap

        Function GetSourceImageClipped(ByVal Region As Rectangle) As Bitmap

        Function GetPreviewImageClipped(ByVal Region As Rectangle) As Bitmap

        Property IsBusy() As Boolean

	End Interface


End Namespace
