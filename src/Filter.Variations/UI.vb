' Lets the user step the Red, Green and Blue parameters of the host's filter by clicking one of
' six swatches, each showing the source thumbnail with the current values shifted one step in a
' fixed direction, next to a preview of the current settings. A click applies the same shift to
' the host filter, caps each channel at 25 and redraws every image through GeneratePreviews.
' HeldCtl records the swatch under a held left button, and tmrHold reads it to repeat the step.
' FormsHost must be set before the form loads, since the load handler and every other handler use
' it.
Imports Zentavia.NPS.ExtensionModel

Public Class UI
    Implements INPSFormsUI, INPSHostedExtension

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost

    Public Property FormsHost As INPSFormsHost Implements INPSFormsUI.FormsHost

    ''' <summary>
    ''' The host is reset before the first preview pass, so the initial thumbnails are built after
    ''' that reset.
    ''' </summary>
    Private Sub UI_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormsHost.Reset()
        GeneratePreviews()
    End Sub

    ''' <summary>
    ''' All seven picture boxes use the host's transparency background, which shows through any
    ''' transparent areas of the thumbnails drawn over it.
    ''' </summary>
    Public Sub SetSkinColors() Implements INPSFormsUI.SetSkinColors
        picPreview.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantRed.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantYellow.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantGreen.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantCyan.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantBlue.BackgroundImage = FormsHost.GetTransparencyBackground
        picVariantMagenta.BackgroundImage = FormsHost.GetTransparencyBackground
    End Sub

    Public Sub ParameterChanged(ParamName As String, Value As String) Implements INPSFormsUI.ParameterChanged
        ' Previews are redrawn here only when all three channels are exactly zero; clicks handled
        ' by ProcessClick redraw on their own. And is not short-circuiting, so all three values
        ' are converted every time.
        If CDbl(FormsHost.Filter.Parameters("Red")) = 0 And
            CDbl(FormsHost.Filter.Parameters("Green")) = 0 And
            CDbl(FormsHost.Filter.Parameters("Blue")) = 0 Then
            GeneratePreviews()
        End If
    End Sub

    ''' <summary>
    ''' The swatch under a held left button, or Nothing when none is held; set by MouseDown and
    ''' MouseMove, cleared by MouseUp, read by tmrHold_Tick.
    ''' </summary>
    Private HeldCtl As Control

    Private Sub picVariant_MouseDown(sender As Object, e As MouseEventArgs) Handles picVariantRed.MouseDown,
                                                                                    picVariantYellow.MouseDown,
                                                                                    picVariantGreen.MouseDown,
                                                                                    picVariantCyan.MouseDown,
                                                                                    picVariantBlue.MouseDown,
                                                                                    picVariantMagenta.MouseDown
        ' Only the left button starts a hold; other buttons leave HeldCtl unchanged.
        If Not e.Button() = Windows.Forms.MouseButtons.Left Then Exit Sub
        HeldCtl = DirectCast(sender, Control)
    End Sub

    Private Sub picVariant_MouseMove(sender As Object, e As MouseEventArgs) Handles picVariantRed.MouseMove,
                                                                                    picVariantYellow.MouseMove,
                                                                                    picVariantGreen.MouseMove,
                                                                                    picVariantCyan.MouseMove,
                                                                                    picVariantBlue.MouseMove,
                                                                                    picVariantMagenta.MouseMove
        If HeldCtl Is Nothing Then Exit Sub
        ' While a hold is active, HeldCtl follows whichever swatch raises the move event.
        If Not HeldCtl Is DirectCast(sender, Control) Then HeldCtl = DirectCast(sender, Control)
    End Sub

    Private Sub picVariant_MouseUp(sender As Object, e As MouseEventArgs) Handles picVariantRed.MouseUp,
                                                                                    picVariantYellow.MouseUp,
                                                                                    picVariantGreen.MouseUp,
                                                                                    picVariantCyan.MouseUp,
                                                                                    picVariantBlue.MouseUp,
                                                                                    picVariantMagenta.MouseUp
        If Not e.Button() = Windows.Forms.MouseButtons.Left Then Exit Sub
        ' HeldCtl is cleared before the timer is enabled, so a tick does nothing unless a new hold
        ' has begun. Resetting the interval to 1000 ms makes the next repeat wait a second before
        ' the faster 100 ms rate takes over.
        HeldCtl = Nothing
        tmrHold.Interval = 1000
        tmrHold.Enabled = True

        ' Each left-button release applies exactly one step.
        ProcessClick(DirectCast(sender, Control))
    End Sub

    Private Sub ProcessClick(sender As Control)
        ' Each swatch adds +1 or -1 to every channel, using the same offsets GeneratePreviews
        ' passes for that swatch, so the swatch image shows the result of clicking it.
        If sender Is picVariantRed Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) + 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) - 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) - 1
        ElseIf sender Is picVariantYellow Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) + 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) + 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) - 1
        ElseIf sender Is picVariantGreen Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) - 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) + 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) - 1
        ElseIf sender Is picVariantCyan Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) - 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) + 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) + 1
        ElseIf sender Is picVariantBlue Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) - 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) - 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) + 1
        ElseIf sender Is picVariantMagenta Then
            FormsHost.Filter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) + 1
            FormsHost.Filter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) + 1
            FormsHost.Filter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) - 1
        End If

        ' Only values above 25 are capped here. For example, with Red at 25 a Red click gives 26,
        ' which becomes 25, while Green and Blue still drop by 1.
        If CDbl(FormsHost.Filter.Parameters("Red")) > 25 Then
            FormsHost.Filter.Parameters("Red") = 25
        End If
        If CDbl(FormsHost.Filter.Parameters("Green")) > 25 Then
            FormsHost.Filter.Parameters("Green") = 25
        End If
        If CDbl(FormsHost.Filter.Parameters("Blue")) > 25 Then
            FormsHost.Filter.Parameters("Blue") = 25
        End If

        GeneratePreviews()
    End Sub

    Private Sub GeneratePreviews()
        ' IsBusy stays True for the whole pass: one preview and six filter applications.
        FormsHost.IsBusy = True

        picPreview.Image = FormsHost.GetPreviewThumbnail(picPreview.Size)
        ' The source thumbnail is fetched once and shared by all six variants, at the same size as
        ' the main preview.
        Dim SourceThumb = FormsHost.GetSourceThumbnail(picPreview.Size)
        ' The offsets match ProcessClick; for example, Yellow is (+1, +1, -1).
        picVariantRed.Image = GenerateVariant(SourceThumb, 1, -1, -1)
        picVariantYellow.Image = GenerateVariant(SourceThumb, 1, 1, -1)
        picVariantGreen.Image = GenerateVariant(SourceThumb, -1, 1, -1)
        picVariantCyan.Image = GenerateVariant(SourceThumb, -1, 1, 1)
        picVariantBlue.Image = GenerateVariant(SourceThumb, -1, -1, 1)
        picVariantMagenta.Image = GenerateVariant(SourceThumb, 1, -1, 1)

        FormsHost.IsBusy = False
    End Sub

    Private Function GenerateVariant(Source As Bitmap, Red As Integer, Green As Integer, Blue As Integer) As Bitmap
        ' A missing source thumbnail leaves that swatch with no image instead of calling
        ' ApplyFilter.
        If Source Is Nothing Then Return Nothing
        ' A fresh filter is built for each variant, so the host's own filter parameters are only
        ' read, never changed. With Red 3, Green 0 and Blue -2, the Yellow offset gives 4, 1 and
        ' -3.
        Dim variantFilter As New Variations
        variantFilter.SetDefaultParams()
        variantFilter.Parameters("Red") = CDbl(FormsHost.Filter.Parameters("Red")) + Red
        variantFilter.Parameters("Green") = CDbl(FormsHost.Filter.Parameters("Green")) + Green
        variantFilter.Parameters("Blue") = CDbl(FormsHost.Filter.Parameters("Blue")) + Blue

        Return FormsHost.ApplyFilter(variantFilter, Source)
    End Function

    ''' <summary>
    ''' The first tick comes 1000 ms after a release. If a swatch is held by then, the interval
    ''' drops to 100 ms and every tick applies one more step to that swatch.
    ''' </summary>
    Private Sub tmrHold_Tick(sender As Object, e As EventArgs) Handles tmrHold.Tick
        If HeldCtl Is Nothing Then Exit Sub
        tmrHold.Interval = 100
        ProcessClick(HeldCtl)
    End Sub
End Class
