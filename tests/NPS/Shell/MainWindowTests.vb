Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>
''' These tests build a frmPaint or frmProperties directly, or use a RunningNPS, and each one hides
''' and disposes what it opens.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    ''' <summary>The main window builds its menus (the Tools menu's dialogs from their ini files) and View hides the status bar.</summary>
    <Fact>
    Public Sub MainWindowBuildsItsMenus()
        ' The skin is loaded before the form is built, so the form is created under this scheme.
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire" & vbCrLf & "SchemeMode=Light")
        mdlSkin.LoadSkinSettings()
        ' Each test gets its own InstanceID and an empty argument list, so no file is opened at
        ' start.
        Dim frm As New frmPaint(False) With {.InstanceID = "test" & Guid.NewGuid().ToString("N"), .ShowInTaskbar = False,
                                            .CommandLineArgs = New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String))}
        Try
            ' PreLoad builds the menus, including the Tools items that come from the dialogs' ini
            ' files.
            frm.PreLoad(True)
            Assert.Equal({"File", "Edit", "View"}, frm.tsMainMenu.Items.Cast(Of ToolStripItem).Take(3).Select(Function(i) i.Text))
            Dim options = frm.mnuTools.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Options...")
            ' The Tag is the same name that GetConfigurationDialog takes to open the Options
            ' dialog.
            Assert.Equal("Options", options.Tag)
            frm.Show()
            ' Pending messages are processed so the shown window has laid out its status bar.
            Application.DoEvents()
            Assert.True(frm.StatusBar.Visible)
            frm.mnuViewStatusbar.PerformClick()
            Assert.False(frm.StatusBar.Visible)
        Finally
            ' Hiding and disposing in Finally keeps the window from outliving a failed assert.
            frm.Hide()
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>Edit > Properties writes the document's title and author; a field left alone stays.</summary>
    <Fact>
    Public Sub DocumentPropertiesAreStoredInTheDocument()
        Dim c = CanvasTests.NewCanvas(8, 8)
        ' A preset Author lets the test show that a field the user leaves alone keeps its value.
        c.CurrentDocument.Metadata("Author") = "Ann"
        Using f As New frmProperties(c) With {.ShowInTaskbar = False}
            f.Show()
            Assert.Equal("Ann", f.Controls("txtAuthor").Text)
            f.Controls("txtTitle").Text = "Sunset"
            f.cmdOK.PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal("Sunset", c.GetDocumentTitle())
        Assert.Equal("Ann", c.CurrentDocument.Metadata("Author"))
    End Sub

    ''' <summary>The recovery strip after a crash (AfterLoadForm's message) shows its whole message and its button in the window.</summary>
    <Fact>
    Public Sub RecoveryStrip_ShowsItsMessageAndButton()
        Using nps As New ExtensionsTests.RunningNPS()
            Dim f = nps.Form
            ' ShowDialogStrip is private, so it is invoked by reflection. The call passes the
            ' recovery title, the message and the View Images text; every other argument is empty,
            ' Nothing or False.
            GetType(frmPaint).GetMethod("ShowDialogStrip", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {"Document Recovery", "1 image may be recoverable after an improper shutdown. Click View Images to recover or delete.", "View Images", "", Nothing, "", "", Nothing, "", "", Nothing, False, False})
            ' A forced layout makes the item bounds reflect the long message before they are
            ' checked.
            f.tsDialog.PerformLayout()
            For Each item In f.tsDialog.Items.Cast(Of ToolStripItem).Where(Function(i) i.Available)
                ' Main placement means the item was not pushed into the overflow.
                Assert.Equal(ToolStripItemPlacement.Main, item.Placement)
                ' Each visible item lies inside the strip and is at least as tall as it asks to
                ' be, so no text is clipped.
                Assert.True(New Drawing.Rectangle(Drawing.Point.Empty, f.tsDialog.Size).Contains(item.Bounds) AndAlso item.Height >= item.GetPreferredSize(Drawing.Size.Empty).Height, item.Name & " " & item.Bounds.ToString)
            Next
        End Using
    End Sub
End Class
End Namespace
