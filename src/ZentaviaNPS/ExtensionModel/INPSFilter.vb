' Contract for an image filter that is named, takes string key/value parameters, and runs over 3-D
' byte pixel arrays with progress reporting.
Namespace ExtensionModel
    Public Interface INPSFilter

        Property Parameters() As Dictionary(Of String, String)

        Property DisplayName() As String

        Property InternalName() As String

        Property CancelFilter() As Boolean

        Sub SetDefaultParams()

        ''' <summary>
        ''' srcSize and fullSize are passed separately, with clipRegion marking the area being
        ''' processed.
        ''' </summary>
        Function ApplyFilter(ByVal source(,,) As Byte, ByVal dest(,,) As Byte, ByVal srcSize As Size, ByVal fullSize As Size, ByVal clipRegion As Rectangle) As Boolean

        Property ProgressNotifier() As IProgressNotifier

    End Interface

End Namespace
