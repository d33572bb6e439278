''' <summary>
''' Passes a changed value.
''' </summary>
Public Class SingleValueChangedEventArgs(Of T)
    Inherits EventArgs

    ''' <summary>
    ''' Public field, so event handlers can read the value and also assign it.
    ''' </summary>
    Public Value As T

    Public Sub New(ByVal Value As T)
        Me.Value = Value
    End Sub

End Class
