''' <summary>
''' Contract for a component that renders warnings on demand.
''' </summary>
Public Interface IWarningDisplay
    Sub RenderWarnings()
End Interface
