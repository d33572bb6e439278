Imports System.Reflection
Imports Xunit

Namespace ResourcesTests
Public Class MyResourcesTests
    <Fact>
    Public Sub EveryMyResourcesEntryLoadsAsItsType()
        Dim module_ = GetType(Zentavia.NPS.My.Resources.Resources)
        Dim props = module_.GetProperties(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).
            Where(Function(p) p.Name <> "ResourceManager" AndAlso p.Name <> "Culture").ToList()
        Assert.True(props.Count >= 69)
        For Each p In props
            Dim value = p.GetValue(Nothing)
            Assert.True(value IsNot Nothing, p.Name)
            Assert.IsAssignableFrom(p.PropertyType, value)
        Next
        ' The pseudo-random pool is data, not art: it is not one flat colour.
        Dim rnd = Zentavia.NPS.My.Resources.Resources.Random
        Assert.NotEqual(rnd.GetPixel(0, 0), rnd.GetPixel(1, 0))
        ' mdlVersionInfo parses the build date as an en-US date.
        Date.Parse(Zentavia.NPS.My.Resources.Resources.BuildDate, New Globalization.CultureInfo("en-US"))
    End Sub
End Class
End Namespace
