Imports Zentavia.NPS.ExtensionModel

Public Class Form1
    Private _parent As INPSFilter
    ''' <summary>
    ''' parent is stored as given, with no check for Nothing.
    ''' </summary>
    Public Sub New(ByVal parent As INPSFilter)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _parent = parent
    End Sub

End Class
