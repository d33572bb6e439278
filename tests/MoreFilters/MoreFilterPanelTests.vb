Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace MoreFilters
''' <summary>The WinForms panels of RenderGradient and Variations, as frmPyriteFilter hosts them.</summary>
Public Class MoreFilterPanelTests
    <Fact>
    Public Sub GradientPanel_ShowsAParameterAndSendsItsEditsBack()
        ' The assertion reads fh.Params. The test therefore expects each value pushed into the
        ' panel through ParameterChanged to come back to the host unchanged.
        Dim fh As New TestFormsHost
        Using ui As New Filter.RenderGradient.UI With {.FormsHost = fh, .ExtensionHost = New TestHost}
            ui.ParameterChanged("GradientType", "3")
            ui.ParameterChanged("ColorMode", "2")
            ui.ParameterChanged("FillEdges", "False")
            Assert.Equal({"3", "2", "False"}, {fh.Params("GradientType"), fh.Params("ColorMode"), fh.Params("FillEdges")})
        End Using
    End Sub

    <Fact>
    Public Sub VariationsPanel_PreviewsSixTintsOneStepFromTheCurrentSettings()
        ' F gives the panel a filter to build previews from, and Applied records the variants it
        ' applies. From settings 0 0 0, each preview moves every channel by one step, either up or
        ' down.
        Dim fh As New TestFormsHost With {.F = New Filter.Variations.Variations}
        Using ui As New Filter.Variations.UI With {.FormsHost = fh}
            ui.ParameterChanged("Red", "0")
            ' red, yellow, green, cyan, blue, magenta
            Assert.Equal({"1 -1 -1", "1 1 -1", "-1 1 -1", "-1 1 1", "-1 -1 1", "1 -1 1"},
                         fh.Applied.Select(Function(v) v.Parameters("Red") & " " & v.Parameters("Green") & " " & v.Parameters("Blue")).ToArray())
        End Using
    End Sub
    ''' <summary>
    ''' ExecExtension shows frmPyriteFilter modally and does not return until it closes. The timer
    ''' ticks inside that modal loop to inspect the panel and then cancel.
    ''' </summary>
    <Fact>
    Public Sub VariationsPanel_InTheFilterDialog_EveryVariantTakesItsClick()
        Using nps As New ExtensionsTests.RunningNPS()
            Dim ext = NPSExtensions.First(Function(x) x.Name = "Variations")
            Dim clicks As New List(Of String)
            Dim tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     Dim f = Application.OpenForms.OfType(Of frmPyriteFilter).FirstOrDefault(Function(x) x.Visible)
                                     If f Is Nothing Then Return
                                     tmr.Stop()
                                     ' The variant panel is assumed to be the first control in
                                     ' pnlCustomControls, and its previews are the PictureBoxes
                                     ' named "picVariant…".
                                     For Each pic In f.pnlCustomControls.Controls(0).Controls.OfType(Of PictureBox).Where(Function(p) p.Name.StartsWith("picVariant"))
                                         ' A click at the variant's centre goes to the topmost control there.
                                         Dim at As Point = pic.PointToScreen(New Point(pic.Width \ 2, pic.Height \ 2))
                                         ' Descending from the form to the deepest child under the
                                         ' point finds what a real click would hit. A control
                                         ' lying over the picture would take the click instead.
                                         Dim hit As Control = f
                                         Do While hit.GetChildAtPoint(hit.PointToClient(at)) IsNot Nothing
                                             hit = hit.GetChildAtPoint(hit.PointToClient(at))
                                         Loop
                                         Dim before As String = String.Join(" ", f.Filter.Parameters.Values)
                                         ' OnMouseUp is protected, so it is invoked through
                                         ' reflection. The point (5, 5) is relative to the hit
                                         ' control.
                                         GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(hit, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                         ' A click that leaves the parameters unchanged gets the
                                         ' hit control's name appended. That suffix makes the
                                         ' sorted list differ from the expected one, and the
                                         ' failure message shows where the click went.
                                         clicks.Add(pic.Name & If(String.Join(" ", f.Filter.Parameters.Values) = before, " (click went to " & hit.Name & ")", ""))
                                     Next
                                     f.cmdCancel.PerformClick()
                                 End Sub
            tmr.Start()
            nps.Form.ExecExtension(ext.InternalName, False, Nothing, ext.FullPath)
            tmr.Dispose()
            ' All six variants must appear exactly once.
            Assert.Equal({"picVariantBlue", "picVariantCyan", "picVariantGreen", "picVariantMagenta", "picVariantRed", "picVariantYellow"}, clicks.OrderBy(Function(c) c))
        End Using
    End Sub
End Class
End Namespace
