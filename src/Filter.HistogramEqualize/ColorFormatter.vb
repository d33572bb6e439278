' Base for text-convertible colors: FromColor and ToColor share the protected cCol field with
' subclasses, which supply ToString, FromString and the regular expression returned by
' StringFormat.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Public Class ColorResolutionEngineFormatException
	Inherits Exception

End Class
Public Class ColorResolver


End Class
Public MustInherit Class ColorFormatter
	Implements IConvertibleColor

	Public MustOverride Overrides Function ToString() As String

	Protected cCol As Color

	Public MustOverride Sub FromString(ColorStr As String)

	Public Overloads Sub FromColor(c As Color) Implements IConvertibleColor.FromColor
		cCol = c
	End Sub

	Public Overloads Function ToColor() As Color Implements IConvertibleColor.ToColor
		Return cCol
	End Function

	Public Overridable ReadOnly Property StringFormat As String
		Get
			Return ""
		End Get
	End Property

	Public Overridable Function IsValidFormat(ColorStr As String) As Boolean
		' IsMatch succeeds on a match anywhere in the text unless the pattern is anchored, and it
		' throws when ColorStr is Nothing.
		Return Regex.IsMatch(ColorStr, StringFormat, RegexOptions.IgnoreCase)
	End Function
End Class
