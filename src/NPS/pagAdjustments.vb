''' <summary>
''' Offers a grid of colour swatches, each showing the current colour after one adjustment, plus an
''' opacity strip for setting alpha. On load it creates the swatches and their formula tags, then
''' redraws everything from the current colour. Clicking a swatch adopts its RGB while keeping the
''' alpha, and dragging on the strip sets the alpha. After either change, the view is redrawn and
''' ColorChanged is raised. InitializeWithColor also redraws, but it does not raise the event.
''' </summary>
Public Class pagAdjustments
    Implements NPS.IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    ''' <summary>
    ''' Accumulates every scale factor passed to ScaleControl, so swatches created later are sized
    ''' to match the scaled form.
    ''' </summary>
    Private FormScaleFactor As SizeF = New SizeF(1, 1)
    ''' <summary>
    ''' OpacityIsDown is set on mouse-down and cleared on mouse-up on the strip, so MouseMove only
    ''' changes alpha while dragging.
    ''' </summary>
    Private OpacityIsDown, IsUpdating As Boolean

    Private CurColor As Color
    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Private Sub pagAdjustments_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The strip's bitmap must exist before DrawOpacityGradient draws into it. The swatches
        ' must exist before UpdateDisplay can colour them.
        picOpacity.Image = New Bitmap(picOpacity.Width, picOpacity.Height)
        CreateAdjustmentRanges()
        SetSkinColors()
        UpdateDisplay()
    End Sub

    Private Sub SetSkinColors()
        If IsDarkTheme() Then
            picOpacityIndicator.Image = InvertColors(My.Resources.arrowu)
        Else
            picOpacityIndicator.Image = My.Resources.arrowu
        End If
    End Sub

    Private Sub pagAdjustments_Unload(sender As Object, e As EventArgs) Handles MyBase.Unload
    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        UpdateDisplay()
    End Sub

    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
    End Sub

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Factors multiply, so two successive scalings of 1.25 and 1.2 give 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub CreateAdjustmentRanges()
        For i As Integer = 0 To 9
            ' i runs 0 to 9, giving offsets from -80 to +64 in steps of 16. The swatch at i = 5
            ' has offset 0 and shows the unchanged colour.
            CreateAdjustmentLabel(i, pnlSaturation, "SATURATION " & (i - 5) * 16)
        Next

        For i As Integer = 0 To 9
            CreateAdjustmentLabel(i, pnlLightness, "LIGHTNESS " & (i - 5) * 16)
        Next

        CreateAdjustmentLabel(0, pnlRed, "RED -16")
        CreateAdjustmentLabel(1, pnlRed, "RED +16")

        CreateAdjustmentLabel(0, pnlGreen, "GREEN -8")
        CreateAdjustmentLabel(1, pnlGreen, "GREEN +8")

        CreateAdjustmentLabel(0, pnlBlue, "BLUE -16")
        CreateAdjustmentLabel(1, pnlBlue, "BLUE +16")

        CreateAdjustmentLabel(0, pnlInvert, "INVERT")

        CreateAdjustmentLabel(0, pnlHue, "HUE -16")
        CreateAdjustmentLabel(1, pnlHue, "HUE +16")

        CreateAdjustmentLabel(0, pnlTemperature, "TEMPERATURE -1000")
        CreateAdjustmentLabel(1, pnlTemperature, "TEMPERATURE +1000")

        CreateAdjustmentLabel(0, pnlTriads, "TRIAD -1")
        CreateAdjustmentLabel(1, pnlTriads, "TRIAD +1")

        CreateAdjustmentLabel(0, pnlGrayscale, "GRAYSCALE")

    End Sub

    ''' <summary>
    ''' Formula is stored in Tag as "NAME value" and is read back by GetColor on every redraw.
    ''' </summary>
    Private Sub CreateAdjustmentLabel(Pos As Integer, Parent As Control, Formula As String)
        Dim New_Color As New Label() With {
                .BorderStyle = BorderStyle.FixedSingle,
                .BackColor = Color.White}

        New_Color.Size = New Size(28 * FormScaleFactor.Width, 28 * FormScaleFactor.Height)
        ' At scale 1 the swatches are 34 pixels apart, so Pos 3 sits at Left 102.
        New_Color.Left = Pos * (New_Color.Size.Width + (6 * FormScaleFactor.Width))

        New_Color.Tag = Formula
        Parent.Controls.Add(New_Color)
        AddHandler New_Color.MouseUp, AddressOf AdjColorClick
    End Sub

    Private Sub AdjColorClick(sender As Control, e As EventArgs)
        ' Takes the swatch's RGB but keeps the current alpha. UpdateDisplay then recomputes every
        ' swatch from the newly chosen colour.
        CurColor = Color.FromArgb(CurColor.A, sender.BackColor)

        UpdateDisplay()
        ColorChangedInternal()
    End Sub

    Private Sub UpdateDisplay()
        'update opacity gradient image
        DrawOpacityGradient()

        UpdateAdjustmentColors()
    End Sub

    Private Sub DrawOpacityGradient()
        ' Draws from transparent to the fully opaque current RGB, so the strip previews every
        ' alpha value.
        DrawBasicGradient(picOpacity.Image, Color.Transparent, Color.FromArgb(CurColor.R, CurColor.G, CurColor.B), False, Nothing)

        ' Centres the arrow on the alpha's position: alpha 255 on a 200-pixel strip puts the
        ' centre at the strip's right edge.
        picOpacityIndicator.Left = picOpacity.Left + (CurColor.A / 255 * picOpacity.Width) - (picOpacityIndicator.Width \ 2)
        lblOpacity.Text = CurColor.A

        picOpacity.Refresh()
        lblOpacity.Refresh()
        picOpacityIndicator.Refresh()
    End Sub

    Private Sub UpdateAdjustmentColors()
        ' Only panels directly on this control are searched, and only child controls with a Tag
        ' are recoloured.
        For Each grp As Control In Controls
            If TypeOf grp Is Panel Then
                For Each ctl As Control In grp.Controls
                    If ctl.Tag IsNot Nothing Then
                        ctl.BackColor = GetColor(ctl.Tag.ToString())
                    End If
                Next
            End If
        Next
    End Sub

    Private Function GetColor(Formula As String)
        Dim Params As String() = Formula.Split(" ")
        Dim ClrParam As String = Params(0)
        Dim ClrVal As Integer = 0

        ' A formula without a number, such as "INVERT" or "GRAYSCALE", leaves ClrVal at 0.
        If Params.Length >= 2 Then ClrVal = Integer.Parse(Params(1))

        Select Case ClrParam
            Case "HUE"
                Dim H As Integer, S As Integer, L As Integer
                ColorSpaces.HSL.RGBtoHSL(CurColor.R, CurColor.G, CurColor.B, H, S, L)

                ' Wraps hues above 359 and below 0, e.g. 350 + 16 gives 6 and 10 - 16 gives 354.
                Return ColorSpaces.HSL.HSLtoColor(((H + ClrVal) Mod 360 + 360) Mod 360, S, L)

            Case "SATURATION"
                Dim H As Integer, S As Integer, L As Integer
                ColorSpaces.HSL.RGBtoHSL(CurColor.R, CurColor.G, CurColor.B, H, S, L)

                Return ColorSpaces.HSL.HSLtoColor(H, ToBounds(S + ClrVal, 0, 255), L)

            Case "LIGHTNESS"
                Dim H As Integer, S As Integer, L As Integer
                ColorSpaces.HSL.RGBtoHSL(CurColor.R, CurColor.G, CurColor.B, H, S, L)

                Return ColorSpaces.HSL.HSLtoColor(H, S, ToBounds(L + ClrVal, 0, 255))

            Case "RED"
                Return Color.FromArgb(ToBounds(CurColor.R + ClrVal, 0, 255), CurColor.G, CurColor.B)
            Case "GREEN"
                Return Color.FromArgb(CurColor.R, ToBounds(CurColor.G + ClrVal, 0, 255), CurColor.B)
            Case "BLUE"
                Return Color.FromArgb(CurColor.R, CurColor.G, ToBounds(CurColor.B + ClrVal, 0, 255))
            Case "INVERT"
                Return Color.FromArgb(255 - CurColor.R, 255 - CurColor.G, 255 - CurColor.B)

            Case "TEMPERATURE"
                ' The offset is applied around 6500, so "TEMPERATURE -1000" asks for 7500 and
                ' "+1000" for 5500. Each channel is raised by how far the factor falls below 255,
                ' then clamped.
                Dim Factor As Color = TemperatureToRGB(6500 - ClrVal)

                Return Color.FromArgb(ToBounds(CurColor.R + 255 - Factor.R, 0, 255),
                                          ToBounds(CurColor.G + 255 - Factor.G, 0, 255),
                                          ToBounds(CurColor.B + 255 - Factor.B, 0, 255))

            Case "TRIAD"
                If ClrVal > 0 Then
                    ' Rotates the channels, so right turns (10,20,30) into (20,30,10) and left
                    ' turns it into (30,10,20).
                    Return Color.FromArgb(CurColor.G, CurColor.B, CurColor.R) 'triad right
                Else
                    Return Color.FromArgb(CurColor.B, CurColor.R, CurColor.G) 'triad left
                End If

            Case "GRAYSCALE"
                ' CInt widens before adding, so the byte channels can sum past 255: (200,100,50)
                ' gives 350 \ 3 = 116.
                Dim Gray As Integer = ToBounds((CInt(CurColor.R) + CurColor.G + CurColor.B) \ 3, 0, 255)
                Return Color.FromArgb(Gray, Gray, Gray)

            Case Else
                ' Unknown names give Color.Empty.
                Return Color.Empty
        End Select
    End Function

    Private Sub picOpacity_Click(sender As Object, e As EventArgs) Handles picOpacity.Click

    End Sub

    Private Sub picOpacity_MouseDown(sender As Object, e As MouseEventArgs) Handles picOpacity.MouseDown
        OpacityIsDown = True
        ' Applies the press position at once, so a single click without moving still sets the
        ' alpha.
        picOpacity_MouseMove(sender, e)
    End Sub

    Private Sub picOpacity_MouseMove(sender As Object, e As MouseEventArgs) Handles picOpacity.MouseMove
        If OpacityIsDown Then
            ' Maps X across the strip width onto 0 to 255. On a 200-pixel strip, X = 100 gives
            ' 127.5, which the conversion to Integer rounds to 128. Clamping covers drags that
            ' leave the strip.
            Dim Position As Integer = (e.X / picOpacity.ClientRectangle.Width) * 255
            Position = ToBounds(Position, 0, 255)
            ' Keeps the RGB and replaces only the alpha.
            CurColor = Color.FromArgb(Position, CurColor)
            UpdateDisplay()
            ColorChangedInternal()
        End If
    End Sub

    Private Sub picOpacity_MouseUp(sender As Object, e As MouseEventArgs) Handles picOpacity.MouseUp
        OpacityIsDown = False
    End Sub

End Class
