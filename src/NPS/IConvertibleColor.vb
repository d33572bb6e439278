''' <summary>
''' Contract for types that convert to and from a Color.
''' </summary>
Public Interface IConvertibleColor
    Function ToColor() As Color
    Sub FromColor(ByVal c As Color)
End Interface
