''' <summary>
''' A module with no access modifier is Friend, so PropertyTags can be reached only from inside this
''' assembly, as GDIP.PropertyTags or PropertyTags.
''' </summary>
Module GDIP


    ''' <summary>
    ''' Each value is a GDI+ property item ID, the number that PropertyItem.Id holds. Names can
    ''' change freely, but changing a number breaks every lookup against an image's property list.
    ''' The hex literals are ordinary Integer values; for example, &amp;H112 for Orientation is 274.
    ''' GPS tags occupy 0 to &amp;H1A and the GDI+-specific tags start at &amp;H5000, and no number
    ''' appears twice in this list.
    ''' </summary>
    Enum PropertyTags
#Disable Warning BC42449 ' The XML comment is valid; however, there are multiple identical IDs found for the referenced symbol(s).
        ''' <summary>
    ''' GPS tag version
    ''' </summary>
    PropertyTagGpsVer = &H0
        ''' <summary>
        ''' North or South Latitude
        ''' </summary>
        PropertyTagGpsLatitudeRef = &H1
        ''' <summary>
        ''' Latitude
        ''' </summary>
        PropertyTagGpsLatitude = &H2
        ''' <summary>
        ''' East or West Longitude
        ''' </summary>
        PropertyTagGpsLongitudeRef = &H3
        ''' <summary>
        ''' Longitude
        ''' </summary>
        PropertyTagGpsLongitude = &H4
        ''' <summary>
        ''' Altitude reference
        ''' </summary>
        PropertyTagGpsAltitudeRef = &H5
        ''' <summary>
        ''' Altitude
        ''' </summary>
        PropertyTagGpsAltitude = &H6
        ''' <summary>
        ''' GPS time (UTC) 
        ''' </summary>
        PropertyTagGpsGpsTime = &H7
        ''' <summary>
        ''' GPS satellites used for measurement
        ''' </summary>
        PropertyTagGpsGpsSatellites = &H8
        ''' <summary>
        ''' GPS receiver status
        ''' </summary>
        PropertyTagGpsGpsStatus = &H9
        ''' <summary>
        ''' GPS measurement mode
        ''' </summary>
        PropertyTagGpsGpsMeasureMode = &HA
        ''' <summary>
        ''' Measurement precision
        ''' </summary>
        PropertyTagGpsGpsDop = &HB
        ''' <summary>
        ''' Speed unit
        ''' </summary>
        PropertyTagGpsSpeedRef = &HC
        ''' <summary>
        ''' Speed of GPS receiver
        ''' </summary>
        PropertyTagGpsSpeed = &HD
        ''' <summary>
        ''' Reference for direction of movement
        ''' </summary>
        PropertyTagGpsTrackRef = &HE
        ''' <summary>
        ''' Direction of movement
        ''' </summary>
        PropertyTagGpsTrack = &HF
        ''' <summary>
        ''' Reference for direction of image
        ''' </summary>
        PropertyTagGpsImgDirRef = &H10
        ''' <summary>
        ''' Direction of image
        ''' </summary>
        PropertyTagGpsImgDir = &H11
        ''' <summary>
        ''' Geodetic survey data used
        ''' </summary>
        PropertyTagGpsMapDatum = &H12
        ''' <summary>
        ''' Reference for latitude of destination 
        ''' </summary>
        PropertyTagGpsDestLatRef = &H13
        ''' <summary>
        ''' Latitude of destination
        ''' </summary>
        PropertyTagGpsDestLat = &H14
        ''' <summary>
        ''' Reference for longitude of destination
        ''' </summary>
        PropertyTagGpsDestLongRef = &H15
        ''' <summary>
        ''' Longitude of destination 
        ''' </summary>
        PropertyTagGpsDestLong = &H16
        ''' <summary>
        ''' Reference for bearing of destination
        ''' </summary>
        PropertyTagGpsDestBearRef = &H17
        ''' <summary>
        ''' Bearing of destination
        ''' </summary>
        PropertyTagGpsDestBear = &H18
        ''' <summary>
        ''' Reference for distance to destination
        ''' </summary>
        PropertyTagGpsDestDistRef = &H19
        ''' <summary>
        ''' Distance to destination 
        ''' </summary>
        PropertyTagGpsDestDist = &H1A
        ''' <summary>
        ''' A general indication of the kind of data 
        ''' contained in this subfile.
        ''' </summary>
        PropertyTagNewSubfileType = &HFE
        ''' <summary>
        ''' A general indication of the kind of data 
        ''' contained in this subfile.
        ''' </summary>
        PropertyTagSubfileType = &HFF
        ''' <summary>
        ''' The image width in pixels.
        ''' </summary>
        PropertyTagImageWidth = &H100
        ''' <summary>
        ''' The image height in pixels.
        ''' </summary>
        PropertyTagImageHeight = &H101
        ''' <summary>
        ''' The number of bits per color component.
        ''' </summary>
        PropertyTagBitsPerSample = &H102
        ''' <summary>
        ''' The compression scheme used for the image data.
        ''' </summary>
        PropertyTagCompression = &H103
        ''' <summary>
        ''' The pixel composition.
        ''' </summary>
        PropertyTagPhotometricInterp = &H106
        ''' <summary>
        ''' Records how bilevel data was thresholded from grey; CellWidth and CellHeight below
        ''' describe the cell it used.
        ''' </summary>
        PropertyTagThreshHolding = &H107
        ''' <summary>
        ''' Width of the dithering or halftoning cell used when thresholding.
        ''' </summary>
        PropertyTagCellWidth = &H108
        ''' <summary>
        ''' Height of that same cell.
        ''' </summary>
        PropertyTagCellHeight = &H109
        ''' <summary>
        ''' Order of the pixels within each byte of the image data.
        ''' </summary>
        PropertyTagFillOrder = &H10A
        ''' <summary>
        ''' The title of the document.
        ''' </summary>
        PropertyTagDocumentName = &H10D
        ''' <summary>
        ''' The image description.
        ''' </summary>
        PropertyTagImageDescription = &H10E
        ''' <summary>
        ''' The manufacturer of the equipment used to 
        ''' acquire the image.
        ''' </summary>
        PropertyTagEquipMake = &H10F
        ''' <summary>
        ''' The model of equipment used to acquire the i
        ''' mage.
        ''' </summary>
        PropertyTagEquipModel = &H110
        ''' <summary>
        ''' Byte offset of each strip of image data, one entry per strip. Entries match
        ''' StripBytesCount by index.
        ''' </summary>
        PropertyTagStripOffsets = &H111
        ''' <summary>
        ''' The orientation of the image.
        ''' </summary>
        PropertyTagOrientation = &H112
        ''' <summary>
        ''' Number of components per pixel, for example 3 for RGB or 4 when an alpha sample is
        ''' present.
        ''' </summary>
        PropertyTagSamplesPerPixel = &H115
        ''' <summary>
        ''' Number of rows in each strip except possibly the last. With ImageHeight it fixes the
        ''' strip count; for example, 1000 rows at 64 per strip gives 16 strips, and the last strip
        ''' holds 40 rows.
        ''' </summary>
        PropertyTagRowsPerStrip = &H116
        ''' <summary>
        ''' Byte length of each strip, in the same order as StripOffsets.
        ''' </summary>
        PropertyTagStripBytesCount = &H117
        ''' <summary>
        ''' Smallest sample value present in the data.
        ''' </summary>
        PropertyTagMinSampleValue = &H118
        ''' <summary>
        ''' Largest sample value present in the data.
        ''' </summary>
        PropertyTagMaxSampleValue = &H119
        ''' <summary>
        ''' Horizontal pixels per ResolutionUnit, stored as a rational. For example, 300/1 with an
        ''' inch unit means 300 dpi.
        ''' </summary>
        PropertyTagXResolution = &H11A
        ''' <summary>
        ''' Vertical counterpart of XResolution, in the same unit.
        ''' </summary>
        PropertyTagYResolution = &H11B
        ''' <summary>
        ''' Whether components are stored interleaved per pixel or in separate planes.
        ''' </summary>
        PropertyTagPlanarConfig = &H11C
        ''' <summary>
        ''' Name of the page the image was scanned from.
        ''' </summary>
        PropertyTagPageName = &H11D
        ''' <summary>
        ''' Horizontal offset of the image, in ResolutionUnit units.
        ''' </summary>
        PropertyTagXPosition = &H11E
        ''' <summary>
        ''' Vertical offset of the image, in the same unit as XPosition.
        ''' </summary>
        PropertyTagYPosition = &H11F
        ''' <summary>
        ''' Offsets of unused byte ranges in the file.
        ''' </summary>
        PropertyTagFreeOffset = &H120
        ''' <summary>
        ''' Lengths of those unused ranges, matched by index with FreeOffset.
        ''' </summary>
        PropertyTagFreeByteCounts = &H121
        ''' <summary>
        ''' Unit for the values in GrayResponseCurve.
        ''' </summary>
        PropertyTagGrayResponseUnit = &H122
        ''' <summary>
        ''' Optical density for each possible pixel value in greyscale data.
        ''' </summary>
        PropertyTagGrayResponseCurve = &H123
        ''' <summary>
        ''' Options for CCITT Group 3 compression.
        ''' </summary>
        PropertyTagT4Option = &H124
        ''' <summary>
        ''' Options for CCITT Group 4 compression.
        ''' </summary>
        PropertyTagT6Option = &H125
        ''' <summary>
        ''' The unit of measure for the horizontal resolu
        ''' tion and the vertical resolution.
        ''' </summary>
        PropertyTagResolutionUnit = &H128
        ''' <summary>
        ''' The page number of the page from which this i
        ''' mage was scanned.
        ''' </summary>
        PropertyTagPageNumber = &H129
        ''' <summary>
        ''' Table describing the transfer function of the image.
        ''' </summary>
        PropertyTagTransferFunction = &H12D
        ''' <summary>
        ''' The name and version of the software used to c
        ''' reate the image.
        ''' </summary>
        PropertyTagSoftwareUsed = &H131
        ''' <summary>
        ''' The date and time the image was created.
        ''' </summary>
        PropertyTagDateTime = &H132
        ''' <summary>
        ''' The person who created the image.
        ''' </summary>
        PropertyTagArtist = &H13B
        ''' <summary>
        ''' The computer and/or operating system in use at
        ''' the time of image creation.
        ''' </summary>
        PropertyTagHostComputer = &H13C
        ''' <summary>
        ''' A predictor variable that is used in LZW compr
        ''' ession.
        ''' </summary>
        PropertyTagPredictor = &H13D
        ''' <summary>
        ''' The chromaticity of the white point.
        ''' </summary>
        PropertyTagWhitePoint = &H13E
        ''' <summary>
        ''' The chromaticities of the primaries.
        ''' </summary>
        PropertyTagPrimaryChromaticities = &H13F
        ''' <summary>
        ''' A color map for palette color images.
        ''' </summary>
        PropertyTagColorMap = &H140
        ''' <summary>
        ''' Range of grey levels that hold highlight and shadow detail for halftoning.
        ''' </summary>
        PropertyTagHalftoneHints = &H141
        ''' <summary>
        ''' The tile width in pixels.
        ''' </summary>
        PropertyTagTileWidth = &H142
        ''' <summary>
        ''' The tile length in pixels.
        ''' </summary>
        PropertyTagTileLength = &H143
        ''' <summary>
        ''' The offset to the table of tile data offsets.
        ''' </summary>
        PropertyTagTileOffset = &H144
        ''' <summary>
        ''' The offset to the table of tile byte counts; t
        ''' hey are used in conjunction with the tile offs
        ''' ets.
        ''' </summary>
        PropertyTagTileByteCounts = &H145
        ''' <summary>
        ''' Set of inks used in a separated image.
        ''' </summary>
        PropertyTagInkSet = &H14C
        ''' <summary>
        ''' The ink names.
        ''' </summary>
        PropertyTagInkNames = &H14D
        ''' <summary>
        ''' The number of inks.
        ''' </summary>
        PropertyTagNumberOfInks = &H14E
        ''' <summary>
        ''' Component values that correspond to a 0% dot and a 100% dot.
        ''' </summary>
        PropertyTagDotRange = &H150
        ''' <summary>
        ''' Description of the printing environment the image was prepared for.
        ''' </summary>
        PropertyTagTargetPrinter = &H151
        ''' <summary>
        ''' The number of extra samples per pixel.
        ''' </summary>
        PropertyTagExtraSamples = &H152
        ''' <summary>
        ''' The pixel format of the image data.
        ''' </summary>
        PropertyTagSampleFormat = &H153
        ''' <summary>
        ''' Minimum sample value when the sample format is signed or floating point.
        ''' </summary>
        PropertyTagSMinSampleValue = &H154
        ''' <summary>
        ''' Maximum sample value for the same sample formats as SMinSampleValue.
        ''' </summary>
        PropertyTagSMaxSampleValue = &H155
        ''' <summary>
        ''' The transfer range.
        ''' </summary>
        PropertyTagTransferRange = &H156
        ''' <summary>
        ''' JPEG process used to compress the data.
        ''' </summary>
        PropertyTagJPEGProc = &H200
        ''' <summary>
        ''' Offset of the JPEG interchange-format stream.
        ''' </summary>
        PropertyTagJPEGInterFormat = &H201
        ''' <summary>
        ''' Length in bytes of the stream at JPEGInterFormat.
        ''' </summary>
        PropertyTagJPEGInterLength = &H202
        ''' <summary>
        ''' The JPEG restart interval.
        ''' </summary>
        PropertyTagJPEGRestartInterval = &H203
        ''' <summary>
        ''' Lossless JPEG predictor for each component.
        ''' </summary>
        PropertyTagJPEGLosslessPredictors = &H205
        ''' <summary>
        ''' Point transform for each component.
        ''' </summary>
        PropertyTagJPEGPointTransforms = &H206
        ''' <summary>
        ''' The offset to JPEG quantization tables.
        ''' </summary>
        PropertyTagJPEGQTables = &H207
        ''' <summary>
        ''' The offset to JPEG Huffman coding DC tables.
        ''' </summary>
        PropertyTagJPEGDCTables = &H208
        ''' <summary>
        ''' The offset to JPEG Huffman coding AC tables.
        ''' </summary>
        PropertyTagJPEGACTables = &H209
        ''' <summary>
        ''' The color space transformation coefficients.
        ''' </summary>
        PropertyTagYCbCrCoefficients = &H211
        ''' <summary>
        ''' The subsampling factors.
        ''' </summary>
        PropertyTagYCbCrSubsampling = &H212
        ''' <summary>
        ''' The subsample positioning.
        ''' </summary>
        PropertyTagYCbCrPositioning = &H213
        ''' <summary>
        ''' The reference black point and white point.
        ''' </summary>
        PropertyTagREFBlackWhite = &H214
        ''' <summary>
        ''' The gamma value.
        ''' </summary>
        PropertyTagGamma = &H301
        ''' <summary>
        ''' An ICC profile.
        ''' </summary>
        PropertyTagICCProfileDescriptor = &H302
        ''' <summary>
        ''' The SRGB rendering intent.
        ''' </summary>
        PropertyTagSRGBRenderingIntent = &H303
        ''' <summary>
        ''' The image title.
        ''' </summary>
        PropertyTagImageTitle = &H320
        ''' <summary>
        ''' The resolution unit for the image width.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagResolutionXUnit = &H5001
        ''' <summary>
        ''' The resolution unit for the image height.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagResolutionYUnit = &H5002
        ''' <summary>
        ''' The resolution for the image width.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagResolutionXLengthUnit = &H5003
        ''' <summary>
        ''' The resolution for the image height.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagResolutionYLengthUnit = &H5004
        ''' <summary>
        ''' Print flags, qualified by the version and crop flags that follow.
        ''' </summary>
        PropertyTagPrintFlags = &H5005
        ''' <summary>
        ''' The print flags version.
        ''' </summary>
        PropertyTagPrintFlagsVersion = &H5006
        ''' <summary>
        ''' A flag that indicates whether the image contai
        ''' ns cropping marks.
        ''' </summary>
        PropertyTagPrintFlagsCrop = &H5007
        ''' <summary>
        ''' Width of the print bleed.
        ''' </summary>
        PropertyTagPrintFlagsBleedWidth = &H5008
        ''' <summary>
        ''' A flag that indicates whether to scale the ima
        ''' ge bleed.
        ''' </summary>
        PropertyTagPrintFlagsBleedWidthScale = &H5009
        ''' <summary>
        ''' The screen frequency value.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagHalftoneLPI = &H500A
        ''' <summary>
        ''' Unit of the HalftoneLPI value.
        ''' </summary>
        PropertyTagHalftoneLPIUnit = &H500B
        ''' <summary>
        ''' Angle of the halftone screen.
        ''' </summary>
        PropertyTagHalftoneDegree = &H500C
        ''' <summary>
        ''' Shape of the halftone dot.
        ''' </summary>
        PropertyTagHalftoneShape = &H500D
        ''' <summary>
        ''' Miscellaneous halftone information.
        ''' </summary>
        PropertyTagHalftoneMisc = &H500E
        ''' <summary>
        ''' Whether to use the printer's default halftone screens.
        ''' </summary>
        PropertyTagHalftoneScreen = &H500F
        ''' <summary>
        ''' The JPEG image save quality.
        ''' <STRONG>Windows XP:  </STRONG>Not supported.
        ''' </summary>
        PropertyTagJPEGQuality = &H5010
        ''' <summary>
        ''' Grid and guideline size.
        ''' </summary>
        PropertyTagGridSize = &H5011
        ''' <summary>
        ''' Format of the thumbnail data, either raw RGB or JPEG.
        ''' </summary>
        PropertyTagThumbnailFormat = &H5012
        ''' <summary>
        ''' The width of the thumbnail, in pixels.
        ''' </summary>
        PropertyTagThumbnailWidth = &H5013
        ''' <summary>
        ''' The height of the thumbnail, in pixels.
        ''' </summary>
        PropertyTagThumbnailHeight = &H5014
        ''' <summary>
        ''' Bits per pixel of the thumbnail.
        ''' </summary>
        PropertyTagThumbnailColorDepth = &H5015
        ''' <summary>
        ''' Number of colour planes in the thumbnail.
        ''' </summary>
        PropertyTagThumbnailPlanes = &H5016
        ''' <summary>
        ''' Raw thumbnail bytes.
        ''' </summary>
        PropertyTagThumbnailRawBytes = &H5017
        ''' <summary>
        ''' Total size of the thumbnail data in bytes.
        ''' </summary>
        PropertyTagThumbnailSize = &H5018
        ''' <summary>
        ''' Size of the compressed thumbnail data in bytes.
        ''' </summary>
        PropertyTagThumbnailCompressedSize = &H5019
        ''' <summary>
        ''' Table of values for colour transfer functions.
        ''' </summary>
        PropertyTagColorTransferFunction = &H501A
        ''' <summary>
        ''' The thumbnail data in an uncompressed 24-bit R
        ''' GB or the compressed JPEG format that can be d
        ''' isplayed in Exif 1.0 viewers.
        ''' </summary>
        PropertyTagThumbnailData = &H501B
        ''' <summary>
        ''' A thumbnail image width in pixels.
        ''' </summary>
        PropertyTagThumbnailImageWidth = &H5020
        ''' <summary>
        ''' A thumbnail image height in pixels.
        ''' </summary>
        PropertyTagThumbnailImageHeight = &H5021
        ''' <summary>
        ''' A thumbnail bits per component.
        ''' </summary>
        PropertyTagThumbnailBitsPerSample = &H5022
        ''' <summary>
        ''' A thumbnail compression scheme.
        ''' </summary>
        PropertyTagThumbnailCompression = &H5023
        ''' <summary>
        ''' A thumbnail color space.
        ''' </summary>
        PropertyTagThumbnailPhotometricInterp = &H5024
        ''' <summary>
        ''' From here to ThumbnailCopyRight, each tag holds the thumbnail's value for the main-image
        ''' tag of the matching name. For example, ThumbnailOrientation pairs with Orientation
        ''' (&amp;H112).
        ''' </summary>
        PropertyTagThumbnailImageDescription = &H5025
        PropertyTagThumbnailEquipMake = &H5026
        PropertyTagThumbnailEquipModel = &H5027
        PropertyTagThumbnailStripOffsets = &H5028
        PropertyTagThumbnailOrientation = &H5029
        PropertyTagThumbnailSamplesPerPixel = &H502A
        PropertyTagThumbnailRowsPerStrip = &H502B
        PropertyTagThumbnailStripBytesCount = &H502C
        PropertyTagThumbnailResolutionX = &H502D
        PropertyTagThumbnailResolutionY = &H502E
        PropertyTagThumbnailPlanarConfig = &H502F
        PropertyTagThumbnailResolutionUnit = &H5030
        PropertyTagThumbnailTransferFunction = &H5031
        PropertyTagThumbnailSoftwareUsed = &H5032
        PropertyTagThumbnailDateTime = &H5033
        PropertyTagThumbnailArtist = &H5034
        PropertyTagThumbnailWhitePoint = &H5035
        PropertyTagThumbnailPrimaryChromaticities = &H5036
        PropertyTagThumbnailYCbCrCoefficients = &H5037
        PropertyTagThumbnailYCbCrSubsampling = &H5038
        PropertyTagThumbnailYCbCrPositioning = &H5039
        PropertyTagThumbnailRefBlackWhite = &H503A
        PropertyTagThumbnailCopyRight = &H503B
        ''' <summary>
        ''' JPEG quantization table for luminance.
        ''' </summary>
        PropertyTagLuminanceTable = &H5090
        ''' <summary>
        ''' JPEG quantization table for chrominance.
        ''' </summary>
        PropertyTagChrominanceTable = &H5091
        ''' <summary>
        ''' The delay time between frames of an animated G
        ''' IF. The value specifies the number of milliseco
        ''' nds to pause before displaying the next frame.
        ''' </summary>
        PropertyTagFrameDelay = &H5100
        ''' <summary>
        ''' The number of times an animated GIF should be
        ''' played.
        ''' </summary>
        PropertyTagLoopCount = &H5101
        ''' <summary>
        ''' Global colour palette of a GIF.
        ''' </summary>
        PropertyTagGlobalPalette = &H5102
        ''' <summary>
        ''' Palette index of the background colour.
        ''' </summary>
        PropertyTagIndexBackground = &H5103
        ''' <summary>
        ''' Palette index of the transparent colour.
        ''' </summary>
        PropertyTagIndexTransparent = &H5104
        ''' <summary>
        ''' The pixel unit.
        ''' </summary>
        PropertyTagPixelUnit = &H5110
        ''' <summary>
        ''' The pixels per unit in the x direction.
        ''' </summary>
        PropertyTagPixelPerUnitX = &H5111
        ''' <summary>
        ''' The pixels per unit in the y direction.
        ''' </summary>
        PropertyTagPixelPerUnitY = &H5112
        ''' <summary>
        ''' The palette histogram.
        ''' </summary>
        PropertyTagPaletteHistogram = &H5113
        ''' <summary>
        ''' The copyright notice.
        ''' </summary>
        PropertyTagCopyright = &H8298
        ''' <summary>
        ''' The exposure time, in seconds.
        ''' </summary>
        PropertyTagExifExposureTime = &H829A
        ''' <summary>
        ''' The F number.
        ''' </summary>
        PropertyTagExifFNumber = &H829D
        ''' <summary>
        ''' Pointer to the Exif IFD. The Exif IFD contains
        ''' Exif tags. Type = <CODE>PropertyTagTypeLong</CO
        ''' DE>.
        ''' </summary>
        PropertyTagExifIFD = &H8769
        ''' <summary>
        ''' An ICC profile.
        ''' </summary>
        PropertyTagICCProfile = &H8773
        ''' <summary>
        ''' The class of the program used by the camera to
        ''' set exposure when the picture is taken.
        ''' </summary>
        PropertyTagExifExposureProg = &H8822
        ''' <summary>
        ''' Spectral sensitivity of each channel of the camera.
        ''' </summary>
        PropertyTagExifSpectralSense = &H8824
        ''' <summary>
        ''' Pointer to the GPS IFD. The GPS IFD contains GP
        ''' S tags. Type = <CODE>PropertyTagTypeLong</CODE>
        ''' .
        ''' </summary>
        PropertyTagGpsIFD = &H8825
        ''' <summary>
        ''' ISO speed ratings.
        ''' </summary>
        PropertyTagExifISOSpeed = &H8827
        ''' <summary>
        ''' The optoelectronic conversion factor.
        ''' </summary>
        PropertyTagExifOECF = &H8828
        ''' <summary>
        ''' The Exif version.
        ''' </summary>
        PropertyTagExifVer = &H9000
        ''' <summary>
        ''' The date and time the image was created.
        ''' </summary>
        PropertyTagExifDTOrig = &H9003
        ''' <summary>
        ''' The date and time the image was stored as digi
        ''' tal data.
        ''' </summary>
        PropertyTagExifDTDigitized = &H9004
        ''' <summary>
        ''' Specific information about the compressed data
        ''' .
        ''' </summary>
        PropertyTagExifCompConfig = &H9101
        ''' <summary>
        ''' The compression mode.
        ''' </summary>
        PropertyTagExifCompBPP = &H9102
        ''' <summary>
        ''' The shutter speed.
        ''' </summary>
        PropertyTagExifShutterSpeed = &H9201
        ''' <summary>
        ''' The lens aperture.
        ''' </summary>
        PropertyTagExifAperture = &H9202
        ''' <summary>
        ''' The value of brightness.
        ''' </summary>
        PropertyTagExifBrightness = &H9203
        ''' <summary>
        ''' The exposure bias.
        ''' </summary>
        PropertyTagExifExposureBias = &H9204
        ''' <summary>
        ''' The smallest F number of the lens.
        ''' </summary>
        PropertyTagExifMaxAperture = &H9205
        ''' <summary>
        ''' The distance to the subject, in meters.
        ''' </summary>
        PropertyTagExifSubjectDist = &H9206
        ''' <summary>
        ''' The metering mode.
        ''' </summary>
        PropertyTagExifMeteringMode = &H9207
        ''' <summary>
        ''' The kind of light source.
        ''' </summary>
        PropertyTagExifLightSource = &H9208
        ''' <summary>
        ''' The status of the flash.
        ''' </summary>
        PropertyTagExifFlash = &H9209
        ''' <summary>
        ''' The focal length of the lens, in millimeters.
        ''' </summary>
        PropertyTagExifFocalLength = &H920A
        ''' <summary>
        ''' The manufacturer notes.
        ''' </summary>
        PropertyTagExifMakerNote = &H927C
        ''' <summary>
        ''' Keywords or comments on the image; complements
        ''' PropertyTagImageDescription.
        ''' </summary>
        PropertyTagExifUserComment = &H9286
        ''' <summary>
        ''' A tag used to record fractions of seconds for
        ''' the <CODE>PropertyTagDateTime</CODE> tag.
        ''' </summary>
        PropertyTagExifDTSubsec = &H9290
        ''' <summary>
        ''' A tag used to record fractions of seconds for
        ''' the <CODE>PropertyTagExifDTOrig</CODE> tag.
        ''' </summary>
        PropertyTagExifDTOrigSS = &H9291
        ''' <summary>
        ''' A tag used to record fractions of seconds for
        ''' the <CODE>PropertyTagExifDTDigitized</CODE> tag
        ''' .
        ''' </summary>
        PropertyTagExifDTDigSS = &H9292
        ''' <summary>
        ''' The FlashPix format version supported by a FPX
        ''' file.
        ''' </summary>
        PropertyTagExifFPXVer = &HA000
        ''' <summary>
        ''' The color space information tag is always reco
        ''' rded as the color space specifier. Normally sR
        ''' GB is used to define the color space based on
        ''' the PC monitor conditions and environment. If
        ''' a color space other than sRGB is used, Uncalib
        ''' rated is set. Image data recorded as Uncalibra
        ''' ted can be treated as sRGB when it is converte
        ''' d to FlashPix.
        ''' </summary>
        PropertyTagExifColorSpace = &HA001
        ''' <summary>
        ''' Specific to compressed data; the valid width o
        ''' f the meaningful image.
        ''' </summary>
        PropertyTagExifPixXDim = &HA002
        ''' <summary>
        ''' Specific to compressed data; the valid height
        ''' of the meaningful image.
        ''' </summary>
        PropertyTagExifPixYDim = &HA003
        ''' <summary>
        ''' Used to record the name of an audio file relat
        ''' ed to the image data. The only relational info
        ''' rmation recorded here is the Exif audio file n
        ''' ame and extension (an ASCII string consisting
        ''' of 8 characters + '.' + 3 characters). The pat
        ''' h is not recorded. Stored as null-terminated s
        ''' tring.
        ''' </summary>
        PropertyTagExifRelatedWav = &HA004
        ''' <summary>
        ''' Pointer to the Interoperability IFD. Compatibl
        ''' e with the Exif Rules for File Recording. Refe
        ''' r to <CITE>Design rule for File system Compati
        ''' bility</CITE>, established by Japan Electronic
        ''' s and Information Technology Industries Associ
        ''' ation (JEITA). Type = <CODE>PropertyTagTypeLong
        ''' </CODE>.
        ''' </summary>
        PropertyTagExifInterop = &HA005
        ''' <summary>
        ''' Indicates the strobe energy at the time the im
        ''' age is captured, as measured in Beam Candle Pow
        ''' er Seconds (BCPS).
        ''' </summary>
        PropertyTagExifFlashEnergy = &HA20B
        ''' <summary>
        ''' Records the camera or input device spatial fre
        ''' quency table and SFR values in the direction o
        ''' f image width, image height, and diagonal direc
        ''' tion, as specified in ISO 12233-2000.
        ''' </summary>
        PropertyTagExifSpatialFR = &HA20C
        ''' <summary>
        ''' Indicates the number of pixels in the image wi
        ''' dth (x) direction per the <CODE>PropertyTagExif
        ''' FocalResUnit</CODE>.
        ''' </summary>
        PropertyTagExifFocalXRes = &HA20E
        ''' <summary>
        ''' Indicates the number of pixels in the image he
        ''' ight (y) direction per the <CODE>PropertyTagExi
        ''' fFocalResUnit</CODE>.
        ''' </summary>
        PropertyTagExifFocalYRes = &HA20F
        ''' <summary>
        ''' Indicates the unit used for the X and Y resolu
        ''' tions specified in the <CODE>PropertyTagExifFoc
        ''' alXRes</CODE> and <CODE>PropertyTagExifFocalYRe
        ''' s</CODE> tags.
        ''' </summary>
        PropertyTagExifFocalResUnit = &HA210
        ''' <summary>
        ''' Represents the location and area of the main s
        ''' ubject relative to the image origin (top left c
        ''' orner). The subject may be identified by coordi
        ''' nates (points) or by area (circular or rectangu
        ''' lar). This gives users information about the pr
        ''' incipal subject in the photograph and is intend
        ''' ed to be used for purposes such as autofocus c
        ''' ontrol and digital processing.
        ''' </summary>
        PropertyTagExifSubjectLoc = &HA214
        ''' <summary>
        ''' Used by a digital still-camera user to indicat
        ''' e the recommended Exposure Index (EI) when sele
        ''' cting an appropriate camera output sensitivity
        ''' setting. The tag may indicate either the ISO Sp
        ''' eed or the Standard Output Sensitivity (SOS). T
        ''' he value is 0 (zero) if the ISO Speed or the SO
        ''' S is outside the range indicated in ISO 12232.
        ''' </summary>
        PropertyTagExifExposureIndex = &HA215
        ''' <summary>
        ''' Indicates the image sensor type of the camera
        ''' or input device.
        ''' </summary>
        PropertyTagExifSensingMethod = &HA217
        ''' <summary>
        ''' Indicates the image source. If a DSC recorded
        ''' the image, its value is constant at 3.
        ''' </summary>
        PropertyTagExifFileSource = &HA300
        ''' <summary>
        ''' Indicates the type of scene. If a DSC recorded
        ''' the image, its value is constant at 1.
        ''' </summary>
        PropertyTagExifSceneType = &HA301
        ''' <summary>
        ''' Indicates the color filter array (CFA) geometr
        ''' ic pattern of the image sensor of the digital c
        ''' amera or input device.
        ''' </summary>
        PropertyTagExifCfaPattern = &HA302
#Enable Warning BC42449 ' The XML comment is valid; however, there are multiple identical IDs found for the referenced symbol(s).
    End Enum

End Module
