Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>Options pages whose OK the program acts on: Browser, Brushes, Scripts, the configuration editor.</summary>
Public Class ResourcePageTests
    Implements IDisposable

    ''' <summary>
    ''' OnForm adds to this list, and Dispose releases each timer in it.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)

    Public Sub Dispose() Implements IDisposable.Dispose
        Timers.ForEach(Sub(t) t.Dispose())
        RestoreSettings()
    End Sub

    <Fact>
    Public Sub BrowserPageShowsTheSaveWindowSettingItStored()
        UseTempSettings()
        ' Each Using block builds a new dialog, so the checkbox is looked up again from whichever
        ' dialog is passed in.
        Dim chk = Function(nav As NPSNavigatorConfigurationDialog) CType(nav.PageList("pagBrowser"), pagBrowser).chkSaveBrowserWindowSettings
        Using nav = CType(GetConfigurationDialog("Options"), NPSNavigatorConfigurationDialog)
            nav.Show()
            ' Pending messages are processed so the shown page is fully loaded before its state is
            ' read.
            Application.DoEvents()
            ' nps.ini is empty here, so the box shows the option's default.
            Assert.True(chk(nav).Checked)
            ' A user's click (the page handles Click, not CheckedChanged).
            GetType(CheckBox).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(chk(nav), {EventArgs.Empty})
            nav.cmdOK.PerformClick()
        End Using
        ' A second, new Options dialog shows what the first dialog's OK stored.
        Using nav = CType(GetConfigurationDialog("Options"), NPSNavigatorConfigurationDialog)
            nav.Show()
            Application.DoEvents()
            Assert.False(chk(nav).Checked)
            nav.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ConfigurationEditorAddsWithValueAndRemovesDeletedOrResetSettings()
        ' Both keys exist before the editor opens. One is deleted and the other is reset; after
        ' OK, neither should remain in nps.ini.
        Dim dir = UseTempSettings("[Test]" & vbCrLf & "Gone=1" & vbCrLf & "Reset=2")
        ' This handler answers the New Setting form that the editor's New button opens. It fills
        ' in the key and value and confirms.
        OnForm(Of frmConfigurationEditorNewSetting)(Timers, Sub(f)
                                                               f.txtKey.Text = "Test.Added"
                                                               f.txtValue.Text = "hello"
                                                               f.cmdOK.PerformClick()
                                                           End Sub)
        Using dlg As New NPSSimpleConfigurationDialog("pagConfigurationEditor", "Configuration Editor") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagConfigurationEditor)
            dlg.Show()
            Application.DoEvents()
            ' Rows are named "NPS." plus section and key. Single throws if a row is missing or
            ' appears twice.
            Dim row = Function(k As String) pag.lvwConfigurationEditor.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = k)
            row("NPS.Test.Gone").Selected = True
            pag.cmdConfigurationEditorDelete.PerformClick()
            row("NPS.Test.Reset").Selected = True
            pag.cmdConfigurationEditorReset.PerformClick()
            pag.cmdConfigurationEditorNew.PerformClick()
            dlg.cmdOK.PerformClick()
        End Using
        ' A fresh INIFile over nps.ini reads what OK wrote to disk rather than the values held in
        ' memory.
        Dim ini As New INIFile(dir & "nps.ini", False)
        Assert.Equal("hello", ini.GetString("Test", "Added", ""))
        ' Getting the "none" default back means the key is no longer in the file.
        Assert.Equal("none", ini.GetString("Test", "Gone", "none"))
        Assert.Equal("none", ini.GetString("Test", "Reset", "none"))
    End Sub

    <Fact>
    Public Sub BrushesPageMovesABrushToAnotherFolderOnce()
        Dim dir = UseTempSettings()
        Directory.CreateDirectory(dir & "Brushes/My Brushes")
        Directory.CreateDirectory(dir & "Brushes/Shapes")
        ' A 3x3 PNG with a .bru name serves as the brush file.
        Using b As New Bitmap(3, 3)
            b.Save(dir & "Brushes/My Brushes/dot.bru", Imaging.ImageFormat.Png)
        End Using
        Using dlg As New NPSSimpleConfigurationDialog("pagBrushes", "Brushes") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagBrushes)
            dlg.Show()
            ' Loaded again (each time the page is chosen): each folder is offered once.
            pag.LoadSettings()
            ' The items are sorted, so only the set matters. Loading twice must still give each
            ' folder exactly once.
            Assert.Equal({"My Brushes", "Shapes"}, pag.cboBrushFolder.Items.Cast(Of String)().OrderBy(Function(s) s))
            ' dot.bru is the only brush, so it is item 0.
            pag.lvwBrushes.Items(0).Selected = True
            pag.cboBrushFolder.SelectedItem = "Shapes"
            dlg.cmdOK.PerformClick()
        End Using
        ' After OK, the brush is in Shapes and no longer in My Brushes.
        Assert.True(File.Exists(dir & "Brushes/Shapes/dot.bru"))
        Assert.False(File.Exists(dir & "Brushes/My Brushes/dot.bru"))
    End Sub

    <Fact>
    Public Sub BrushesPageShowsABrushsSizeAndEditExportAndDeleteDoNothingWithoutASelection()
        Dim dir = UseTempSettings()
        Directory.CreateDirectory(dir & "Brushes/My Brushes")
        ' The 6x2 bitmap carries a header with one tile. The list should show its size as 6x2.
        WriteBrushHeader(New Bitmap(6, 2), New BrushInfoHeader With {.TileCount = 1}).Save(dir & "Brushes/My Brushes/bar.bru", Imaging.ImageFormat.Png)
        Using dlg As New NPSSimpleConfigurationDialog("pagBrushes", "Brushes") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagBrushes)
            dlg.Show()
            Assert.Equal("6x2", pag.lvwBrushes.Items(0).SubItems(4).Text)
            ' No brush is selected, so Edit, Export and Delete must each do nothing; the file is
            ' checked afterwards.
            pag.cmdBrushEdit.PerformClick()
            pag.cmdBrushExport.PerformClick()
            pag.cmdBrushDelete.PerformClick()
            dlg.cmdCancel.PerformClick()
        End Using
        Assert.True(File.Exists(dir & "Brushes/My Brushes/bar.bru"))
    End Sub

    <Fact>
    Public Sub ScriptsPageListsNestedScriptsAndMovesAScriptTwice()
        Dim dir = UseTempSettings()
        ' One script sits two folders deep and one sits at the root, so the list has to walk
        ' nested folders.
        Directory.CreateDirectory(dir & "Scripts/Tools/Deep")
        File.WriteAllText(dir & "Scripts/Tools/Deep/grey.npss", "Deselect")
        File.WriteAllText(dir & "Scripts/fit.npss", "SelectAll")
        Using dlg As New NPSSimpleConfigurationDialog("pagScripts", "Script Manager") With {.ShowInTaskbar = False}
            Dim pag = CType(dlg.CurPage, pagScripts)
            dlg.Show()
            Dim row = Function(n As String) pag.lvwScripts.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = n)
            row("grey").Selected = True
            ' Choosing the empty folder name moves grey to the Scripts root.
            pag.cboScriptFolder.SelectedItem = ""
            ' grey is deselected so that only fit moves next.
            row("grey").Selected = False
            row("fit").Selected = True
            pag.cboScriptFolder.SelectedItem = "Tools"
            ' fit is moved a second time, from Tools into Tools\Deep. The moves hold even though
            ' the dialog is then cancelled.
            pag.cboScriptFolder.SelectedItem = "Tools\Deep"
            dlg.cmdCancel.PerformClick()
        End Using
        Assert.True(File.Exists(dir & "Scripts/grey.npss"))
        Assert.True(File.Exists(dir & "Scripts/Tools/Deep/fit.npss"))
    End Sub

    <Fact>
    Public Sub TexturesPageMakesNoTextureWhenTheNameIsCancelled()
        UseTempSettings()
        ' The name prompt is cancelled.
        OnForm(Of frmInputBox)(Timers, Sub(f) f.cmdCancel.PerformClick())
        Using dlg As New NPSSimpleConfigurationDialog("pagTextures", "Textures") With {.ShowInTaskbar = False}
            dlg.Show()
            CType(dlg.CurPage, pagTextures).cmdTextureNew.PerformClick()
            dlg.cmdCancel.PerformClick()
        End Using
        ' No file exists at the path GetUserFilePath gives for a new texture.
        Assert.False(File.Exists(GetUserFilePath("Textures", ".png", False, False, False)))
    End Sub

    <Fact>
    Public Sub BrushCreatedOnTheBrushesPageIsDrawnInTheCustomBrushToolByItsName()
        ' RunningNPS supplies a running main window for the custom brush tool.
        Using nps As New ExtensionsTests.RunningNPS()
            ' This answers the new brush's name prompt with "Star".
            OnForm(Of frmInputBox)(Timers, Sub(f)
                                               f.txtInput.Text = "Star"
                                               f.cmdOK.PerformClick()
                                           End Sub)
            Using dlg As New NPSSimpleConfigurationDialog("pagBrushes", "Brushes") With {.ShowInTaskbar = False}
                dlg.Show()
                CType(dlg.CurPage, pagBrushes).cmdBrushNew.PerformClick()
                dlg.cmdOK.PerformClick()
            End Using
            nps.Form.tbCustomBrush.PerformClick()
            Dim chooser = nps.Form.pnlToolsCustomBrush.tsSCustomBrushBrushes
            ' The chooser's drop-down is opened so that its folder items can be checked.
            chooser.ShowDropDown()
            Dim folder = chooser.DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "My Brushes")
            ' The folder belongs to the tool's menu, so it is drawn there.
            Assert.Same(chooser.DropDown, folder.Owner)
            ' The My Brushes folder holds exactly one entry, named after the brush just created.
            Assert.Equal("Star", Assert.Single(folder.DropDownItems.Cast(Of ToolStripItem)()).Text)
            chooser.HideDropDown()
        End Using
    End Sub
End Class
End Namespace
