Imports System.Reflection

Module mdlReflection
    ''' <summary>
    ''' Creates a new instance of an object (T) by fully qualified name.
    ''' </summary>
    ''' <typeparam name="T">The class to create a new instance of</typeparam>
    Public Function NewObjectByName(Of T)(FullyQualifiedClassName As String) As T

        ' Only types in this assembly are found, and the name must include its namespace.
        Dim MyType As Type = Assembly.GetExecutingAssembly().GetType(FullyQualifiedClassName)

        If MyType Is Nothing Then
            Throw New Exception("The class " & FullyQualifiedClassName & " does not exist")
        End If

        ' Needs a public parameterless constructor; the new object is then converted to T.
        Return Activator.CreateInstance(MyType)
    End Function
End Module
