' Abstract base for turning a Color into text and back: the base keeps the color in cCol through
' FromColor and ToColor, while each subclass supplies the regex in StringFormat and the parsing
' and printing in FromString and ToString.
Imports System.Drawing
Imports System.Text.RegularExpressions
Public MustInherit Class ColorFormatter
    Implements IConvertibleColor
    Protected cCol As Color
    Public Overridable ReadOnly Property StringFormat As String
        Get
            Return ""
        End Get
    End Property
    Public Overridable Function IsValidFormat(ColorStr As String) As Boolean
        ' The match is case-insensitive and succeeds if the pattern occurs anywhere in ColorStr,
        ' unless the subclass pattern anchors it.
        Return (Regex.IsMatch(ColorStr, StringFormat, RegexOptions.IgnoreCase))
    End Function
    Public Sub FromColor(c As Drawing.Color) Implements IConvertibleColor.FromColor
        cCol = c
    End Sub
    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return cCol
    End Function
    ''' <summary>
    ''' Declared MustOverride so every concrete formatter must supply its own text form instead of
    ''' the default object name.
    ''' </summary>
    Public MustOverride Overrides Function ToString() As String
    Public MustOverride Sub FromString(ColorStr As String)
End Class

Public Interface IConvertibleColor
    Function ToColor() As Color
    Sub FromColor(c As Color)
End Interface

Public Class ColorResolver

End Class

Public Class ColorResolutionEngineFormatException
    Inherits Exception

End Class
