' Settings panel for a gridline-rendering filter that keeps its controls and the host's filter
' parameters in step. The host pushes each parameter in as a name and string through
' ParameterChanged, and each control's change handler sends the edited value back with
' FormsHost.SetParameter. Both host properties must be assigned before SetSkinColors or most
' handlers run, because only the two spacing handlers check FormsHost for Nothing. When
' ParameterChanged changes a control's value, that control's handler may fire and echo the value
' back to the host.
Imports Zentavia.NPS.ExtensionModel

Public Class UI
    Implements INPSFormsUI, INPSHostedExtension
    Public Property ExtensionHost As INPSExtensionHost Implements INPSHostedExtension.ExtensionHost
    Public Property FormsHost As INPSFormsHost Implements INPSFormsUI.FormsHost

    Private Sub UI_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' The transparency background sits behind the swatch so that a partly transparent color,
    ''' filled by picColor_Paint, shows blended over it.
    ''' </summary>
    Public Sub SetSkinColors() Implements INPSFormsUI.SetSkinColors
        sldXSpacing.BackColor = ExtensionHost.SkinColorTable.Panel
        sldYSpacing.BackColor = ExtensionHost.SkinColorTable.Panel
        sldLineThickness.BackColor = ExtensionHost.SkinColorTable.Panel
        picColor.BackgroundImage = FormsHost.GetTransparencyBackground()
    End Sub
    ''' <summary>
    ''' Unknown names are ignored. Slider and combo values are assigned straight from the string,
    ''' relying on implicit conversion.
    ''' </summary>
    Public Sub ParameterChanged(ParamName As String, Value As String) Implements INPSFormsUI.ParameterChanged
        Select Case ParamName
            Case "Horizontal"
                chkDirectionHorizontal.Checked = ExtensionHost.StrToBool(Value)
            Case "Vertical"
                chkDirectionVertical.Checked = ExtensionHost.StrToBool(Value)
            Case "NESW"
                chkDirectionNESW.Checked = ExtensionHost.StrToBool(Value)
            Case "NWSE"
                chkDirectionNWSE.Checked = ExtensionHost.StrToBool(Value)
            Case "XSpacing"
                ' This can raise sldXSpacing_ValueChanged, which with LockSliders checked also
                ' moves the Y slider.
                sldXSpacing.Value = Value
            Case "YSpacing"
                sldYSpacing.Value = Value
            Case "LineThickness"
                sldLineThickness.Value = Value
            Case "Offset"
                chkOffset.Checked = ExtensionHost.StrToBool(Value)
            Case "ColorMode"
                cboColorMode.SelectedIndex = Value
            Case "Invert"
                chkInvert.Checked = ExtensionHost.StrToBool(Value)
            Case "ExcludeIntersections"
                chkExcludeIntersections.Checked = ExtensionHost.StrToBool(Value)
            Case "Color"
                picColor.BackColor = ExtensionHost.ResolveColor(Value)
            Case "LockSliders"
                chkLockSliders.Checked = ExtensionHost.StrToBool(Value)

        End Select

    End Sub

    ''' <summary>
    ''' With LockSliders checked, moving X to 12 sets Y to 12. Y's handler then writes 12 back to X,
    ''' which already holds 12, so the two sliders stay equal.
    ''' </summary>
    Private Sub sldXSpacing_ValueChanged(sender As Object, e As EventArgs) Handles sldXSpacing.ValueChanged
        lblXSpacing.Text = sldXSpacing.Value & " px"
        lblXSpacing.Refresh
        ' Before the host is attached, the label still updates, but nothing is sent and the lock
        ' sync is skipped.
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("XSpacing", sldXSpacing.Value)
        If chkLockSliders.Checked Then
            sldYSpacing.Value = sldXSpacing.Value
        End If
    End Sub

    Private Sub sldYSpacing_ValueChanged(sender As Object, e As EventArgs) Handles sldYSpacing.ValueChanged
        lblYSpacing.Text = sldYSpacing.Value & " px"
        lblYSpacing.Refresh
        If FormsHost Is Nothing Then Exit Sub
        FormsHost.SetParameter("YSpacing", sldYSpacing.Value)
        If chkLockSliders.Checked Then
            sldXSpacing.Value = sldYSpacing.Value
        End If
    End Sub

    ''' <summary>
    ''' This reacts to Scroll rather than ValueChanged, so values set from ParameterChanged neither
    ''' refresh this label nor go back to the host. Unlike the spacing handlers, it has no FormsHost
    ''' check.
    ''' </summary>
    Private Sub sldLineThickness_Scroll(sender As Object, e As EventArgs) Handles sldLineThickness.Scroll
        lblLineThickness.Text = sldLineThickness.Value & " px"
        lblLineThickness.Refresh
        FormsHost.SetParameter("LineThickness", sldLineThickness.Value)
    End Sub

    Private Sub chkDirectionHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles chkDirectionHorizontal.CheckedChanged
        FormsHost.SetParameter("Horizontal", chkDirectionHorizontal.Checked)
    End Sub

    Private Sub chkDirectionVertical_CheckedChanged(sender As Object, e As EventArgs) Handles chkDirectionVertical.CheckedChanged
        FormsHost.SetParameter("Vertical", chkDirectionVertical.Checked)
    End Sub

    Private Sub chkDirectionNESW_CheckedChanged(sender As Object, e As EventArgs) Handles chkDirectionNESW.CheckedChanged
        FormsHost.SetParameter("NESW", chkDirectionNESW.Checked)
    End Sub

    Private Sub chkDirectionNWSE_CheckedChanged(sender As Object, e As EventArgs) Handles chkDirectionNWSE.CheckedChanged
        FormsHost.SetParameter("NWSE", chkDirectionNWSE.Checked)
    End Sub

    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picColor.Click
        ' The stored color string is passed to the dialog, and the returned string is kept as is
        ' for both the swatch and the parameter.
        Dim param As String = FormsHost.GetParameter("Color")
        param = ExtensionHost.ShowColorDialog(param, Me)
        picColor.BackColor = ExtensionHost.ResolveColor(param)
        picColor.Refresh
        FormsHost.SetParameter("Color", param)
    End Sub

    Private Sub picColor_Paint(sender As Object, e As PaintEventArgs) Handles picColor.Paint
        ' Filling with BackColor through a brush lets any alpha blend over the transparency
        ' background. Using disposes the brush.
        Using brush As New SolidBrush(DirectCast(sender, PictureBox).BackColor)
            e.Graphics.FillRectangle(brush, e.ClipRectangle)
        End Using
    End Sub

    Private Sub chkOffset_CheckedChanged(sender As Object, e As EventArgs) Handles chkOffset.CheckedChanged
        FormsHost.SetParameter("Offset", chkOffset.Checked)
    End Sub

    Private Sub sldYSpacing_Scroll(sender As Object, e As EventArgs) Handles sldYSpacing.Scroll

    End Sub

    Private Sub cboColorMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorMode.SelectedIndexChanged
        ' The parameter holds the list position, not the text, so reordering the combo items
        ' changes what stored values mean.
        FormsHost.SetParameter("ColorMode", cboColorMode.SelectedIndex)
    End Sub

    Private Sub chkExcludeIntersections_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcludeIntersections.CheckedChanged
        FormsHost.SetParameter("ExcludeIntersections", chkExcludeIntersections.Checked)
    End Sub

    Private Sub chkInvert_CheckedChanged(sender As Object, e As EventArgs) Handles chkInvert.CheckedChanged
        FormsHost.SetParameter("Invert", chkInvert.Checked)
    End Sub

    Private Sub chkLockSliders_CheckedChanged(sender As Object, e As EventArgs) Handles chkLockSliders.CheckedChanged
        ' This only records the lock state. The sliders are synced the next time either spacing
        ' value changes.
        FormsHost.SetParameter("LockSliders", chkLockSliders.Checked)

    End Sub
End Class
