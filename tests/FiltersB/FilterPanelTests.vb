Imports Xunit

Namespace FiltersB
''' <summary>The WinForms panels of 031 (gradient) and 041 (variations), as frmPyriteFilter hosts them.</summary>
Public Class FiltersBPanelTests
    <Fact>
    Public Sub GradientPanel_ShowsAParameterAndSendsItsEditsBack()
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
        Dim fh As New TestFormsHost With {.F = New Filter.Variations.Variations}
        Using ui As New Filter.Variations.UI With {.FormsHost = fh}
            ui.ParameterChanged("Red", "0")
            ' red, yellow, green, cyan, blue, magenta
            Assert.Equal({"1 -1 -1", "1 1 -1", "-1 1 -1", "-1 1 1", "-1 -1 1", "1 -1 1"},
                         fh.Applied.Select(Function(v) v.Parameters("Red") & " " & v.Parameters("Green") & " " & v.Parameters("Blue")).ToArray())
        End Using
    End Sub
End Class
End Namespace
