''' <summary>
''' The progress window of NPSConfig (update install, offline tasks, /splashtest), after NPS's frmSplashN:
''' a large line for the current step and a small line for the item being worked on.
''' </summary>
Public Class frmSplash
    Public Sub UpdateProgressLarge(Text As String, DoEvents As Boolean)
        lblLoadingItem.Text = Text
        lblLoadingItem.Refresh()
        If DoEvents Then Application.DoEvents()
    End Sub

    Public Sub UpdateProgressSmall(Text As String)
        lblLoadingSubItem.Text = Text
        lblLoadingSubItem.Refresh()
    End Sub
End Class
