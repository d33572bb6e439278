''' <summary>
''' Structures holding palette and swatch details, each carrying a DialogResult alongside its data
''' fields.
''' </summary>
Public Structure NPSPaletteInfo
    Public Name As String
    Public Version As String
    Public FileName As String

    Public UseBorder As Boolean
    Public ItemsPerRow As Integer
    Public Expand As Boolean
    ''' <summary>
    ''' Declares two Integer fields on one line, LastRow and LastColumn.
    ''' </summary>
    Public LastRow, LastColumn As Integer
    Public TileWidth As Integer
    Public TileHeight As Integer

    Public Description As String
    Public DialogResult As DialogResult
End Structure

Public Structure NPSSwatchInfo
    Public Color As String
    Public Name As String
    Public Format As mdlColor.NPSColorFormat
    Public DialogResult As DialogResult
End Structure
