Imports Microsoft.VisualBasic.Devices
''' <summary>
''' Holds the settings for one extension. CompareTo lets Array.Sort or ArrayList.Sort order
''' instances without a separate comparer.
''' </summary>
Public Class NPSExtension
    Implements IComparable
    Public Name As String
    Public InternalName As String
    Public Author As String
    Public Type As NPSExtensionType
    Public DialogMode As NPSExtensionDialogMode
    Public Menu As NPSExtensionMenu
    Public ParentMenu As ArrayList
    Public ExecutableName As String
    Public FullPath As String
    Public Arguments As String
    Public Description As String
    Public Copyright As String
    Public ExtensionVersion As String
    Public ConfigFilename As String
    Public IsDLL As Boolean
    Public VersionIncompatible As Boolean
    Public Disabled As Boolean
    Public MinNPSVersion As String
    Public MaxNPSVersion As String
    Public FilterCategory As String
    Public FilterThumbnail As String
    Public IndexedBehavior As PyriteExtensionModel.NPSExtensionIndexedImageBehavior
    Public IndexedTransparencyBehavior As PyriteExtensionModel.NPSExtensionIndexedTransparencyBehavior
    ''' <summary>
    ''' Sorts by Menu.Location descending, then by Name: Location 5 comes before 2, and equal
    ''' locations order alphabetically. Any other object type throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' TypeOf is False for Nothing, so a null argument also throws.
        If Not TypeOf obj Is NPSExtension Then
            Throw New Exception("Object is not MyObject")
        Else
            ' This conversion cannot fail here because the type check has already passed.
            Dim OtherExtension As NPSExtension = obj
            ' Negating the ascending comparison reverses the order. Both Menu fields must be set,
            ' or this line throws.
            Dim result As Integer = -1 * Me.Menu.Location.CompareTo(OtherExtension.Menu.Location)
            If result = 0 Then
                ' String.CompareTo compares by the current culture. If Me.Name is Nothing, this
                ' throws; if only the other Name is Nothing, Me sorts after it.
                result = Me.Name.CompareTo(OtherExtension.Name)
            End If
            Return result
        End If
    End Function

End Class
