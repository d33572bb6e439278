''' <summary>
''' Exception for an invalid NPS scriptable type value; its message names the type and, when a value
''' is given, quotes the rejected value.
''' </summary>
Public Class InvalidScriptableTypeException
    Inherits Exception

    Public Sub New(TypeName As String)
        MyBase.New("Invalid NPS scriptable type value specified for type " & TypeName)
    End Sub

    Public Sub New(TypeName As String, Value As String)
        MyBase.New("Invalid NPS scriptable type value specified for type " & TypeName &
                    ": """ & Value & """")
    End Sub

End Class
