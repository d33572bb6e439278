Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Media.Imaging
Imports Ionic.Zip
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging

''' <summary>
''' Holds an ordered stack of NPSLayer objects plus document-wide flags, and converts between that
''' stack and files. Constructors and FromFile build it from bitmaps, GIF decoders, icon layers or
''' an extracted NPSD folder. Save, SaveNPSDFolder and SaveCopy write it out, and GetFlattenedImage
''' with its two renderers composites the layers. Index 0 of Layers is the background: it fixes
''' Size, is drawn first, and in global color mode supplies the color mode, palette and quantizer
''' for every other layer.
''' </summary>
Public Class NPSDocument : Implements IDisposable

#Region "Layers"
    ''' <summary>
    ''' Bottom-to-top draw order: index 0 is drawn first and is what BackgroundLayer returns.
    ''' SaveNPSDFolder names each layer's folder by its index here, and the loader reads those
    ''' folders back in numeric order. Several members index Layers(0) without a count check, so
    ''' they expect at least one layer.
    ''' </summary>
    Public Layers As List(Of NPSLayer)
    ''' <summary>
    ''' FrameMode makes GetFlattenedImageV draw only the target layer (by default the active one),
    ''' with normal blending and full opacity. GlobalColorMode makes every layer render and save
    ''' with the background layer's color mode and palette; loaders turn it off as soon as a frame's
    ''' palette differs from the first one. SupportsAnimation controls whether per-layer delay and
    ''' disposal are written, and whether SaveCopy takes the animated GIF path.
    ''' </summary>
    Public FrameMode, GlobalColorMode, SupportsAnimation As Boolean
    ''' <summary>
    ''' Repeat count for GIF output, handed to the KGySoft encoder as RepeatCount. The
    ''' GifBitmapDecoder constructor stores the NETSCAPE2.0 value minus one, but keeps 0 as 0.
    ''' </summary>
    Public AnimationLoopCount As Integer
    ''' <summary>
    ''' Set when a loaded single-layer image has a palette with a semitransparent entry. It is
    ''' persisted as a document directive and, when True, raises the saved NPSD format version to
    ''' 1.4.0.
    ''' </summary>
    Public SupportsSemitransparentPalette As Boolean
    ''' <summary>
    ''' Its alpha decides where it is used. SaveNPSDFolder writes it only when A &gt; 0.
    ''' GetFlattenedImageV takes its single-layer shortcut only when A = 0. SaveCopy paints it
    ''' behind the image only when A = 255 and the target format has no transparency.
    ''' </summary>
    Public TransparentBackgroundColor As Color
    ''' <summary>
    ''' The image constructors keep the caller's instance rather than copying it, and update its
    ''' ColorMode and Orientation in place. LoadNPSDFromFolder replaces it with a fresh one.
    ''' </summary>
    Public ImageInfo As NPSImageInfo
    ''' <summary>
    ''' Set from the caller or, in FromFile, from the file's read-only attribute.
    ''' </summary>
    Public IsReadOnly As Boolean
    ''' <summary>
    ''' Human-readable problems found by LoadNPSDFromFolder, which clears the list first. For
    ''' recoverable issues it appends here instead of throwing: bad layer directives, blocked paths,
    ''' unloadable images and version mismatches. A document can therefore load successfully with
    ''' entries in this list.
    ''' </summary>
    Public ErrorList As New List(Of String)
    ''' <summary>
    ''' Set by FromFile when a multi-frame GIF with no animation attributes was loaded as a
    ''' truecolor still and came back as a single layer. The file then had more frames than the
    ''' document has layers.
    ''' </summary>
    Public WarningPossiblyMultiframe As Boolean

    Private _CompatibilityMode As Boolean
    ''' <summary>
    ''' Document-level key/value pairs, written to and read from the INI Meta section. SetDefaults
    ''' seeds Author and Organization from user settings. Obsidian brush loading and saving map
    ''' Title, Author and Version to the brush header. SaveNPSDFolder adds Meta.Generator only when
    ''' no Generator key is present.
    ''' </summary>
    Public Metadata As New Dictionary(Of String, String)
    ''' <summary>
    ''' Raster format used for layer data inside an NPSD. SaveNPSDFolder uses it when no override is
    ''' passed, falls back to PNG when it is Unknown, and accepts only PNG, BMP and BitmapRaw.
    ''' </summary>
    Public LayerFileFormat As NPSImageFormat
    ''' <summary>
    ''' Index into Layers, saved as Document.ActiveLayer. GetFlattenedImageV uses it as the target
    ''' layer in frame mode when none is given. The loader resets it to 0 when it is not below the
    ''' layer count.
    ''' </summary>
    Public ActiveLayerIndex As Integer
    ''' <summary>
    ''' Whether SaveNPSDFolder writes a flattened thumbnail image into the folder. The loader sets
    ''' it from whether a Document.Thumbnail entry is present.
    ''' </summary>
    Public SaveThumbnail As Boolean

    ''' <summary>
    ''' Only LoadNPSDFromFolder sets this, through the private setter. It starts False and becomes
    ''' True when the file's major version exceeds 1 or its minor version exceeds 4.
    ''' </summary>
    Public Property CompatibilityMode As Boolean
        Get
            Return _CompatibilityMode
        End Get
        Private Set(value As Boolean)
            _CompatibilityMode = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves Layers and ImageInfo as Nothing and skips SetDefaults. A caller must fill them, for
    ''' example through LoadNPSDFromFolder, before using members that read Layers.
    ''' </summary>
    Public Sub New()
    End Sub
    'Used for duplication of parent document
    ''' <summary>
    ''' Creates a new NPSDocument as a copy of an existing NPSDocument.
    ''' </summary>
    ''' <param name="doc">The NPSDocument to duplicate.</param>
    Public Sub New(ByVal doc As NPSDocument)
        'Copy properties
        Me.ImageInfo = New NPSImageInfo(doc.ImageInfo)
        ' Copies the scalar settings one by one without calling SetDefaults. ErrorList,
        ' WarningPossiblyMultiframe and CompatibilityMode are not copied, so the duplicate starts
        ' with an empty error list and compatibility mode off. Metadata gets its own dictionary,
        ' so key edits in one document do not show in the other.
        Me.IsReadOnly = doc.IsReadOnly
        Me.Metadata = New Dictionary(Of String, String)(doc.Metadata)
        Me.FrameMode = doc.FrameMode
        Me.GlobalColorMode = doc.GlobalColorMode
        Me.SupportsAnimation = doc.SupportsAnimation
        Me.AnimationLoopCount = doc.AnimationLoopCount
        Me.SupportsSemitransparentPalette = doc.SupportsSemitransparentPalette
        Me.TransparentBackgroundColor = doc.TransparentBackgroundColor
        Me.LayerFileFormat = doc.LayerFileFormat
        Me.ActiveLayerIndex = doc.ActiveLayerIndex
        Me.SaveThumbnail = doc.SaveThumbnail

        'Copy layers
        Layers = New List(Of NPSLayer)
        ' Each layer is rebuilt through the NPSLayer copy constructor in the same order. The
        ' duplicate therefore holds new NPSLayer objects in a new list.
        For Each l As NPSLayer In doc.Layers
            Layers.Add(New NPSLayer(l))
        Next
    End Sub
    ''' <summary>
    ''' Creates a new NPSDocument based on the specified image.
    ''' </summary>
    ''' <param name="ImageData">The image to load.</param>
    Public Sub New(ByVal ImageData As Bitmap, ByVal ImageInfo As NPSImageInfo, Optional ByVal IsReadOnly As Boolean = False)
        ' Builds a document from one decoded bitmap. Animated Obsidian brushes are split into
        ' tiles, multi-frame GDI+ images become one layer per frame, and anything else becomes a
        ' single layer; brush metadata and the EXIF orientation are read afterwards. firstpal
        ' holds the first frame's palette while later frames are compared against it for global
        ' color mode.
        Dim firstpal As List(Of Color) = Nothing

        ' ImageInfo is assigned first because StraightTiffPage, called below, reads
        ' ImageInfo.Format.
        Me.ImageInfo = ImageInfo
        Me.IsReadOnly = IsReadOnly

        SetDefaults()

        ' A missing notifier is replaced by a throwaway one, so the progress and cancel code below
        ' can run unconditionally.
        Dim ProgressNotifier As ProgressNotifier = ImageInfo.ProgressNotifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier

        'If the color mode is unknown, try guessing from pixel format
        If ImageData.PixelFormat And PixelFormat.Indexed Then
            Me.ImageInfo.ColorMode = ImageColorMode.Indexed
        ElseIf Me.ImageInfo.ColorMode = ImageColorMode.HighColor OrElse
                ImageData.PixelFormat = PixelFormat.Format16bppArgb1555 OrElse
                ImageData.PixelFormat = PixelFormat.Format16bppRgb555 OrElse
                ImageData.PixelFormat = PixelFormat.Format16bppRgb565 Then
            Me.ImageInfo.ColorMode = ImageColorMode.HighColor
        ElseIf ImageData.PixelFormat = PixelFormat.Format16bppGrayScale Then
            ImageInfo.ColorMode = ImageColorMode.Grayscale
        End If

        'Initialize layers
        Layers = New List(Of NPSLayer)

        'Detect multiframe custom brush image
        If ImageInfo.Format = NPSImageFormat.ObsidianBrush AndAlso CByte(ImageInfo.BrushInfoHeader.AnimationMode) <> 0 Then
            'Enable frame mode & depaletize
            Me.FrameMode = True
            Me.SupportsAnimation = True

            ' The helper returns the brush sheet cut into tiles, and exactly TileCount of them are
            ' taken, so the header's TileCount must not exceed the list length. Brush color mode 0
            ' marks each tile layer Grayscale and then turns on global color mode.
            Dim imgarray As List(Of Bitmap) = mdlCustomBrushes.GetObsidianBrushImageArray(ImageData)
            For i = 0 To ImageInfo.BrushInfoHeader.TileCount - 1
                Dim l As New NPSLayer(imgarray(i))
                If CByte(ImageInfo.BrushInfoHeader.ColorMode) = 0 Then l.ColorMode = NPSLayerColorMode.Grayscale
                Layers.Add(l)
            Next

            If CByte(ImageInfo.BrushInfoHeader.ColorMode) = 0 Then Me.GlobalColorMode = True
        ElseIf ImageData.FrameDimensionsList.Length > 0 Then
            'Detect multi-frame images and handle them
            Dim objDimension As New FrameDimension(ImageData.FrameDimensionsList(0))

            ' Counts frames along the first frame dimension, which covers multi-page and animated
            ' images. A count of 1 falls through to the single-layer path below.
            Dim intFrames As Integer = ImageData.GetFrameCount(objDimension)
            If intFrames > 1 Then
                'Initialize progress notifier
                ProgressNotifier.StatusMessage = "Loading layers..."
                ProgressNotifier.ShowProgress = True
                ProgressNotifier.Progress = 0

                'Create a new multi-frame document
                Me.FrameMode = True

                'Load animation metadata, if present
                Dim animdelays() As Integer = Nothing
                ' The GDI+ frame delay property holds one 32-bit value per frame in hundredths of
                ' a second. Values are read at 4-byte steps and multiplied by 10 to get
                ' milliseconds, so a stored 5 becomes 50. If the property is missing, the
                ' exception is swallowed: the array stays allocated with zeros in the unread
                ' slots, layers get those zeros as delays, and SupportsAnimation stays False.
                Try
                    Dim ByteOffset As Integer = 0
                    ReDim animdelays(intFrames - 1)
                    For i = 0 To intFrames - 1
                        animdelays(i) = BitConverter.ToInt32(ImageData.GetPropertyItem(PropertyTags.PropertyTagFrameDelay).Value, ByteOffset) * 10
                        ByteOffset += 4
                    Next
                    Me.SupportsAnimation = True
                Catch ex As Exception

                End Try
                ' A global palette property turns global color mode on provisionally; the
                ' per-frame palette comparison below can turn it off again. A missing property
                ' throws and leaves the flag as it was.
                Try
                    If ImageData.GetPropertyItem(PropertyTags.PropertyTagGlobalPalette) IsNot Nothing Then
                        Me.GlobalColorMode = True
                    End If
                Catch ex As Exception

                End Try

                For i = 0 To intFrames - 1
                    ProgressNotifier.StatusMessage = "Loading layer " & i + 1 & " of " & intFrames & "..."
                    ' Progress runs from 0 to 100 across the frames; for example, 5 frames give 0,
                    ' 25, 50, 75 and 100. intFrames is at least 2 here, so the divisor is never
                    ' zero.
                    ProgressNotifier.Progress = 100 * (i / (intFrames - 1))

                    ' Cancelling keeps the frames already added. If none were added yet, the
                    ' single-layer fallback below still loads one layer.
                    If ProgressNotifier.IsCanceled Then Exit For

                    ' Selecting a frame changes what ImageData yields, so each layer is built from
                    ' it before the next SelectActiveFrame call.
                    ImageData.SelectActiveFrame(objDimension, i)
                    Dim l As New NPSLayer(StraightTiffPage(ImageData))

                    'Add animation metadata, if present
                    If animdelays IsNot Nothing Then l.AnimationFrameDelay = animdelays(i)

                    'Only show the first layer
                    If Layers.Count <> 0 Then l.Visible = False

                    'If supported, detect sub-palettes for each layer
                    If Me.GlobalColorMode Then
                        ' Global color mode survives only if every frame's palette has the same
                        ' length as the first frame's and matches it entry by entry. The first
                        ' mismatch switches it off, and later frames are no longer compared.
                        If firstpal Is Nothing Then
                            'This is the first layer
                            firstpal = l.Palette
                        Else
                            If l.Palette.Count <> firstpal.Count Then
                                'Palette lengths don't match, disable global color mode
                                Me.GlobalColorMode = False
                            Else
                                'Check palettes
                                For p = 0 To l.Palette.Count - 1
                                    If Not l.Palette(p) = firstpal(p) Then
                                        'Palettes don't match, disable global color mode
                                        Me.GlobalColorMode = False
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    'Add layer to layer collection
                    Layers.Add(l)
                Next
            End If
        End If

        'If this is not a multi-frame image, add a single layer containing image data
        If Layers.Count = 0 Then
            Layers.Add(New NPSLayer(StraightTiffPage(ImageData)))

            'Remember to set the background layer to the correct color mode
            If Layers(0).ColorMode = NPSLayerColorMode.TrueColor AndAlso Not Me.ImageInfo.ColorMode = ImageColorMode.TrueColor Then
                Select Case Me.ImageInfo.ColorMode
                    Case ImageColorMode.HighColor
                        Layers(0).ColorMode = NPSLayerColorMode.HighColor
                    Case ImageColorMode.Grayscale
                        Layers(0).ColorMode = NPSLayerColorMode.Grayscale
                    Case ImageColorMode.Monochrome
                        Layers(0).ColorMode = NPSLayerColorMode.Bitmap
                    Case Else
                        'NOP
                End Select
            End If

            'Add palette if the color mode needs it and the NPSLayer constructor
            'doesn't add it
            If mdlLayerHelpers.ColorModeNeedsPalette(Layers(0).ColorMode) AndAlso Me.ImageInfo.OverridePalette IsNot Nothing Then
                Layers(0).Palette = Me.ImageInfo.OverridePalette
            End If
            ' A single semitransparent palette entry is enough to flag the document.
            If Layers(0).Palette IsNot Nothing AndAlso
                mdlLayerHelpers.PaletteHasSemitransparentColor(Layers(0).Palette) Then
                Me.SupportsSemitransparentPalette = True
            End If

            'Set the GCM flag if the color mode isn't truecolor
            If Layers(0).ColorMode <> NPSLayerColorMode.TrueColor Then Me.GlobalColorMode = True
        End If

        'If this is an Obsidian brush, record the metadata
        If Me.ImageInfo.Format = NPSImageFormat.ObsidianBrush Then
            ' SaveCopy copies these keys back into the brush header when saving an Obsidian brush,
            ' so title, author and version survive a round trip. Author here overwrites the value
            ' SetDefaults took from user settings.
            Metadata("Title") = Me.ImageInfo.BrushInfoHeader.BrushName
            Metadata("Author") = Me.ImageInfo.BrushInfoHeader.BrushAuthor
            Metadata("Version") = Me.ImageInfo.BrushInfoHeader.BrushVersion
        End If

        'Try to parse the orientation tag
        Try
            ' The default is set before reading, so a missing tag, an unlisted value such as 1, or
            ' a parse exception all leave the image unrotated.
            Me.ImageInfo.Orientation = RotateFlipType.RotateNoneFlipNone
            If ImageData.PropertyIdList.Contains(PropertyTags.PropertyTagOrientation) Then
                ' EXIF orientation is a 16-bit SHORT, and BitConverter reads its first two bytes
                ' in the machine's byte order. The cases map EXIF values to RotateFlipType; for
                ' example, 6 maps to Rotate90FlipNone.
                Dim orientation As Integer = BitConverter.ToUInt16(ImageData.GetPropertyItem(PropertyTags.PropertyTagOrientation).Value, 0)
                Select Case orientation
                    Case 2 'flip horizontal
                        Me.ImageInfo.Orientation = RotateFlipType.RotateNoneFlipX
                    Case 4 'flip vertical
                        Me.ImageInfo.Orientation = RotateFlipType.RotateNoneFlipY
                    Case 5 'transpose
                        Me.ImageInfo.Orientation = RotateFlipType.Rotate90FlipX
                    Case 6 'rotate 90 degrees clockwise
                        Me.ImageInfo.Orientation = RotateFlipType.Rotate90FlipNone
                    Case 7 'transverse
                        Me.ImageInfo.Orientation = RotateFlipType.Rotate270FlipX
                    Case 8 'rotate 270 degrees clockwise
                        Me.ImageInfo.Orientation = RotateFlipType.Rotate270FlipNone
                    Case 3 'rotate 180 degrees clockwise
                        Me.ImageInfo.Orientation = RotateFlipType.Rotate180FlipNone
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds a frame-mode document from separate bitmaps. The frame that last grew either the
    ''' running maximum width or the running maximum height becomes layer 0, and therefore sets
    ''' Size. For example, frames of 16x16, 32x32 and 48x24 pick index 2, because 48 beats width 32
    ''' even though 24 does not beat height 32. The remaining frames follow in their original order,
    ''' and an empty list gives an empty Layers list.
    ''' </summary>
    Public Sub New(ByVal Frames As List(Of Bitmap), ByVal ImageInfo As NPSImageInfo, Optional ByVal IsReadOnly As Boolean = False)
        Me.ImageInfo = ImageInfo
        Me.IsReadOnly = IsReadOnly

        SetDefaults()

        Dim ProgressNotifier As ProgressNotifier = ImageInfo.ProgressNotifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier

        Layers = New List(Of NPSLayer)

        'Create a new multi-frame document
        Me.FrameMode = True
        ' Animation stays off even though FrameMode is on. Delays and disposals are therefore not
        ' written on NPSD save unless the caller sets SupportsAnimation.
        Me.SupportsAnimation = False

        'Find largest frame and load that as the primary layer
        Dim maxsize As New Size(0, 0)
        Dim primaryframe As Integer = -1
        For i = 0 To Frames.Count - 1
            Dim f As Bitmap = Frames(i)
            If f.Width > maxsize.Width Then
                maxsize.Width = f.Width
                primaryframe = i
            End If
            If f.Height > maxsize.Height Then
                maxsize.Height = f.Height
                primaryframe = i
            End If
        Next

        If primaryframe >= 0 Then
            Dim newlayer As NPSLayer = New NPSLayer(Frames(primaryframe))
            Layers.Add(newlayer)
        End If

        For i = 0 To Frames.Count - 1
            ProgressNotifier.StatusMessage = "Loading layer " & i + 1 & " of " & Frames.Count & "..."
            ' The guard avoids dividing by zero for a single frame; with 3 frames, progress goes
            ' 0, 50, 100.
            If Frames.Count > 1 Then ProgressNotifier.Progress = 100 * (i / (Frames.Count - 1))

            If ProgressNotifier.IsCanceled Then Exit For

            ' The primary frame is skipped here because it already sits at index 0.
            If i = primaryframe Then
                'Don't reload the layer that was already handled specially
            Else
                'Load a layer
                Try
                    ' A frame that NPSLayer cannot wrap becomes an X placeholder of the frame's
                    ' size, so the layer count still matches the frame count.
                    Dim l As New NPSLayer(Frames(i))
                    Layers.Add(l)
                Catch ex As Exception
                    'Add a placeholder layer instead and move on
                    Layers.Add(New NPSLayer(mdlImageGeneration.GenerateXPlaceholderImage(Frames(i).Width, Frames(i).Height)))
                End Try
            End If
        Next
    End Sub
    ''' <summary>
    ''' Takes the caller's layers as the complete stack. The list is new, but the NPSLayer objects
    ''' are the caller's own, so later edits to them show in both places. Flags keep their
    ''' SetDefaults values, with FrameMode False, unless the caller changes them afterwards, as
    ''' FromFile does for icons with an object initializer.
    ''' </summary>
    Public Sub New(ByVal Layers As List(Of NPSLayer), ByVal ImageInfo As NPSImageInfo, Optional ByVal IsReadOnly As Boolean = False)
        Me.ImageInfo = ImageInfo
        Me.IsReadOnly = IsReadOnly

        SetDefaults()

        Dim ProgressNotifier As ProgressNotifier = ImageInfo.ProgressNotifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier

        Me.Layers = New List(Of NPSLayer)
        Me.Layers.AddRange(Layers)
    End Sub
    ''' <summary>
    ''' Loads an animated GIF from WPF's decoder. Container metadata supplies the global color table
    ''' flag and the NETSCAPE2.0 loop count. Each frame becomes a layer with its delay, disposal
    ''' method and offset taken from the frame's own metadata, and every frame after the first
    ''' starts hidden.
    ''' </summary>
    Public Sub New(ByVal gd As GifBitmapDecoder, ByVal ImageInfo As NPSImageInfo, Optional ByVal IsReadOnly As Boolean = False)
        Me.ImageInfo = ImageInfo
        Me.IsReadOnly = IsReadOnly

        SetDefaults()

        Dim ProgressNotifier As ProgressNotifier = ImageInfo.ProgressNotifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier

        'Initialize progress notifier
        ProgressNotifier.StatusMessage = "Loading layers..."
        ProgressNotifier.ShowProgress = True
        ProgressNotifier.Progress = 0

        'Animation implies indexed color mode
        ImageInfo.ColorMode = ImageColorMode.Indexed

        'Assume it has animation
        Me.SupportsAnimation = True

        'Try to read animation metadata
        Dim FirstFrameMetadata As BitmapMetadata = gd.Metadata
        Dim firstpal As List(Of Color) = Nothing

        Try
            Const ThisQuery = "/logscrdesc/GlobalColorTableFlag"
            ' GetQuery returns an object that is converted to Boolean. A missing value converts to
            ' False, and a query failure also leaves global color mode off.
            Me.GlobalColorMode = FirstFrameMetadata.GetQuery(ThisQuery)
        Catch ex As Exception
            Me.GlobalColorMode = False
        End Try

        Try
            ' The NETSCAPE2.0 application extension carries the loop count in bytes 1 and 2 of its
            ' data, low byte first. For example, bytes {1, 3, 0} give 3, which is stored as 2,
            ' while {1, 0, 0} stays 0. Any failure resets the count to 0.
            Dim result As Object = FirstFrameMetadata.GetQuery("/appext/Application")
            If result IsNot Nothing AndAlso System.Text.Encoding.ASCII.GetString(CType(result, Byte())) = "NETSCAPE2.0" Then
                Dim data As Byte() = CType(FirstFrameMetadata.GetQuery("/appext/Data"), Byte())
                If data IsNot Nothing AndAlso data.Length >= 3 Then
                    AnimationLoopCount = CInt(data(1)) + (CInt(data(2)) << 8)
                    ' from the 2nd byte. the 1st byte is 1
                    ' 0 means loop forever.
                    If AnimationLoopCount > 0 Then
                        AnimationLoopCount -= 1
                    End If
                End If
            End If
        Catch ex As Exception
            AnimationLoopCount = 0
        End Try

        'Load layers
        Layers = New List(Of NPSLayer)
        ' Uses the same progress scheme as the other loaders. A single frame skips the update to
        ' avoid dividing by zero, and cancelling keeps the frames decoded so far.
        For i = 0 To gd.Frames.Count - 1
            ProgressNotifier.StatusMessage = "Loading layer " & i + 1 & " of " & gd.Frames.Count & "..."
            If gd.Frames.Count > 1 Then ProgressNotifier.Progress = 100 * (i / (gd.Frames.Count - 1))

            If ProgressNotifier.IsCanceled Then Exit For

            Dim frame As BitmapFrame = gd.Frames(i)

            Dim src As System.Drawing.Bitmap = WPFWrappers.BitmapFromSourceGIF(frame)
            Dim l As NPSLayer = New NPSLayer(src)

            Dim md As Windows.Media.Imaging.BitmapMetadata

            'If supported, detect sub-palettes for each layer
            If Me.GlobalColorMode Then
                ' Same rule as in the bitmap constructor: global color mode survives only while
                ' every frame's palette matches the first frame's in length and in each entry.
                If firstpal Is Nothing Then
                    'This is the first layer
                    firstpal = l.Palette
                Else
                    If l.Palette.Count <> firstpal.Count Then
                        'Palette lengths don't match, disable global color mode
                        Me.GlobalColorMode = False
                    Else
                        'Check palettes
                        For p = 0 To l.Palette.Count - 1
                            If Not l.Palette(p) = firstpal(p) Then
                                'Palettes don't match, disable global color mode
                                Me.GlobalColorMode = False
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            'Generate optimized quantizer cache
            If Me.GlobalColorMode AndAlso i > 0 Then
                'Global color mode: share quantizer references from first layer
                l.PaletteQuantizer = New PaletteQuantizer(Layers(0).PaletteQuantizer)
            Else
                'No global color mode or first layer: generate a unique individual quantizer cache
                If l.PaletteQuantizer IsNot Nothing Then l.PaletteQuantizer.GenerateOptimizedLookupCache(False, True)
            End If

            frame.Freeze()
            md = CType(frame.Metadata, BitmapMetadata)

            'Parse some metadata to handle animation
            Try
                ' Each property is first set to its default, so a failed query leaves a known
                ' value, and a missing value converts to 0. GIF delays are in hundredths of a
                ' second, so a stored 7 becomes 70 ms.
                l.AnimationFrameDelay = 0
                l.AnimationFrameDelay = CInt(md.GetQuery("/grctlext/Delay")) * 10
            Catch ex As Exception
                'NOP
            End Try
            Try
                l.AnimationFrameDisposal = NPSLayerFrameDisposalMethod.Default
                ' The raw GIF disposal number becomes the enum value unchanged; SaveCopy later
                ' writes the enum back as a number.
                l.AnimationFrameDisposal = CInt(md.GetQuery("/grctlext/Disposal"))
            Catch ex As Exception
                'NOP
            End Try
            Try
                ' The frame's offset from its image descriptor becomes the layer location. Without
                ' it, the layer keeps the location NPSLayer gave it.
                Dim f_left = CInt(md.GetQuery("/imgdesc/Left"))
                Dim f_top = CInt(md.GetQuery("/imgdesc/Top"))
                l.Location = New Point(f_left, f_top)
            Catch ex As Exception
                'NOP
            End Try

            'Add layer to list
            If Layers.Count <> 0 Then l.Visible = False
            Layers.Add(l)
        Next
        firstpal = Nothing

        ProgressNotifier.ShowProgress = False
    End Sub

    ''' <summary>
    ''' Creates an NPSDocument from a resolution with a blank layer.
    ''' </summary>
    ''' <param name="Width">Width of image to create.</param>
    ''' <param name="Height">Height of image to create.</param>
    Public Sub New(ByVal Width As Integer, ByVal Height As Integer, Optional ByVal ImageInfo As NPSImageInfo = Nothing)
        ' The size is validated before any allocation. With no ImageInfo, the document is
        ' TrueColor PNG, and its single blank layer fixes Size.
        If Not IsValidImageSize(Width, Height) Then Throw New ArgumentException("Image must be below 2 GB in size")

        SetDefaults()

        If ImageInfo Is Nothing Then
            Me.ImageInfo = New NPSImageInfo
            Me.ImageInfo.ColorMode = ImageColorMode.TrueColor
            Me.ImageInfo.Format = NPSImageFormat.PNG
        Else
            Me.ImageInfo = ImageInfo
        End If
        Me.IsReadOnly = False

        Layers = New List(Of NPSLayer)
        Layers.Add(New NPSLayer(Width, Height))
    End Sub
    ''' <summary>
    ''' Opens a zipped NPSD by extracting it into a GUID-named folder under the Temp folder and
    ''' loading from there. That folder is deleted in Finally, even when loading throws. The
    ''' extractor is chosen by the FileFormat.NPSD.Loader setting, DotNetZip by default or an
    ''' external 7-Zip executable; any other value throws.
    ''' </summary>
    Public Sub New(ByVal FileName As String, Optional ByVal Password As String = "", Optional ByVal ProgressNotifier As ProgressNotifier = Nothing)
        SetDefaults()

        Dim tempGUID As String = Guid.NewGuid.ToString

        'Extract the Zip file
        Dim extractdir As String = NPSDir("Temp", False, False) & "npsd-" & tempGUID & "\"
        ' The trailing backslash matters, because LoadNPSDFromFolder appends file and folder names
        ' to this path directly.
        System.IO.Directory.CreateDirectory(extractdir)
        Try
            Dim NPSDLoader As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.Loader", "DotNetZip")
            If NPSDLoader.ToLower = "dotnetzip" Then
                Using zip As Ionic.Zip.ZipFile = ZipFile.Read(FileName)
                    ' An empty Password means no password is set on the archive.
                    If Not Password = "" Then zip.Password = Password
                    ' Every entry's resolved target is checked against the extraction root before
                    ' anything is extracted. A single entry that would land outside the folder
                    ' aborts the whole load with an NPSImageFormatException. For example, an entry
                    ' named ..\x.png resolves to a file directly in the Temp folder and fails the
                    ' StartsWith test.
                    Dim extractroot As String = Path.GetFullPath(extractdir)
                    For Each entry As ZipEntry In zip
                        Dim entrytarget As String = Path.GetFullPath(Path.Combine(extractroot, entry.FileName))
                        If Not entrytarget.StartsWith(extractroot, StringComparison.OrdinalIgnoreCase) Then
                            Throw New NPSImageFormatException("This is not a valid NPS Document file: invalid entry path " & entry.FileName)
                        End If
                    Next
                    zip.ExtractAll(extractdir)
                End Using
            ElseIf NPSDLoader.ToLower = "7zip" Then
                Dim ZA As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.7zPath", "")
                If ZA = "" Then Throw New Exception("NPSD loader 7-zip path was not specified")
                Dim zHelp As New ProcessStartInfo(ZA)
                ' Runs 7-Zip's x command with the archive, the -o output folder, a wildcard and
                ' -r. The call blocks until the process exits.
                zHelp.Arguments = "x " & Chr(34) & FileName & Chr(34) & " -o" & Chr(34) & extractdir & Chr(34) & " * -r"
                Process.Start(zHelp).WaitForExit()
            Else
                Throw New Exception("Invalid NPSD loader: " & NPSDLoader)
            End If

            ' Runs inside the Try, so the temp folder is removed whatever happens during loading.
            LoadNPSDFromFolder(extractdir, ProgressNotifier)
        Finally
            'Remove NPSD temp directory
            Directory.Delete(extractdir, True)
        End Try

        If Not ProgressNotifier Is Nothing Then
            If ProgressNotifier.IsCanceled Then
                'Not used yet
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets some configuration defaults applicable to all constructors.
    ''' </summary>
    Public Sub SetDefaults()
        ' Called by the bitmap, frame, layer, GIF, size and file constructors, but not by the copy
        ' or empty constructor; it does not clear GlobalColorMode or other flags. The Author and
        ' Organization seeded here are replaced when LoadNPSDFromFolder reaches its Meta section,
        ' and Author is overwritten by Obsidian brush fields.
        LayerFileFormat = NPSImageFormat.PNG
        FrameMode = False
        SupportsAnimation = False
        SaveThumbnail = True

        ' Each setting is written only when non-empty, so an unset user name adds no Author key.
        If NPSSettings.ReadSettingString("User", "Name", "") <> "" Then
            Metadata("Author") = NPSSettings.ReadSettingString("User", "Name", "")
        End If
        If NPSSettings.ReadSettingString("User", "Organization", "") <> "" Then
            Metadata("Organization") = NPSSettings.ReadSettingString("User", "Organization", "")
        End If
    End Sub

    ''' <summary>
    ''' Loads a document from a folder containing document.ini.
    ''' </summary>
    ''' <param name="Path">The containing folder to load from.</param>
    Public Sub LoadNPSDFromFolder(ByVal Path As String, Optional ProgressNotifier As ProgressNotifier = Nothing)
        'Initialize progress notifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier
        ' Path must end with a separator, because names are appended without one. Validation runs
        ' in order: document.ini, then the layers and resources folders, then the signature. Any
        ' of these failing throws before a layer is read; problems found later go to ErrorList
        ' instead.
        ProgressNotifier.StatusMessage = "Loading layers..."
        ProgressNotifier.ShowProgress = True
        ProgressNotifier.Progress = 0

        ' Layers and ImageInfo are replaced, not merged, so loading into an existing document
        ' discards its previous layers and image info.
        Layers = New List(Of NPSLayer)
        ImageInfo = New NPSImageInfo
        ImageInfo.Loader = NPSImageLoader.NPSDocumentLoader
        ImageInfo.Format = NPSImageFormat.NPSDocument
        ErrorList.Clear()

        If Not File.Exists(Path & "document.ini") Then
            Throw New NPSImageFormatException("This is not a valid NPS Document file: missing document structure definition")
        End If

        If Not Directory.Exists(Path & "layers") Then
            Throw New NPSImageFormatException("This is not a valid NPS Document file: missing Layers node")
        End If

        If Not Directory.Exists(Path & "resources") Then
            Throw New NPSImageFormatException("This is not a valid NPS Document file: missing Resources node")
        End If

        'Read document file
        Dim docfile As New INIFile(Path & "document.ini", True)

        If docfile.GetString("NPSD.Signature", "") <> "$OBSIDIAN$" Then
            Throw New NPSImageFormatException("This is not a valid NPS Document file: invalid signature """ & docfile.GetString("NPSD.Signature", "") & """")
        End If

        CompatibilityMode = False

        ' A missing FormatVersion counts as 1.0.0, and only major and minor are compared against
        ' 1.4.0. So 1.4.3 loads normally, 1.5.0 gets the data-loss warning, and 2.0.0 gets the
        ' may-not-open warning. Both warnings set CompatibilityMode, which lets the file's
        ' CompatibilityFailMessage be shown.
        Dim formatversion As Version = mdlVersionInfo.ParseVersionString(docfile.GetString("NPSD.FormatVersion", "1.0.0"))
        Dim targetversion As Version = mdlVersionInfo.ParseVersionString("1.4.0")
        Dim failmessage As String = docfile.GetString("NPSD.CompatibilityFailMessage", "")

        If formatversion.Major > targetversion.Major Then
            'Future NPSD file - NPS will treat it as a standard layered image
            ErrorList.Add(String.Format("This document is using file format version {0} while this version of NPS Image Editor supports file format version {1}. You may not be able to open the document.", docfile.GetString("NPSD.FormatVersion", "1.0.0"), "1.4.0"))
            CompatibilityMode = True
        ElseIf formatversion.Minor > targetversion.Minor Then
            'Sub-version updates for new NPSD features - missing features will result in data loss
            ErrorList.Add(String.Format("This document is using file format version {0} while this version of NPS Image Editor supports file format version {1}. Some features may be missing and will be lost on save.", docfile.GetString("NPSD.FormatVersion", "1.0.0"), "1.4.0"))
            CompatibilityMode = True
        End If

        ' This is only a warning: loading continues, and later checks warn about or downgrade
        ' per-layer opacity, blending mode, color mode, transparency mode and masks.
        If Not LayerBlendingEnabled() Then
            ErrorList.Add("Layer blending has been disabled in Options. Please change this on the Layers page of the Options dialog and try again.")
        End If

        If CompatibilityMode AndAlso Not failmessage = "" Then
            ErrorList.Add(failmessage)
        End If

        'Read global directives
        Try
            ' An unparsable format name falls back to PNG rather than failing the load.
            LayerFileFormat = ImageFormatFromString(docfile.GetString("Document.LayerFileFormat", "PNG"))
        Catch ex As Exception
            LayerFileFormat = NPSImageFormat.PNG
        End Try
        ' Only the presence of a thumbnail is recorded; the thumbnail file itself is not read.
        SaveThumbnail = docfile.GetString("Document.Thumbnail", "") <> ""
        GlobalColorMode = docfile.GetBoolean("Document.GlobalColorMode", False)
        FrameMode = docfile.GetBoolean("Document.FrameMode", False)
        SupportsAnimation = docfile.GetBoolean("Document.SupportsAnimation", False)
        SupportsSemitransparentPalette = docfile.GetBoolean("Document.SupportsSemitransparentPalette", False)
        Try
            ' On failure the color keeps its previous value. For a freshly constructed document
            ' that is a zero-alpha color, so no background is painted.
            TransparentBackgroundColor = ResolveColor(docfile.GetString("Document.TransparentBackgroundColor", ""))
        Catch ex As Exception
            ErrorList.Add(String.Format("Unable to process TransparentBackgroundColor directive: {0}", docfile.GetString("Document.TransparentBackgroundColor", "")))
        End Try

        'Enumerate layers
        Dim LayersDir As New DirectoryInfo(Path & "layers")
        ' Numeric sorting keeps folder 10 after folder 2, matching the index-based names
        ' SaveNPSDFolder writes. A plain string sort would place 10 between 1 and 2.
        Dim LayersDirs As DirectoryInfo() = LayersDir.GetDirectories()
        'Sort directories numerically rather than in Windows Explorer order
        System.Array.Sort(LayersDirs, New DirectoryInfoNumericComparer())
        For i = 0 To LayersDirs.Length - 1
            Dim l As DirectoryInfo = LayersDirs(i)

            ' Progress counts every folder, including non-numeric ones that get skipped.
            ProgressNotifier.StatusMessage = "Loading layer " & i + 1 & " of " & LayersDirs.Length & "..."
            If LayersDirs.Length > 1 Then ProgressNotifier.Progress = 100 * (i / (LayersDirs.Length - 1))

            If ProgressNotifier.IsCanceled Then Exit For

            ' Non-numeric folder names are reported and skipped, so no layer is created for them.
            If Not IsNumeric(l.Name) Then
                ErrorList.Add(String.Format("Invalid directory in Layers directory: {0}", l.Name))
            Else
                'Load layer
                Dim layerfile As New INIFile(l.FullName & "\layer.ini", False)

                ' Matched case-insensitively. Only raster is understood; every other type goes to
                ' the placeholder branch below.
                Select Case layerfile.GetString("Layer.Type", "").ToLower
                    Case "raster"
                        'Raster Layer
                        Dim lyrimage As Bitmap
                        Dim lyrdatafile As String = layerfile.GetString("Layer.RasterDataFile", "")
                        ' A path for which CountUpDirs reports more than two is refused, logged
                        ' and replaced by a 32x32 X placeholder, as is any file that fails to
                        ' load. In both cases the layer is still added.
                        If CountUpDirs(lyrdatafile) > 2 Then
                            ErrorList.Add("Directory traversal blocked: " & lyrdatafile)
                            lyrimage = GenerateXPlaceholderImage(32, 32)
                        Else
                            Try
                                lyrimage = mdlFileLoading.LoadFromFile(l.FullName & "\" & lyrdatafile)
                            Catch ex As Exception
                                ' This message uses the folder's position i, while the other
                                ' messages use the folder name.
                                ErrorList.Add(String.Format("Failed to load image data for layer {0}: {1}", i, ex.Message))
                                lyrimage = GenerateXPlaceholderImage(32, 32)
                            End Try
                        End If
                        Dim layer As New NPSLayer(lyrimage)
                        layer.Name = layerfile.GetString("Layer.Name", "")
                        ' Unlike the directives below, this parse is not wrapped in Try, so an
                        ' exception from it ends the whole load.
                        layer.Location = TextToScriptableType(Of Point)(layerfile.GetString("Layer.Location", ""))
                        layer.Visible = layerfile.GetBoolean("Layer.Visible", True)
                        layer.Locked = layerfile.GetBoolean("Layer.Locked", False)
                        layer.Outline = layerfile.GetBoolean("Layer.Outline", False)

                        'Layer.Opacity: check if numeric and clip to range 0 <= x <= 255
                        Try
                            ' Values outside 0 to 255 are forced into the Catch, which resets the
                            ' opacity to 255 and logs it; for example, 300 becomes 255. A valid
                            ' non-255 value is kept, but warned about when layer blending is
                            ' disabled.
                            layer.Opacity = layerfile.GetInteger("Layer.Opacity", 255)
                            If layer.Opacity > 255 Or layer.Opacity < 0 Then Throw New ArgumentException("Layer.Opacity")
                            If Not LayerBlendingEnabled() AndAlso Not layer.Opacity = 255 Then
                                ErrorList.Add(String.Format("Global opacity is not supported by the specified layer renderer. Layer {0} has opacity {1} which will not be displayed correctly.", l.Name, layerfile.GetInteger("Layer.Opacity", 255)))
                            End If
                        Catch ex As Exception
                            layer.Opacity = 255
                            ErrorList.Add(String.Format("Invalid opacity for layer {0}: {1}", l.Name, layerfile.GetInteger("Layer.Opacity", 255)))
                        End Try

                        'Try to resolve blending mode text
                        Dim blendingmode As String = layerfile.GetString("Layer.BlendingMode", "")
                        If Not blendingmode = "" Then
                            Try
                                ' An unknown name keeps the raw text in UnknownBlendingModeKey
                                ' with mode Unknown. SaveNPSDFolder writes that text back
                                ' unchanged, so the value survives a load-save cycle.
                                layer.BlendingMode = TextToScriptableType(Of NPSLayerBlendingMode)(blendingmode)
                                If Not LayerBlendingEnabled() AndAlso Not layer.BlendingMode = NPSLayerBlendingMode.Normal Then
                                    ErrorList.Add(String.Format("Blending mode is not supported by the specified layer renderer. Layer {0} has blending mode {1} which will not be displayed correctly.", l.Name, blendingmode))
                                End If
                            Catch ex As Exception
                                layer.BlendingMode = NPSLayerBlendingMode.Unknown
                                layer.UnknownBlendingModeKey = blendingmode
                                ErrorList.Add(String.Format("Unsupported blending mode for layer {0}: {1}", l.Name, blendingmode))
                            End Try
                        End If

                        'Try to resolve color mode text
                        Dim colormode As String = layerfile.GetString("Layer.ColorMode", "")
                        Dim palettefile As String = layerfile.GetString("Layer.Palette", "")
                        If Not colormode = "" Then
                            Try
                                ' Palette-free modes ignore a supplied palette, with a warning.
                                ' Indexed and Palette require one: a refused path, or a missing,
                                ' empty or unreadable palette file, drops the layer to TrueColor.
                                ' Unlisted modes also fall back to TrueColor.
                                layer.ColorMode = TextToScriptableType(Of NPSLayerColorMode)(colormode)
                                Select Case layer.ColorMode
                                    Case NPSLayerColorMode.TrueColor, NPSLayerColorMode.Grayscale,
                                        NPSLayerColorMode.WebSafe, NPSLayerColorMode.HighColor, NPSLayerColorMode.Bitmap
                                        If Not palettefile = "" Then
                                            ErrorList.Add(String.Format("A palette was specified for layer {0} even though the color mode {1} does not support palettes. This palette will be ignored for rendering and will be discarded upon saving.", l.Name, colormode))
                                        End If
                                    Case NPSLayerColorMode.Indexed, NPSLayerColorMode.Palette
                                        'Try to load palette file
                                        Try
                                            If Not palettefile = "" AndAlso CountUpDirs(palettefile) > 2 Then
                                                ErrorList.Add("Directory traversal blocked: " & palettefile)
                                                palettefile = ""
                                            End If

                                            If Not palettefile = "" Then
                                                layer.Palette = mdlPaletteLoader.LoadResolvedColorsFromFile(l.FullName & "\" & palettefile)
                                            End If

                                            If layer.Palette Is Nothing OrElse
                                                layer.Palette.Count = 0 Then
                                                layer.ColorMode = NPSLayerColorMode.TrueColor
                                                ErrorList.Add(String.Format("Missing required palette for {1} color mode on layer {0}", l.Name, colormode))
                                            End If
                                        Catch ex As Exception
                                            layer.ColorMode = NPSLayerColorMode.TrueColor
                                            ErrorList.Add(String.Format("Error loading required palette for {1} color mode on layer {0}", l.Name, colormode))
                                        End Try
                                    Case Else
                                        layer.ColorMode = NPSLayerColorMode.TrueColor
                                        ErrorList.Add(String.Format("Unsupported color mode for layer {0}: {1}", l.Name, colormode))
                                End Select

                                ' Checked after the mode is settled. In global color mode only the
                                ' first loaded layer should carry a mode or palette; later layers
                                ' with either one get a warning but keep their values.
                                If GlobalColorMode AndAlso Layers.Count > 0 Then
                                    If Not layer.ColorMode = NPSLayerColorMode.TrueColor OrElse Not layer.Palette Is Nothing Then
                                        ErrorList.Add(String.Format("Global color mode should only have one color mode specified. Layer {0} has its own color mode {1} which will not be available unless global color mode is disabled, and conversion could result in problems.", l.Name, colormode))
                                    End If
                                End If

                                ' When blending is disabled, any non-truecolor mode is forced to
                                ' TrueColor, possibly after its palette has already been loaded.
                                If Not LayerBlendingEnabled() AndAlso Not layer.ColorMode = NPSLayerColorMode.TrueColor Then
                                    layer.ColorMode = NPSLayerColorMode.TrueColor
                                    ErrorList.Add(String.Format("Color mode is not supported by the specified layer renderer. Layer {0} has color mode {1} which will not be displayed correctly.", l.Name, colormode))
                                End If
                            Catch ex As Exception
                                layer.ColorMode = NPSLayerColorMode.TrueColor
                                ErrorList.Add(String.Format("Unsupported color mode for layer {0}: {1}", l.Name, colormode))
                            End Try
                        End If

                        'Try to resolve transparency mode text
                        Dim transparencymode As String = layerfile.GetString("Layer.TransparencyMode", "")
                        If Not transparencymode = "" Then
                            Try
                                layer.TransparencyMode = TextToScriptableType(Of NPSLayerTransparencyMode)(transparencymode)

                                ' TransparentColor needs a palette, so a palette-less layer drops
                                ' to AlphaBit. This relies on the color mode block above having
                                ' already run to load any palette.
                                If layer.TransparencyMode = NPSLayerTransparencyMode.TransparentColor AndAlso layer.Palette Is Nothing Then
                                    'Palette-based transparency mode won't work without a palette
                                    layer.TransparencyMode = NPSLayerTransparencyMode.AlphaBit
                                    ErrorList.Add(String.Format("The Transparent Color transparency mode requires a palette but layer {0} does not have one", l.Name))
                                End If

                                ' Disabled blending forces AlphaChannel, overriding the AlphaBit
                                ' fallback just chosen.
                                If Not LayerBlendingEnabled() AndAlso Not layer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel Then
                                    layer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel
                                    ErrorList.Add(String.Format("Transparency mode is not supported by the specified layer renderer. Layer {0} has transparency mode {1} which will not be displayed correctly.", l.Name, transparencymode))
                                End If
                            Catch ex As Exception
                                layer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel
                                ErrorList.Add(String.Format("Unsupported transparency mode for layer {0}: {1}", l.Name, transparencymode))
                            End Try
                        End If

                        'Handle the layer mask
                        Dim Mask As Bitmap = Nothing
                        ' MaskEnabled is read whenever a mask file is named, even if the mask was
                        ' refused or failed to load. The mask itself is attached only when its
                        ' size equals the layer image size exactly; for example, a 100x50 mask on
                        ' a 100x51 layer is rejected.
                        Dim lyrmaskfile As String = layerfile.GetString("Layer.RasterMaskFile", "")
                        If Not lyrmaskfile = "" Then
                            'There is a mask, load and apply
                            If CountUpDirs(lyrmaskfile) > 2 Then
                                ErrorList.Add("Directory traversal blocked: " & lyrmaskfile)
                            Else
                                Try
                                    Mask = mdlFileLoading.LoadFromFile(l.FullName & "\" & lyrmaskfile)
                                    If Not LayerBlendingEnabled() AndAlso Not Mask Is Nothing Then
                                        layer.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel
                                        ErrorList.Add(String.Format("Mask is not supported by the specified layer renderer. Layer {0} has a mask specified which will not be displayed correctly.", l.Name))
                                    End If
                                Catch ex As Exception
                                    ErrorList.Add(String.Format("Error occurred when loading mask for layer {0}: {1}", l.Name, ex.Message))
                                End Try
                            End If
                            layer.MaskEnabled = layerfile.GetBoolean("Layer.MaskEnabled", True)
                        End If
                        If Not Mask Is Nothing Then
                            'Load mask
                            If layer.ImageData.Size = Mask.Size Then
                                layer.Mask = New FastBitmap(Mask)
                            Else
                                ErrorList.Add(String.Format("Mask for layer {0} cannot be loaded because it is the wrong size. Mask must match the layer's size exactly.", l.Name))
                            End If
                        End If

                        'Parse animation parameters
                        Try
                            ' The layer's current delay is the default, so an absent key keeps it.
                            ' On a parse failure the delay becomes 100.
                            layer.AnimationFrameDelay = layerfile.GetInteger("Layer.AnimationFrameDelay", layer.AnimationFrameDelay)
                        Catch ex As Exception
                            ErrorList.Add(String.Format("Invalid frame delay for layer {0}: {1}", l.Name, layerfile.GetInteger("Layer.AnimationFrameDelay", layer.AnimationFrameDelay)))
                            layer.AnimationFrameDelay = 100
                        End Try

                        Dim framedisposal As String = layerfile.GetString("Layer.AnimationFrameDisposal", "")
                        If Not framedisposal = "" Then
                            Try
                                layer.AnimationFrameDisposal = TextToScriptableType(Of NPSLayerFrameDisposalMethod)(framedisposal)
                            Catch ex As Exception
                                ErrorList.Add(String.Format("Invalid frame disposal method for layer {0}: {1}", l.Name, framedisposal))
                                layer.AnimationFrameDisposal = NPSLayerFrameDisposalMethod.Default
                            End Try
                        End If

                        ' Every key under Meta becomes the layer's metadata, and SaveNPSDFolder
                        ' writes them back under the same section.
                        layer.Metadata = layerfile.GetSection("Meta")

                        'Enumerate all remaining keys in INI file
                        Dim LayerDirectives As Dictionary(Of String, String) = layerfile.GetSection("Layer")
                        ' Keys are lowercased before lookup, so SupportedLayerDirectives must hold
                        ' lowercase names. Any new Layer key read above has to be added there, or
                        ' every load will report it as unrecognized.
                        For Each directive As KeyValuePair(Of String, String) In LayerDirectives
                            If Not SupportedLayerDirectives.Contains(directive.Key.ToLower) Then
                                ErrorList.Add(String.Format("Unrecognized directive for layer {0}: {1}", l.Name, directive.Key & " = " & directive.Value))
                            End If
                        Next

                        'Add raster layer
                        Layers.Add(layer)
                    ' Unknown layer types still produce a layer: the raster file if one is named
                    ' and loads, otherwise an X placeholder. The placeholder is sized from
                    ' Layer.Width and Layer.Height when both are positive, so 0x40 gives 32x32.
                    ' The ERROR: name prefix marks the layer, and load failures in this branch are
                    ' not logged separately.
                    Case Else
                        'Unsupported layer type
                        ErrorList.Add(String.Format("Unsupported layer type for layer {0}: {1}", l.Name, layerfile.GetString("Layer.Type", "<Unspecified>")))
                        Dim layer As NPSLayer

                        If layerfile.GetString("Layer.RasterDataFile", "") <> "" Then
                            'Load image anyway so the user can interpret the data on the layer
                            Dim lyrimgfile As String = layerfile.GetString("Layer.RasterDataFile", "")
                            Dim lyrimage As Bitmap
                            If CountUpDirs(lyrimgfile) > 2 Then
                                ErrorList.Add("Directory traversal blocked: " & lyrimgfile)
                                lyrimage = GenerateXPlaceholderImage(32, 32)
                            Else
                                Try
                                    lyrimage = mdlFileLoading.LoadFromFile(l.FullName & "\" & lyrimgfile)
                                Catch ex As Exception
                                    lyrimage = GenerateXPlaceholderImage(32, 32)
                                End Try
                            End If
                            layer = New NPSLayer(lyrimage)
                        Else
                            'Just display a placeholder if the image can't be loaded
                            Dim lyrsize As New Size(layerfile.GetInteger("Layer.Width", 0), layerfile.GetInteger("Layer.Height", 0))
                            If lyrsize.Width > 0 And lyrsize.Height > 0 Then
                                layer = New NPSLayer(GenerateXPlaceholderImage(lyrsize.Width, lyrsize.Height))
                            Else
                                layer = New NPSLayer(GenerateXPlaceholderImage(32, 32))
                            End If
                        End If

                        layer.Name = "ERROR: " & layerfile.GetString("Layer.Name", "")
                        layer.Location = TextToScriptableType(Of Point)(layerfile.GetString("Layer.Location", ""))
                        layer.Visible = layerfile.GetBoolean("Layer.Visible", True)
                        layer.Locked = layerfile.GetBoolean("Layer.Locked", False)
                        Layers.Add(layer)
                End Select
            End If
        Next

        ProgressNotifier.ShowProgress = False

        ' A cancelled load returns before the active layer, metadata and directive checks, so
        ' Metadata keeps the values SetDefaults put there.
        If ProgressNotifier.IsCanceled Then Return
        ' Only an index at or beyond the layer count is reported and reset to 0.
        ActiveLayerIndex = docfile.GetInteger("Document.ActiveLayer", 0)
        If ActiveLayerIndex >= Layers.Count Then
            ErrorList.Add(String.Format("Invalid active layer index {0} in document with {1} layers", ActiveLayerIndex, Layers.Count))
            ActiveLayerIndex = 0
        End If

        ' Replaces the whole dictionary, dropping the SetDefaults Author and Organization unless
        ' the file has them.
        Metadata = docfile.GetSection("Meta")

        'Enumerate all remaining keys in INI file
        Dim NPSDDirectives As Dictionary(Of String, String) = docfile.GetSection("NPSD")
        ' Uses the same lowercase lookup as for layers: NPSD and Document keys outside the sets
        ' below are reported, not rejected.
        For Each directive As KeyValuePair(Of String, String) In NPSDDirectives
            If Not SupportedNPSDDirectives.Contains(directive.Key.ToLower) Then
                ErrorList.Add(String.Format("Unrecognized directive for document: NPSD.{0}", directive.Key & " = " & directive.Value))
            End If
        Next

        Dim DocDirectives As Dictionary(Of String, String) = docfile.GetSection("Document")
        For Each directive As KeyValuePair(Of String, String) In DocDirectives
            If Not SupportedDocumentDirectives.Contains(directive.Key.ToLower) Then
                ErrorList.Add(String.Format("Unrecognized directive for document: Document.{0}", directive.Key & " = " & directive.Value))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lowercase names of the NPSD, Document and Layer keys the loader understands. Keys are
    ''' lowercased before lookup, so entries here must be lowercase, and each new directive must be
    ''' added here or it is reported as unrecognized on load.
    ''' </summary>
    Private SupportedNPSDDirectives As New HashSet(Of String)({"signature", "formatversion", "compatibilityfailmessage"})
    Private SupportedDocumentDirectives As New HashSet(Of String)({"layerfileformat", "thumbnail", "activelayer", "globalcolormode",
                                                                   "framemode", "supportsanimation", "supportssemitransparentpalette",
                                                                   "transparentbackgroundcolor"})
    Private SupportedLayerDirectives As New HashSet(Of String)({"type", "name", "location", "visible", "locked", "outline",
                                                                "maskenabled", "blendingmode", "colormode", "palette",
                                                                "transparencymode", "opacity", "rasterdatafile", "rastermaskfile",
                                                                "animationframedelay", "animationframedisposal"})

    ''' <summary>
    ''' Loads a document from the specified file.
    ''' </summary>
    ''' <param name="FileName">The file to load from.</param>
    Public Shared Function FromFile(ByVal FileName As String, Optional ByVal ProgressNotifier As ProgressNotifier = Nothing, Optional LoadAnimated As Boolean = False) As NPSDocument
        ' Dispatches on the detected format: NPSD archives, icons, GIFs (when the GIF loader
        ' setting is GifBitmapDecoder), and everything else through LoadFromFile. The NPSD, GIF
        ' and generic branches return Nothing when the supplied notifier reports cancellation.
        ' LoadAnimated forces the animated GIF path; when it is False, a multi-frame GIF is
        ' scanned for animation attributes first.
        Dim FileFormat As NPSImageFormat = GetFormatFromFile(FileName)
        If FileFormat = NPSImageFormat.NPSDocument Then
            Dim doc As New NPSDocument(FileName, ProgressNotifier:=ProgressNotifier)
            Dim finfo As New FileInfo(FileName)
            ' The archive constructor leaves IsReadOnly False, so the file's read-only attribute
            ' is applied afterwards.
            If finfo.IsReadOnly Then doc.IsReadOnly = True
            If ProgressNotifier IsNot Nothing AndAlso ProgressNotifier.IsCanceled Then
                Return Nothing
            Else
                Return doc
            End If
        ElseIf FileFormat = NPSImageFormat.ICO Then
            Dim Frames As List(Of NPSLayer)
            Using ico As New System.Drawing.Icon(FileName)
                Frames = ExternalFileWrappers.GetAllBitmapsFromIcon(ico)
            End Using

            Dim icoinfo As New NPSImageInfo
            icoinfo.Format = NPSImageFormat.ICO
            icoinfo.Loader = NPSImageLoader.IconLoader
            icoinfo.ProgressNotifier = ProgressNotifier

            ' The object initializer runs after the layer constructor's SetDefaults, so it is what
            ' turns frame mode on for icons.
            Return New NPSDocument(Frames, icoinfo, False) With {.FrameMode = True, .SupportsAnimation = False}
        ElseIf FileFormat = NPSImageFormat.GIF AndAlso NPSExtensionsConfig.GetString("FileFormat.GIF.Loader", "GifBitmapDecoder").ToLower = "gifbitmapdecoder" Then
            'Use the GifBitmapDecoder
            mdlDebug.DebMsg("Loading as animated GIF using GifBitmapDecoder", NPSDebugMessageType.PlainText)
            ' The whole file is read into memory, and the stream stays open for the entire Using
            ' block. BitmapCacheOption.None makes the decoder read frame data from the stream
            ' whenever a frame is accessed, including inside the GIF constructor.
            Using ms As New MemoryStream(File.ReadAllBytes(FileName))
                Dim gd As New GifBitmapDecoder(ms, BitmapCreateOptions.PreservePixelFormat Or BitmapCreateOptions.IgnoreImageCache, BitmapCacheOption.None)

                Dim LoadAsTruecolorGif As Boolean = False

                Dim AnimationFound As Boolean

                ' The scan runs only for more than one frame when LoadAnimated is False. A
                ' single-frame GIF goes straight to the still path without setting the truecolor
                ' flag.
                If Not LoadAnimated AndAlso gd.Frames.Count > 1 Then
                    'Detect animation
                    mdlProfiler.NPSProfiler.ResetProfiler()
                    mdlProfiler.NPSProfiler.BeginStep("Scan GIF frames")
                    ' A frame counts as animated at the first delay above 0 or the first nonzero
                    ' disposal value; the If tests the enum as a Boolean. Either one ends the
                    ' scan. The values are reset before each query, so a missing value reads as 0.
                    For i = 0 To gd.Frames.Count - 1
                        Dim frame As BitmapFrame = gd.Frames(i)
                        frame.Freeze()
                        Dim md As BitmapMetadata = CType(frame.Metadata, BitmapMetadata)

                        Dim FrameDelay As Integer
                        Dim FrameDisposal As NPSLayerFrameDisposalMethod

                        Try
                            FrameDelay = 0
                            FrameDelay = CInt(md.GetQuery("/grctlext/Delay")) * 10
                        Catch ex As Exception
                            'No animated attributes
                        End Try

                        If FrameDelay > 0 Then
                            AnimationFound = True
                            mdlDebug.DebMsg("Found frame delay > 0, this is animated", NPSDebugMessageType.PlainText)
                            Exit For
                        End If

                        Try
                            FrameDisposal = NPSLayerFrameDisposalMethod.Default
                            FrameDisposal = CInt(md.GetQuery("/grctlext/Disposal"))
                        Catch ex As Exception
                            'No animated attributes
                        End Try

                        If FrameDisposal Then
                            AnimationFound = True
                            mdlDebug.DebMsg("Found non-default frame disposal, this is animated", NPSDebugMessageType.PlainText)
                            Exit For
                        End If
                    Next

                    ' The NETSCAPE2.0 application block alone also marks the file as animated,
                    ' even if every frame had zero delay and default disposal.
                    Try
                        Const ThisAppExt = "/appext/Application"
                        Dim result As Object = gd.Metadata.GetQuery(ThisAppExt)
                        If result IsNot Nothing AndAlso Text.Encoding.ASCII.GetString(CType(result, Byte())) = "NETSCAPE2.0" Then
                            AnimationFound = True
                        End If
                    Catch ex As Exception

                    End Try
                    mdlProfiler.NPSProfiler.EndStep()
                    mdlProfiler.NPSProfiler.DumpPerfToDebug()

                    ' LoadAsTruecolorGif becomes True only on this path, and it later decides
                    ' whether the single-layer warning is set.
                    If AnimationFound Then
                        LoadAnimated = True
                    Else
                        'Probably a static GIF that was truecolor originally
                        mdlDebug.DebMsg("No animation attributes found, trying to load as truecolor", NPSDebugMessageType.PlainText)
                        LoadAnimated = False
                        LoadAsTruecolorGif = True
                    End If
                End If

                If LoadAnimated Then
                    'Load as animated GIF
                    mdlProfiler.NPSProfiler.BeginStep("Load GIF frames")
                    Dim GifFileFormat As New NPSImageInfo
                    GifFileFormat.Format = NPSImageFormat.GIF
                    GifFileFormat.Loader = NPSImageLoader.GifBitmapDecoder
                    GifFileFormat.ProgressNotifier = ProgressNotifier

                    Dim finfo As New FileInfo(FileName)
                    ' The decoder-based constructor does the frame work; the profiler step times
                    ' it.
                    Dim doc As New NPSDocument(gd, GifFileFormat, finfo.IsReadOnly)

                    mdlProfiler.NPSProfiler.EndStep()
                    mdlProfiler.NPSProfiler.DumpPerfToDebug()
                    If ProgressNotifier IsNot Nothing AndAlso ProgressNotifier.IsCanceled Then
                        Return Nothing
                    Else
                        Return doc
                    End If
                Else
                    'Load as a static GIF
                    Dim tempBitmap As Bitmap = Nothing

                    Dim ImageInfo As New NPSImageInfo
                    Dim fileReadOnly As Boolean
                    ' AttemptTruecolorGif is requested only for multi-frame files. The resulting
                    ' bitmap then goes through the same bitmap constructor as other formats.
                    If gd.Frames.Count > 1 Then ImageInfo.AttemptTruecolorGif = True
                    tempBitmap = mdlFileLoading.LoadFromFile(FileName, ImageInfo, fileReadOnly, True)

                    ImageInfo.ProgressNotifier = ProgressNotifier
                    Dim doc As NPSDocument = New NPSDocument(tempBitmap, ImageInfo, fileReadOnly)

                    If LoadAsTruecolorGif Then
                        ' A single resulting layer sets WarningPossiblyMultiframe, signalling that
                        ' the file had several frames but the document has one layer.
                        If doc.Layers.Count = 1 Then
                            doc.WarningPossiblyMultiframe = True
                        Else
                            Stop
                        End If
                    End If

                    If ProgressNotifier IsNot Nothing AndAlso ProgressNotifier.IsCanceled Then
                        Return Nothing
                    Else
                        Return doc
                    End If
                End If
            End Using
        Else
            ' Any other format is decoded by LoadFromFile into one bitmap plus ImageInfo and
            ' handed to the bitmap constructor, which may still split it into frames.
            Dim ImageSource As Bitmap = Nothing
            Dim fileReadOnly As Boolean

            Dim ImageInfo As New NPSImageInfo
            ImageSource = mdlFileLoading.LoadFromFile(FileName, ImageInfo, fileReadOnly, True)

            ' The notifier is attached only after LoadFromFile returns, so only the constructor's
            ' layer loading can report through it.
            ImageInfo.ProgressNotifier = ProgressNotifier
            Dim doc As New NPSDocument(ImageSource, ImageInfo, fileReadOnly)
            If ProgressNotifier IsNot Nothing AndAlso ProgressNotifier.IsCanceled Then
                Return Nothing
            Else
                Return doc
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Not implemented, will be implemented in a future version of NPS.
    ''' </summary>
    ''' <returns>An empty list.</returns>
    Public Function GetUnsupportedData() As List(Of String)
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Copies the specified bitmap to a new 32-bit ARGB bitmap.
    ''' </summary>
    ''' <param name="Source">The bitmap to copy.</param>
    Private Shared Function BitmapToARGB(ByVal Source As Bitmap) As Bitmap
        ' Drawing through Graphics converts any source pixel format, indexed ones included, into a
        ' new 32 bpp ARGB bitmap of the same size. The source is left untouched.
        Dim tmp As New Bitmap(Source.Width, Source.Height, PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(tmp)
            g.DrawImage(Source, New Rectangle(0, 0, tmp.Width, tmp.Height))
        End Using
        Return tmp
    End Function

    ''' <summary>
    ''' On Mono, libgdiplus's TIFF decoder gives a page premultiplied bytes, though it names them
    ''' straight: they are read as premultiplied into a straight copy. Other images are returned as they are.
    ''' </summary>
    ''' <param name="Page">The decoded image, with its page selected.</param>
    Private Function StraightTiffPage(ByVal Page As Bitmap) As Bitmap
        ' Any format other than TIF, or any run outside Mono, returns Page itself rather than a
        ' copy. On the Mono path, the locked buffer is wrapped as a premultiplied bitmap without
        ' copying, and New Bitmap copies it into a straight-alpha bitmap. That copy must finish
        ' before UnlockBits releases the buffer.
        If ImageInfo.Format <> NPSImageFormat.TIF OrElse Not IsMono() Then Return Page
        Dim bd As BitmapData = Page.LockBits(New Rectangle(0, 0, Page.Width, Page.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Using Premultiplied As New Bitmap(bd.Width, bd.Height, bd.Stride, PixelFormat.Format32bppPArgb, bd.Scan0)
            StraightTiffPage = New Bitmap(Premultiplied)
        End Using
        Page.UnlockBits(bd)
    End Function

    ''' <summary>
    ''' Saves the document to the specified file.
    ''' </summary>
    ''' <param name="FileName">The name of the file to save to.</param>
    Public Sub Save(ByVal FileName As String)
        ' Extensions are compared case-insensitively. Anything but .npsd or .npst is exported flat
        ' through SaveCopy with the document's current ImageInfo.
        If Not Path.GetExtension(FileName).ToLower = ".npsd" AndAlso Not Path.GetExtension(FileName).ToLower = ".npst" Then
            SaveCopy(FileName, ImageInfo)
        Else
            Dim tempGUID As String = Guid.NewGuid.ToString

            'Save an NPSD to a temp folder
            Dim NPSDTempFolder As String = NPSDir("Temp", False, False) & "npsd-" & tempGUID & "\"
            ' The folder is written with LayerFileFormat (Unknown means no override) and with a
            ' thumbnail. It is then zipped using the same loader setting that reading uses.
            SaveNPSDFolder(NPSDTempFolder, NPSImageFormat.Unknown, False)

            'Zip up the NPSD to its final destination
            Dim NPSDLoader As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.Loader", "DotNetZip")

            If NPSDLoader.ToLower = "dotnetzip" Then
                Using zip As New ZipFile
                    zip.AddDirectory(NPSDTempFolder)
                    zip.Save(FileName)
                End Using
            ElseIf NPSDLoader.ToLower = "7zip" Then
                Dim ZA As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.7zPath", "")
                If ZA = "" Then Throw New Exception("NPSD loader 7-zip path was not specified")
                Dim zHelp As New ProcessStartInfo(ZA)
                zHelp.Arguments = "a -tzip " & Chr(34) & FileName & Chr(34) & " " & Chr(34) & NPSDTempFolder & "\*" & Chr(34) & " -r"
                Process.Start(zHelp).WaitForExit()
            Else
                Throw New Exception("Invalid NPSD loader: " & NPSDLoader)
            End If
            ' The temporary folder is removed once zipping has finished.
            Directory.Delete(NPSDTempFolder, True)
        End If


    End Sub
    ''' <summary>
    ''' Writes the unzipped NPSD layout: document.ini, then layers\index\layer.ini with raster, mask
    ''' and palette files, plus the resources folder the loader requires. Path must end with a
    ''' separator. The format version starts at 1.0.0 and is raised according to the features
    ''' actually used, so files without newer features stay readable by older loaders.
    ''' </summary>
    Public Sub SaveNPSDFolder(ByVal Path As String, Optional ByVal OverrideImageDataFormat As NPSImageFormat = NPSImageFormat.Unknown,
                              Optional ByVal Minimal As Boolean = False)

        'Creates Path and subfolders
        System.IO.Directory.CreateDirectory(Path)
        ' Each flag marks one version step: layer opacity or a known blending mode for 1.2.0,
        ' masks or per-layer color modes for 1.3.0, and frame, animation, global color,
        ' transparency or non-grayscale color features for 1.4.0.
        Dim IncreaseFormatVersion As Boolean = False
        Dim IncreaseFormatVersionCompatibility_MaskAndIndexed As Boolean = False
        Dim IncreaseFormatVersionCompatibility_Multiframe As Boolean = False
        System.IO.Directory.CreateDirectory(Path & "layers")
        System.IO.Directory.CreateDirectory(Path & "resources")

        'Save document file
        Dim docfile As New INIFile(Path & "document.ini", True)

        'Metadata
        docfile.WriteString("NPSD.Signature", "$OBSIDIAN$")
        docfile.WriteString("NPSD.FormatVersion", "1.0.0")
        docfile.WriteString("NPSD.CompatibilityFailMessage", "You need NPS Image Editor 3.1 or higher to open this file")

        'Set Meta.Generator if it is not already included
        If Not Me.Metadata.ContainsKey("Generator") Then
            ' The generator entry goes straight into the INI only when Metadata has no Generator
            ' key; otherwise the Metadata loop below writes the stored one.
            docfile.WriteString("Meta.Generator", mdlVersionInfo.GetAppTitle("", True, "") & " " & mdlVersionInfo.GetAppVersion(mdlVersionInfo.VerType.N_Number))
        End If

        'Global options
        If OverrideImageDataFormat = NPSImageFormat.Unknown Then OverrideImageDataFormat = LayerFileFormat
        If OverrideImageDataFormat = NPSImageFormat.Unknown Then
            DebMsg("Unspecified layer file format, defaulting to PNG", NPSDebugMessageType.Warning)
            OverrideImageDataFormat = NPSImageFormat.PNG
        End If
        docfile.WriteString("Document.LayerFileFormat", ImageFormatToString(OverrideImageDataFormat))
        docfile.WriteInteger("Document.ActiveLayer", ActiveLayerIndex)
        ' Each of these flags is written only when True. The loader reads absent keys as False, so
        ' the False state needs no entry.
        If GlobalColorMode Then
            docfile.WriteBoolean("Document.GlobalColorMode", GlobalColorMode)
            IncreaseFormatVersionCompatibility_Multiframe = True
        End If
        If FrameMode Then
            docfile.WriteBoolean("Document.FrameMode", FrameMode)
            IncreaseFormatVersionCompatibility_Multiframe = True
        End If
        If SupportsAnimation Then
            docfile.WriteBoolean("Document.SupportsAnimation", SupportsAnimation)
            IncreaseFormatVersionCompatibility_Multiframe = True
        End If

        If SupportsSemitransparentPalette Then
            docfile.WriteBoolean("Document.SupportsSemitransparentPalette", SupportsSemitransparentPalette)
            IncreaseFormatVersionCompatibility_Multiframe = True
        End If

        ' A color is written whenever it has any alpha. ConvertColor formats it with
        ' NPSColorFormat.Smart, and the loader parses it back with ResolveColor.
        If Me.TransparentBackgroundColor.A > 0 Then
            docfile.WriteString("Document.TransparentBackgroundColor", ConvertColor(Me.TransparentBackgroundColor, NPSColorFormat.Smart))
            IncreaseFormatVersionCompatibility_Multiframe = True
        End If

        For Each kvp As KeyValuePair(Of String, String) In Metadata
            docfile.WriteString("Meta", kvp.Key, kvp.Value)
        Next

        'Save each layer
        For i = 0 To Layers.Count - 1
            Dim l As NPSLayer = Layers.Item(i)

            'Get layer path
            Dim LayerPath As String = Path & "layers\" & ResolvePosition(l) & "\"
            ' Layer folders are named by list index, which the loader sorts numerically to restore
            ' the order.
            System.IO.Directory.CreateDirectory(LayerPath)

            'Create layer.ini
            Dim layerfile As New INIFile(LayerPath & "layer.ini", True)
            layerfile.WriteString("Layer.Type", "Raster")
            layerfile.WriteString("Layer.Name", l.Name)
            layerfile.WriteString("Layer.Location", ScriptableTypeToText(l.Location))
            layerfile.WriteBoolean("Layer.Visible", l.Visible)
            layerfile.WriteBoolean("Layer.Locked", l.Locked)
            layerfile.WriteBoolean("Layer.Outline", l.Outline)
            ' Opacity and blending are written only when they differ from the defaults. An Unknown
            ' blending mode writes the key kept from loading, without raising the format version.
            If Not l.Opacity = 255 Then
                layerfile.WriteInteger("Layer.Opacity", l.Opacity)
                IncreaseFormatVersion = True
            End If
            If Not l.BlendingMode = NPSLayerBlendingMode.Normal Then
                If l.BlendingMode = NPSLayerBlendingMode.Unknown Then
                    'Save unknown blending mode key immediately
                    layerfile.WriteString("Layer.BlendingMode", l.UnknownBlendingModeKey)
                Else
                    layerfile.WriteString("Layer.BlendingMode", ScriptableTypeToText(l.BlendingMode))
                    IncreaseFormatVersion = True
                End If
            End If
            ' In global color mode only the background layer stores its color mode, matching the
            ' loader's warning about per-layer modes. Palette-needing modes also get palette.npl
            ' in the layer folder. Grayscale alone raises the version to 1.3.0; any other
            ' non-truecolor mode raises it to 1.4.0.
            If l.ColorMode <> NPSLayerColorMode.TrueColor AndAlso Not (GlobalColorMode And Not l Is BackgroundLayer) Then
                layerfile.WriteString("Layer.ColorMode", ScriptableTypeToText(l.ColorMode))
                If mdlLayerHelpers.ColorModeNeedsPalette(l.ColorMode) Then
                    Dim palettefilename As String = "palette.npl"
                    layerfile.WriteString("Layer.Palette", palettefilename)
                    SaveColorsToFile(LayerPath & palettefilename, l.Palette)
                End If
                IncreaseFormatVersionCompatibility_MaskAndIndexed = True
                If Not l.ColorMode = NPSLayerColorMode.Grayscale Then IncreaseFormatVersionCompatibility_Multiframe = True
            End If
            ' Only modes other than AlphaChannel are written.
            If Not l.TransparencyMode = NPSLayerTransparencyMode.AlphaChannel Then
                layerfile.WriteString("Layer.TransparencyMode", ScriptableTypeToText(l.TransparencyMode))
                IncreaseFormatVersionCompatibility_Multiframe = True
            End If
            ' Frame delay and disposal are written for every layer, but only when the document
            ' supports animation.
            If SupportsAnimation Then
                layerfile.WriteInteger("Layer.AnimationFrameDelay", l.AnimationFrameDelay)
                layerfile.WriteString("Layer.AnimationFrameDisposal", ScriptableTypeToText(l.AnimationFrameDisposal))
                IncreaseFormatVersionCompatibility_Multiframe = True
            End If
            For Each kvp As KeyValuePair(Of String, String) In l.Metadata
                layerfile.WriteString("Meta", kvp.Key, kvp.Value)
            Next

            'Save raster data
            Dim rasterdatafilename As String = ""
            ' The file name's extension follows the chosen format, e.g. data.png. Any other format
            ' throws before this layer's layer.ini is saved, with earlier layers already on disk.
            If OverrideImageDataFormat = NPSImageFormat.PNG Then
                rasterdatafilename = "data.png"
                SaveImageToFile(l.ImageData, LayerPath & rasterdatafilename, NPSImageFormat.PNG, True)
            ElseIf OverrideImageDataFormat = NPSImageFormat.BMP Then
                rasterdatafilename = "data.bmp"
                SaveImageToFile(l.ImageData, LayerPath & rasterdatafilename, NPSImageFormat.BMP, False)
            ElseIf OverrideImageDataFormat = NPSImageFormat.BitmapRaw Then
                rasterdatafilename = "data.bitmap"
                SaveImageToFile(l.ImageData, LayerPath & rasterdatafilename, NPSImageFormat.BitmapRaw, False)
            Else
                Throw New FormatException("Format " & OverrideImageDataFormat.ToString & " is not supported.")
            End If
            layerfile.WriteString("Layer.RasterDataFile", rasterdatafilename)

            ' MaskEnabled is written only when there is a mask, and the mask uses the same format
            ' as the raster data. PNG and BMP masks go through Image.Save directly.
            If Not l.Mask Is Nothing Then
                layerfile.WriteBoolean("Layer.MaskEnabled", l.MaskEnabled)
                Dim rastermaskfilename As String = ""
                If OverrideImageDataFormat = NPSImageFormat.PNG Then
                    rastermaskfilename = "mask.png"
                    l.Mask.ImageData.Save(LayerPath & rastermaskfilename, ImageFormat.Png)
                ElseIf OverrideImageDataFormat = NPSImageFormat.BMP Then
                    rastermaskfilename = "mask.bmp"
                    l.Mask.ImageData.Save(LayerPath & rastermaskfilename, ImageFormat.Bmp)
                ElseIf OverrideImageDataFormat = NPSImageFormat.BitmapRaw Then
                    rastermaskfilename = "mask.bitmap"
                    SaveImageToFile(l.Mask.ImageData, LayerPath & rastermaskfilename, NPSImageFormat.BitmapRaw, False)
                Else
                    Throw New FormatException("Format " & OverrideImageDataFormat.ToString & " is not supported.")
                End If
                layerfile.WriteString("Layer.RasterMaskFile", rastermaskfilename)
                IncreaseFormatVersionCompatibility_MaskAndIndexed = True
            End If

            ' Each layer.ini is saved as soon as its layer is done, while document.ini waits for
            ' the version decision at the end.
            layerfile.Save(NPSConfigFileFormat.Sectioned, 0)
            layerfile = Nothing
        Next

        ' Minimal suppresses the thumbnail even when SaveThumbnail is set. The thumbnail's
        ' extension is the layer data format's name, and its image is a full flattened render
        ' passed through ResizeImage with 512 by 512.
        If SaveThumbnail AndAlso Not Minimal Then
            Dim thumbnailfile As String = "thumbnail." & ImageFormatToString(OverrideImageDataFormat)
            docfile.WriteString("Document.Thumbnail", thumbnailfile)
            'Generate thumbnail
            Dim ThumbnailImage As Bitmap = GetFlattenedImage()
            SaveImageToFile(ResizeImage(ThumbnailImage, 512, 512, Drawing2D.InterpolationMode.Default, True),
                            Path & thumbnailfile,
                            OverrideImageDataFormat, False)
        End If

        ' These run in rising order, and each overwrites the previous version and message, so the
        ' highest step wins. For example, a layer with a mask plus one at opacity 128 ends at
        ' 1.3.0 with that step's fail message.
        If IncreaseFormatVersion Then
            docfile.WriteString("NPSD.FormatVersion", "1.2.0")
            docfile.WriteString("NPSD.CompatibilityFailMessage", "You need NPS Image Editor 3.4 or higher to open documents with layer blending modes")
        End If
        If IncreaseFormatVersionCompatibility_MaskAndIndexed Then
            docfile.WriteString("NPSD.FormatVersion", "1.3.0")
            docfile.WriteString("NPSD.CompatibilityFailMessage", "You need NPS Image Editor 4.1 or higher to open documents with layer masks or color modes")
        End If
        If IncreaseFormatVersionCompatibility_Multiframe Then
            docfile.WriteString("NPSD.FormatVersion", "1.4.0")
            docfile.WriteString("NPSD.CompatibilityFailMessage", "You need NPS Image Editor 4.2 or higher to open documents with indexed layers, frames, or animation")
        End If

        docfile.Save(NPSConfigFileFormat.Sectioned, 0)
        docfile = Nothing
    End Sub

    ''' <summary>
    ''' Saves a flattened copy of the document to file.
    ''' </summary>
    ''' <param name="FileName">The file name and location.</param>
    ''' <param name="ImageInfo">A NPSImageInfo structure specifying the image information.</param>
    ''' <exception cref="ArgumentException">This operation is not available to .NPSD files.</exception>
    Public Sub SaveCopy(ByVal FileName As String, ByVal ImageInfo As NPSImageInfo)
        ' Exports a file according to the format: animated GIF through one of three encoders,
        ' multi-page TIF, raw bitmap, Obsidian brush sheet, icon, or a single flattened image for
        ' everything else. For brushes it writes into the passed ImageInfo's brush header.
        ' Progress goes through that ImageInfo's notifier, or a throwaway one.
        Dim ProgressNotifier As ProgressNotifier = ImageInfo.ProgressNotifier
        If ProgressNotifier Is Nothing Then ProgressNotifier = New ProgressNotifier

        'Initialize progress notifier
        ProgressNotifier.StatusMessage = "Saving image..."
        ProgressNotifier.ShowProgress = True
        ProgressNotifier.Progress = 0

        ' NPSD output has to go through Save or SaveNPSDFolder, not through this method.
        If ImageInfo.Format = NPSImageFormat.NPSDocument Then Throw New ArgumentException("NPSD format should be saved using SaveNPSDFolder method")
        ' The animated path is taken only when SupportsAnimation is set; a still GIF falls through
        ' to the flattened path at the end. The encoder comes from FileFormat.GIF.Encoder, KGySoft
        ' by default, and unrecognised names use the GdiGifEncoder branch.
        If ImageInfo.Format = NPSImageFormat.GIF AndAlso SupportsAnimation Then
            Dim Method As String = NPSExtensionsConfig.GetString("FileFormat.GIF.Encoder", "KGySoft").ToLower
            If Method = "gifbitmapencoder" Then
                'Save as animated GIF
                Using fs As New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
                    Dim g As New Windows.Media.Imaging.GifBitmapEncoder
                    For i = 0 To Layers.Count - 1
                        Dim l As NPSLayer = Layers(i)
                        ' Each layer is written at its own size as a native indexed frame. Delays
                        ' are stored in hundredths, so 105 ms becomes 10, and the layer location
                        ' becomes the frame offset. This branch neither updates progress nor
                        ' checks cancellation.
                        Dim m As BitmapFrame = BitmapFrame.Create(WPFWrappers.BitmapToSourceGIF(l.GetNativeIndexedImage(False)))

                        Dim md As InPlaceBitmapMetadataWriter = m.CreateInPlaceBitmapMetadataWriter
                        If md IsNot Nothing Then
                            md.SetQuery("/grctlext/Delay", l.AnimationFrameDelay \ 10)
                            md.SetQuery("/grctlext/Disposal", l.AnimationFrameDisposal)
                            md.SetQuery("/imgdesc/Left", l.Location.X)
                            md.SetQuery("/imgdesc/Top", l.Location.Y)
                        Else
                            Stop
                        End If

                        g.Frames.Add(m)
                    Next

                    g.Save(fs)

                    fs.Flush()
                End Using
            ElseIf Method = "kgysoft" Then
                'Save as animated GIF
                Using fs As New System.IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write)
                    ' The background layer's size is the GIF's canvas, and frames are clipped to
                    ' it below. A global palette is set only in global color mode, and only when
                    ' the background has a palette.
                    Dim viewportsize As Size = Layers(0).ImageData.Size
                    Dim g As New KGySoft.Drawing.Imaging.GifEncoder(fs, viewportsize)
                    If GlobalColorMode AndAlso Layers(0).Palette IsNot Nothing Then
                        g.GlobalPalette = New Palette(Layers(0).Palette, Nothing, 128, Nothing)
                    End If
                    ' The GifBitmapDecoder constructor stored the NETSCAPE2.0 count minus one, and
                    ' this writes that value back as the repeat count.
                    g.RepeatCount = AnimationLoopCount

                    For i = 0 To Layers.Count - 1
                        ProgressNotifier.StatusMessage = "Saving layer " & i + 1 & " of " & Layers.Count & "..."
                        If Layers.Count > 1 Then ProgressNotifier.Progress = 100 * (i / (Layers.Count - 1))

                        If ProgressNotifier.IsCanceled Then Exit For

                        Dim l As NPSLayer = Layers(i)
                        Dim lprocessed As Bitmap
                        Dim lpocessedlocation As Point = l.Location
                        ' Only layers crossing the canvas edge are copied and clipped; the others
                        ' are used by reference. For example, a 50x20 layer at (-10, 5) on a 40x40
                        ' canvas intersects as (0, 5, 40, 20). The copy is 40x20, the image is
                        ' drawn at (-10, 0) so its column 10 lands at 0, and the frame offset
                        ' becomes (0, 5).
                        If l.Location.X < 0 OrElse l.Location.Y < 0 OrElse
                            l.Location.X + l.ImageData.Width > viewportsize.Width OrElse
                            l.Location.Y + l.ImageData.Height > viewportsize.Height Then
                            'Need to clip this layer

                            'Assuming a target size of 100x100
                            'current    -11         -11            120          120
                            'intersect   0           0            100          100
                            'result        11          11             20           20
                            Dim rect As Rectangle = Rectangle.Intersect(
                                New Rectangle(l.Location.X, l.Location.Y, l.ImageData.Width, l.ImageData.Height),
                                New Rectangle(0, 0, viewportsize.Width, viewportsize.Height)
                                )
                            rect.X -= l.Location.X
                            rect.Y -= l.Location.Y

                            'Create copy of image and clip
                            lprocessed = New Bitmap(rect.Width, rect.Height)
                            Using g2 As Graphics = Graphics.FromImage(lprocessed)
                                g2.DrawImageUnscaledAndClipped(l.ImageData,
                                                              New Rectangle(New Point(Math.Min(0, l.Location.X), Math.Min(0, l.Location.Y)),
                                                                            l.ImageData.Size))
                            End Using

                            If lpocessedlocation.X < 0 Then lpocessedlocation.X = 0
                            If lpocessedlocation.Y < 0 Then lpocessedlocation.Y = 0
                        Else
                            'Use direct reference
                            lprocessed = l.ImageData
                        End If

                        'Resolve layer color mode
                        Dim processedcolormode As NPSLayerColorMode = l.ColorMode
                        ' In global color mode every frame uses the background's color mode and
                        ' palette. Indexed frames are mapped onto that palette and other indexable
                        ' modes onto their fixed palette. Everything else, TrueColor included, is
                        ' quantized to the web-safe palette.
                        Dim processedpalette As List(Of System.Drawing.Color) = l.Palette
                        If GlobalColorMode Then
                            processedcolormode = Layers(0).ColorMode
                            processedpalette = Layers(0).Palette
                        End If

                        If processedcolormode = NPSLayerColorMode.Indexed Then
                            'Convert image to raw indexed format
                            lprocessed = ToNativeIndexed(lprocessed, processedpalette, False)
                        ElseIf ColorModeCanBeIndexed(processedcolormode) Then
                            'Convert image to raw indexed format
                            lprocessed = ConvertToIndexedNative(lprocessed, processedcolormode, False)
                        Else
                            'Simulate the color mode
                            lprocessed = QuantizeImage(lprocessed, PaletteUtils.GenerateFixedPaletteWebSafe(), False)
                        End If

                        'Write the image
                        Dim disposal As GifGraphicDisposalMethod = l.AnimationFrameDisposal
                        ' The disposal enum is converted by value to KGySoft's type. A failing
                        ' frame shows a message box: OK skips that frame and continues, Cancel
                        ' stops adding frames. Either way the file is flushed with what was
                        ' written.
                        Try
                            g.AddImage(ExternalFileWrappers.GetReadableBitmapData(lprocessed), lpocessedlocation, l.AnimationFrameDelay \ 10, disposal)
                        Catch ex As Exception
                            If MsgBox("Error: " & ex.Message & vbCrLf & vbCrLf &
                                      "Viewport bounds: " & viewportsize.ToString & vbCrLf &
                                      "Location: " & lpocessedlocation.ToString & vbCrLf &
                                      "Size: " & lprocessed.Size.ToString & vbCrLf &
                                      "Combined: " & lpocessedlocation.X + lprocessed.Width & "," & lpocessedlocation.Y + lprocessed.Height,
                                      vbOKCancel Or MsgBoxStyle.Critical, "KGySOFT GIF Encoder") = MsgBoxResult.Cancel Then
                                Exit For
                            End If
                        End Try
                    Next

                    fs.Flush()
                End Using
            Else
                ' This branch uses each layer's own color mode, even in global color mode, and
                ' passes delays to GdiGifEncoder in hundredths.
                Dim frames As New List(Of Bitmap)
                Dim delays As New List(Of Integer)

                For i = 0 To Layers.Count - 1
                    ProgressNotifier.StatusMessage = "Saving layer " & i + 1 & " of " & Layers.Count & "..."
                    If Layers.Count > 1 Then ProgressNotifier.Progress = 100 * (i / (Layers.Count - 1))

                    If ProgressNotifier.IsCanceled Then Exit For

                    Dim l As NPSLayer = Layers(i)
                    Dim lprocessed As Bitmap
                    If l.ColorMode = NPSLayerColorMode.Indexed Then
                        lprocessed = l.GetNativeIndexedImage(False)
                    ElseIf ColorModeCanBeIndexed(l.ColorMode) Then
                        'New path for high color/bitmap indexed formats
                        lprocessed = ConvertToIndexedNative(l.ImageData, l.ColorMode, False)
                    Else
                        'Fallback for Palette/Websafe indexed formats
                        lprocessed = QuantizeImage(l.ImageData, PaletteUtils.GenerateFixedPaletteWebSafe(), False)
                    End If

                    frames.Add(lprocessed)
                    delays.Add(l.AnimationFrameDelay \ 10)
                Next
                GdiGifEncoder.EncodeGif(FileName, frames, delays)
            End If
        ElseIf ImageInfo.Format = NPSImageFormat.TIF AndAlso Layers.Count > 1 Then
            'Save as multi-page TIF
            Dim pagedata As New List(Of Bitmap)
            ' Multi-page TIF; single-layer TIFs use the flattened path instead. In global color
            ' mode, indexed pages are re-indexed onto the background palette, and other indexable
            ' pages use the background's mode; otherwise each layer uses its own mode. Layers with
            ' a non-indexable mode go in unchanged, and layer locations are not applied.
            For Each l As NPSLayer In Layers
                If l.ColorMode = NPSLayerColorMode.Indexed Then
                    If GlobalColorMode Then
                        'This will make sure all pages fit within the file-level palette
                        pagedata.Add(ToNativeIndexed(l.ImageDataFast, Layers(0).Palette, False))
                    Else
                        pagedata.Add(l.GetNativeIndexedImage(False))
                    End If
                Else
                    If GlobalColorMode AndAlso ColorModeCanBeIndexed(Layers(0).ColorMode) Then
                        pagedata.Add(ConvertToIndexedNative(l.ImageData, Layers(0).ColorMode, False))
                    ElseIf Not GlobalColorMode AndAlso ColorModeCanBeIndexed(l.ColorMode) Then
                        pagedata.Add(ConvertToIndexedNative(l.ImageData, l.ColorMode, False))
                    Else
                        'Otherwise, just add the layer as-is
                        pagedata.Add(l.ImageData)
                    End If
                End If
            Next
            ExternalFileWrappers.SaveMultiPageTIF(pagedata, FileName)
        ElseIf ImageInfo.Format = NPSImageFormat.BitmapRaw Then
            'Save raw data
            SaveImageToFile(GetFlattenedImage(), FileName, ImageInfo, False)
        ElseIf ImageInfo.Format = NPSImageFormat.ObsidianBrush Then
            'Flatten image
            Dim i As Bitmap
            ' Several layers become a vertical strip, one background-tile high per layer, with
            ' each layer drawn at its location inside its tile. For example, three 32x32 layers
            ' give a 32x96 sheet, and layer 2 is drawn from y = 64 + Location.Y. Indexed layers
            ' are turned back into colors first, and the header then records the tile count, the
            ' tile height and at least sequential animation.
            If Layers.Count > 1 Then
                'Create expanded canvas of layers
                i = New Bitmap(Layers(0).Size.Width, Layers(0).Size.Height * Layers.Count)
                Using g As Graphics = Graphics.FromImage(i)
                    For b = 0 To Layers.Count - 1
                        Dim BrushLayerData As Bitmap = Layers(b).ImageData

                        If GlobalColorMode AndAlso Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
                            'Depalettize to global palette
                            BrushLayerData = FromIndexedInternal(Layers(b).ImageDataFast, Layers(0).Palette, True).ImageData
                        ElseIf Layers(b).ColorMode = NPSLayerColorMode.Indexed Then
                            'Depalettize to local palette
                            BrushLayerData = FromIndexedInternal(Layers(b).ImageDataFast, Layers(b).Palette, True).ImageData
                        End If

                        g.DrawImageUnscaled(BrushLayerData, New Point(Layers(b).Location.X, b * Layers(0).Size.Height + Layers(b).Location.Y))
                    Next
                End Using

                If ImageInfo.BrushInfoHeader.AnimationMode = NPSBrushAnimationMode.None Then ImageInfo.BrushInfoHeader.AnimationMode = NPSBrushAnimationMode.Sequential
                ImageInfo.BrushInfoHeader.TileCount = Layers.Count
                ImageInfo.BrushInfoHeader.TileHeight = Layers(0).Size.Height
            Else
                'Handle single-frame brush
                i = GetFlattenedImage()
                ' A single layer is flattened and recorded as non-animated.
                ImageInfo.BrushInfoHeader.AnimationMode = NPSBrushAnimationMode.None
            End If

            ' Mirrors the bitmap constructor, which copies these header fields into Metadata on
            ' load.
            If Metadata.ContainsKey("Title") Then ImageInfo.BrushInfoHeader.BrushName = Metadata("Title")
            If Metadata.ContainsKey("Author") Then ImageInfo.BrushInfoHeader.BrushAuthor = Metadata("Author")
            If Metadata.ContainsKey("Version") Then ImageInfo.BrushInfoHeader.BrushVersion = Metadata("Version")
            ' Brush color mode 0 converts the sheet to grayscale before saving.
            If CByte(ImageInfo.BrushInfoHeader.ColorMode) = 0 Then i = ToGrayscale(i)
            SaveImageToFile(i, FileName, ImageInfo, False)
        ElseIf ImageInfo.Format = NPSImageFormat.ICO Then
            ExternalFileWrappers.SaveIcon(Layers, GlobalColorMode, FileName)
        Else
            'Flatten image
            Dim i As Bitmap = Nothing
            ' The background layer's mode, palette, quantizer and lookup drive conversion of the
            ' single flattened image. Multiple layers without global color mode are always saved
            ' as TrueColor.
            Dim processedcolormode As NPSLayerColorMode = Layers(0).ColorMode
            Dim processedpalette As List(Of Color) = Layers(0).Palette
            Dim processedquantizer As PaletteQuantizer = Layers(0).PaletteQuantizer
            Dim processedpaletteindex As Dictionary(Of Integer, Integer) = Layers(0).PaletteIndex

            '*Index color GIFs are raw rather than translated
            Dim IsGIF As Boolean = (ImageInfo.Format = NPSImageFormat.GIF)
            ' A single indexed layer is written straight from its native indexed form, without
            ' flattening.
            If Layers.Count = 1 Then
                'Special path for single layer
                'Don't need to waste time flattening it, so add some speed
                If Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
                    i = Layers(0).GetNativeIndexedImage(IsGIF)
                Else
                    i = GetFlattenedImage(ClipRectangle:=Nothing, Range:=NPSLayerRange.TargetLayerAndBelow, TargetLayer:=Layers(0),
                                          PrerenderedTargetLayer:=Nothing, ParamColor:=Nothing, PrerenderedTargetLayerMask:=Nothing)
                End If
            Else
                'Multilayer
                If GlobalColorMode Then
                    ' Global indexed documents are flattened with IndexedRaw and then packed into
                    ' a native indexed bitmap using the background palette.
                    If Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
                        'Reindex to global pal
                        i = GetFlattenedImage(IndexedRaw:=True)

                        i = ToNativeIndexed(New FastBitmap(i), processedpalette, IsGIF)
                    Else
                        'Truecolor
                        i = GetFlattenedImage()
                    End If
                Else
                    'Convert to truecolor
                    processedcolormode = NPSLayerColorMode.TrueColor
                    i = Me.GetFlattenedImage()
                End If
            End If

            'Convert highcolor
            If (i.PixelFormat And PixelFormat.Indexed) = 0 Then
                If processedcolormode = NPSLayerColorMode.HighColor Then
                    i = i.Clone(New Rectangle(0, 0, i.Width, i.Height), PixelFormat.Format16bppRgb565)
                ElseIf ColorModeCanBeIndexed(processedcolormode) Then
                    i = ToNativeIndexed(ConvertToIndexed(New FastBitmap(i), processedcolormode, processedpalette, processedquantizer, processedpaletteindex), processedpalette, IsGIF)
                End If
            End If

            If Not i Is Nothing Then
                'If the image format does not support transparency and the background
                'is clear, add a proper background color
                Using tmp As Bitmap = New Bitmap(i)
                    ' Only an opaque background color is painted, and only for formats without
                    ' transparency. A copy of the image is drawn over a clear fill of that color,
                    ' so semitransparent pixels are composited onto it.
                    If Not FormatSupportsTransparency(ImageInfo.Format) AndAlso Me.TransparentBackgroundColor.A = 255 Then
                        Using g2 As Graphics = Graphics.FromImage(i)
                            g2.Clear(Me.TransparentBackgroundColor)
                            g2.DrawImageUnscaled(tmp, New Point(0, 0))
                        End Using
                    End If
                End Using

                'Save image
                SaveImageToFile(i, FileName, ImageInfo, False)
            End If
        End If

        ProgressNotifier.ShowProgress = False
    End Sub

    ''' <summary>
    ''' Checks whether the flattened image contains transparent regions.
    ''' </summary>
    ''' <returns>True if the flattened image contains transparent regions.</returns>
    Public Function HasTransparency() As Boolean
        ' Flattens with the current renderer on every call, so each call costs a full render.
        Return ContainsTransparency(GetFlattenedImage())
    End Function

    ''' <summary>
    ''' The fixed palette of a colour mode that can be indexed; Palette and Indexed use their own.
    ''' </summary>
    Private Shared Function GetColorModePalette(ColorMode As NPSLayerColorMode, Palette As List(Of Color)) As List(Of Color)
        ' Grayscale, Bitmap and WebSafe always get their fixed palette. Any other mode uses the
        ' given palette, or the web-safe one when it is Nothing.
        Select Case ColorMode
            Case NPSLayerColorMode.Grayscale
                Return PaletteUtils.GenerateFixedPaletteGrayscale()
            Case NPSLayerColorMode.Bitmap
                Return PaletteUtils.GenerateFixedPaletteMonochrome()
            Case NPSLayerColorMode.WebSafe
                Return PaletteUtils.GenerateFixedPaletteWebSafe()
            Case Else
                If Palette IsNot Nothing Then Return Palette
                Return PaletteUtils.GenerateFixedPaletteWebSafe()
        End Select
    End Function

    ''' <summary>
    ''' Internal indexed image of a colour image in the given colour mode. Palette is set to the
    ''' palette the indices refer to.
    ''' </summary>
    Private Shared Function ConvertToIndexed(Source As FastBitmap, ColorMode As NPSLayerColorMode, ByRef Palette As List(Of Color),
                                             Quantizer As PaletteQuantizer, PaletteIndex As Dictionary(Of Integer, Integer)) As FastBitmap
        ' The caller's quantizer and lookup are reused only when the chosen palette is the very
        ' same list object as Palette, which means a mode outside the three fixed ones, with a
        ' palette supplied. Otherwise a fresh quantizer is built and the lookup dropped. Only
        ' Palette is passed back, so the caller learns which palette the indices refer to.
        Dim pal As List(Of Color) = GetColorModePalette(ColorMode, Palette)
        If Quantizer Is Nothing OrElse pal IsNot Palette Then
            Quantizer = New PaletteQuantizer(pal)
            PaletteIndex = Nothing
        End If
        Palette = pal
        Return ToIndexedInternal(Source, Quantizer, PaletteIndex, True, False)
    End Function

    ''' <summary>
    ''' An 8 bpp indexed bitmap of the image in the fixed palette of the colour mode.
    ''' </summary>
    Private Shared Function ConvertToIndexedNative(Source As Bitmap, ColorMode As NPSLayerColorMode, Force256 As Boolean) As Bitmap
        ' Passing Nothing means Palette and Indexed modes also fall back to the web-safe palette
        ' here. A new quantizer is built on every call.
        Dim Palette As List(Of Color) = GetColorModePalette(ColorMode, Nothing)
        Return ToNativeIndexed(ToIndexedInternal(New FastBitmap(Source), New PaletteQuantizer(Palette), Nothing, True, False), Palette, Force256)
    End Function

    ''' <summary>
    ''' Checks if the document is "eligible" for resave as indexed color
    ''' </summary>
    ''' <returns>True if a document can save as indexed PNG</returns>
    Public Function CanSaveAsIndexed(Optional IncludePerLayer As Boolean = False) As Boolean
        ' True when a single layer has an indexable mode, or when global color mode uses an
        ' indexable background mode. With IncludePerLayer it is also True when every layer has an
        ' indexable mode and LayerIsSimpleBlending accepts every layer.
        If Layers.Count = 1 AndAlso mdlLayerHelpers.ColorModeCanBeIndexed(Layers(0).ColorMode) Then
            'Allow unflattened saving only for single layer images
            Return True
        ElseIf GlobalColorMode AndAlso ColorModeCanBeIndexed(Layers(0).ColorMode) Then
            'Global color mode only will flatten
            Return True
        ElseIf IncludePerLayer Then
            'If IncludePerLayer is specified, also handle the case where every layer is using
            'a nonalpha-backable color mode
            For Each l As NPSLayer In Layers
                If Not mdlLayerHelpers.ColorModeCanBeIndexed(l.ColorMode) Then Return False
                If Not mdlLayerHelpers.LayerIsSimpleBlending(l, False, True) Then Return False
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Determines if the document has one or more hidden layers.
    ''' </summary>
    ''' <returns>True if one or more layers are hidden, or false otherwise.</returns>
    Public Function HasHiddenLayers() As Boolean
        For Each l As NPSLayer In Layers
            If Not l.Visible Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gets whether the NPS document has more than one layer.
    ''' </summary>
    Public ReadOnly Property HasMultipleLayers As Boolean
        Get
            Return Layers.Count > 1
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the document size.
    ''' </summary>
    ''' <returns>A Size structure containing the height and width of the image.</returns>
    Public ReadOnly Property Size As Size
        Get
            ' The background layer's image size is the document size; other layers may be smaller
            ' or extend past it. Returns 0x0 when Layers is Nothing or empty.
            If Layers IsNot Nothing AndAlso Layers.Count >= 1 Then
                Return Layers(0).ImageData.Size
            Else
                Return New Size(0, 0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets a default layer display name from a numeric index in 
    ''' Layers.
    ''' </summary>
    ''' <param name="index">The index in Layers of the layer for which to
    ''' get the display name.</param>
    ''' <returns>The default display name.</returns>
    Public Function GetDefaultLayerDisplayName(index As Integer) As String
        ' The index is used as given, zero-based: the third layer is named Layer 2, or Frame 2 in
        ' frame mode.
        If FrameMode Then
            Return "Frame " & index
        Else
            Return "Layer " & index
        End If
    End Function

    ''' <summary>
    ''' Adds a blank layer to the document with the specified resolution.
    ''' </summary>
    ''' <param name="Width">Width of the layer.</param>
    ''' <param name="Height">Height of the layer.</param>
    ''' <param name="Location">Location of the layer.</param>
    ''' <param name="Name">Name of the Layer.</param>
    ''' <returns>A reference to the newly-added layer.</returns>
    Public Function AddLayer(ByVal Width As Integer, ByVal Height As Integer, Optional ByVal Location As Point = Nothing, Optional ByVal Name As String = "") As NPSLayer
        ' The layer is added at the top before it is named, so ResolvePosition returns its final
        ' index. The default Location is (0, 0).
        Dim l As New NPSLayer(Width, Height)
        l.Location = Location
        l.Name = Name

        Layers.Add(l)

        If l.Name = "" Then l.Name = GetDefaultLayerDisplayName(ResolvePosition(l))

        Return l
    End Function
    ''' <summary>
    ''' Adds the specified layer to the document.
    ''' </summary>
    ''' <param name="ImageData">The image used to generate a new layer.</param>
    ''' <returns>A reference to the newly-added layer.</returns>
    Public Function AddLayer(ByVal ImageData As Bitmap, Optional Location As Point = Nothing, Optional ByVal IsRawIndexed As Boolean = False, Optional Name As String = "") As NPSLayer
        ' In global color mode the new image is brought in line with the background. Non-indexed
        ' data is indexed with the background's quantizer; indexed data is turned back into colors
        ' when the background is not indexed; indexed data with a different palette is decoded and
        ' re-indexed onto the background palette. IsRawIndexed skips all of this, and Layers(0)
        ' must exist when global color mode is on.
        Dim l As New NPSLayer(ImageData)

        If GlobalColorMode AndAlso Not IsRawIndexed Then
            If Layers(0).ColorMode = NPSLayerColorMode.Indexed AndAlso Not l.ColorMode = NPSLayerColorMode.Indexed Then
                l.ImageData = ToIndexedInternal(l.ImageDataFast, Layers(0).PaletteQuantizer, Layers(0).PaletteIndex, True, True).ImageData
            ElseIf Not Layers(0).ColorMode = NPSLayerColorMode.Indexed AndAlso l.ColorMode = NPSLayerColorMode.Indexed Then
                l.ImageData = FromIndexedInternal(l.ImageDataFast, l.Palette, True).ImageData
            ElseIf Layers(0).ColorMode = NPSLayerColorMode.Indexed AndAlso l.ColorMode = NPSLayerColorMode.Indexed Then
                If Not l.Palette.SequenceEqual(Layers(0).Palette) Then
                    Dim d As FastBitmap = FromIndexedInternal(l.ImageDataFast, l.Palette, True)
                    l.ImageData = ToIndexedInternal(d, Layers(0).PaletteQuantizer, Layers(0).PaletteIndex, True, True).ImageData
                End If
            End If
        End If

        l.Location = Location
        l.Name = Name

        Layers.Add(l)
        If l.Name = "" Then l.Name = GetDefaultLayerDisplayName(ResolvePosition(l))

        Return l
    End Function
    ''' <summary>
    ''' Creates a copy of an existing layer.
    ''' </summary>
    ''' <param name="Source">The layer to copy.</param>
    ''' <param name="NoInsert">Does not insert the layer.</param>
    ''' <returns>A new layer that was inserted directly above the source layer.</returns>
    Public Function DuplicateLayer(ByVal Source As NPSLayer, Optional ByVal NoInsert As Boolean = False) As NPSLayer
        ' The copy takes the source's name, Background for an unnamed background, or the default
        ' name, followed by the copy suffix; an unnamed layer at index 2 gives "Layer 2 copy". It
        ' is inserted directly above the source. A source not in Layers resolves to -1, which puts
        ' the copy at index 0. With NoInsert the copy is returned unattached.
        Dim l As New NPSLayer(Source)

        If Not Source.Name = "" Then
            l.Name = Source.Name
        ElseIf Source.Equals(BackgroundLayer) Then
            l.Name = "Background"
        Else
            l.Name = GetDefaultLayerDisplayName(Layers.IndexOf(Source))
        End If
        l.Name &= " copy"

        If Not NoInsert Then Layers.Insert(ResolvePosition(Source) + 1, l)
        Return l
    End Function
    ''' <summary>
    ''' Moves the specified layer to the specified position.
    ''' </summary>
    ''' <param name="Source">The layer to move.</param>
    ''' <param name="Position">The position to move it to.</param>
    Public Sub MoveLayerTo(ByVal Source As NPSLayer, ByVal Position As Integer)
        ' Position is an index after removal: in [A, B, C], moving A to 2 gives [B, C, A].
        Layers.Remove(Source)
        Layers.Insert(Position, Source)
    End Sub
    ''' <summary>
    ''' Merges a layer with the layer below it.
    ''' </summary>
    ''' <param name="Source">The layer to merge down.</param>
    ''' <returns>The new layer that was created from the merged layers.</returns>
    Public Function MergeDown(ByVal Source As NPSLayer) As NPSLayer
        ' The background cannot be merged down, so it is returned unchanged and nothing is
        ' removed.
        If Source.Equals(BackgroundLayer) Then
            'Cannot merge the bottom frame in a multiframe document
            'or the background layer
            Return BackgroundLayer
        End If

        ' The result covers the union of both layers' rectangles and is rendered with
        ' MergeTargetDownOne, so only these two layers contribute. For example, a 100x100 lower
        ' layer at (0, 0) and a 100x100 source at (50, 50) give a 150x150 image. The new layer
        ' keeps the lower layer's name and visibility, but a merged background stays unnamed, so
        ' it shows as Background again.
        Dim below As NPSLayer = Layers(ResolvePosition(Source) - 1)

        'Gets bounding rectangle of Layers
        Dim ThisBounds As Rectangle = Rectangle.Union(New Rectangle(Source.Location, Source.ImageData.Size),
                                                      New Rectangle(below.Location, below.ImageData.Size))

        'Generate image to display
        Dim img As Bitmap = GetFlattenedImage(
            ClipRectangle:=New Rectangle(below.Location.X - ThisBounds.X, below.Location.Y - ThisBounds.Y, ThisBounds.Width, ThisBounds.Height),
            Range:=NPSLayerRange.MergeTargetDownOne,
            TargetLayer:=Source
            )

        'Create new layer
        Dim l As New NPSLayer(img)
        l.Name = below.Name
        If below Is BackgroundLayer Then l.Name = ""
        l.Visible = below.Visible

        'Remove top layer, then make the new layer replace the bottom layer
        Layers.Insert(ResolvePosition(below), l)
        ' After the new layer is inserted at the lower layer's index, both originals are removed,
        ' so the merged layer ends at that index: merging C in [A, B, C] gives [A, merged].
        Layers.Remove(Source)
        Layers.Remove(below)

        'Return new layer
        Return l
    End Function
    ''' <summary>
    ''' Removes the specified layer from the image.
    ''' </summary>
    ''' <param name="l">The layer to delete.</param>
    Public Sub DeleteLayer(ByVal l As NPSLayer)
        ' Removes the first occurrence without disposing the layer, so InsertLayer can restore it
        ' later.
        Layers.Remove(l)
    End Sub

    ''' <summary>
    ''' Inserts the specified layer at the specified position, typically used
    ''' to restore a deleted layer.
    ''' </summary>
    ''' <param name="Source">The layer to insert.</param>
    ''' <param name="Position">The position to insert it at.</param>
    Public Sub InsertLayer(ByVal Source As NPSLayer, ByVal Position As Integer)
        ' Position is the index the layer will have; to restore a deleted layer, use the index it
        ' had before DeleteLayer.
        Layers.Insert(Position, Source)
    End Sub

    ''' <summary>
    ''' Returns the layer containing the specified point, or Nothing if no layer
    ''' contains the point.
    ''' </summary>
    ''' <param name="Point">The point to test.</param>
    ''' <returns>The layer containing the point.</returns>
    Public Function HitTest(ByVal Point As Point) As NPSLayer
        ' Walks from the top layer down, so the topmost visible layer under the point wins. With a
        ' mask in use, the mask pixel at the point's offset inside the layer must have green above
        ' 128; exactly 128 does not count. A layer that fails the mask test lets lower layers be
        ' tried.
        For i = Layers.Count - 1 To 0 Step -1
            Dim l As NPSLayer = Layers(i)
            If l.Visible Then
                If l.Rectangle.Contains(Point) Then
                    If l.UseMask Then
                        'Read mask pixel
                        If l.Mask.GetPixel(Point.X - l.Rectangle.X, Point.Y - l.Rectangle.Y).G > 128 Then
                            Return l
                        End If
                    Else
                        Return l
                    End If
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the zero-based index of the given layer, or -1 if the layer is not present.
    ''' </summary>
    ''' <param name="l">The layer whose index is to be resolved.</param>
    ''' <returns>The zero-based index of l in Layers.</returns>
    Public Function ResolvePosition(ByVal l As NPSLayer) As Integer
        ' Returns -1 for a layer not in Layers. Callers such as DuplicateLayer and MergeDown use
        ' the result directly as an index.
        If Not Layers.Contains(l) Then
            Return -1
        Else
            Return Layers.IndexOf(l)
        End If
    End Function
    ''' <summary>
    ''' Returns the layer at the given zero-based position index,
    ''' or Nothing if the index is not resolvable.
    ''' </summary>
    ''' <param name="pos">The zero-based position index to resolve.</param>
    ''' <returns>The layer at the specified position</returns>
    Public Function ResolveLayer(ByVal pos As Integer) As NPSLayer
        ' Out-of-range positions, including negative ones, give Nothing instead of throwing.
        If pos >= 0 AndAlso pos < Layers.Count Then
            Return Layers(pos)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Given a layer, returns the name to be displayed to the user.
    ''' </summary>
    ''' <param name="Layer">The layer to get the display name for.</param>
    ''' <returns>The display name of the layer.</returns>
    Public Function GetLayerDisplayName(ByVal Layer As NPSLayer) As String
        ' Uses the layer's name first, then Background for the unnamed layer at index 0, then the
        ' zero-based default name.
        If Not Layer.Name = "" Then
            Return Layer.Name
        ElseIf Layer Is BackgroundLayer Then
            Return "Background"
        Else
            Return GetDefaultLayerDisplayName(ResolvePosition(Layer))
        End If
    End Function

    ''' <summary>
    ''' Gets the flattened image (image data only) of the document or the specified section of the document.
    ''' </summary>
    ''' <param name="ClipRectangle">The rectangular clipping region to flatten, or Nothing if the entire document is to be flattened.</param>
    ''' <param name="Range">The layers, relative to the specified TargetLayer on which to perform flattening.</param>
    ''' <param name="TargetLayer">The layer on which the range specified by Range is relative to. Must not be Nothing if the specified Range is not NPSLayerRange.All.</param>
    ''' <param name="PrerenderedTargetLayer">The mask to use for the TargetLayer instead of its internal mask. Used for rendering flicker-free brushstrokes.</param>
    ''' <param name="ParamColor">The color to use for parametric brushes. Used to flatten parametric layers. Ignored if set to Nothing.</param>
    ''' <returns>The flattened bitmap image.</returns>
    Public Function GetFlattenedImage(Optional ByVal ClipRectangle As Rectangle = Nothing,
                                      Optional ByVal Range As NPSLayerRange = NPSLayerRange.All,
                                      Optional ByVal TargetLayer As NPSLayer = Nothing,
                                      Optional ByVal PrerenderedTargetLayer As FastBitmap = Nothing,
                                      Optional ByVal ParamColor As Color = Nothing,
                                      Optional ByVal PrerenderedTargetLayerMask As FastBitmap = Nothing,
                                      Optional ByVal IndexedRaw As Boolean = False,
                                      Optional ByVal VisibleOverride As List(Of Boolean) = Nothing) As Bitmap

        Dim res As Bitmap
        ' The renderer comes from the Layers.Renderer setting, NPS by default. DotNet forwards
        ' only the clip, range, target and prerendered layer. NPSUnmanaged passes Pointers as
        ' True, which GetFlattenedImageV rejects with an exception.
        Select Case NPSSettings.ReadSetting(Of NPSLayerRenderer)("Layers.Renderer", NPSLayerRenderer.NPS)
            Case NPSLayerRenderer.DotNet
                res = GetFlattenedImageA(ClipRectangle, Range, TargetLayer, PrerenderedTargetLayer, Nothing)
            Case NPSLayerRenderer.NPS
                res = GetFlattenedImageV(ClipRectangle, Range, TargetLayer, False, PrerenderedTargetLayer, ParamColor, PrerenderedTargetLayerMask, IndexedRaw, VisibleOverride)
            Case NPSLayerRenderer.NPSUnmanaged
                res = GetFlattenedImageV(ClipRectangle, Range, TargetLayer, True, Nothing, Nothing, Nothing, False, Nothing)
            Case Else
                Throw New Exception("Invalid layer renderer specified")
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Gets the flattened image (image data only) of the document or the specified section of the document.
    ''' </summary>
    ''' <param name="ClipRectangle">The rectangular clipping region to flatten, or Nothing if the entire document is to be flattened.</param>
    ''' <param name="Range">The layers, relative to the specified TargetLayer on which to perform flattening.</param>
    ''' <param name="TargetLayer">The layer on which the range specified by Range is relative to. Must not be Nothing if the specified Range is not NPSLayerRange.All.</param>
    ''' <param name="PrerenderedTargetLayer">The mask to use for the TargetLayer instead of its internal mask. Used for rendering flicker-free brushstrokes.</param>
    ''' <returns>The flattened bitmap image.</returns>
    Public Function GetFlattenedImageA(Optional ByVal ClipRectangle As Rectangle = Nothing,
                                       Optional ByVal Range As NPSLayerRange = NPSLayerRange.All,
                                       Optional ByVal TargetLayer As NPSLayer = Nothing,
                                       Optional ByVal PrerenderedTargetLayer As FastBitmap = Nothing,
                                       Optional ByVal VisibleOverride As List(Of Boolean) = Nothing) As Bitmap

        If Not Range = NPSLayerRange.All AndAlso TargetLayer Is Nothing Then Throw New ArgumentException("If a layer range other than NPSLayerRange.All is specified, you must also specify TargetLayer")

        'Special path: if there's only 1 layer, we don't need to flatten
        If Layers.Count = 1 And ClipRectangle = Nothing Then
            ' A single layer with no clip is returned as the layer's own bitmap, not a copy.
            ' ClipRectangle = Nothing compares against the empty rectangle.
            If Range = NPSLayerRange.All Or Range = NPSLayerRange.TargetLayerAndBelow OrElse Range = NPSLayerRange.TargetLayerAndAbove Then
                Return Layers(0).ImageData
            End If
        End If

        'Initialize image
        Dim img As Bitmap
        If ClipRectangle = Nothing Then
            img = New Bitmap(Size.Width, Size.Height)
        Else
            img = New Bitmap(ClipRectangle.Width, ClipRectangle.Height)
        End If

        Using g As Graphics = Graphics.FromImage(img)
            'Generate flattened image
            Dim HitTargetLayer As Boolean = False
            ' HitTargetLayer becomes True when the loop reaches TargetLayer, before the range
            ' test. BelowTargetLayer therefore leaves out the target itself; TargetLayerAndBelow
            ' adds it back through the second clause below; TargetLayerAndAbove and
            ' AboveTargetLayer draw every later layer through the third.
            For i = 0 To Layers.Count - 1
                Dim l As NPSLayer = Layers(i)
                Dim LayerVisible As Boolean = l.Visible
                If Not VisibleOverride Is Nothing Then LayerVisible = VisibleOverride(i)
                If l.Equals(TargetLayer) Then
                    HitTargetLayer = True

                    'Replace mask with rendered version if it exists
                    If LayerVisible AndAlso Not PrerenderedTargetLayer Is Nothing Then
                        ' A prerendered target replaces the layer's own pixels and is drawn over
                        ' the whole output rectangle, not at the layer's location.
                        g.DrawImage(PrerenderedTargetLayer.ImageData, New Rectangle(0, 0, img.Width, img.Height), New Rectangle(0, 0, img.Width, img.Height), GraphicsUnit.Pixel)
                        Continue For
                    End If
                End If
                If LayerVisible Then
                    Dim DrawLayer As Boolean
                    Select Case Range
                        Case NPSLayerRange.All
                            'Render everything
                            DrawLayer = True
                        Case NPSLayerRange.BelowTargetLayer, NPSLayerRange.TargetLayerAndBelow
                            'Layers below the target layer are always rendered
                            DrawLayer = Not HitTargetLayer
                        Case Else
                            DrawLayer = False
                    End Select

                    If Not DrawLayer AndAlso
                        Not ((Range = NPSLayerRange.TargetLayerAndBelow OrElse Range = NPSLayerRange.TargetLayerAndAbove) AndAlso l.Equals(TargetLayer)) AndAlso
                        Not ((Range = NPSLayerRange.TargetLayerAndAbove OrElse Range = NPSLayerRange.AboveTargetLayer) AndAlso (HitTargetLayer AndAlso Not l.Equals(TargetLayer))) Then
                        Continue For
                    End If

                    If ClipRectangle = Nothing Then
                        'Just use a simple draw for the whole layer
                        g.DrawImageUnscaled(l.ImageData, l.Location)
                    Else
                        ' With a clip, the layer is drawn so that the document point
                        ' ClipRectangle.Location lands at (0, 0). For example, a clip at (10, 10)
                        ' over a layer at (4, 0) reads the layer from (6, 10).
                        Dim Bounds As New Rectangle(l.Location, l.ImageData.Size)
                        If ClipRectangle.IntersectsWith(Bounds) Then
                            Bounds.Intersect(ClipRectangle)

                            'Draw clipped layer portion
                            g.DrawImage(l.ImageData, New Rectangle(New Point(0, 0), ClipRectangle.Size), New Rectangle(ClipRectangle.X - l.Location.X, ClipRectangle.Y - l.Location.Y, ClipRectangle.Width, ClipRectangle.Height), GraphicsUnit.Pixel)
                        End If
                    End If
                End If
            Next
        End Using

        'Return flattened image
        Return img
    End Function


    ''' <summary>
    ''' Gets the flattened image (image data only) of the document or the specified section of the document.
    ''' </summary>
    ''' <param name="ClipRectangle">The rectangular clipping region to flatten, or Nothing if the entire document is to be flattened.</param>
    ''' <param name="Range">The layers, relative to the specified TargetLayer on which to perform flattening.</param>
    ''' <param name="TargetLayer">The layer on which the range specified by Range is relative to. Must not be Nothing if the specified Range is not NPSLayerRange.All.</param>
    ''' <param name="PrerenderedTargetLayer">The mask to use for the TargetLayer instead of its internal mask. Used for rendering flicker-free brushstrokes.</param>
    ''' <param name="ParamColor">The color to use for parametric brushes. Used to flatten parametric layers.</param>
    ''' <returns>The flattened bitmap image.</returns>
    Public Function GetFlattenedImageV(Optional ByVal ClipRectangle As Rectangle = Nothing,
                                       Optional ByVal Range As NPSLayerRange = NPSLayerRange.All,
                                       Optional ByVal TargetLayer As NPSLayer = Nothing,
                                       Optional ByVal Pointers As Boolean = False,
                                       Optional ByVal PrerenderedTargetLayer As FastBitmap = Nothing,
                                       Optional ByVal ParamColor As Color = Nothing,
                                       Optional ByVal PrerenderedTargetLayerMask As FastBitmap = Nothing,
                                       Optional ByVal IndexedRaw As Boolean = False,
                                       Optional ByVal VisibleOverride As List(Of Boolean) = Nothing) As Bitmap

        'Require a proper range specification
        If Not Range = NPSLayerRange.All AndAlso TargetLayer Is Nothing Then Throw New ArgumentException("If a layer range other than NPSLayerRange.All is specified, you must also specify TargetLayer")

        ' Pointers set to True is refused before any work is done.
        If Pointers Then Throw New Exception("Unmanaged rendering is not supported on this platform. Please set the renderer to NPS or DotNet.")

        'Special path: if a single truecolor layer covers the entire image and there is no clipping region, rendering is unnecessary
        If Layers.Count = 1 AndAlso ClipRectangle = Nothing AndAlso Layers(0).ColorMode = NPSLayerColorMode.TrueColor AndAlso Layers(0).TransparencyMode = NPSLayerTransparencyMode.AlphaChannel AndAlso Me.TransparentBackgroundColor.A = 0 Then
            ' For one TrueColor layer with AlphaChannel transparency, no clip and a fully
            ' transparent background, the result is the layer's own bitmap rather than a copy.
            Return Layers(0).ImageData
        End If

        'Get TargetLayer if it is not specified, and if we are working in FrameMode
        If FrameMode AndAlso TargetLayer Is Nothing Then TargetLayer = Layers(ActiveLayerIndex)

        'Initialize image
        Dim img As FastBitmap
        ' In frame mode a missing target becomes the active layer, and only that layer is drawn
        ' below, so the result shows one frame. The clip rectangle is then filled in with the
        ' whole document, so later steps work in document coordinates.
        If ClipRectangle = Nothing Then
            img = New FastBitmap(Size.Width, Size.Height)
            ClipRectangle = New Rectangle(0, 0, Size.Width, Size.Height)
        Else
            img = New FastBitmap(ClipRectangle.Width, ClipRectangle.Height)
        End If

        'Note that the background is essentially an emergent property 
        'when flattening unlike all other layers; this is resolved
        'by assuming that the first layer (always the ground) is always
        'in TrueColor and underneath any transparency
        Dim transparentbackgrouncolor As Color = Me.TransparentBackgroundColor

        'Generate flattened image
        Dim HitTargetLayer As Boolean = False
        ' For MergeTargetDownOne, basepos is the index just under the target; a target at 3 draws
        ' only positions 2 and 3. A target at index 0 returns the background bitmap unchanged.
        Dim basepos As Integer = 0
        If Range = NPSLayerRange.MergeTargetDownOne Then
            basepos = ResolvePosition(TargetLayer) - 1
            'Disable merge down for the first frame
            If basepos < 0 Then Return Layers(0).ImageData
        End If
        For pos = 0 To Layers.Count - 1
            Dim l As NPSLayer = Layers(pos)
            Dim LayerVisible As Boolean = l.Visible
            If Not VisibleOverride Is Nothing Then LayerVisible = VisibleOverride(pos)

            'Keep local copies which may be overridden.
            Dim Opacity As Integer
            Dim BlendingMode As NPSLayerBlendingMode
            Dim ColorMode As NPSLayerColorMode
            Dim Palette() As Color
            Dim PaletteIndex As Dictionary(Of Integer, Integer)
            Dim PaletteQuantizer As PaletteQuantizer
            ' Per-layer copies let frame mode and global color mode override blending, opacity,
            ' color mode and transparency without touching the layer itself.
            Dim Tmode As NPSLayerTransparencyMode = l.TransparencyMode
            Dim TransparentMode As NPSLayerTransparencyMode = NPSLayerTransparencyMode.AlphaChannel

            'Overrides for single frame layers  
            If FrameMode Then
                ' Frames are rendered with normal blending at full opacity, whatever their own
                ' settings.
                BlendingMode = NPSLayerBlendingMode.Normal
                Opacity = 255
            Else
                BlendingMode = l.BlendingMode
                Opacity = l.Opacity
            End If

            ' In global color mode the background's palette data is used for every layer. A
            ' non-indexed global mode renders each layer as TrueColor and is applied once to the
            ' whole result after the loop. An indexed global mode renders each layer with
            ' single-bit transparency, full opacity, and only Normal or Dissolve blending.
            If GlobalColorMode Then
                'Overrides for global color mode
                ColorMode = Layers(0).ColorMode
                Palette = GetFixedPalette(Layers(0).Palette)
                PaletteIndex = Layers(0).PaletteIndex
                PaletteQuantizer = Layers(0).PaletteQuantizer

                'Prevents highcolor and other non-palette supported flavors from being indexed
                If Not ColorMode = NPSLayerColorMode.Indexed Then
                    ColorMode = NPSLayerColorMode.TrueColor
                Else
                    If Tmode = NPSLayerTransparencyMode.AlphaChannel Then
                        Tmode = NPSLayerTransparencyMode.AlphaBit
                    End If
                    Opacity = 255
                    If Not BlendingMode = NPSLayerBlendingMode.Dissolve AndAlso Not BlendingMode = NPSLayerBlendingMode.Normal Then BlendingMode = NPSLayerBlendingMode.Normal

                    'If we are still here we are indexed. Any mask needs to be alpha bit
                    TransparentMode = NPSLayerTransparencyMode.AlphaBit
                End If
            Else
                'No global color mode override
                ColorMode = l.ColorMode
                Palette = GetFixedPalette(l.Palette)
                PaletteIndex = l.PaletteIndex
                PaletteQuantizer = l.PaletteQuantizer
            End If

            ' IndexedRaw swaps in the palette from GenerateFixedPaletteIndexedRaw, with a new
            ' inverse lookup and quantizer. SaveCopy uses this before packing a global indexed
            ' document into a native indexed bitmap.
            If IndexedRaw Then
                Dim newpal As List(Of Color) = PaletteUtils.GenerateFixedPaletteIndexedRaw(New List(Of Color)(Palette))
                Palette = newpal.ToArray
                PaletteIndex = GenerateInverseLookupIndex(newpal)
                PaletteQuantizer = New PaletteQuantizer(newpal)
            End If

            'Resolve transparent background color
            transparentbackgrouncolor = Me.TransparentBackgroundColor
            If l.TransparencyMode = NPSLayerTransparencyMode.None OrElse l.TransparencyMode = NPSLayerTransparencyMode.TransparentColor Then
                If Me.TransparentBackgroundColor.A = 255 AndAlso Not PaletteQuantizer Is Nothing Then
                    'Need to map transparent background color into palette
                    Dim QuantizedColor As Color = PaletteQuantizer.FindNearestColor(Me.TransparentBackgroundColor)
                    Dim Lightness As Integer = PaletteIndex(QuantizedColor.ToArgb)
                    transparentbackgrouncolor = Color.FromArgb(Lightness, Lightness, Lightness)
                End If
            End If

            ' A prerendered target is blended in place of the layer's pixels, together with the
            ' optional prerendered mask, and skips the range test below.
            If l.Equals(TargetLayer) Then
                HitTargetLayer = True

                'Replace mask with rendered version if it exists
                If LayerVisible AndAlso Not PrerenderedTargetLayer Is Nothing Then
                    BlendPixels(PrerenderedTargetLayer.Pixels, img.Pixels,
                       New Rectangle(ClipRectangle.Location, PrerenderedTargetLayer.ImageData.Size),
                       New Rectangle(New Point(0, 0), img.ImageData.Size),
                       New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height),
                       New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height),
                       New Rectangle(l.Location, l.ImageData.Size),
                       PrerenderedTargetLayer.Stride, img.Stride, PrerenderedTargetLayer.Width, BlendingMode, Opacity, ColorMode, ParamColor, PrerenderedTargetLayerMask?.Pixels,
                       TransparentMode, Palette, PaletteIndex, PaletteQuantizer, Tmode, transparentbackgrouncolor, img.IsPremultiplied
                       )
                    Continue For
                End If
            End If
            ' Outside frame mode every visible layer is a candidate. In frame mode only the target
            ' is, whether it is visible or not.
            If (FrameMode = False AndAlso LayerVisible) OrElse (FrameMode AndAlso l.Equals(TargetLayer)) Then
                Dim DrawLayer As Boolean
                Select Case Range
                    Case NPSLayerRange.All
                        'Render everything
                        DrawLayer = True
                    Case NPSLayerRange.BelowTargetLayer, NPSLayerRange.TargetLayerAndBelow
                        'Layers below the target layer are always rendered
                        DrawLayer = Not HitTargetLayer
                    Case Else
                        DrawLayer = False
                End Select

                ' A layer is skipped unless the range admits it. All draws every candidate;
                ' BelowTargetLayer and TargetLayerAndBelow draw layers before the target;
                ' TargetLayerAndBelow and TargetLayerAndAbove add the target; TargetLayerAndAbove
                ' and AboveTargetLayer add layers after it; MergeTargetDownOne draws positions
                ' basepos and basepos + 1; TargetLayerOnly draws just the target.
                If Not DrawLayer AndAlso
                    Not ((Range = NPSLayerRange.TargetLayerAndBelow OrElse Range = NPSLayerRange.TargetLayerAndAbove) AndAlso l.Equals(TargetLayer)) AndAlso
                    Not ((Range = NPSLayerRange.TargetLayerAndAbove OrElse Range = NPSLayerRange.AboveTargetLayer) AndAlso (HitTargetLayer AndAlso Not l.Equals(TargetLayer))) AndAlso
                    (Not Range = NPSLayerRange.MergeTargetDownOne OrElse Not (pos = basepos Or pos = basepos + 1)) AndAlso
                    (Not Range = NPSLayerRange.TargetLayerOnly OrElse Not l.Equals(TargetLayer)) Then
                    Continue For
                End If

                ' Layers without pixel data are skipped silently.
                If l.ImageDataPixels IsNot Nothing Then
                    If ClipRectangle = Nothing Then
                        If Not Pointers Then
                            'Just use a simple draw for the whole layer
                            BlendPixels(l.ImageDataPixels, img.Pixels,
                                        New Rectangle(l.Location, l.ImageData.Size),
                                        New Rectangle(New Point(0, 0), img.ImageData.Size),
                                        New Rectangle(l.Location, l.ImageData.Size),
                                        New Rectangle(l.Location, l.ImageData.Size),
                                        Nothing,
                                        l.ImageDataStride, img.Stride, Layers(0).ImageData.Width, BlendingMode, Opacity, ColorMode, ParamColor,
                                        If(l.UseMask, l.Mask?.Pixels, Nothing),
                                        TransparentMode, Palette, PaletteIndex, PaletteQuantizer, Tmode, transparentbackgrouncolor, img.IsPremultiplied)
                        Else
                            If l.ImageDataPointer = Nothing Then Throw New NullReferenceException("ImageDataPointer is null")
                            NPSUnmanaged.Copy(l.ImageDataPointer, img.Pointer, img.Pixels.Length)
                        End If
                    Else
                        Dim Bounds As New Rectangle(l.Location, l.ImageData.Size)
                        If ClipRectangle.IntersectsWith(Bounds) Then
                            Bounds.Intersect(ClipRectangle)
                            ' ClipTarget is the clip window in layer coordinates; a clip of (10,
                            ' 10, 50, 50) over a layer at (0, 0) reads from (10, 10). ClipSource
                            ' is the same window in output coordinates, starting at (0, 0). The
                            ' mask is passed only when the layer uses one.
                            Dim ClipTarget As New Rectangle(ClipRectangle.X - l.Location.X, ClipRectangle.Y - l.Location.Y, ClipRectangle.Width, ClipRectangle.Height)
                            Dim ClipSource As New Rectangle(0, 0, ClipRectangle.Width, ClipRectangle.Height)
                            BlendPixels(l.ImageDataPixels, img.Pixels,
                                        New Rectangle(l.Location, l.ImageData.Size),
                                        New Rectangle(New Point(0, 0), img.ImageData.Size),
                                        ClipTarget, ClipSource, Nothing,
                                        l.ImageDataStride, img.Stride, Layers(0).ImageData.Width, BlendingMode, Opacity, ColorMode, ParamColor,
                                        If(l.UseMask, l.Mask?.Pixels, Nothing),
                                        TransparentMode, Palette, PaletteIndex, PaletteQuantizer, Tmode, transparentbackgrouncolor, img.IsPremultiplied)
                        End If
                    End If
                End If
            End If
        Next

        'Handle the global color mode translation layer
        If GlobalColorMode AndAlso Not Layers(0).ColorMode = NPSLayerColorMode.TrueColor AndAlso Not Layers(0).ColorMode = NPSLayerColorMode.Indexed Then
            ' Applies a non-indexed global color mode once to the composite. The loop treats each
            ' four bytes as B, G, R, A and keeps alpha. Grayscale averages the three channels, so
            ' (30, 60, 90) becomes 60. Bitmap thresholds that average, so 127 gives black and 128
            ' gives white. Palette snaps each pixel to the background's nearest palette color.
            For j = 0 To img.Pixels.Length - 1 Step 4
                Dim bb As Integer = img.Pixels(j + 0)
                Dim gb As Integer = img.Pixels(j + 1)
                Dim rb As Integer = img.Pixels(j + 2)
                Dim ab As Integer = img.Pixels(j + 3)
                Select Case Layers(0).ColorMode
                    Case NPSLayerColorMode.HighColor
                        'Clip color
                        bb = ClipBits(bb, 5)
                        gb = ClipBits(gb, 6)
                        rb = ClipBits(rb, 5)
                    Case NPSLayerColorMode.WebSafe
                        'Clip color
                        bb = WebSafeCutoff(bb)
                        gb = WebSafeCutoff(gb)
                        rb = WebSafeCutoff(rb)
                    Case NPSLayerColorMode.Grayscale
                        'Clip color
                        Dim c As Integer = (bb + gb + rb) \ 3
                        bb = c
                        gb = c
                        rb = c
                    Case NPSLayerColorMode.Bitmap
                        'Clip color
                        Dim c As Integer = (bb + gb + rb) \ 3
                        If c > 127 Then
                            c = 255
                        Else
                            c = 0
                        End If
                        bb = c
                        gb = c
                        rb = c
                    Case NPSLayerColorMode.Palette
                        'Clip color
                        Dim nearestcolor As Color = Layers(0).PaletteQuantizer.FindNearestColor(Color.FromArgb(rb, gb, bb))
                        rb = nearestcolor.R
                        gb = nearestcolor.G
                        bb = nearestcolor.B
                    Case NPSLayerColorMode.Indexed
                        'Clip color
                        'Honestly an indexed layer in global color mode
                        'should simply clip the color to the nearest palette entry,
                        'not fixed palettes.
                        Dim nearestcolor As Color = Layers(0).Palette(gb)
                        rb = nearestcolor.R
                        gb = nearestcolor.G
                        bb = nearestcolor.B
                    Case NPSLayerColorMode.TrueColor
                        'NOP
                    Case Else
                        Throw New ArgumentException("Unsupported color mode for rendering: " & Layers(0).ColorMode.ToString)
                End Select
                img.Pixels(j + 0) = bb
                img.Pixels(j + 1) = gb
                img.Pixels(j + 2) = rb
                img.Pixels(j + 3) = ab
            Next
        End If

        'Return flattened image
        Return img.ImageData
    End Function

    Public Sub Flatten()
        Throw New NotImplementedException("NPSDocument.Flatten")
    End Sub

