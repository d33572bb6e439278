' Abstract base for colour types that hold a System.Drawing.Color and convert it to and from text.
' Subclasses supply ToString and FromString, and a StringFormat regular expression that
' IsValidFormat matches without regard to case.
Imports System.Drawing
Imports System.Text.RegularExpressions

Public MustInherit Class ColorFormatter
    Implements IConvertibleColor

    Protected cCol As Color

    Public MustOverride Overrides Function ToString() As String
    Public MustOverride Overloads Sub FromString(ColorStr As String)

    Protected Sub New()

    End Sub

    Public Overridable ReadOnly Property StringFormat As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable Function IsValidFormat(ColorStr As String) As Boolean
        ' A null ColorStr makes Regex.IsMatch throw ArgumentNullException.
        Return Regex.IsMatch(ColorStr, StringFormat, RegexOptions.IgnoreCase)
    End Function

    Public Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
        cCol = c
    End Sub

    Public Function ToColor() As Color Implements IConvertibleColor.ToColor
        Return cCol
    End Function
End Class
