Imports System.IO
Imports Xunit
Imports Zentavia.NPS

Namespace ExtensionsTests

''' <summary>Plug-in filters, internal filters and scripts run in NPS against an open image.</summary>
Public Class ExtensionJobTests

    <Fact>
    Public Sub EveryPluginOfTheOutputLoadsIntoTheFilterMenuAndRuns()
        Using nps As New RunningNPS()
            Dim folders As String() = Directory.GetDirectories(Path.Combine(RunningNPS.OutDir, "Extensions"))
            Assert.NotEmpty(folders)
            Assert.Equal(folders.Length, NPSExtensions.Count)
            Dim failed As New List(Of String)
            For Each ext As NPSExtension In NPSExtensions
                Assert.Equal(NPSExtensionType.Filter, ext.Type)
                Assert.Contains(nps.Form.mnuFilter.DropDownItems.OfType(Of Windows.Forms.ToolStripMenuItem), Function(m) m.Text.Replace("&", "") = ext.FilterCategory)
                If Not nps.Form.ExecExtension(ext.InternalName, True, Nothing, ext.FullPath) Then failed.Add(ext.InternalName)
            Next
            Assert.Empty(failed)
        End Using
    End Sub
End Class
End Namespace
