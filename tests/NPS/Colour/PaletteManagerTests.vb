Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>The palette manager page (pagColorPalettes): import, copy, convert.</summary>
Public Class PaletteManagerTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the timers handed to OnForm. Dispose disposes each of them after the test.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers
            t.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ImportCopyConvert()
        Dim dir As String = NPSTestSettings.UseTempSettings()
        Dim colors As String = mdlAppCore.NPSDir("Colors", False, False)
        Directory.CreateDirectory(colors)
        Dim src As String = Path.Combine(dir, "Warm.npl")
        ' Legacy lines hold a Win32 colour number, laid out as 0x00BBGGRR. 65280 is 0x00FF00,
        ' which gives (0,255,0). 33023 is 0x0080FF, which gives red 0xFF, green 0x80 and blue 0,
        ' that is (255,128,0). The assertion on the converted file expects exactly these values.
        File.WriteAllLines(src, {"65280 Green", "33023 Orange"}) ' legacy: Win32 colour numbers
        Using host As New Form
            Dim pag As New pagColorPalettes With {.SettingsQueue = New NPSSettingsQueue}
            host.Controls.Add(pag)
            host.Show()
            pag.ImportPalette(src)
            ' Single throws unless exactly one list entry is named "Warm".
            Dim item = pag.lvwPalettes.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Warm")
            Assert.Equal("Legacy", item.SubItems(1).Text)
            item.Selected = True
            ' Selecting the list item is what fills in the details label.
            Assert.Equal("2 colors in palette", pag.lblPaletteDetails.Text)

            OnForm(Of frmInputBox)(Timers, Sub(f)
                                       f.txtInput.Text = "Warm copy"
                                       f.DialogResult = DialogResult.OK
                                   End Sub)
            ' Copying asks for the new name through an input box, which the OnForm action above
            ' answers with "Warm copy".
            pag.cmdPaletteCopy.PerformClick()
            Assert.True(File.Exists(colors & "Warm copy.npl"))

            ' The advanced dialog is accepted with its defaults. That converts Warm.npl, so its
            ' first line becomes "[NPS Palette]" while the resolved colours stay the same.
            OnForm(Of frmPaletteAdvanced)(Timers, Sub(f) f.AcceptButton.PerformClick())
            pag.cmdPaletteAdvanced.PerformClick()
            Assert.Equal("[NPS Palette]", File.ReadAllLines(colors & "Warm.npl")(0))
            Assert.Equal({Color.FromArgb(0, 255, 0).ToArgb, Color.FromArgb(255, 128, 0).ToArgb}, mdlPaletteLoader.LoadResolvedColorsFromFile(colors & "Warm.npl").Select(Function(c) c.ToArgb))
            ' A palette whose file name is taken is imported under a free one.
            pag.ImportPalette(src)
            Assert.True(File.Exists(colors & "Warm1.npl"))

        End Using
    End Sub
End Class
End Namespace
