Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
Public Class MainWindowTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    ''' <summary>The main window builds its menus (the Tools menu's dialogs from their ini files) and View hides the status bar.</summary>
    <Fact>
    Public Sub MainWindowBuildsItsMenus()
        UseTempSettings("[Interface]" & vbCrLf & "ColorScheme=Acrylic" & vbCrLf & "SchemeVariant=Fire" & vbCrLf & "SchemeMode=Light")
        mdlSkin.LoadSkinSettings()
        Dim frm As New frmPaint(False) With {.InstanceID = "test" & Guid.NewGuid().ToString("N"), .ShowInTaskbar = False,
                                            .CommandLineArgs = New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String))}
        Try
            frm.PreLoad(True)
            Assert.Equal({"File", "Edit", "View"}, frm.tsMainMenu.Items.Cast(Of ToolStripItem).Take(3).Select(Function(i) i.Text))
            Dim options = frm.mnuTools.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Options...")
            Assert.Equal("Options", options.Tag)
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.StatusBar.Visible)
            frm.mnuViewStatusbar.PerformClick()
            Assert.False(frm.StatusBar.Visible)
        Finally
            frm.Hide()
            frm.Dispose()
        End Try
    End Sub

    ''' <summary>Edit > Properties writes the document's title and author; a field left alone stays.</summary>
    <Fact>
    Public Sub DocumentPropertiesAreStoredInTheDocument()
        Dim c = CanvasTests.NewCanvas(8, 8)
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
End Class
End Namespace
