Partial Class pagFavorites

    ''' <summary>The swatch the context menu was opened on.</summary>
    Private Function ContextSwatch() As Control
        ' SourceControl is the control the menu was opened over and can be Nothing, so both
        ' handlers check it before use.
        Return mnuContext.SourceControl
    End Function

    Private Sub mnuContextSelect_Click(sender As Object, e As EventArgs) Handles mnuContextSelect.Click
        Dim swatch As Control = ContextSwatch()
        If swatch Is Nothing Then Return
        CurColor = swatch.BackColor
        ColorChangedInternal()
    End Sub

    ''' <summary>Removes the swatch from the palette shown (Quick Palette or Recently Used).</summary>
    Private Sub mnuContextRemove_Click(sender As Object, e As EventArgs) Handles mnuContextRemove.Click
        Dim swatch As Control = ContextSwatch()
        If swatch Is Nothing Then Return
        ' The swatch's position among the panel's controls is used as its index in the active
        ' list; IndexOf gives -1 for a swatch not in the panel.
        Dim index As Integer = pnlTempColors.Controls.IndexOf(swatch)
        Dim active As List(Of String) = Nothing
        Select Case CurrentPalette
            Case "*QUICK*" : active = QuickPalette
            Case "*RECENT*" : active = RecentPalette
        End Select
        ' Any other CurrentPalette leaves active as Nothing, so only the quick and recent palettes
        ' lose swatches; out-of-range indexes change nothing.
        If active Is Nothing OrElse index < 0 OrElse index >= active.Count Then Return
        active.RemoveAt(index)
        UpdatePaletteDisplay()
    End Sub
End Class
