Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel
Imports System.Runtime.InteropServices

Public Class PyriteExtensionRunner
	Friend Const BYTES_PER_PIXEL As Integer = 4
	Friend Const CH_B As Integer = 0 'blue = 1st byte in pixel
	Friend Const CH_G As Integer = 1 'green = 2nd byte
	Friend Const CH_R As Integer = 2 'red = 3rd byte
	Friend Const CH_A As Integer = 3 'alpha channel

	'copies the Windows-compatible interleaved pixel data into the pixel array (width*height*channels).
	Public Shared Sub copyBits(scan0 As IntPtr, stride As Integer, width As Integer, height As Integer, ByVal pixels(,,) As Byte)
		Dim raw(stride * height) As Byte
		' scan0 must point to locked bitmap memory holding at least stride * height bytes.
		Marshal.Copy(scan0, raw, 0, stride * height)
		For y = 0 To height - 1
			For x = 0 To width - 1
				For c As Integer = 0 To 3
					pixels(x, y, c) = raw(y * width * BYTES_PER_PIXEL + x * BYTES_PER_PIXEL + c)
				Next
			Next
		Next
	End Sub

	Public Shared Sub copyBits(ByVal pixels(,,) As Byte, stride As Integer, width As Integer, height As Integer, scan0 As IntPtr)
		Dim raw(stride * height) As Byte
		For y = 0 To height - 1
			For x = 0 To width - 1
				For c As Integer = 0 To 3
					raw(y * width * BYTES_PER_PIXEL + x * BYTES_PER_PIXEL + c) = pixels(x, y, c)
				Next
			Next
		Next
		' scan0 must be a writable lock of at least stride * height bytes; every byte of that
		' range is overwritten.
		Marshal.Copy(raw, 0, scan0, stride * height)
	End Sub

	Public Shared Function getPixels(ByVal source As Bitmap, ByRef bmd As BitmapData) As Byte(,,)
		'Lock bits, get pointer
		bmd = source.LockBits(New Rectangle(0, 0, source.Width, source.Height), ImageLockMode.[ReadOnly], PixelFormat.Format32bppArgb)

		'copy pixels in bitmap to a pixel data array
		Dim pixels(source.Width - 1, source.Height - 1, 3) As Byte
		' The lock always asks for Format32bppArgb, so indexed or 24-bit sources arrive converted
		' to 4 bytes per pixel, stored as pixels(x, y, c) with c in CH_B, CH_G, CH_R, CH_A order.
		copyBits(bmd.Scan0, bmd.Stride, bmd.Width, bmd.Height, pixels)

		'Free lock
		source.UnlockBits(bmd)
		' The bits are unlocked before returning, so bmd.Scan0 must not be used by the caller;
		' only its size fields still describe the image.
		Return pixels
	End Function

	Public Shared Function getBitmap(ByVal source(,,) As Byte, pixelFormat As PixelFormat, Optional palette As ColorPalette = Nothing) As Bitmap
		' An absent array gives no bitmap rather than an exception.
		If source Is Nothing Then Return Nothing
		'Structure for new image
		Dim target As New Bitmap(source.GetLength(0), source.GetLength(1), pixelFormat)
		' copyBits writes 4 bytes per pixel in B, G, R, A order, which matches Format32bppArgb as
		' ApplyFilter passes it.
		Dim targetBmd As BitmapData = target.LockBits(New Rectangle(0, 0, target.Width, target.Height), ImageLockMode.WriteOnly, pixelFormat)
		copyBits(source, targetBmd.Stride, targetBmd.Width, targetBmd.Height, targetBmd.Scan0)
		target.UnlockBits(targetBmd)

		Return target
	End Function

	Public Shared Function ApplyFilter(Filter As INPSFilter, source As Bitmap, Optional ByRef Canceled As Boolean = False, Optional FullSize As Size = Nothing, Optional ClipRegion As Rectangle = Nothing) As Bitmap
		Dim sbmd As New BitmapData()
		Dim srcPixels(,,) As Byte = getPixels(source, sbmd)

		' Size is a structure, so an omitted FullSize arrives as 0 x 0 and is replaced by the
		' source size, e.g. 640 x 480. An omitted ClipRegion arrives as an empty rectangle and is
		' passed to the filter unchanged.
		If FullSize = Nothing Then FullSize = source.Size

		'Set up the target array
		Dim dstPixels(source.Width - 1, source.Height - 1, 3) As Byte


		'Process Filter
		Filter.CancelFilter = False
		' dstPixels starts zeroed, so pixels the filter leaves untouched come out as transparent
		' black. A False result counts as cancellation, and the caller receives Nothing.
		If Filter.ApplyFilter(srcPixels, dstPixels, source.Size, FullSize, ClipRegion) Then
			Dim target As Bitmap = getBitmap(dstPixels, PixelFormat.Format32bppArgb, source.Palette)
			Canceled = False
			Return target
		Else
			Canceled = True
			Return Nothing
		End If
	End Function

