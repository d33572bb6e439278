Imports Xunit
Imports Zentavia.NPS.ExtensionModel

Namespace MoreFilters
''' <summary>
''' Filter plug-ins Colorblind to Subpixels, each through its own ApplyFilter on a small image; expected pixels worked out by hand
''' from the filter's formula (pixels written &amp;HAARRGGBB).
''' </summary>
Public Class MoreFilterTests
    Private Const Opaque As Integer = &HFF000000

    <Fact>
    Public Sub Colorblind_ProtanopiaByDefault_AchromatopsiaGivesGrey()
        ' R 0.5667r+0.4333g = 156.67, G 0.55833r+0.44167g = 155.83, B 0.125g+0.875b = 56.25
        Assert.Equal(&HFF9D9C38, Px(Run(Make(Of Filter.Colorblind.Colorblind)(), Img(1, 1, &HFFC86432)), 0, 0))
        ' 0.299*200 + 0.587*100 + 0.114*50 = 124.2
        Assert.Equal(&HFF7C7C7C, Px(Run(Make(Of Filter.Colorblind.Colorblind)("ColorblindType=6"), Img(1, 1, &HFFC86432)), 0, 0))
    End Sub

    <Fact>
    Public Sub Night_DimsRedMostThenGreen()
        ' Strength 64: red *(1-64/255) = 149.8, green *(1-64/447) = 85.7, blue kept
        Assert.Equal(&HFF965632, Px(Run(Make(Of Filter.Night.NightFilter)(), Img(1, 1, &HFFC86432)), 0, 0))
        Assert.Equal(&H80000032, Px(Run(Make(Of Filter.Night.NightFilter)("Strength=255"), Img(1, 1, &H80C86432)), 0, 0))
    End Sub

    <Fact>
    Public Sub ChannelMapper_MapsSourcesInvertsAndConvertsBack()
        Assert.Equal(&H80C86432, Px(Run(Make(Of Filter.ChannelMapper.ChannelMapper)(), Img(1, 1, &H80C86432)), 0, 0))
        ' R <- fixed 100%, G <- blue (50), B <- inverted fixed 0%, A <- fixed 50% (127.5 -> 128)
        Dim f = Make(Of Filter.ChannelMapper.ChannelMapper)("SourceA=22", "SourceB=2", "SourceC=20", "InvertC=True", "SourceAlpha=21")
        Assert.Equal(&H80FF32FF, Px(Run(f, Img(1, 1, &HFFC86432)), 0, 0))
        ' HSV destination fed with the pixel's own hue, saturation and value gives the pixel back: blue is hue 240
        f = Make(Of Filter.ChannelMapper.ChannelMapper)("DestinationColorSpace=1", "SourceA=4", "SourceB=5", "SourceC=7")
        Assert.Equal(&HFF0000FF, Px(Run(f, Img(1, 1, &HFF0000FF)), 0, 0))
    End Sub

    <Fact>
    Public Sub RGBMixer_ProportionalAdditiveAndAbsolute()
        ' Proportional: 100 * (51 + 255) / 255 = 120; -255 gives 0
        Assert.Equal(&HFF786400, Px(Run(Make(Of Filter.RGBMixer.RGBMixer)("Red=51", "Blue=-255"), Img(1, 1, &HFF646464)), 0, 0))
        ' Additive: 100 + 200 clamps to 255, 100 - 50; absolute blue 7
        Dim f = Make(Of Filter.RGBMixer.RGBMixer)("AdjustmentMethod=1", "Red=200", "Green=-50", "AbsoluteBlue=True", "Blue=7")
        Assert.Equal(&HFFFF3207, Px(Run(f, Img(1, 1, &HFF646464)), 0, 0))
    End Sub

    <Fact>
    Public Sub Gamma_RaisesToPower220OverLevel_OnTheChosenChannels()
        Assert.Equal(&HFF403020, Px(Run(Make(Of Filter.Gamma.Gamma)(), Img(1, 1, &HFF403020)), 0, 0))
        ' (64/255)^(220/440) * 255 = 127.75; green switched off keeps 64
        Assert.Equal(&HFF804080, Px(Run(Make(Of Filter.Gamma.Gamma)("Gamma=440", "Channels.Green=False"), Img(1, 1, &HFF404040)), 0, 0))
    End Sub

    <Fact>
    Public Sub HistogramEqualize_SpreadsTheChosenChannelOverTheCumulativeHistogram()
        ' Red 10 and 20, one pixel each: the cumulative counts 1 and 2 of 2 scale to 127.5 (-> 128) and 255
        Dim d = Run(Make(Of Filter.HistogramEqualize.HistogramEqualize)("ChannelA=True"), Img(2, 1, &HFF0A0508, &H80140508))
        Assert.Equal(&HFF800508, Px(d, 0, 0))
        Assert.Equal(&H80FF0508, Px(d, 1, 0))
        ' A 9-megapixel photo: all its pixels are at or below bin 10.
        Assert.Equal(&HFFFF0508, Px(Run(Make(Of Filter.HistogramEqualize.HistogramEqualize)("ChannelA=True"), Img(3000, 3000, &HFF0A0508)), 0, 0))
    End Sub

    <Fact>
    Public Sub Median_TakesTheMiddleValueOfTheWindow_OnlyOnEnabledChannels()
        Dim src = Img(3, 1, &HFF00000A, &HFF0000C8, &HFF00001E)
        Dim d = Run(Make(Of Filter.Median.Median)(), src)
        For x = 0 To 2
            Assert.Equal(&HFF00001E, Px(d, x, 0))
        Next
        Assert.Equal(&HFF0000C8, Px(Run(Make(Of Filter.Median.Median)("Channels.Blue=False"), src), 1, 0))
    End Sub

    <Fact>
    Public Sub RenderGradient_OverlaysReplacesOrMasks()
        Dim src = Img(4, 4, &HFF204060)
        ' One colour at both ends: overlay paints it everywhere
        Assert.Equal(&HFFFF0000, Px(Run(Make(Of Filter.RenderGradient.RenderGradient)("Color1=#FF0000", "Color2=#FF0000"), src), 1, 1))
        ' Mask: alpha scaled by the gradient's green (255 * 128 \ 255 = 128, 127 * 128 \ 255 = 63), colour kept
        Assert.Equal(&H80204060, Px(Run(Make(Of Filter.RenderGradient.RenderGradient)("ColorMode=2", "Color1=#008000", "Color2=#008000"), src), 2, 2))
        Assert.Equal(&H3F204060, Px(Run(Make(Of Filter.RenderGradient.RenderGradient)("ColorMode=2", "Color1=#008000", "Color2=#008000"), Img(4, 4, &H7F204060)), 2, 2))
    End Sub

    <Fact>
    Public Sub Relief_AddsFourTimesTheDifferenceToTheUpperLeftNeighbour()
        ' Amount 48 -> p = 4: red 90 + 4*(90-100) = 50, green 100, blue 110 + 4*10 = 150; a darker neighbour clamps at 0
        Dim d = Run(Make(Of Filter.Relief.Relief)(), Img(2, 2, &HFF646464, &HFF646464, &HFF646464, &HFF5A646E))
        Assert.Equal(&HFF326496, Px(d, 1, 1))
        Assert.Equal(&HFF646464, Px(d, 0, 0))
        Assert.Equal(Opaque, Px(Run(Make(Of Filter.Relief.Relief)(), Img(2, 2, &HFFC8C8C8, &HFFC8C8C8, &HFFC8C8C8, &HFF0A0A0A)), 1, 1))
    End Sub

    <Fact>
    Public Sub SelectiveColor_KeepsHuesInRange_GreysTheRest()
        ' Red (hue 0) lies in 0±30 and keeps its saturation; blue (hue 240) becomes grey of lightness 128
        Dim d = Run(Make(Of Filter.SelectiveColor.SelectiveColor)(), Img(2, 1, &HFFFF0000, &H800000FF))
        Assert.Equal(&HFFFF0101, Px(d, 0, 0))
        Assert.Equal(&H80808080, Px(d, 1, 0))
        ' Hue 345 lies 15 degrees from 0, across 360
        Assert.Equal(&HFFFF0140, Px(Run(Make(Of Filter.SelectiveColor.SelectiveColor)(), Img(1, 1, &HFFFF0040)), 0, 0))
    End Sub

    <Fact>
    Public Sub Emboss_AbsDifferenceToNeighbourPlusLightness()
        ' SouthEast: |100-180+128| = 48, |100-10+128| = 218, |100-100+128| = 128; the last row/column are copied
        Dim src = Img(2, 2, &HFF646464, &HFF010203, &HFF040506, &HFFB40A64)
        Dim d = Run(Make(Of Filter.Emboss.Emboss)(), src)
        Assert.Equal(&HFF30DA80, Px(d, 0, 0))
        Assert.Equal(&HFF010203, Px(d, 1, 0))
        ' Monochrome: (48 + 218 + 128) \ 3 = 131
        Assert.Equal(&HFF838383, Px(Run(Make(Of Filter.Emboss.Emboss)("Monochrome=True"), src), 0, 0))
        ' East (64): (0,0) compares with (1,0): |100-1+128| = 227, 226, 225
        Assert.Equal(&HFFE3E2E1, Px(Run(Make(Of Filter.Emboss.Emboss)("Direction=64"), src), 0, 0))
        ' A much brighter neighbour: 10 - 250 + 128 = -112 clamps to 0
        Assert.Equal(Opaque, Px(Run(Make(Of Filter.Emboss.Emboss)(), Img(2, 2, &HFF0A0A0A, &HFFFAFAFA)), 0, 0))
    End Sub

    <Fact>
    Public Sub Noise_OffsetsWithinIntensity_MonochromeMovesAllChannelsAlike()
        Dim d = Run(Make(Of Filter.Noise.Noise)("Intensity=10"), Img(8, 8, &H80646464))
        Dim m = Run(Make(Of Filter.Noise.Noise)("Intensity=10", "Monochrome=True"), Img(8, 8, &H80646464))
        For y = 0 To 7
            For x = 0 To 7
                For c = 0 To 2
                    Assert.InRange(CInt(d(x, y, c)), 90, 109)
                    Assert.Equal(m(x, y, 0), m(x, y, c))
                Next
                Assert.Equal(CByte(&H80), d(x, y, 3))
            Next
        Next
    End Sub

    <Fact>
    Public Sub GraphicPen_NoJitterThresholdsTheGreyAt127()
        ' (200 + 200 + 10) \ 3 = 136 -> white; (100*3) \ 3 = 100 -> black; green switched off keeps 200
        Dim d = Run(Make(Of Filter.GraphicPen.GraphicPen)("Jitter=0"), Img(2, 1, &HFFC8C80A, &H80646464))
        Assert.Equal(&HFFFFFFFF, Px(d, 0, 0))
        Assert.Equal(&H80000000, Px(d, 1, 0))
        Assert.Equal(&HFFFFC8FF, Px(Run(Make(Of Filter.GraphicPen.GraphicPen)("Jitter=0", "Channels.Green=False"), Img(1, 1, &HFFC8C80A)), 0, 0))
    End Sub

    <Fact>
    Public Sub HSVMixer_ShiftsHue_ScalesValue_SetsSaturation()
        ' Red (hue 0) + 120 is green
        Assert.Equal(&HFF00FF00, Px(Run(Make(Of Filter.HSVMixer.HSLMixer)("Hue=120"), Img(1, 1, &HFFFF0000)), 0, 0))
        ' Value -50, proportional: 255 * 0.5 = 127.5 -> 128
        Assert.Equal(&HFF800000, Px(Run(Make(Of Filter.HSVMixer.HSLMixer)("Value=-50"), Img(1, 1, &HFFFF0000)), 0, 0))
        ' Absolute saturation 0 leaves value 255 grey, i.e. white
        Assert.Equal(&HFFFFFFFF, Px(Run(Make(Of Filter.HSVMixer.HSLMixer)("AbsoluteSaturation=True"), Img(1, 1, &HFFFF0000)), 0, 0))
    End Sub

    <Fact>
    Public Sub Posterize_QuantizesToTheBitDepth()
        ' 1 bit: below 128 -> 0, else 255; alpha untouched
        Assert.Equal(&H32FF00FF, Px(Run(Make(Of Filter.Posterize.Posterize)(), Img(1, 1, &H32C86482)), 0, 0))
        ' 2 bits, steps of 64: 200 -> level 3+1 -> 255, 100 -> 64, 130 -> level 2+1 -> 192
        Assert.Equal(&H32FF40C0, Px(Run(Make(Of Filter.Posterize.Posterize)("BitDepth=2"), Img(1, 1, &H32C86482)), 0, 0))
    End Sub

    <Fact>
    Public Sub BrightnessContrast_ContrastAboutMidGreyThenBrightness()
        ' Contrast 64 -> 1.25: 200 -> 218 (+20 = 238), 100 -> 93 (113), 0 -> -32 -> 0 (20)
        Assert.Equal(&HFFEE7114, Px(Run(Make(Of Filter.BrightnessContrast.BrightnessContrast)("BrightnessLevel=20", "ContrastLevel=64"), Img(1, 1, &HFFC86400)), 0, 0))
        ' Contrast -128 -> 127/255: 200 -> 163.9 -> 164
        Assert.Equal(&HFFA48080, Px(Run(Make(Of Filter.BrightnessContrast.BrightnessContrast)("ContrastLevel=-128"), Img(1, 1, &HFFC88080)), 0, 0))
    End Sub

    <Fact>
    Public Sub BoxBlur_AveragesThe3x3BlockWithEdgesRepeated()
        ' Blue 0, 90, 180: (0+0+90)*3/9 = 30, 90, (90+180+180)*3/9 = 150
        Dim d = Run(Make(Of Filter.BoxBlur.BoxBlur)(), Img(3, 1, &HFF000000, &HFF00005A, &HFF0000B4))
        Assert.Equal({&HFF00001E, &HFF00005A, &HFF000096}, {Px(d, 0, 0), Px(d, 1, 0), Px(d, 2, 0)})
    End Sub

    <Fact>
    Public Sub Variations_ShiftsEachChannelByTenPerStep()
        Assert.Equal(&HFF964664, Px(Run(Make(Of Filter.Variations.Variations)("Red=5", "Green=-3"), Img(1, 1, &HFF646464)), 0, 0))
    End Sub

    <Fact>
    Public Sub Evdevan_TwoAbsPasses()
        ' Level 128-255 = -127: red |100 + (-127-235)\2| = 81 -> |81-255| = 174; green 76 -> 169; blue 71 -> 184
        Assert.Equal(&HFFAEA9B8, Px(Run(Make(Of Filter.Evdevan.Evdevan)(), Img(1, 1, &HFF646464)), 0, 0))
        Assert.Equal(&HFF64A9B8, Px(Run(Make(Of Filter.Evdevan.Evdevan)("Channels.Red=False"), Img(1, 1, &HFF646464)), 0, 0))
    End Sub

    <Fact>
    Public Sub YUVMixer_AddsOrSetsLuma()
        ' Black is Y 16; + 219 gives Y 235, white
        Assert.Equal(&H80FFFFFF, Px(Run(Make(Of Filter.YUVMixer.HSLMixer)("Y=219"), Img(1, 1, &H80000000)), 0, 0))
        Assert.Equal(Opaque, Px(Run(Make(Of Filter.YUVMixer.HSLMixer)("Y=16", "AbsoluteY=True"), Img(1, 1, &HFFFFFFFF)), 0, 0))
    End Sub

    <Fact>
    Public Sub ColorToAlpha_UnblendsTheKeyColour()
        ' White key: grey 128 is black at alpha 127; white itself becomes fully transparent
        Dim d = Run(Make(Of Alpha.ColorToAlpha.ColorToAlpha)(), Img(2, 1, &HFF808080, &HFFFFFFFF))
        Assert.Equal(&H7F000000, Px(d, 0, 0))
        Assert.Equal(&HFFFFFF, Px(d, 1, 0))
        ' Black key: alpha 200, red 1.0 -> 255, green 0.5 -> 128
        Assert.Equal(&HC8FF8000, Px(Run(Make(Of Alpha.ColorToAlpha.ColorToAlpha)("Color=Black"), Img(1, 1, &HFFC86400)), 0, 0))
    End Sub

    <Fact>
    Public Sub Pixelize_FillsCellsFromTheChosenSource_AndDrawsTheGrid()
        ' Cells of 2 from their top-left pixel; alpha is not a chosen channel and stays
        Dim d = Run(Make(Of Filter.Pixelize.Pixelize)("Radius=2", "SourceMode=1"), Img(4, 2, &HFFFF0000, &H80008000, &HFF0000FF, &HFFFFFFFF, &HFF000000))
        Assert.Equal({&HFFFF0000, &H80FF0000, &HFF0000FF, &HFF0000FF, &HFFFF0000, &HFF0000FF},
                     {Px(d, 0, 0), Px(d, 1, 0), Px(d, 2, 0), Px(d, 3, 0), Px(d, 1, 1), Px(d, 3, 1)})
        ' Full blend of blue 0, 40, 80, 120 = 60, then a black grid over the cell's last column and row
        d = Run(Make(Of Filter.Pixelize.Pixelize)("Radius=2", "Grid=1"), Img(2, 2, &HFF000000, &HFF000028, &HFF000050, &HFF000078))
        Assert.Equal({&HFF00003C, Opaque, Opaque, Opaque}, {Px(d, 0, 0), Px(d, 1, 0), Px(d, 0, 1), Px(d, 1, 1)})
        ' The blend stays inside the cell: (0 + 40) \ 2 = 20, not the next cell's 200
        Assert.Equal(&HFF000014, Px(Run(Make(Of Filter.Pixelize.Pixelize)("Radius=2"), Img(4, 1, &HFF000000, &HFF000028, &HFF0000C8)), 0, 0))
    End Sub

    <Fact>
    Public Sub Subpixels_LightsOneChannelPerColumn()
        ' A 3x3 cell of (90, 60, 30): red column, green column, blue column on black; the 4th column is outside any cell
        Dim d = Run(Make(Of Filter.Subpixels.Subpixels)(), Img(4, 4, &HFF5A3C1E))
        Assert.Equal({&HFF5A0000, &HFF003C00, &HFF00001E, 0}, {Px(d, 0, 2), Px(d, 1, 2), Px(d, 2, 2), Px(d, 3, 0)})
        ' With the grid the cell's gap column is cleared to opaque black
        Assert.Equal(Opaque, Px(Run(Make(Of Filter.Subpixels.Subpixels)("ShowGrid=True"), Img(4, 4, &HFF5A3C1E)), 3, 0))
        ' A 3x3 image is one whole cell
        Assert.Equal(&HFF5A0000, Px(Run(Make(Of Filter.Subpixels.Subpixels)(), Img(3, 3, &HFF5A3C1E)), 0, 0))
    End Sub

    Public Shared ReadOnly Types As Type() = {GetType(Filter.Colorblind.Colorblind), GetType(Filter.Night.NightFilter), GetType(Filter.ChannelMapper.ChannelMapper),
                GetType(Filter.RGBMixer.RGBMixer), GetType(Filter.Gamma.Gamma), GetType(Filter.HistogramEqualize.HistogramEqualize), GetType(Filter.Median.Median),
                GetType(Filter.Relief.Relief), GetType(Filter.SelectiveColor.SelectiveColor), GetType(Filter.Emboss.Emboss), GetType(Filter.Noise.Noise),
                GetType(Filter.GraphicPen.GraphicPen), GetType(Filter.HSVMixer.HSLMixer), GetType(Filter.Posterize.Posterize), GetType(Filter.BrightnessContrast.BrightnessContrast),
                GetType(Filter.BoxBlur.BoxBlur), GetType(Filter.Variations.Variations), GetType(Filter.Evdevan.Evdevan), GetType(Filter.YUVMixer.HSLMixer),
                GetType(Alpha.ColorToAlpha.ColorToAlpha), GetType(Filter.Pixelize.Pixelize), GetType(Filter.Subpixels.Subpixels)}

    Public Shared ReadOnly Property AllFilters As TheoryData(Of Type)
        Get
            Dim d As New TheoryData(Of Type)
            For Each t In Types
                d.Add(t)
            Next
            Return d
        End Get
    End Property

    ''' <summary>
    ''' Every filter but the gradient (which renders in one go) checks CancelFilter at its first progress report and
    ''' returns False, which the host takes as a cancel.
    ''' </summary>
    <Theory, MemberData(NameOf(AllFilters))>
    Public Sub CancelFilter_StopsTheRun(t As Type)
        Dim f = CType(GetType(FilterKit).GetMethod("Make").MakeGenericMethod(t).Invoke(Nothing, {New String() {}}), INPSFilter)
        Dim src = Img(4, 32, &HFF808080)
        Dim dest(3, 31, 3) As Byte
        f.CancelFilter = True
        Assert.False(f.ApplyFilter(src, dest, New Size(4, 32), New Size(4, 32), Nothing))
        Assert.Equal(0, CType(f.ProgressNotifier, Notifier).Progress)
    End Sub

    <Fact>
    Public Sub Progress_IsReportedInPercentOfRows()
        Dim f = Make(Of Filter.Gamma.Gamma)()
        Run(f, Img(1, 32, &HFF808080))
        Assert.Equal({0, 50}, CType(f.ProgressNotifier, Notifier).Reports)
    End Sub
End Class
End Namespace
