''' <summary>
''' Picker contract that raises ColorChanged and is linked to a host that quantizes colors to its
''' current mode.
''' </summary>
Public Interface IColorPicker
    Event ColorChanged(sender As Object, e As ColorChangeEventArgs)
    Property Host As IColorPickerHost
    Sub InitializeWithColor(ByVal Color As Color)
End Interface

Public Interface IColorPickerHost
    Function QuantizeToCurrentMode(ByVal Color As Color) As Object
End Interface
