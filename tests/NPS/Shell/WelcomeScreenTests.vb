Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
Public Class WelcomeScreenTests
    Implements IDisposable

    ''' <summary>
    ''' Runs after the test even when an assert fails, giving back the settings that UseTempSettings
    ''' swapped in at the start of the test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    ''' <summary>No browser engine runs here: the welcome screen shows its own panel, whose buttons do the page's jobs.</summary>
    <Fact>
    Public Sub WelcomeScreenShowsItsFallbackPanel()
        UseTempSettings()
        Using f As New Form With {.ShowInTaskbar = False}, w As New WelcomeScreenWeb With {.Dock = DockStyle.Fill}
            f.Controls.Add(w)
            f.Show()
            Application.DoEvents()
            Assert.True(w.pnlFallback.Visible)
            Assert.False(w.WebView.Visible)
            Dim action As String = ""
            ' The handler keeps only the last value raised, so each assert checks the action of
            ' the click just before it.
            AddHandler w.UiAction, Sub(s, e) action = e.Value
            w.cmdWelcomeNew.PerformClick()
            Assert.Equal("UiFileNew", action)
            w.cmdWelcomePaste.PerformClick()
            Assert.Equal("PasteAsNewImage", action)
        End Using
    End Sub
End Class
End Namespace
