' Gives the four colour channels fixed numbers, from 0 to 3.
Namespace ExtensionModel
Public Module ExtensionEnums
    Public Enum Channels
        B = 0
        G = 1
        R = 2
        A = 3
    End Enum
End Module
End Namespace
