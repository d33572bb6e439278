' Shows a gradient filter's settings in WinForms controls and sends the user's edits back to the
' host as strings. The host calls ParameterChanged to load values into the controls. User events
' (Scroll, SelectedIndexChanged, CheckedChanged, Click) call FormsHost.SetParameter with the same
' parameter names, and each send is skipped while FormsHost is Nothing. Every change to either
' color box, whether it comes from the host, the color dialog or the swap button, rebuilds the
' preview through UpdatePreviewGradient.
Imports System.Drawing.Imaging
Imports Zentavia.NPS.ExtensionModel

Public Class UI
    Implements INPSFormsUI, INPSHostedExtension

    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    Public Property FormsHost As INPSFormsHost Implements INPSFormsUI.FormsHost

    Private Sub UI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Uses both ExtensionHost and FormsHost, so both properties must be assigned before the host
    ''' calls this.
    ''' </summary>
    Sub SetSkinColors() Implements INPSFormsUI.SetSkinColors
        sldAngle.BackColor = ExtensionHost.SkinColorTable.Panel
        sldScale.BackColor = ExtensionHost.SkinColorTable.Panel

        picColor1.BackgroundImage = FormsHost.GetTransparencyBackground()
        picColor2.BackgroundImage = FormsHost.GetTransparencyBackground()
        picGradientPreview.BackgroundImage = FormsHost.GetTransparencyBackground()
    End Sub
    Sub ParameterChanged(ParamName As String, Value As String) Implements INPSFormsUI.ParameterChanged
        Select Case ParamName
            Case "GradientType"
                ' If the index changes, SelectedIndexChanged fires and sends the received value
                ' back to the host through SetParameter. Value must parse to an integer within the
                ' item range.
                cboGradientType.SelectedIndex = CInt(Value)
            Case "Angle"
                ' Assigning Value raises ValueChanged, not Scroll, so this does not send the angle
                ' back; lblAngle is updated here instead.
                sldAngle.Value = CInt(Value)
                lblAngle.Text = CStr(sldAngle.Value)
            Case "ColorMode"
                cboColorMode.SelectedIndex = CInt(Value)
            Case "ScaleFactor"
                sldScale.Value = CInt(Value)
                lblScale.Text = CStr(sldScale.Value) & "%"
            Case "FillEdges"
                ' CBool accepts the "True"/"False" text that chkFillEdges_CheckedChanged produces
                ' with CStr.
                chkFillEdges.Checked = CBool(Value)
            Case "Color1"
                ' Changing BackColor raises no handled event, so nothing is sent back here; only
                ' the preview is refreshed.
                picColor1.BackColor = ExtensionHost.ResolveColor(Value)
                UpdatePreviewGradient()
            Case "Color2"
                picColor2.BackColor = ExtensionHost.ResolveColor(Value)
                UpdatePreviewGradient()
        End Select
    End Sub
    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picColor1.Click, picColor2.Click
        With CType(sender, PictureBox)
            ' The dialog starts from the clicked box's current color. The preview is redrawn
            ' before the host check, so it updates even without a host.
            .BackColor = ExtensionHost.ShowColorDialog(.BackColor, Me)
        End With
        UpdatePreviewGradient()
        If FormsHost Is Nothing Then Exit Sub
        If sender Is picColor1 Then
            FormsHost.SetParameter("Color1", ExtensionHost.ColorToString(CType(sender, PictureBox).BackColor))
        ElseIf sender Is picColor2 Then
            FormsHost.SetParameter("Color2", ExtensionHost.ColorToString(CType(sender, PictureBox).BackColor))
        End If
    End Sub

    Private Sub UpdatePreviewGradient()
        ' The bitmap matches the preview's client area. The brush runs horizontally from x=0 to
        ' the bitmap width, so in a 200-pixel preview Color1 is at the left edge and Color2 is at
        ' the right.
        Dim imgGradient As New Bitmap(picGradientPreview.ClientSize.Width, picGradientPreview.ClientSize.Height)
        Dim g As Graphics = Graphics.FromImage(imgGradient)
        Dim lgBrush As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(imgGradient.Width, 0), picColor1.BackColor, picColor2.BackColor)

        g.FillRectangle(lgBrush, New Rectangle(0, 0, imgGradient.Width, imgGradient.Height))
        lgBrush.Dispose()
        g.Dispose()
        ' The old image is disposed only after the PictureBox holds the new bitmap, so the control
        ' never points at a disposed image.
        Dim oldImage As Image = picGradientPreview.Image
        picGradientPreview.Image = imgGradient
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub cboGradientType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGradientType.SelectedIndexChanged
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("GradientType", CStr(cboGradientType.SelectedIndex))
    End Sub

    Private Sub sldAngle_Scroll(sender As Object, e As EventArgs) Handles sldAngle.Scroll
        ' The label is updated before the host check, so it follows the slider even without a
        ' host.
        lblAngle.Text = CStr(sldAngle.Value)
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("Angle", CStr(sldAngle.Value))
    End Sub
    Private Sub sldScale_Scroll(sender As Object, e As EventArgs) Handles sldScale.Scroll
        ' The percent sign is added only to the label; the host receives the bare number, such as
        ' "150".
        lblScale.Text = CStr(sldScale.Value) & "%"
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("ScaleFactor", CStr(sldScale.Value))
    End Sub
    Private Sub cboColorMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorMode.SelectedIndexChanged
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("ColorMode", CStr(cboColorMode.SelectedIndex))
    End Sub
    Private Sub picColor_Paint(sender As Object, e As PaintEventArgs) Handles picColor1.Paint, picColor2.Paint
        ' Fills the invalidated area with BackColor over the background image set in
        ' SetSkinColors, so a partly transparent color lets that image show through.
        Using br As New SolidBrush(CType(sender, PictureBox).BackColor)
            e.Graphics.FillRectangle(
                br,
                e.ClipRectangle
            )
        End Using
    End Sub

    Private Sub chkFillEdges_CheckedChanged(sender As Object, e As EventArgs) Handles chkFillEdges.CheckedChanged
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("FillEdges", CStr(chkFillEdges.Checked))
    End Sub
    Private Sub cmdSwap_Click(sender As Object, e As EventArgs) Handles cmdSwap.Click
        ' Both colors are sent after the swap so the host ends with the same pair as the boxes.
        Dim TempColor As Color = picColor1.BackColor
        picColor1.BackColor = picColor2.BackColor
        picColor2.BackColor = TempColor
        UpdatePreviewGradient()
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("Color1", ExtensionHost.ColorToString(picColor1.BackColor))
        FormsHost.SetParameter("Color2", ExtensionHost.ColorToString(picColor2.BackColor))
    End Sub

End Class
