' Undo contract that pushes and pops states typed as Object.
Option Strict On

Public Interface IUndoManager
    Property UndoStepCount() As Integer
    Sub PushState(ByVal State As Object)
    Function PopState() As Object
End Interface
