Namespace ExtensionModel
    ''' <summary>
    ''' Thrown by a filter (or the host) when a running filter is canceled.
    ''' </summary>
    Public Class FilterCanceledException
        Inherits Exception

        Public Sub New()
            MyBase.New("The filter was canceled.")
        End Sub
    End Class
End Namespace
