Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>The Tools menu's options dialog, built from out/ConfigurationDialogs/Options.ini.</summary>
Public Class ConfigurationDialogTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test and disposes it afterwards, so the settings are
    ''' restored after every test in this class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreSettings()
    End Sub

    <Fact>
    Public Sub OptionsDialogIsBuiltFromItsIniAndLoadsEveryPage()
        UseTempSettings()
        ' The dialog list is filled here; the title lookups below read from it.
        LoadConfigurationDialogs()
        Assert.Equal("Options...", ConfigurationDialogs.Single(Function(d) d.InternalName = "Options").Title)
        Assert.Equal("Component Manager...", ConfigurationDialogs.Single(Function(d) d.InternalName = "Components").Title)

        Dim nav = Assert.IsType(Of NPSNavigatorConfigurationDialog)(GetConfigurationDialog("Options"))
        Using nav
            Assert.Equal("pagWelcome", nav.tv.Nodes(0).Name)
            ' The General group's node is keyed "pagTitle:General", and its child nodes are pages.
            Dim general = nav.tv.Nodes("pagTitle:General")
            Assert.Contains("pagUpdate", general.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))
            nav.Show()
            ' Showing the dialog and processing messages makes the pages load their settings.
            Application.DoEvents()
            ' Every page named in the ini exists and loaded its settings.
            Dim pages = nav.tv.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Name).ToList()
            Assert.True(pages.Count >= 25)
            ' Every page named in the tree must have an entry in PageList.
            Assert.Empty(pages.Where(Function(p) nav.PageList(p) Is Nothing))
            Assert.Empty(nav.PageErrorList.Keys)
            nav.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AnOpenDialogIsReturnedAgainNotBuiltTwice()
        UseTempSettings()
        Using nav = GetConfigurationDialog("Options")
            nav.Show()
            ' The menu brings this one forward instead of opening a second window.
            Assert.Same(nav, GetConfigurationDialog("Options"))
            nav.Close()
        End Using
    End Sub

    <Fact>
    Public Sub BadDialogTypeOrBadSettingValueIsReported()
        ' The temp settings carry a Frequency value that cannot be read as a number or choice.
        Dim dir = UseTempSettings("[Updater]" & vbCrLf & "Frequency=often")
        File.WriteAllLines(dir & "Bad.ini", {"[ConfigurationDialog]", "DialogType=Bogus"})
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() CreateConfigurationDialogFromFile(dir & "Bad.ini"))
        ' Assert.Contains is case-sensitive, so the message must hold the lowercase "bogus".
        Assert.Contains("bogus", ex.Message)

        ' A value the page can't read: that page is reported, the others load.
        Using nav = CType(GetConfigurationDialog("Options"), NPSNavigatorConfigurationDialog)
            nav.Show()
            Application.DoEvents()
            ' Only pagUpdate fails, with a FormatException, and the asserts show the other pages
            ' still load.
            Assert.IsType(Of FormatException)(nav.PageErrorList("pagUpdate"))
            Assert.Single(nav.PageErrorList)
            nav.Close()
        End Using
    End Sub
End Class
End Namespace
