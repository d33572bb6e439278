Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Color menu image commands, the filter tool and the brushes in NPS started as a user starts it, dialogs answered.</summary>
Public Class RunningNpsJobTests

    ''' <summary>Clicks a menu item; a timer sets the dialog of type T up and closes it with OK.</summary>
    Private Shared Sub ClickWithDialog(Of T As Form)(Menu As ToolStripMenuItem, SetUp As Action(Of T))
        ' The flag makes the setup run once, however many ticks occur while the form is still
        ' open, and tells the caller afterwards whether any dialog appeared.
        Dim answered As Boolean = False
        ' PerformClick blocks until the modal dialog closes, so the timer does the dialog work
        ' from within that modal loop.
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     ' OpenForms is copied with ToArray before the loop, because
                                     ' closing a form changes that collection.
                                     For Each f In Application.OpenForms.OfType(Of T)().ToArray()
                                         If f.Visible AndAlso Not answered Then
                                             answered = True
                                             SetUp(f)
                                             ' The form's AcceptButton is clicked when it has one,
                                             ' so the form's own OK handling runs. Otherwise
                                             ' DialogResult is set directly to close it.
                                             If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick() Else f.DialogResult = DialogResult.OK
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            Menu.PerformClick()
        End Using
        ' If no form of type T became visible while the menu ran, answered stays False and the
        ' test fails, naming the menu item.
        Assert.True(answered, Menu.Text & " showed no dialog")
    End Sub

    Private Shared Function AllText(c As Control) As String
        ' Joins the control's Text with that of every nested control, so text is found however
        ' deeply the message box nests it.
        Return c.Text & " " & String.Join(" ", c.Controls.Cast(Of Control)().Select(Function(x) AllText(x)))
    End Function

    <Fact>
    Public Sub Colours_CountPickChannelsReduceDepthAndAverage()
        ' RunningNPS starts the application with a 4x4 start image, as the test's own notes
        ' describe.
        Using nps As New ExtensionsTests.RunningNPS(Width:=4, Height:=4)
            Dim c = nps.Form.Canvas
            ' The start image has 4 x 4 different colours.
            Dim shown As String = ""
            ' The message box's full text is captured before the helper closes it.
            ClickWithDialog(Of frmMessageBox)(nps.Form.mnuColorCount, Sub(f) shown = AllText(f))
            Assert.Contains("Unique colors: 16", shown)
            ' Pixel (3, 1) is (120, 30, 128); keeping red only leaves (120, 0, 0).
            ClickWithDialog(Of frmColorPickChannels)(nps.Form.mnuColorPickChannels, Sub(f)
                                                                                        ' Red stays checked while green and blue are
                                                                                        ' cleared, so only the red channel survives.
                                                                                        f.chkGreen.Checked = False
                                                                                        f.chkBlue.Checked = False
                                                                                    End Sub)
            Assert.Equal(Drawing.Color.FromArgb(255, 120, 0, 0).ToArgb(), nps.Pixel(3, 1).ToArgb())
            ' Reduced to a generated palette of 2 colours.
            ClickWithDialog(Of frmGeneratePalette)(nps.Form.mnuColorReduceColorDepth, Sub(f)
                                                                                          ' The palette is generated with method index 0 and 2
                                                                                          ' colours, and editing afterwards is turned off.
                                                                                          f.optGenerate.Checked = True
                                                                                          f.cboGenerateMethod.SelectedIndex = 0
                                                                                          f.txtNumColors.Value = 2
                                                                                          f.chkEditAfterCreating.Checked = False
                                                                                      End Sub)
            ' Every pixel of the 4x4 image is gathered into a set, so the count is the number of
            ' distinct colours.
            Dim colours As New HashSet(Of Integer)
            For y = 0 To 3
                For x = 0 To 3
                    colours.Add(nps.Pixel(x, y).ToArgb())
                Next
            Next
            Assert.Equal(2, colours.Count)
            ' Average colour becomes the foreground colour.
            nps.Form.mnuColorAverage.PerformClick()
            Assert.Equal(GetAverageColor(c.GetRenderedDocument()).ToArgb(), c.PaintForegroundColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub FilterTool_ChosenFromItsPanelInvertsWhereDrawn()
        Using nps As New ExtensionsTests.RunningNPS(Width:=6, Height:=6)
            Dim c = nps.Form.Canvas
            ' The filter tool is selected so its panel's chooser is in use.
            nps.Form.tbFilterTool.PerformClick()
            Dim chooser = nps.Form.pnlToolsFilter.tsSFilterChooser
            ' The chooser is opened before the item is clicked, and closed afterwards to trigger
            ' the return of the shared entries checked below.
            chooser.ShowDropDown()
            chooser.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "Invert Colors").PerformClick()
            chooser.HideDropDown()
            Assert.Equal(NPSInternalFilter.Invert, c.CurFilter)
            ' Closing puts the entry back in its shared menu, owned (else blank there) and parented (else the
            ' mouse-up of the click that closed the chooser throws).
            Dim back = InternalFiltersMenu.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "Invert Colors")
            ' Once closed, the entry must be owned by the shared menu's drop-down again and have a
            ' current parent.
            Assert.Same(InternalFiltersMenu.DropDown, back.Owner)
            Assert.NotNull(back.GetCurrentParent())
            ' Line width 1 keeps the filter stroke small, so (0,0) lies outside it.
            c.LineWidth = 1
            Dim inside = nps.Pixel(3, 3), outside = nps.Pixel(0, 0)
            ' Down and Up at the same point make a single click at (3,3).
            Mouse(c, "Down", 3, 3) : Mouse(c, "Up", 3, 3)
            ' The clicked pixel must become 255 minus each channel of its earlier value, with
            ' alpha 255.
            Assert.Equal(Drawing.Color.FromArgb(255, 255 - inside.R, 255 - inside.G, 255 - inside.B).ToArgb(), nps.Pixel(3, 3).ToArgb())
            Assert.Equal(outside.ToArgb(), nps.Pixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CustomBrush_FromTheBrushesFolderStampsWhereClicked()
        Using nps As New ExtensionsTests.RunningNPS(Width:=8, Height:=8)
            Dim c = nps.Form.Canvas
            Dim dir = NPSDir("Brushes", False, False)
            ' The Brushes folder is created if missing so the brush file can be saved into it.
            IO.Directory.CreateDirectory(dir)
            Using b As New Drawing.Bitmap(3, 3)
                Using g = Drawing.Graphics.FromImage(b)
                    g.Clear(Drawing.Color.White)
                End Using
                ' A white 3x3 image with one black centre pixel; its file name without extension,
                ' "dot", is the text it is chosen by.
                b.SetPixel(1, 1, Drawing.Color.Black)
                b.Save(IO.Path.Combine(dir, "dot.png"), Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The brushes are reloaded after saving, so the new file appears in the chooser.
            LoadCustomBrushes()
            nps.Form.tbCustomBrush.PerformClick()
            Dim chooser = nps.Form.pnlToolsCustomBrush.tsSCustomBrushBrushes
            chooser.ShowDropDown()
            chooser.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "dot").PerformClick()
            chooser.HideDropDown()
            ' Blue is the foreground colour the brush's black centre takes.
            c.SetPaintColor(Drawing.Color.Blue)
            Dim before = nps.Pixel(0, 0)
            Mouse(c, "Down", 4, 4) : Mouse(c, "Up", 4, 4)
            ' A monochrome (legacy) brush: its black centre takes the foreground colour.
            Dim blue As Integer = 0
            For y = 0 To 7
                For x = 0 To 7
                    If nps.Pixel(x, y).ToArgb() = Drawing.Color.Blue.ToArgb() Then blue += 1
                Next
            Next
            ' Exactly one blue pixel means only the black centre painted; the white parts of the
            ' brush left the canvas unchanged.
            Assert.Equal(1, blue)
            ' The corner pixel must be unchanged, so the stamp stays near the click.
            Assert.Equal(before.ToArgb(), nps.Pixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TextureBrush_FromTheTexturesFolderPaintsItsPattern()
        Using nps As New ExtensionsTests.RunningNPS(Width:=8, Height:=8)
            Dim c = nps.Form.Canvas
            Dim dir = NPSDir("Textures", False, False)
            IO.Directory.CreateDirectory(dir)
            Using b As New Drawing.Bitmap(1, 1)
                ' A single lime pixel, so the texture paints pure lime wherever it is used.
                b.SetPixel(0, 0, Drawing.Color.Lime)
                b.Save(IO.Path.Combine(dir, "grass.png"), Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The textures are reloaded so "grass" is in the chooser before the tool is picked.
            LoadTextures()
            nps.Form.tbTextureBrush.PerformClick()
            Dim chooser = nps.Form.pnlToolsTextureBrush.tsSTextureBrushTextures
            chooser.ShowDropDown()
            chooser.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "grass").PerformClick()
            chooser.HideDropDown()
            c.LineWidth = 1
            Dim before = nps.Pixel(0, 0)
            Mouse(c, "Down", 4, 4) : Mouse(c, "Up", 4, 4)
            ' The clicked pixel must take the one-pixel texture's lime, while the corner stays as
            ' it was.
            Assert.Equal(Drawing.Color.Lime.ToArgb(), nps.Pixel(4, 4).ToArgb())
            Assert.Equal(before.ToArgb(), nps.Pixel(0, 0).ToArgb())
        End Using
    End Sub

    ''' <summary>Options' reload of the textures (textures>reload) lists each texture once.</summary>
    <Fact>
    Public Sub Textures_AReloadListsEachTextureOnce()
        Using nps As New ExtensionsTests.RunningNPS(Width:=8, Height:=8)
            Dim dir = NPSDir("Textures", False, False)
            IO.Directory.CreateDirectory(dir)
            Using b As New Drawing.Bitmap(1, 1)
                b.SetPixel(0, 0, Drawing.Color.Lime)
                b.Save(IO.Path.Combine(dir, "grass.png"), Drawing.Imaging.ImageFormat.Png)
            End Using
            LoadTextures()
            Dim n = NPSTextures.Count
            ' A second load of the same folder must leave the count unchanged, so textures are not
            ' listed twice.
            LoadTextures()
            Assert.Equal(n, NPSTextures.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Text_RightAlignedWithShadowFromTheFormatMenu()
        Using nps As New ExtensionsTests.RunningNPS(Width:=120, Height:=60)
            Dim c = nps.Form.Canvas
            ' After clearing, (0,0) gives the background value that marks untouched pixels in the
            ' scan below.
            c.ClearImage()
            Dim back = nps.Pixel(0, 0).ToArgb()
            c.SetPaintColor(Drawing.Color.Red)
            nps.Form.tbText.PerformClick()
            ' Right alignment and the Shadow effect are chosen from the menus before the box is
            ' drawn.
            nps.Form.mnuTextAlignRight.PerformClick()
            nps.Form.mnuFormatTextEffect.ShowDropDown()
            nps.Form.mnuFormatTextEffect.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "Shadow").PerformClick()
            nps.Form.mnuFormatTextEffect.HideDropDown()
            ' Checks that the Shadow menu choice reached the canvas's text effect.
            Assert.Equal(NPSTextEffect.Shadow, c.TextEffect)
            ' Drawing the box opens the text editor; it is answered with "I".
            Dim answered As Boolean = False
            ' This uses the same timer approach as ClickWithDialog. Here the editor opens from the
            ' drag itself, and cmdOK is clicked instead of AcceptButton.
            Using tmr As New Timer With {.Interval = 50}
                AddHandler tmr.Tick, Sub()
                                         For Each f In Application.OpenForms.OfType(Of frmTextTool)().ToArray()
                                             If f.Visible AndAlso Not answered Then
                                                 answered = True
                                                 f.txtText.Text = "I"
                                                 f.cmdOK.PerformClick()
                                             End If
                                         Next
                                     End Sub
                tmr.Start()
                ' The text box spans the whole 120x60 document, so right alignment pushes the text
                ' towards x 119.
                Drag(c, 0, 0, 119, 59)
            End Using
            Assert.True(answered)
            ' PlaceText puts the text on the layer so the pixel scan below can see it.
            c.PlaceText()
            ' minX starts at 120, past the last column. With no text drawn it stays there, and the
            ' red and shadow counts catch that case.
            Dim minX As Integer = 120, red As Integer = 0, shadow As Integer = 0
            For y = 0 To 59
                For x = 0 To 119
                    Dim p = nps.Pixel(x, y)
                    If p.ToArgb() = back Then Continue For
                    minX = Math.Min(minX, x)
                    ' Strong red counts as text and very dark pixels as shadow; blended edge
                    ' pixels fall into neither count.
                    If p.R > 200 AndAlso p.G < 50 Then red += 1
                    If p.R < 50 AndAlso p.G < 50 AndAlso p.B < 50 Then shadow += 1
                Next
            Next
            ' Right-aligned: nothing in the left half (the layer was cleared). The text is red; its shadow is black.
            Assert.True(minX > 60, "leftmost text pixel: " & minX)
            Assert.True(red > 0 AndAlso shadow > 0, "red: " & red & ", shadow: " & shadow)
        End Using
    End Sub

    <Fact>
    Public Sub Rectangle_CustomHatchAndTwoColoursFromTheFormatMenu()
        Using nps As New ExtensionsTests.RunningNPS(Width:=24, Height:=24)
            Dim c = nps.Form.Canvas
            ' Black is the line colour and red the fill colour, which the hatch pattern alternates
            ' between.
            c.SetPaintColor(Drawing.Color.Black)
            c.SetPaintColor(Drawing.Color.Red, True)
            ' These menu items toggle when clicked, so each is clicked only when not already in
            ' the wanted state: two colours on, smooth lines off.
            If Not nps.Form.mnuFormat2ColorBorderFill.Checked Then nps.Form.mnuFormat2ColorBorderFill.PerformClick()
            If nps.Form.mnuFormatSmoothLines.Checked Then nps.Form.mnuFormatSmoothLines.PerformClick()
            Dim custom = nps.Form.mnuFormatFillStyle.DropDownItems.OfType(Of ToolStripMenuItem)().First(Function(m) m.Text = "Custom...")
            ' Item 0 is Solid, so Vertical (1) is item 2.
            ClickWithDialog(Of frmHatchStyle)(custom, Sub(f) f.cboHatchingStyle.SelectedIndex = Drawing.Drawing2D.HatchStyle.Vertical + 1)
            ' The dialog's choice must reach the canvas as Vertical.
            Assert.Equal(Drawing.Drawing2D.HatchStyle.Vertical, c.PaintHatchStyle)
            ' Fill only, so no border colour enters the sampled row.
            c.FillStyle = NPSFillStyle.FillOnly
            nps.Form.tbBasicRectangle.PerformClick()
            ' The rectangle spans 2 to 22. Sampling x 4..20 on row 12 stays inside it and crosses
            ' several vertical hatch lines.
            Drag(c, 2, 2, 22, 22)
            ' Vertical lines in the fill colour (red) on the line colour (black).
            Dim seen As New HashSet(Of Integer)
            For x = 4 To 20
                seen.Add(nps.Pixel(x, 12).ToArgb())
            Next
            ' The sampled row must hold exactly black and red and nothing else.
            Assert.Equal({Drawing.Color.Black.ToArgb(), Drawing.Color.Red.ToArgb()}.OrderBy(Function(v) v), seen.OrderBy(Function(v) v))
        End Using
    End Sub

    <Fact>
    Public Sub Tile_TwoByTwoFromTheImageMenu()
        Using nps As New ExtensionsTests.RunningNPS(Width:=50, Height:=40)
            ' Tiling 2 by 2 doubles the 50x40 image to 100x80, with copies offset by 50 across and
            ' 40 down.
            ClickWithDialog(Of frmTile)(nps.Form.mnuImageTile, Sub(f)
                                                                   f.txtTileCountHorizontal.Value = 2
                                                                   f.txtTileCountVertical.Value = 2
                                                               End Sub)
            ' The document size must double in each direction.
            Assert.Equal(New Drawing.Size(100, 80), nps.Form.Canvas.CurrentDocument.Size)
            ' The start image's pixel (7, 3) in each of the four copies.
            For Each p In {New Drawing.Point(7, 3), New Drawing.Point(57, 3), New Drawing.Point(7, 43), New Drawing.Point(57, 43)}
                ' All four copies must hold the start image's colour at (7,3).
                Assert.Equal(Drawing.Color.FromArgb(255, 24, 90, 128).ToArgb(), nps.Pixel(p.X, p.Y).ToArgb())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ActiveLayerMenu_ShowsTheLayerItemsAndTheyActOnTheActiveLayer()
        Using nps As New ExtensionsTests.RunningNPS()
            ' Locked comes from the layer list's context menu and is shown under Image > Active
            ' Layer.
            Dim menu = nps.Form.mnuImageActiveLayer, locked = nps.Form.LayerList.mnuContextLocked
            ' Opening the drop-down is what moves the item out of the layer list's menu and into
            ' this one.
            menu.ShowDropDown()
            ' Out of the layer list's menu while shown here (else blank under Mono), and back once closed.
            Assert.DoesNotContain(locked, nps.Form.LayerList.mnuContext.Items.Cast(Of ToolStripItem)())
            Assert.Same(menu.DropDown, locked.GetCurrentParent())
            ' Clicking toggles the lock on the canvas's active layer.
            locked.PerformClick()
            menu.HideDropDown()
            ' DoEvents lets the work queued by closing run before the checks. The item must then
            ' be owned by the layer list's context menu again.
            Application.DoEvents()
            Assert.True(nps.Form.Canvas.ActiveLayer.Locked)
            Assert.Same(nps.Form.LayerList.mnuContext, locked.Owner)
        End Using
    End Sub

    <Fact>
    Public Sub EditMoveMenu_ShowsTheContextMenuMoveItemsAndLeftMovesTheSelection()
        Using nps As New ExtensionsTests.RunningNPS(Width:=20, Height:=10)
            ' The Left item belongs to the context menu's Move submenu and is shown here under
            ' Edit > Move.
            Dim menu = nps.Form.mnuEditMove, left = nps.Form.mnuCSelectionMoveLeft
            nps.Form.tbRectangularSelect.PerformClick()
            ' This gives the same 6x5 selection at (4,2) as the rectangle-select canvas test.
            Drag(nps.Form.Canvas, 4, 2, 10, 7)
            menu.ShowDropDown()
            ' Out of the context menu's Move while shown here (else blank under Mono), and back once closed.
            Dim shownHere = left.GetCurrentParent() Is menu.DropDown AndAlso Not nps.Form.mnuCSelectionMove.DropDownItems.Contains(left)
            ' After moving left, the expected bounds put the 6x5 selection at x 0 on the same
            ' rows.
            left.PerformClick()
            menu.HideDropDown()
            Application.DoEvents()
            ' The bounds are read before Deselect, which places the selection.
            Dim moved = nps.Form.Canvas.GetSelectionBounds()
            ' Placed first, or closing NPS would ask to save.
            nps.Form.Canvas.Deselect()
            ' Results are stored first and asserted only after Deselect, so a failing check cannot
            ' skip it.
            Assert.True(shownHere)
            Assert.Equal(New Drawing.Rectangle(0, 2, 6, 5), moved)
            Assert.Same(nps.Form.mnuCSelectionMove.DropDown, left.Owner)
        End Using
    End Sub

    <Fact>
    Public Sub LayerListFrameMode_IsOfferedAgainOnceADocumentIsOpen()
        Using nps As New ExtensionsTests.RunningNPS()
            ' The overflow button of the layer list's operations strip holds tbFrameMode.
            Dim overflow = nps.Form.LayerList.tsOperations.OverflowButton
            nps.Form.ExecAction("closedocument")
            ' The overflow is opened and closed once with no document, then again after start.png
            ' is reopened, so the button state is checked after both.
            overflow.ShowDropDown() : overflow.HideDropDown()
            nps.Form.ExecAction("opendocument " & IO.Path.Combine(nps.DataDir, "start.png"))
            overflow.ShowDropDown() : overflow.HideDropDown()
            Assert.True(nps.Form.LayerList.tbFrameMode.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AllLayerProperties_OKKeepsTheLayerOrder()
        Using nps As New ExtensionsTests.RunningNPS()
            ' Two added layers make three, and the newest, at index 2, is active.
            nps.Form.ExecScript({"addlayer", "addlayer"})
            Dim active = nps.Form.Canvas.ActiveLayer
            Assert.Equal(2, nps.Form.Canvas.CurrentDocument.Layers.IndexOf(active))
            ' The dialog is accepted unchanged, and the active layer must still sit at index 2
            ' afterwards.
            ClickWithDialog(Of frmLayerProperties)(nps.Form.mnuImageLayerOperationsSetAllProperties, Sub(f)
                                                                                                       End Sub)
            Assert.Equal(2, nps.Form.Canvas.CurrentDocument.Layers.IndexOf(active))
        End Using
    End Sub

End Class
End Namespace
