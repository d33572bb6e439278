''' <summary>
''' Declares the class with an empty body, so it adds no members or behavior of its own.
''' </summary>
Public Class frmNightlyWarning

End Class