End Class

''' <summary>
''' Keeps the values it is given and raises nothing, for running a filter with no progress display.
''' </summary>
Public Class NullProgressNotifier
	Implements IProgressNotifier

	Public Property Progress As Integer Implements IProgressNotifier.Progress
	Public Property ShowProgress As Boolean Implements IProgressNotifier.ShowProgress
	Public Property StatusMessage As String Implements IProgressNotifier.StatusMessage

	Public Sub CompleteTask() Implements IProgressNotifier.CompleteTask
	End Sub
End Class

''' <summary>
''' Every set raises its event, even when the value is unchanged, and handlers run on the setter's
''' thread.
''' </summary>
Public Class ProgressNotifier
	Implements IProgressNotifier

	Public Event ProgressChanged(sender As Object, e As EventArgs)
	Public Event StatusMessageChanged(sender As Object, e As EventArgs)
	Public Event TaskCompleted(sender As Object, e As EventArgs)

	Private _Progress As Integer
	Private _StatusMessage As String
	Private _ShowProgress As Boolean
	Private _AllowCancellation As Boolean
	Private _IsCanceled As Boolean

	Public Sub New()
		AllowCancellation = True
		IsCanceled = False
	End Sub

	Public Property Progress As Integer Implements IProgressNotifier.Progress
		Get
			Return _Progress
		End Get
		Set(value As Integer)
			_Progress = value
			RaiseEvent ProgressChanged(Me, New EventArgs())
		End Set
	End Property

	Public Property StatusMessage As String Implements IProgressNotifier.StatusMessage
		Get
			Return _StatusMessage
		End Get
		Set(value As String)
			_StatusMessage = value
			RaiseEvent StatusMessageChanged(Me, New EventArgs())
		End Set
	End Property

	Public Property ShowProgress As Boolean Implements IProgressNotifier.ShowProgress
		Get
			Return _ShowProgress
		End Get
		Set(value As Boolean)
			_ShowProgress = value
			' No separate event exists for ShowProgress, so ProgressChanged listeners must reread
			' it.
			RaiseEvent ProgressChanged(Me, New EventArgs())
		End Set
	End Property

	Public Sub CompleteTask() Implements IProgressNotifier.CompleteTask
		RaiseEvent TaskCompleted(Me, New EventArgs())
	End Sub

	Public Property AllowCancellation As Boolean
		Get
			Return _AllowCancellation
		End Get
		Set(value As Boolean)
			_AllowCancellation = value
		End Set
	End Property

	''' <summary>
	''' Plain flag with no event. Nothing in this class links it to a filter's CancelFilter.
	''' </summary>
	Public Property IsCanceled As Boolean
		Get
			Return _IsCanceled
		End Get
		Set(value As Boolean)
			_IsCanceled = value
		End Set
	End Property

	''' <summary>
	''' Raises ProgressChanged and StatusMessageChanged. IsCanceled, AllowCancellation and
	''' ShowProgress are left as they are.
	''' </summary>
	Public Sub Reset()
		Progress = 0
		StatusMessage = ""
	End Sub

End Class

Public Class MockNPSFilter
	Implements INPSFilter

	Public Property Parameters As New Dictionary(Of String, String) Implements INPSFilter.Parameters
	Public Property DisplayName As String Implements INPSFilter.DisplayName
	Public Property InternalName As String Implements INPSFilter.InternalName
	Public Property CancelFilter As Boolean Implements INPSFilter.CancelFilter
	Public Property ProgressNotifier As IProgressNotifier = New ProgressNotifier Implements INPSFilter.ProgressNotifier

	Public Sub New()

	End Sub

	Public Sub New(DisplayName As String, InternalName As String)
		Me.New()
		Me.DisplayName = DisplayName
		Me.InternalName = InternalName
	End Sub

	Public Sub SetDefaultParams() Implements INPSFilter.SetDefaultParams

	End Sub

	Public Function ApplyFilter(source(,,) As Byte, dest(,,) As Byte, srcSize As Size, fullSize As Size, clipRegion As Rectangle) As Boolean Implements INPSFilter.ApplyFilter
		Array.Copy(source, dest, source.Length)
		Return True
	End Function
