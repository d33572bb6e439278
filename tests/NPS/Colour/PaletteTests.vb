Imports System.Drawing
Imports System.IO
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>Palette files (NPS *.npl and Windows *.pal) written and read back by mdlPaletteLoader.</summary>
Public Class PaletteTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path. Dispose deletes it together with
    ''' everything inside.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "nps-colour-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The third colour has alpha 128. It is the one entry that checks how a half-transparent
    ''' colour is written and read.
    ''' </summary>
    Private ReadOnly Colors As New List(Of Color) From {Color.FromArgb(255, 255, 0, 0), Color.FromArgb(255, 0, 128, 255), Color.FromArgb(128, 10, 20, 30), Color.FromArgb(255, 0, 0, 0)}

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub NplSaveThenLoad()
        Dim f As String = Path.Combine(Dir, "test.npl")
        mdlPaletteLoader.SaveColorsToFile(f, Colors)
        ' Opaque colours are written as #RRGGBB. The half-transparent one becomes rgba with its
        ' alpha as a fraction: 128 / 255 = 0.50196, written as 0.502. Reading it back gives 0.502
        ' × 255 ≈ 128, so the ARGB round trip holds.
        Assert.Equal({"#FF0000", "#0080FF", "rgba(10,20,30,0.502)", "#000000"}, mdlPaletteLoader.LoadColorsFromFile(f))
        Assert.Equal(Colors.Select(Function(c) c.ToArgb), mdlPaletteLoader.LoadResolvedColorsFromFile(f).Select(Function(c) c.ToArgb))
        ' The second argument caps how many colours are read, here to the first two.
        Assert.Equal(2, mdlPaletteLoader.LoadColorsFromFile(f, 2).Count)
    End Sub

    <Fact>
    Public Sub PalSaveThenLoad()
        Dim f As String = Path.Combine(Dir, "test.pal")
        mdlPaletteLoader.SavePALColors(f, Colors)
        Dim bytes = File.ReadAllBytes(f)
        Assert.Equal("RIFF", System.Text.Encoding.ASCII.GetString(bytes, 0, 4))
        ' A RIFF palette has a 24-byte header followed by 4 bytes for each colour. Four colours
        ' therefore make 24 + 16 = 40 bytes.
        Assert.Equal(24 + 4 * Colors.Count, bytes.Length)
        ' A Windows palette has no alpha: colours come back opaque.
        Assert.Equal(Colors.Select(Function(c) Color.FromArgb(255, c).ToArgb), mdlPaletteLoader.LoadPALColors(f).Select(Function(c) c.ToArgb))
    End Sub

    <Fact>
    Public Sub LegacyNamedAndConvertedPalettes()
        Dim f As String = Path.Combine(Dir, "legacy.npl")
        ' Legacy lines are a colour, a space and an optional name. The "; a comment" line and the
        ' empty line yield no swatch.
        File.WriteAllLines(f, {"#FF0000 Red one", "; a comment", "", "rgb(0,255,0) Green"})
        Assert.Equal({"#FF0000", "rgb(0,255,0)"}, mdlPaletteLoader.LoadColorsFromFile(f))
        ' The palette manager's Convert... keeps swatches and names both ways.
        frmPaletteAdvanced.ConvertPalette(f, True)
        Assert.Contains("[NPS Palette]", File.ReadAllText(f))
        Assert.Contains("#FF0000=Red one", File.ReadAllLines(f))
        Assert.Equal({"#FF0000", "rgb(0,255,0)"}, mdlPaletteLoader.LoadColorsFromFile(f))
        frmPaletteAdvanced.ConvertPalette(f, False)
        Assert.Equal({"#FF0000 Red one", "rgb(0,255,0) Green"}, File.ReadAllLines(f))
    End Sub

    <Fact>
    Public Sub EmptyAndBrokenPalettes()
        Dim f As String = Path.Combine(Dir, "empty.npl")
        File.WriteAllLines(f, {"[NPS Palette]", "FileVersion=2.0", "", "[Colors]"})
        ' A [Colors] section with no entries gives an empty list rather than an error.
        Assert.Empty(mdlPaletteLoader.LoadResolvedColorsFromFile(f))
        ' Unresolvable swatches are left out of the resolved list.
        File.WriteAllLines(f, {"[NPS Palette]", "FileVersion=2.0", "[Colors]", "nonsense=x", "#00FF00=y"})
        Assert.Equal({Color.FromArgb(255, 0, 255, 0).ToArgb}, mdlPaletteLoader.LoadResolvedColorsFromFile(f).Select(Function(c) c.ToArgb))
        File.WriteAllText(Path.Combine(Dir, "bad.pal"), "not a palette")
        ' Content that is not RIFF makes LoadPALColors throw InvalidDataException.
        Assert.Throws(Of InvalidDataException)(Sub() mdlPaletteLoader.LoadPALColors(Path.Combine(Dir, "bad.pal")))
        ' A quantizer needs at least one colour.
        Assert.ThrowsAny(Of ArgumentException)(Function() New ColorFinder(New Color() {}))
        ' ThrowsAny also accepts subclasses of ArgumentException, such as ArgumentNullException or
        ' ArgumentOutOfRangeException.
        Assert.ThrowsAny(Of ArgumentException)(Function() mdlQuantizers.QuantizeImage(New Bitmap(2, 2), New List(Of Color), False))
    End Sub
End Class
End Namespace
