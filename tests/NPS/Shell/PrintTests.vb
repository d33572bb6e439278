Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>
''' The test prints through a real print dialog but renders to a PreviewPrintController, so the page
''' comes back as an image.
''' </summary>
Public Class PrintTests
    Implements IDisposable

    Private ReadOnly Timers As New List(Of Timer)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t As Timer In Timers
            t.Dispose()
        Next
        RestoreSettings()
    End Sub

    ''' <summary>
    ''' File > Print draws the open image unscaled at the page's corner, with Page Setup's settings.
    ''' Mono prints through CUPS and wants a printer even for a preview: .ci/run adds the PDF queue.
    ''' </summary>
    <Fact>
    Public Sub PrintDrawsTheOpenImageOnThePage()
        UseTempSettings()
        mdlSkin.LoadSkinSettings()
        ' The test image gets a unique name in the temp folder, so parallel runs do not collide.
        Dim image As String = Path.Combine(Path.GetTempPath(), "nps-print-" & Guid.NewGuid().ToString("N") & ".png")
        ' The image is a 200x100 plain red bitmap.
        Using bm As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.Red)
            bm.Save(image, Imaging.ImageFormat.Png)
        End Using
        Dim frm As New frmPaint(False) With {.InstanceID = "test" & Guid.NewGuid().ToString("N"), .ShowInTaskbar = False,
                                            .CommandLineArgs = New ObjectModel.ReadOnlyCollection(Of String)({image})}
        ' The preview controller renders each page to an image instead of sending it to a printer.
        Dim preview As New PreviewPrintController
        Try
            frm.PreLoad(True)
            frm.Show()
            ' The test waits up to 20 seconds for the document to open before printing.
            Dim Until As Date = Now.AddSeconds(20)
            Do Until frm.Canvas.IsDocumentOpen OrElse Now > Until
                Application.DoEvents()
            Loop
            ' Landscape is set in Page Setup's settings. The print document is asserted later to
            ' carry it.
            frm.PageSettings.Landscape = True
            Dim refused As Boolean = False
            ' The handler matches only the form titled "Print" that has an accept button. It swaps
            ' in the preview controller just before accepting.
            OnForm(Of Form)(Timers, Function(f) f.Text = "Print" AndAlso f.AcceptButton IsNot Nothing,
                            Sub(f)
                                frm.dlgPrint.Document.PrintController = preview
                                CType(f.AcceptButton, Button).PerformClick()
                            End Sub)
            ' Any message box counts as a refusal to print; the handler records it and closes the
            ' box.
            OnForm(Of frmMessageBox)(Timers, Sub(f)
                                                 refused = True
                                                 f.Close()
                                             End Sub)
            frm.mnuFilePrint.PerformClick()
            Assert.False(refused, "No printer: the README tells how to add one.")

            Assert.Equal("NPS - " & Path.GetFileName(image), frm.dlgPrint.Document.DocumentName)
            Assert.True(frm.dlgPrint.Document.DefaultPageSettings.Landscape)
            ' The preview yields exactly one page.
            Dim page As Bitmap = CType(Assert.Single(preview.GetPreviewPageInfo()).Image, Bitmap)
            ' The red image is drawn unscaled at the corner, so pixel (5,5) is red.
            Assert.Equal(Color.Red.ToArgb(), page.GetPixel(5, 5).ToArgb())
            ' A 200x100 image covers only the corner, so the page centre is not red.
            Assert.NotEqual(Color.Red.ToArgb(), page.GetPixel(page.Width \ 2, page.Height \ 2).ToArgb())
        Finally
            frm.Hide()
            frm.Dispose()
            ' The temp image is deleted even when an assert fails.
            File.Delete(image)
        End Try
    End Sub
End Class
End Namespace