#Region "Background Layer"
    ''' <summary>
    ''' Retrieves the background layer.
    ''' </summary>
    Public ReadOnly Property BackgroundLayer As NPSLayer
        Get
            ' Layer 0, or Nothing for an empty or unset list. Several members compare layers to it
            ' by reference.
            If Layers IsNot Nothing AndAlso Layers.Count >= 1 Then
                Return Layers(0)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region


#Region "IDisposable Support"
    ''' <summary>
    ''' Set by the first Dispose call, so later calls skip disposing the layers.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Layers are disposed only on an explicit Dispose. Each NPSLayer is disposed, but the list
        ' itself is kept.
        If Not Me.disposedValue Then
            If disposing Then
                For Each l As NPSLayer In Layers
                    l.Dispose()
                Next
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Layer selections for the flatten methods, relative to TargetLayer. Every value other than
    ''' All needs a TargetLayer, or the flatten methods throw ArgumentException.
    ''' </summary>
    Public Enum NPSLayerRange
        All 'Renders everything
        BelowTargetLayer 'Only the layers below the target layer
        AboveTargetLayer 'Only the layers above the target layer
        TargetLayerAndBelow 'The target layer and everything below it
        TargetLayerAndAbove 'The target layer and everything above it
        MergeTargetDownOne 'For merge down: the target layer and the next layer below it
        TargetLayerOnly 'The target layer by itself
    End Enum
End Class
