''' <summary>
''' One colour selector page of frmColor: PageID is the page's class name in Zentavia.NPS.
''' </summary>
Public Class ColorPickerInfo
    Public Property PageID As String
    Public Property DisplayName As String
    Public Property Description As String
    ''' <summary>Hidden until switched on in the colour selector settings.</summary>
    Public Property HideByDefault As Boolean

    Public Sub New(PageID As String, DisplayName As String, Description As String, Optional HideByDefault As Boolean = False)
        Me.PageID = PageID
        Me.DisplayName = DisplayName
        Me.Description = Description
        Me.HideByDefault = HideByDefault
    End Sub
End Class
