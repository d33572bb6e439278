Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>The Image > Animation commands in NPS started as a user starts it, their dialogs answered with OK.</summary>
Public Class AnimationDialogTests

    ''' <summary>Runs a menu action; a timer sets the dialog of type T up and clicks its OK.</summary>
    Private Shared Sub RunWithDialog(Of T As Form)(nps As ExtensionsTests.RunningNPS, Action As String, SetUp As Action(Of T), Optional Menu As ToolStripMenuItem = Nothing)
        ' The flag answers only the first visible dialog of type T. Without it, a later tick could
        ' set up and click the same dialog again while it closes. The flag is also read by the
        ' assertion after the command returns.
        Dim answered As Boolean = False
        ' Using disposes the timer once the command returns, so it cannot fire during later steps.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     ' OfType runs over a snapshot (ToArray) because PerformClick
                                     ' may close the form and change OpenForms during the loop.
                                     For Each f In Application.OpenForms.OfType(Of T)().ToArray()
                                         If f.Visible AndAlso Not answered Then
                                             answered = True
                                             SetUp(f)
                                             ' The dialog must have an AcceptButton; otherwise
                                             ' this line throws inside the tick.
                                             f.AcceptButton.PerformClick()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            ' ExecAction, or the menu click, blocks while the modal dialog is open. When a menu
            ' item is given, Action serves only in the failure message.
            If Menu Is Nothing Then nps.Form.ExecAction(Action) Else Menu.PerformClick()
        End Using
        Assert.True(answered, Action & " showed no dialog")
    End Sub

    <Fact>
    Public Sub Animation_DelaySpeedDisposalAndSpinDialogs()
        Using nps As New ExtensionsTests.RunningNPS(Width:=4, Height:=4)
            Dim c = nps.Form.Canvas
            ' The document is marked as supporting animation before any of the frame commands run.
            c.CurrentDocument.SupportsAnimation = True
            RunWithDialog(Of frmAnimationFrameDelay)(nps, "UiSetAllFrameDelay", Sub(f) f.FrameDelay = 80)
            Assert.Equal(80, c.ActiveLayer.AnimationFrameDelay)
            ' 200 % speed halves each delay.
            RunWithDialog(Of frmAnimationSpeed)(nps, "UiSetAnimationSpeed", Sub(f) f.txtScale.Value = 200)
            ' 80 × 100 / 200 = 40.
            Assert.Equal(40, c.ActiveLayer.AnimationFrameDelay)
            RunWithDialog(Of frmAnimationFrameDisposal)(nps, "UiSetAllFrameDisposal", Sub(f) f.FrameDisposalMethod = NPSLayerFrameDisposalMethod.Background)
            Assert.Equal(NPSLayerFrameDisposalMethod.Background, c.ActiveLayer.AnimationFrameDisposal)
            ' Spin: 4 frames over 400 ms, each a quarter turn on from the last.
            RunWithDialog(Of frmAnimationSpin)(nps, "UiAnimationSpin", Sub(f)
                                                                           f.FrameCount = 4
                                                                           f.Duration = 400
                                                                       End Sub)
            Dim layers = c.CurrentDocument.Layers
            ' This checks at least five layers: the original plus the four spin frames.
            Assert.True(layers.Count >= 5, "layers: " & layers.Count)
            Dim last = layers(layers.Count - 1)
            ' 400 ms / 4 frames = 100 ms per frame.
            Assert.Equal(100, last.AnimationFrameDelay)
        End Using
    End Sub

    <Fact>
    Public Sub Sprite_MenuCommandsSplitAndJoinTheSheet()
        Using nps As New ExtensionsTests.RunningNPS(Width:=4, Height:=4)
            Dim c = nps.Form.Canvas
            Dim before = nps.Pixel(3, 1).ToArgb()
            ' A 2×2 item size on the 4×4 sheet gives 2 × 2 = 4 tiles, hence 4 layers. Pixel (3, 1)
            ' falls in the top-right tile at (3 − 2, 1 − 0) = (1, 1).
            RunWithDialog(Of frmSpriteToLayer)(nps, "", Sub(f)
                                                          f.optItemSize.Checked = True
                                                          f.txtSpriteWidth.Value = 2
                                                          f.txtSpriteHeight.Value = 2
                                                      End Sub, nps.Form.mnuImageSpritesheetToLayers)
            Assert.Equal(4, c.CurrentDocument.Layers.Count)
            ' Tile 2 (top right) holds the sheet's pixel (3, 1) at (1, 1).
            Assert.Equal(before, c.CurrentDocument.Layers(1).ImageDataFast.GetPixel(1, 1).ToArgb())
            ' Two items per row rebuilds the four 2×2 tiles into one 4×4 layer. The tile therefore
            ' returns to its original place, and pixel (3, 1) holds its earlier value.
            RunWithDialog(Of frmSpriteFromLayers)(nps, "", Sub(f) f.txtItemsPerRow.Value = 2, nps.Form.mnuImageLayersToSpritesheet)
            Assert.Equal(1, c.CurrentDocument.Layers.Count)
            Assert.Equal(before, nps.Pixel(3, 1).ToArgb())
        End Using
    End Sub

End Class
End Namespace
