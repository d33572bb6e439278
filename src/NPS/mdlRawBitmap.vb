''' <summary>
''' The marker fills header bytes 0-8; byte 9 stays zero.
''' </summary>
Public Module mdlRawBitmap

    ' Raw bitmap information
    '
    ' HEADER (10 bytes)
    '   BYTE 0-8: Datestamp (NPSRAW DD)
    '   BYTE 9: Reserved. Zero filled.
    ' BODY  (xx bytes)
    '   BYTES: XXXX: Raw bitmap data
    Public ReadOnly NPS_RAW_BITMAP_HEADER As String = "NPSRAW 02"

End Module
