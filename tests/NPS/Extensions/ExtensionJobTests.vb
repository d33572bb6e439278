Imports System.IO
Imports Xunit
Imports Zentavia.NPS

Namespace ExtensionsTests

''' <summary>Plug-in filters, internal filters and scripts run in NPS against an open image.</summary>
Public Class ExtensionJobTests

    <Fact>
    Public Sub EveryPluginOfTheOutputLoadsIntoTheFilterMenuAndRuns()
        Using nps As New RunningNPS()
            ' Each folder under the output's Extensions directory is expected to yield exactly one
            ' loaded extension.
            Dim folders As String() = Directory.GetDirectories(Path.Combine(RunningNPS.OutDir, "Extensions"))
            Assert.NotEmpty(folders)
            Assert.Equal(folders.Length, NPSExtensions.Count)
            Dim failed As New List(Of String)
            ' With RunningNPS's default image, pixel (3, 2) is (40·3, 30·2, 128) = (120, 60, 128).
            Dim before As Drawing.Color = nps.Pixel(3, 2)
            For Each ext As NPSExtension In NPSExtensions
                Assert.Equal(NPSExtensionType.Filter, ext.Type)
                ' The "&" access-key marks are stripped from the menu text before it is compared
                ' with the category.
                Assert.Contains(nps.Form.mnuFilter.DropDownItems.OfType(Of Windows.Forms.ToolStripMenuItem), Function(m) m.Text.Replace("&", "") = ext.FilterCategory)
                ' Failures are collected rather than asserted one by one, so a single run names
                ' every extension that did not run.
                If Not nps.Form.ExecExtension(ext.InternalName, True, Nothing, ext.FullPath) Then failed.Add(ext.InternalName)
            Next
            Assert.Empty(failed)
            ' All the filters act on the same image in turn. The test only requires that the pixel
            ' ends up different from where it started.
            Assert.NotEqual(before, nps.Pixel(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub InternalFilter_InvertsAnImage()
        Dim bmp As New Drawing.Bitmap(3, 2)
        bmp.SetPixel(1, 1, Drawing.Color.FromArgb(255, 10, 200, 30))
        ApplyInternalFilter(bmp, NPSInternalFilter.Invert, New NPSInternalFilterArgs())
        ' Invert leaves alpha alone and maps each channel to 255 minus itself: 255−10 = 245,
        ' 255−200 = 55, 255−30 = 225.
        Assert.Equal(Drawing.Color.FromArgb(255, 245, 55, 225), bmp.GetPixel(1, 1))
    End Sub

    <Fact>
    Public Sub Script_InternalFilterKeepsTheColourOfAHalfTransparentPixel()
        Using nps As New RunningNPS()
            Dim file As String = Path.Combine(nps.DataDir, "half.png")
            Using bm As New Drawing.Bitmap(1, 1)
                bm.SetPixel(0, 0, Drawing.Color.FromArgb(128, 0, 0, 100))
                bm.Save(file, Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The script opens the file, applies the filter to the document and saves it back over
            ' the same path. The pixel is then read from the saved PNG.
            Assert.True(nps.Form.ExecScript({"opendocument " & file, "scope document", "applyfilter invert", "save"}))
            Using saved As New Drawing.Bitmap(file)
                ' Alpha 128 is kept, and only red, green and blue are inverted: (0, 0, 100)
                ' becomes (255, 255, 155).
                Assert.Equal(Drawing.Color.FromArgb(128, 255, 255, 155), saved.GetPixel(0, 0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Script_LoopsAddLayersAndAppliesAnInternalFilter()
        Using nps As New RunningNPS()
            Dim before As Drawing.Color = nps.Pixel(1, 1)
            ' repeat 2 runs addlayer twice, so the one starting layer becomes three.
            Assert.True(nps.Form.ExecScript({"scope document", "repeat 2", "addlayer", "endrepeat", "applyfilter invert"}))
            Assert.Equal(3, nps.Form.Canvas.CurrentDocument.Layers.Count)
            nps.Form.Canvas.SetActiveLayer(0, False)
            ' Layer 0 is made active again, and its pixel must still hold its original colour.
            Assert.Equal(before, nps.Pixel(1, 1))
            ' abort stops the script, so only the first invert takes effect. The pixel ends up
            ' inverted once: for the default image, (40, 30, 128) at (1, 1) becomes (215, 225,
            ' 127).
            nps.Form.ExecScript({"scope document", "applyfilter invert", "abort", "applyfilter invert"})
            Assert.Equal(Drawing.Color.FromArgb(255, 255 - before.R, 255 - before.G, 255 - before.B), nps.Pixel(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptEditor_RunCommandUnderCursorRunsTheCaretsLine()
        Using nps As New RunningNPS()
            Dim file As String = Path.Combine(nps.DataDir, "two.npss")
            Dim before As Drawing.Color = nps.Pixel(1, 1)
            System.IO.File.WriteAllLines(file, {"applyfilter invert", "addlayer"})
            nps.Form.ShowScriptEditor(file)
            Dim editor = Windows.Forms.Application.OpenForms.OfType(Of frmScriptEditor).Single()
            ' With the caret at position 0, only the first line, applyfilter invert, runs. The
            ' addlayer line is not run, so the layer count stays at one.
            editor.txtScript.SelectionStart = 0
            editor.tbRunOne.PerformClick()
            Assert.Equal(1, nps.Form.Canvas.CurrentDocument.Layers.Count)
            Assert.Equal(Drawing.Color.FromArgb(255, 255 - before.R, 255 - before.G, 255 - before.B), nps.Pixel(1, 1))
            editor.Close() ' else it stays open for the tests that answer the next visible form
        End Using
    End Sub

    <Fact>
    Public Sub Script_FilterLineRunsThePluginOfThatName()
        Using nps As New RunningNPS()
            Dim before As Drawing.Color = nps.Pixel(1, 1)
            ' The plug-in must be loaded under this internal name before a script line can call
            ' it.
            Assert.NotNull(GetLoadedExtensionByInternalName("filter.InvertColors"))
            Assert.True(nps.Form.ExecScript({"filter.InvertColors Silent=1"}))
            Assert.Equal(Drawing.Color.FromArgb(255, 255 - before.R, 255 - before.G, 255 - before.B), nps.Pixel(1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptEditor_ExtensionsMenuLineRunsColorToAlpha()
        Using tmr As New Windows.Forms.Timer With {.Interval = 50}, nps As New RunningNPS()
            ' A line NPS does not know shows a message box: the timer closes it, so the test fails and does not hang.
            AddHandler tmr.Tick, Sub()
                                     For Each f In Windows.Forms.Application.OpenForms.OfType(Of frmMessageBox)().ToArray()
                                         f.Close()
                                     Next
                                 End Sub
            tmr.Start()
            ' The pixel is made white so that Color to Alpha with Color=White must make it fully
            ' transparent.
            nps.Form.Canvas.ActiveLayer.ImageData.SetPixel(1, 1, Drawing.Color.White)
            nps.Form.ShowScriptEditor()
            Dim editor = Windows.Forms.Application.OpenForms.OfType(Of frmScriptEditor).Single()
            editor.tbExtensions.DropDownItems.Cast(Of Windows.Forms.ToolStripItem).Single(Function(m) m.Text = "Color to Alpha").PerformClick()
            ' The text the menu inserted into the editor is run with Color=White appended directly
            ' after it.
            nps.Form.ExecScript({editor.txtScript.Text & "Color=White"})
            editor.Close()
            Assert.Equal(0, nps.Pixel(1, 1).A)
        End Using
    End Sub

    <Fact>
    Public Sub FilterDialog_ShowsItsParametersAndOKAppliesAsOneUndoStep()
        Using nps As New RunningNPS()
            Dim ext As NPSExtension = GetLoadedExtensionByInternalName("Filter.Sepia")
            Dim controls As Integer = -1
            ' The timer polls for the visible filter dialog. It stops first so that it acts only
            ' once, then records how many parameter controls the dialog holds and confirms it.
            Dim tmr As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     For Each f In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToArray()
                                         If TypeOf f Is frmPyriteFilter AndAlso f.Visible Then
                                             tmr.Stop()
                                             controls = CType(f, frmPyriteFilter).pnlCustomControls.Controls.Count
                                             CType(f, frmPyriteFilter).cmdOK.PerformClick()
                                             Return
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            Dim before As Drawing.Color = nps.Pixel(3, 2)
            ' Here the second argument is False, and the test expects the filter's dialog to
            ' appear and be confirmed by the timer.
            Assert.True(nps.Form.ExecExtension(ext.InternalName, False, Nothing, ext.FullPath))
            tmr.Dispose()
            Assert.True(controls > 0)
            Assert.NotEqual(before, nps.Pixel(3, 2))
            ' A single Undo must restore the pixel, which shows the filter was recorded as one
            ' step.
            nps.Form.Canvas.Undo()
            Assert.Equal(before, nps.Pixel(3, 2))
        End Using
    End Sub

    <Fact>
    Public Sub Script_ExecScriptFindsAScriptBesideTheRunningScriptFile()
        Using nps As New RunningNPS()
            Dim main As String = Path.Combine(nps.DataDir, "main.npss")
            ' sub.npss is named without a folder. It is found beside main.npss, and its addlayer
            ' brings the document from one layer to two.
            File.WriteAllLines(main, {"execscript sub.npss"})
            File.WriteAllLines(Path.Combine(nps.DataDir, "sub.npss"), {"addlayer"})
            Using tmr As New Windows.Forms.Timer With {.Interval = 50}
                ' A script not found shows a message box: the timer closes it, so the test fails and does not hang.
                AddHandler tmr.Tick, Sub() Windows.Forms.Application.OpenForms.OfType(Of frmMessageBox)().ToList().ForEach(Sub(f) f.Close())
                tmr.Start()
                Assert.True(nps.Form.ExecScript(main))
            End Using
            Assert.Equal(2, nps.Form.Canvas.CurrentDocument.Layers.Count)
        End Using
    End Sub
End Class
End Namespace
