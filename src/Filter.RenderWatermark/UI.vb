Imports Zentavia.NPS.ExtensionModel
''' <summary>
''' Settings panel for a watermark filter. Control events push values to the host through
''' FormsHost.SetParameter, and ParameterChanged pushes host values back into the controls.
''' </summary>
Public Class UI
    Implements INPSFormsUI, INPSHostedExtension

    ''' <summary>
    ''' Supplied by the host. SetSkinColors reads the skin color table from it.
    ''' </summary>
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    ''' <summary>
    ''' Most handlers check this for Nothing before sending a parameter, so moving the controls
    ''' before the host is attached only changes the labels.
    ''' </summary>
    Public Property FormsHost As INPSFormsHost Implements INPSFormsUI.FormsHost

    Private Sub UI_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    Private Sub cboColorMode_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub sldAngle_Scroll(sender As Object, e As EventArgs) Handles sldAngle.Scroll
        Me.lblAngle.Text = sldAngle.Value
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("Angle", sldAngle.Value)

    End Sub

    ''' <summary>
    ''' The label shows the slider value as a percentage, and values above 100 are stretched
    ''' threefold. For example, 150 displays as (150-100)*3+100 = 250%, while 80 displays as 80%.
    ''' The host receives the raw slider value, not the displayed percentage.
    ''' </summary>
    Private Sub sldScale_Scroll(sender As Object, e As EventArgs) Handles sldScale.Scroll
        If sldScale.Value > 100 Then
            Me.lblScale.Text = ((sldScale.Value - 100) * 3 + 100) & "%"
        Else
            Me.lblScale.Text = sldScale.Value & "%"
        End If
        lblScale.Refresh()
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("ScaleFactor", sldScale.Value)
    End Sub

    Private Sub picColor_Paint(sender As Object, e As PaintEventArgs)
        Using br As New SolidBrush(CType(sender, PictureBox).BackColor)
            e.Graphics.FillRectangle(br, e.ClipRectangle)
        End Using
    End Sub

    ''' <summary>
    ''' The preview font is rebuilt at a fixed 10 points, so any size chosen in the dialog is
    ''' dropped. Only the face name and style are sent to the host, and the style is sent as the
    ''' FontStyle value.
    ''' </summary>
    Private Sub lblFont_Click(sender As Object, e As EventArgs) Handles lblFont.Click
        Dim fdlg As New FontDialog
        fdlg.Font = lblFont.Font
        fdlg.ShowEffects = True
        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblFont.Font = New Font(fdlg.Font.Name, 10.0F, fdlg.Font.Style)
            UpdateFontDisplay()
            FormsHost.SetParameter("FontFace", fdlg.Font.Name)
            FormsHost.SetParameter("FontStyle", fdlg.Font.Style)
        End If
    End Sub

    ''' <summary>
    ''' Builds a caption such as "Arial, Bold, Italic" from the label's own font, adding one suffix
    ''' for each style flag that is set.
    ''' </summary>
    Private Sub UpdateFontDisplay()
        Me.lblFont.Text = lblFont.Font.Name & IIf(lblFont.Font.Bold, ", Bold", "") &
            IIf(lblFont.Font.Italic, ", Italic", "") & IIf(lblFont.Font.Underline, ", Underline", "") &
            IIf(lblFont.Font.Strikeout, ", Strikethrough", "")
    End Sub

    Private Sub lblFont_MouseEnter(sender As Object, e As EventArgs) Handles lblFont.MouseEnter
        lblFont.BackColor = SystemColors.Highlight
        lblFont.ForeColor = SystemColors.HighlightText
    End Sub

    Private Sub lblFont_MouseLeave(sender As Object, e As EventArgs) Handles lblFont.MouseLeave
        lblFont.BackColor = Color.Transparent
        lblFont.ForeColor = SystemColors.ControlText
    End Sub

    Private Sub txtText_GotFocus(sender As Object, e As EventArgs) Handles txtText.GotFocus
        txtText.SelectAll()
    End Sub

    Private Sub txtText_TextChanged(sender As Object, e As EventArgs) Handles txtText.TextChanged
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("Text", txtText.Text)
    End Sub

    Private Sub sldOpacity_Scroll(sender As Object, e As EventArgs) Handles sldOpacity.Scroll

    End Sub

    ''' <summary>
    ''' Here the label is set after the host check, unlike sldAngle_Scroll, so without a host the
    ''' label keeps its old text.
    ''' </summary>
    Private Sub sldOpacity_ValueChanged(sender As Object, e As EventArgs) Handles sldOpacity.ValueChanged
        If FormsHost Is Nothing Then Exit Sub
        Me.lblOpacity.Text = sldOpacity.Value
        FormsHost.SetParameter("Opacity", sldOpacity.Value)
    End Sub

    Private Sub sldLightness_Scroll(sender As Object, e As EventArgs) Handles sldLightness.Scroll

    End Sub

    Private Sub sldLightness_ValueChanged(sender As Object, e As EventArgs) Handles sldLightness.ValueChanged
        If FormsHost Is Nothing Then Exit Sub
        Me.lblLightness.Text = sldLightness.Value
        FormsHost.SetParameter("Lightness", sldLightness.Value)
    End Sub

    ''' <summary>
    ''' Only the four sliders take the skin's panel color.
    ''' </summary>
    Sub SetSkinColors() Implements INPSFormsUI.SetSkinColors
        Me.sldAngle.BackColor = ExtensionHost.SkinColorTable.Panel
        Me.sldScale.BackColor = ExtensionHost.SkinColorTable.Panel
        Me.sldOpacity.BackColor = ExtensionHost.SkinColorTable.Panel
        Me.sldLightness.BackColor = ExtensionHost.SkinColorTable.Panel
    End Sub

    ''' <summary>
    ''' Applies a value coming from the host to the matching control. Values for the sliders are
    ''' parsed with CInt, so they must be integer strings. "ColorMode" is accepted but changes
    ''' nothing. Names not listed here are ignored.
    ''' </summary>
    Public Sub ParameterChanged(ParamName As String, Value As String) Implements INPSFormsUI.ParameterChanged

        Select Case ParamName
            Case "Angle"
                Me.sldAngle.Value = CInt(Value)
            Case "ColorMode"
            Case "Lightness"
                Me.sldLightness.Value = CInt(Value)
            Case "Opacity"
                Me.sldOpacity.Value = CInt(Value)
            Case "ScaleFactor"
                Me.sldScale.Value = CInt(Value)
            Case "FontFace", "FontStyle"
                ' Either font parameter needs both parts to build a font, so both are read from
                ' the filter's stored parameters rather than from Value. The stored style is an
                ' integer string cast back to FontStyle, and the size is fixed at 10 points to
                ' match lblFont_Click.
                Me.lblFont.Font = New Font(FormsHost.Filter.Parameters("FontFace"), 10.0F, CType(CInt(FormsHost.Filter.Parameters("FontStyle")), FontStyle))
                UpdateFontDisplay()
            Case "Text"
                Me.txtText.Text = Value
        End Select



    End Sub


End Class
