''' <summary>
''' Shows a grid of color swatch labels named pColor0 to pColor27, filled from a named palette
''' picked in a dropdown. LoadClassicPaintPalettes builds one menu item per palette, whose Tag holds
''' a pipe-separated color list, and then applies the first palette. Picking a palette checks only
''' that item and recolors the swatches by position. Pressing a swatch raises ColorSelected with its
''' color, and double-clicking it opens a color dialog to replace that color. Each label paints its
''' BackColor through Quantize using ColorMode and PaletteQuantizer, and that Paint handler is
''' attached only in Load.
''' </summary>
Public Class ClassicPalette
    Public Event ColorSelected(sender As Object, e As ColorChangeEventArgs)

    Public Property PaletteQuantizer As PaletteQuantizer

    Private _ColorMode As mdlColor.NPSColorMode

    Public Property ColorMode As mdlColor.NPSColorMode
        Get
            Return _ColorMode
        End Get
        Set(value As mdlColor.NPSColorMode)
            _ColorMode = value
            ' Repainting makes every swatch run Quantize again under the new mode.
            Refresh()
        End Set
    End Property

    Private Sub pColor_Click(sender As Object, e As EventArgs) Handles pColor27.Click, pColor26.Click, pColor25.Click, pColor24.Click, pColor23.Click, pColor22.Click, pColor21.Click, pColor20.Click, pColor19.Click, pColor18.Click, pColor17.Click, pColor16.Click, pColor15.Click, pColor14.Click, pColor13.Click, pColor12.Click, pColor11.Click, pColor10.Click, pColor9.Click, pColor8.Click, pColor7.Click, pColor6.Click, pColor5.Click, pColor4.Click, pColor3.Click, pColor2.Click, pColor1.Click, pColor0.Click
    End Sub

    Private Sub pColor_DoubleClick(sender As Object, e As EventArgs) Handles pColor27.DoubleClick, pColor26.DoubleClick, pColor25.DoubleClick, pColor24.DoubleClick, pColor23.DoubleClick, pColor22.DoubleClick, pColor21.DoubleClick, pColor20.DoubleClick, pColor19.DoubleClick, pColor18.DoubleClick, pColor17.DoubleClick, pColor16.DoubleClick, pColor15.DoubleClick, pColor14.DoubleClick, pColor13.DoubleClick, pColor12.DoubleClick, pColor11.DoubleClick, pColor10.DoubleClick, pColor9.DoubleClick, pColor8.DoubleClick, pColor7.DoubleClick, pColor6.DoubleClick, pColor5.DoubleClick, pColor4.DoubleClick, pColor3.DoubleClick, pColor2.DoubleClick, pColor1.DoubleClick, pColor0.DoubleClick
        Dim pb As Control = CType(sender, Label)
        ' The dialog result overwrites the swatch color directly, and no ColorSelected event is
        ' raised here.
        pb.BackColor = mdlColorPicker.ShowColorDialog(pb.BackColor, Nothing, mdlColorPicker.NPSColorDialogType.Default, True, mdlColor.NPSColorMode.TrueColor, Nothing, False)
    End Sub

    Private Sub pColor_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pColor27.MouseDown, pColor26.MouseDown, pColor25.MouseDown, pColor24.MouseDown, pColor23.MouseDown, pColor22.MouseDown, pColor21.MouseDown, pColor20.MouseDown, pColor19.MouseDown, pColor18.MouseDown, pColor17.MouseDown, pColor16.MouseDown, pColor15.MouseDown, pColor14.MouseDown, pColor13.MouseDown, pColor12.MouseDown, pColor11.MouseDown, pColor10.MouseDown, pColor9.MouseDown, pColor8.MouseDown, pColor7.MouseDown, pColor6.MouseDown, pColor5.MouseDown, pColor4.MouseDown, pColor3.MouseDown, pColor2.MouseDown, pColor1.MouseDown, pColor0.MouseDown
        Dim pb As Control = CType(sender, Label)

        If e.Button = MouseButtons.Left Then
            RaiseEvent ColorSelected(Me, New ColorChangeEventArgs(pb.BackColor, False, False, False))
        ElseIf e.Button = MouseButtons.Right Then
            ' A right press sets the second flag to True. A middle or other button press raises
            ' nothing.
            RaiseEvent ColorSelected(Me, New ColorChangeEventArgs(pb.BackColor, True, False, False))
        End If
    End Sub

    Public Sub LoadClassicPaintPalettes()
        ' Clearing first means repeated calls rebuild the menu rather than append duplicate
        ' palettes.
        tbClassicPalette.DropDownItems.Clear()
        AddClassicPaintPalette("Paint Classic", "Black|White|Gray|Silver|Maroon|Red|Olive|Yellow|Green|Lime|Teal|Aqua|Navy|Blue|Purple|Fuchsia|#808040|#FFFF80|#004040|#00FF80|#0080FF|#80FFFF|#004080|#8080FF|#8000FF|#FF0080|#804000|#FF8040")
        AddClassicPaintPalette("Paint Modern", "Black|White|#464646|Gainsboro|#787878|#B4B4B4|#990030|#9C5A3C|#ED1C24|#FFA3B1|#FF7E00|#E5AA7A|#FFC20E|#F5E49C|#FFF200|#FFF9BD|#A8E61D|#D3F9BC|#22B14C|#9DBB61|#00B7EF|#99D9EA|#4D6DF3|#709AD1|#2F3699|#546D8E|#6F3198|#B5A5D5")
        AddClassicPaintPalette("Zentavia's Paint Shop", "Black|Red|#1F1F1F|#FD8C02|#5B5B5B|#FDD102|#5B5B5B|Yellow|#6A6A6A|#D2FF00|#707070|#86FD02|#808080|Lime|#909090|#02F7B4|#A0A0A0|Aqua|#B6B6B6|#03B9F5|#C9C9C9|#049AF4|#D6D6D6|Blue|#E3E3E3|#9B02F7|White|Fuchsia")
        ' Calling the handler directly with item 0 checks and applies "Paint Classic". This relies
        ' on at least one palette having been added above.
        tbPaintPalettePaintClassic_Click(tbClassicPalette.DropDownItems(0), New EventArgs)
    End Sub

    Private Sub AddClassicPaintPalette(Name As String, Colors As String)
        Dim tbPaintPalettePaintClassic2 As New ToolStripMenuItem
        tbPaintPalettePaintClassic2.Text = Name
        ' The Tag carries the raw color list, which the shared click handler reads back with CStr.
        tbPaintPalettePaintClassic2.Tag = Colors
        tbPaintPalettePaintClassic2.Font = Font
        ' Every palette item shares one handler, which tells them apart by sender.
        AddHandler tbPaintPalettePaintClassic2.Click, AddressOf Me.tbPaintPalettePaintClassic_Click
        tbClassicPalette.DropDownItems.Add(tbPaintPalettePaintClassic2)
    End Sub

    Private Sub tbPaintPalettePaintClassic_Click(sender As Object, e As System.EventArgs)
        Dim pM As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim Colors As String = CStr(pM.Tag)

        ' Every item is unchecked before the chosen one is checked, so only one palette shows as
        ' selected.
        For Each miPalette As ToolStripMenuItem In tbClassicPalette.DropDownItems
            miPalette.Checked = False
        Next
        pM.Checked = True
        tbClassicPalette.Text = pM.Text

        SetClassicColorsFromList(Colors)
    End Sub

    Private Sub SetClassicColorsFromList(Colors As String)
        ' Entry i is assigned to control "pColor" & i. For example, "Black|White" colors pColor0
        ' black and pColor1 white, and all other swatches stay hidden.
        Dim c() As String = Colors.Split("|"c)

        ' Hiding every label first means a shorter list leaves the unused swatches invisible.
        For Each ctrl As Control In Controls
            If TypeOf ctrl Is Label Then ctrl.Visible = False
        Next

        For i As Integer = 0 To c.Length - 1
            Dim clr As Color = mdlColor.ResolveColor(c(i))
            ' The lookup by name returns Nothing when no control exists, so entries past pColor27
            ' are skipped.
            Dim ctl As Control = Controls("pColor" & CStr(i))
            If ctl IsNot Nothing Then
                ctl.BackColor = clr
                ctl.Visible = True
            End If
        Next
    End Sub

    Private Sub ClassicPalette_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetSkinColors()

        For Each ctrl As Control In Controls
            If TypeOf ctrl Is Label Then
                ' Paint is hooked on every Label child, which gives each swatch the quantized
                ' rendering below.
                AddHandler ctrl.Paint, AddressOf pColor_Paint
            End If
        Next
    End Sub

    Public Sub SetSkinColors()
        tsSPaintPalette.Renderer = mdlSkin.NPSProRenderBorderless
        mdlSkin.SetDropdownSkin(tbClassicPalette)
    End Sub

    Private Sub pColor_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        ' Clear fills the whole label with the quantized color, so what is drawn can differ from
        ' BackColor. ColorSelected still reports the stored BackColor.
        e.Graphics.Clear(mdlColor.Quantize(CType(sender, Control).BackColor, ColorMode, True, PaletteQuantizer))
    End Sub
End Class
