' Declares an exception type that has only a parameterless constructor.
Option Strict On

Public Class ColorResolutionEngineFormatException
    Inherits Exception

    Public Sub New()
    End Sub
End Class