End Class

Public Module PyriteExtensionModel

	''' <summary>
	''' Resolves the extension DLL file name based on the following rules:<br/>
	'''    1) If the file to resolve is "$auto$", use the DLL matching the internal name in <paramref name="BasePath"/>, or else the first .dll file there other than NPSShared.dll <br/>
	'''    2) If not, return the file name unchanged.
	''' </summary>
	''' <param name="ExecutableName">
	'''    The name of the file to resolve, e.g. searchTool.dll, or "$auto$"
	''' </param>
	''' <param name="InternalName">
	'''    The internal name of the extension to load. Used to find a DLL matching the name when using $auto$ for the filename <paramref name="ExecutableName"/>
	''' </param>
	''' <param name="BasePath">The path to search in for the executable. Unused if <paramref name="ExecutableName"/> is not "$auto$"</param>
	''' <returns>Resolved executable name</returns>
	Public Function ResolvePyriteExecutableName(ExecutableName As String, InternalName As String, BasePath As String) As String
		If ExecutableName = "$auto$" Then
			DebMsg("Autoloader: searching for DLL", NPSDebugMessageType.Information)

			' BasePath is joined without a separator, so it must end with one. Only the file name
			' is returned, not the full path.
			If IO.File.Exists(BasePath & InternalName & ".dll") Then
				ExecutableName = InternalName & ".dll"
				DebMsg("Autoloader: found DLL matching internal name: " & ExecutableName, NPSDebugMessageType.Success)

			Else
				' GetFiles throws if BasePath does not exist.
				Dim info As New System.IO.DirectoryInfo(BasePath)
				' The file system does not guarantee GetFiles order, so with several DLLs the one
				' chosen is not fixed. Names are compared lower-cased, so case does not matter.
				For Each fi As System.IO.FileInfo In info.GetFiles()
					If fi.Extension.ToLower() = ".dll" Then
						If fi.Name.ToLower() = "npsshared.dll" Then
							DebMsg("Autoloader: found NPSShared.dll in extension directory, should be removed", NPSDebugMessageType.Warning)
							Continue For
						End If
						ExecutableName = fi.Name
						DebMsg("Autoloader: found DLL in directory: " & ExecutableName, NPSDebugMessageType.Success)
						Exit For
					End If
				Next
			End If

		End If

		' When nothing is found, "$auto$" itself is returned, and callers must check for it.
		If ExecutableName = "$auto$" Then
			DebMsg("Autoloader: could not find any DLLs", NPSDebugMessageType.Error)
		End If

		Return ExecutableName
	End Function

	Public Enum NPSExtensionIndexedImageBehavior
		''' <summary>
		''' Convert the image to 32-bit color before calling the filter.
		''' </summary>
		TrueColorOnly
		''' <summary>
		''' Do not allow the filter to be run if the image is indexed.
		''' </summary>
		Blocked
		''' <summary>
		''' Convert the image to 32-bit color, check if the filter changes the color values, then convert back to the original bit depth.
		''' </summary>
		ModifiesColorOnly
		''' <summary>
		''' Convert the image to 32-bit color, check if the filter changes the position values, then convert back to the original bit depth.
		''' </summary>
		ModifiesPositionOnly
		''' <summary>
		''' Call the filter on the image before converting to 32-bit color. The filter will process the indexed image natively.
		''' </summary>
		Native
		''' <summary>
		''' Similar to Native, but will not convert the image to a TrueColor format at all. Other filters (even native ones) will not be able to run.
		''' </summary>
		NativeIndexedOnly
	End Enum
	Public Enum NPSExtensionIndexedTransparencyBehavior
		''' <summary>
		''' Ignore the transparent color. When converting back to indexed format, all pixels in the palette will be treated as opaque.
		''' </summary>
		Ignore
		''' <summary>
		''' Pixels with the palette color will be converted in the output image's alpha channel.
		''' </summary>
		Palette
		''' <summary>
		''' Pixels with the transparent color in the alpha channel will be converted to the palette color.
		''' </summary>
		AlphaChannel
		''' <summary>
		''' NPS's own handling: new palette entries keep the alpha of the filtered pixels.
		''' </summary>
		NPSDefault
	End Enum

End Module
