''' <summary>
''' Dialog that edits one layer's properties and writes each change straight to it. Each control's
''' change handler writes the new value onto Layer, when one is set, then raises LayerUpdated
''' through RefreshPaintArea so listeners can react. The combo handlers turn the selected index into
''' a value from BlendingModeList, ColorModeList or TransparencyModeList, so each list must hold its
''' items in the same order as its combo box. On load, the blending and opacity controls are
''' disabled when LayerBlendingEnabled returns false. The form also keeps the product of every scale
''' applied to it and resets its font size when a DPI change message arrives.
''' </summary>
Public Class frmLayerProperties
    Public Layer As NPSLayer
    Public AllLayerMode As Boolean

    Public Event LayerUpdated(sender As Object, e As EventArgs)

    Public BlendingModeList As List(Of NPSLayerBlendingModeInfo)
    Public ColorModeList As List(Of NPSLayerColorMode)
    Public TransparencyModeList As List(Of NPSLayerTransparencyMode)

    Private Sub frmLayerProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()

        If Not LayerBlendingEnabled() Then
            lblBlendingMode.Enabled = False
            cboBlendingMode.Enabled = False
            sldOpacity.Enabled = False
            lblOpacity.Enabled = False
            lblOpacity0.Enabled = False
        End If
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
        sldOpacity.BackColor = SkinColorTable.PanelGradientMiddle
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(sender, e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub


    ''' <summary>
    ''' Running product of every factor passed to ScaleControl, starting at 1 by 1; WndProc divides
    ''' by it to undo earlier scaling.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    ''' <summary>
    ''' Tracks the accumulated scale factor applied to the form.
    ''' </summary>
    ''' <remarks>Once converted to a library, this needs to be handled by a base form.</remarks>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplied rather than replaced so repeated scalings add up, e.g. 1.25 followed by 1.2
        ' leaves 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H2E0 is WM_DPICHANGED, whose WParam carries the new X DPI in the low word and the Y DPI
        ' in the high word.
        If m.Msg = &H2E0 Then
            Dim DPIY = m.WParam.ToInt32 >> &H10
            Dim DPIX = m.WParam.ToInt32 And &HFFFF
            Dim sz As Single = Me.Font.Size
            Dim cur = New SizeF(1, 1)
            ' Undo the accumulated scale, then apply new DPI over 96; with FormScaleFactor 1.5 and
            ' 144 DPI the result is 1, so the size stays, while 192 DPI gives about 1.33.
            cur = New SizeF(cur.Width / FormScaleFactor.Width, cur.Height / FormScaleFactor.Height)
            cur = New SizeF(cur.Width * (DPIX / 96.0R), cur.Height * (DPIY / 96.0R))

            ' Only the horizontal factor sets the new font size.
            Me.Font = New Font(Me.Font.FontFamily, sz * cur.Width)
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Walks every descendant but resizes only ToolStrip fonts; any exception ends the walk
    ''' silently.
    ''' </summary>
    Private Sub RecursiveFontSize(ctl As Control, factor As Single)
        Try
            If TypeOf ctl Is ToolStrip Then
                ctl.Font = New Font(ctl.Font.FontFamily, ctl.Font.Size * factor, ctl.Font.Style)
            End If

            For Each item As Control In ctl.Controls
                RecursiveFontSize(item, factor)
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub sldOpacity_ValueChanged(sender As Object, e As EventArgs) Handles sldOpacity.ValueChanged
        ' Shows the 0 to 255 value with its share of 255, so 128 reads "128 (50%)".
        lblOpacity.Text = CType(sldOpacity.Value, String) & " (" & Math.Round(CDbl(100 * sldOpacity.Value) / 255, 0) & "%)"
        ' Refresh redraws the label at once instead of waiting for the next paint.
        lblOpacity.Refresh()
        If Layer IsNot Nothing Then
            Layer.Opacity = sldOpacity.Value
            RefreshPaintArea()
        End If
    End Sub

    Private Sub RefreshPaintArea()
        RaiseEvent LayerUpdated(Me, New EventArgs())
    End Sub

    Private Sub cboBlendingMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBlendingMode.SelectedIndexChanged
        If Layer IsNot Nothing Then
            ' SelectedIndex is used directly as a list index, so it must fall within
            ' BlendingModeList.
            Layer.BlendingMode = BlendingModeList(cboBlendingMode.SelectedIndex).BlendingMode
            RefreshPaintArea()
        End If
    End Sub

    Private Sub cboColorMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColorMode.SelectedIndexChanged
        If Layer IsNot Nothing Then
            Dim NewColorMode As NPSLayerColorMode = ColorModeList(cboColorMode.SelectedIndex)
            ' A mode that needs a palette is applied only if the layer already has one; otherwise
            ' the layer keeps its old mode and no event is raised, though the combo shows the new
            ' choice.
            If Not ColorModeNeedsPalette(NewColorMode) OrElse LayerHasPalette(Layer) Then
                Layer.ColorMode = NewColorMode
                RefreshPaintArea()
            End If
        End If
    End Sub

    Private Sub cboTransparencyMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTransparencyMode.SelectedIndexChanged
        If Layer IsNot Nothing Then
            Layer.TransparencyMode = TransparencyModeList(cboTransparencyMode.SelectedIndex)
            RefreshPaintArea()
        End If
    End Sub

    Private Sub chkVisible_CheckedChanged(sender As Object, e As EventArgs) Handles chkVisible.CheckedChanged
        If Layer IsNot Nothing Then
            Layer.Visible = chkVisible.Checked
            RefreshPaintArea()
        End If
    End Sub

    Private Sub chkOutline_CheckedChanged(sender As Object, e As EventArgs) Handles chkOutline.CheckedChanged
        If Layer IsNot Nothing Then
            Layer.Outline = chkOutline.Checked
            RefreshPaintArea()
        End If
    End Sub

    Private Sub chkMask_CheckedChanged(sender As Object, e As EventArgs) Handles chkMask.CheckedChanged
        If Layer IsNot Nothing Then
            Layer.MaskEnabled = chkMask.Checked
            RefreshPaintArea()
        End If
    End Sub

    Private Sub txtX_ValueChanged(sender As Object, e As EventArgs) Handles txtX.ValueChanged
        If Layer IsNot Nothing Then
            ' Convert.ToInt32 rounds the control's value to the nearest integer, halves to even;
            ' only X is replaced and Y is kept.
            Layer.Location = New Point(Convert.ToInt32(txtX.Value), Layer.Location.Y)
            RefreshPaintArea()
        End If
    End Sub

    Private Sub txtY_ValueChanged(sender As Object, e As EventArgs) Handles txtY.ValueChanged
        If Layer IsNot Nothing Then
            ' Mirrors the X handler, keeping the current X.
            Layer.Location = New Point(Layer.Location.X, Convert.ToInt32(txtY.Value))
            RefreshPaintArea()
        End If
    End Sub
End Class
