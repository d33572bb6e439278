' Contract for a filter's forms UI, which is given a host, told of parameter changes, and asked to
' apply skin colors.
Imports Zentavia.NPS.ExtensionModel

Namespace ExtensionModel
    Public Interface INPSFormsUI

        Property FormsHost() As INPSFormsHost

        Sub ParameterChanged(ParamName As String, Value As String)

        Sub SetSkinColors()
    End Interface

End Namespace
