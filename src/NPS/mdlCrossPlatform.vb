' Shared platform values: the environment newline, the directory separator as a string, and a
' filesystem-type choice.
Option Strict On
Option Explicit On

Imports System.IO
Friend Module mdlCrossPlatform
    Public nl As String = Environment.NewLine
    Public PathSeparator As String = Path.DirectorySeparatorChar
    Public Enum NPSFilesystemType
        Auto = 0
        Windows = 1
        Unix = 2
    End Enum

End Module
