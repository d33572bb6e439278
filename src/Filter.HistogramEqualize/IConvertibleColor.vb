' Declares a contract for types that convert themselves to and from a System.Drawing Color.
#Region "Using directives"
Imports System.Drawing
#End Region

Public Interface IConvertibleColor
    Function ToColor() As Color
    Sub FromColor(ByVal c As Color)
End Interface
