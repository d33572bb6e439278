Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
Public Class ViewMenuTests
    Implements IDisposable

    Private ReadOnly frm As frmPaint

    Public Sub New()
        UseTempSettings()
        mdlSkin.LoadSkinSettings()
        frm = New frmPaint(False) With {.InstanceID = "test" & Guid.NewGuid().ToString("N"), .ShowInTaskbar = False,
                                        .CommandLineArgs = New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String))}
        frm.PreLoad(True)
        frm.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Hide()
        frm.Dispose()
        RestoreSettings()
    End Sub

    ''' <summary>The status bar's zoom list borrows View > Zoom's items while open and gives them all back when it closes.</summary>
    <Fact>
    Public Sub ZoomItemsMoveToTheStatusBarAndBack()
        Dim n As Integer = frm.mnuViewZoom.DropDownItems.Count
        frm.sbZoom.ShowDropDown()
        Application.DoEvents()
        Assert.Equal(n, frm.sbZoom.DropDownItems.Count)
        Assert.Equal(0, frm.mnuViewZoom.DropDownItems.Count)
        frm.sbZoom.HideDropDown()
        Application.DoEvents()
        Assert.Equal(n, frm.mnuViewZoom.DropDownItems.Count)
        Assert.Equal({"(Empty)"}, frm.sbZoom.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>Full screen hides the panels; leaving it brings back the ones shown before, and the bottom panel stays hidden by default.</summary>
    <Fact>
    Public Sub LeavingFullScreenRestoresThePanels()
        Assert.False(frm.BottomPanel.Visible)
        frm.mnuViewFullScreen.PerformClick()
        Assert.False(frm.LeftPanel.Visible)
        frm.mnuViewFullScreen.PerformClick()
        Application.DoEvents()
        Assert.True(frm.LeftPanel.Visible)
        Assert.False(frm.BottomPanel.Visible)
    End Sub
End Class
End Namespace
