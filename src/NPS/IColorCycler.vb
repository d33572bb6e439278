''' <summary>
''' Contract for stepping through colors: read the current one, advance, test for more, reset.
''' </summary>
Public Interface IColorCycler
    ReadOnly Property CurrentColor() As Color
    Function NextColor() As Color
    Function NextColorExists() As Boolean
    Sub ResetColor()
End Interface
