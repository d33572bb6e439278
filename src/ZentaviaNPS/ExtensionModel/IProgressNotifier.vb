' Channel through which a task reports progress and status text, then signals completion.
Namespace ExtensionModel
Public Interface IProgressNotifier

    Property Progress() As Integer

    Property ShowProgress() As Boolean

    Property StatusMessage() As String

    Sub CompleteTask()

End Interface
End Namespace
