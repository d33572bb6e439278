' Toolbox-hidden UserControl whose public DoUnload raises its Unload event, passing the given
' sender and arguments through unchanged.
Imports System.ComponentModel

<ToolboxItem(False)>
Public Class DialogPage
    Inherits UserControl

    Public Property IsResizable As Boolean
    Public Event Unload(sender As Object, e As EventArgs)
    Public Sub DoUnload(sender As Object, e As EventArgs)
        RaiseEvent Unload(sender, e)
    End Sub
End Class
