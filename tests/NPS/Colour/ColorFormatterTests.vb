Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS
Imports Zentavia.NPS.mdlColor

Namespace ColourTests
''' <summary>Copy and paste of a colour as text: every format of ColorFormatters, through ConvertColor and ResolveColor.</summary>
Public Class ColorFormatterTests
    Private Shared ReadOnly Opaque As Color = Color.FromArgb(255, 200, 100, 50)
    Private Shared ReadOnly Translucent As Color = Color.FromArgb(128, 10, 20, 30)

    <Theory>
    <InlineData(NPSColorFormat.HTML, "#C86432")>
    <InlineData(NPSColorFormat.Hex, "C86432")>
    <InlineData(NPSColorFormat.RGB, "rgb(200,100,50)")>
    <InlineData(NPSColorFormat.SpacedRGB, "200 100 50")>
    <InlineData(NPSColorFormat.ARGB, "argb(255,200,100,50)")>
    <InlineData(NPSColorFormat.SpacedARGB, "255 200 100 50")>
    <InlineData(NPSColorFormat.HSVWithText, "hsv(20,191,200)")>
    <InlineData(NPSColorFormat.HSLWithText, "hsl(20,153,125)")>
    <InlineData(NPSColorFormat.Legacy, "3302600")>
    <InlineData(NPSColorFormat.CMYK, "cmyk(0,39,59,22)")>
    <InlineData(NPSColorFormat.CMY, "cmy(22,61,80)")>
    <InlineData(NPSColorFormat.YUV, "yuv(123,91,175)")>
    <InlineData(NPSColorFormat.CSS4_HWB, "hwb(20,20,22)")>
    <InlineData(NPSColorFormat.NamedColor, "Chocolate")>
    Public Sub CopyThenPasteGivesTheColor(format As NPSColorFormat, text As String)
        Assert.Equal(text, ConvertColor(Opaque, format))
        ' The formatter reads its own text, and pasting the text anywhere resolves it.
        Dim f As ColorFormatter = GetColorFormatter(format)
        Assert.True(f.IsValidFormat(text))
        f.FromString(text)
        Dim back As Color = f.ToColor
        Dim pasted As Color = ResolveColor(text)
        Assert.Equal(back.ToArgb, pasted.ToArgb)
        ' Lossy formats (percentages, YUV, names) land close; the rest exactly.
        Dim tol As Integer = If(format = NPSColorFormat.NamedColor, 30, 3)
        Assert.InRange(Math.Abs(CInt(back.R) - Opaque.R), 0, tol)
        Assert.InRange(Math.Abs(CInt(back.G) - Opaque.G), 0, tol)
        Assert.InRange(Math.Abs(CInt(back.B) - Opaque.B), 0, tol)
    End Sub

    <Fact>
    Public Sub AlphaSurvivesTheFormatsThatCarryIt()
        For Each fmt In {NPSColorFormat.ARGB, NPSColorFormat.SpacedARGB, NPSColorFormat.CSS3_RGBA, NPSColorFormat.CSS3_HSLA, NPSColorFormat.Smart}
            Dim text As String = ConvertColor(Translucent, fmt)
            Assert.Equal(128, ResolveColor(text).A)
        Next
        Assert.Equal("rgba(10,20,30,0.502)", ConvertColor(Translucent, NPSColorFormat.Smart))
        Assert.Equal("Transparent", ConvertColor(Color.FromArgb(0, 1, 2, 3), NPSColorFormat.Smart))
        ' The copy formats of the colour dialog (frmColor's Copy menu) use the same rules.
        Assert.Equal("#C86432", ConvertColor(Opaque, "#rrggbb"))
        Assert.Equal("Black", ConvertColor(Color.FromArgb(255, 0, 0, 0), "weboptimized"))
    End Sub

    <Fact>
    Public Sub InvalidOrOutOfRangeText()
        For Each bad In {"", "nonsense", "#GG0000", "rgb(1,2)", "hsv(1,2,3,4,5)"}
            Assert.Equal(Color.Empty, ResolveColor(bad))
        Next
        Dim f As New ColorFormatters.RGB
        Assert.False(f.IsValidFormat("rgb(1,2)"))
        ' A rejected string leaves the formatter's colour as it was.
        f.FromColor(Color.Blue)
        f.FromString("rgb(1,2)")
        Assert.Equal(Color.Blue.ToArgb, f.ToColor.ToArgb)
        ' Channels above their range are clamped, not wrapped.
        Assert.Equal(Color.FromArgb(255, 255, 0, 0).ToArgb, ResolveColor("rgb(300,0,0)").ToArgb)
        Assert.Equal(Color.Black.ToArgb, ResolveColor("cmyk(0,100,100,150)").ToArgb)
        ' Expressions of the quick evaluator.
        Assert.Equal(Color.FromArgb(255, 127, 127, 127).ToArgb, ResolveColor("blend(#000000,#FFFFFF)").ToArgb)
        Assert.Equal(Color.FromArgb(128, 255, 0, 0).ToArgb, ResolveColor("rgba(255,0,0,0.5)").ToArgb)
    End Sub
End Class
End Namespace
