''' <summary>
''' Dialog for choosing a set of icon sizes and color settings, kept as fourteen checkboxes that
''' persist between sessions. On load it applies hybrid instancing and skinning, fits the width to
''' pnlControls, sets the recommended choices, and then reads each stored value with the checkbox's
''' current state as the fallback argument. The Reset button reapplies the recommended set. On close
''' every checkbox is written back under the same keys the load reads, so a key must be changed in
''' both places together.
''' </summary>
Public Class frmIconVariant

    ''' <summary>
    ''' Order matters: ResetToRecommended must run before the settings reads, because each read
    ''' passes the checkbox's current state as its second argument.
    ''' </summary>
    Private Sub frmIconVariant_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Initialize Hybrid Instancing.
        mdlStartup.HybridInstancingInitializeForm(Me, False)

        'Set colors.
        SetSkinColors()

        'Skin Buttons.
        mdlUI.SetSkinnedButtonsRecursive(Me)

        'Determine the optimal size of the dialog based on the size of the DialogControls panel.
        Me.ClientSize = New Size(pnlControls.Width, Me.ClientSize.Height)

        'Recommended values by default.
        'Note: If a value was previously stored, the recommendations are then overwritten with the
        '      stored values.
        ResetToRecommended()

        ' Each read gives the key and the recommended state just set, so a checkbox keeps its
        ' recommendation when nothing was stored, as the comment above describes; the key must
        ' match the one written in FormClosed exactly, or a saved choice won't return.
        chkSize16.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size16", chkSize16.Checked)
        chkSize24.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size24", chkSize24.Checked)
        chkSize32.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size32", chkSize32.Checked)
        chkSize48.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size48", chkSize48.Checked)
        chkSize64.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size64", chkSize64.Checked)
        chkSize96.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size96", chkSize96.Checked)
        chkSize128.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size128", chkSize128.Checked)
        chkSize256.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Size256", chkSize256.Checked)

        ' The six color checkboxes follow the same pattern under the same "IconVariants." key
        ' prefix.
        chkColor32.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color32", chkColor32.Checked)
        chkColor24.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color24", chkColor24.Checked)
        chkColor16.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color16", chkColor16.Checked)
        chkColor8.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color8", chkColor8.Checked)
        chkColor4.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color4", chkColor4.Checked)
        chkColor1.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("IconVariants.Color1", chkColor1.Checked)

    End Sub

    ''' <summary>
    ''' Recommended set is sizes 16, 32 and 48 and colors 32, 8 and 4 checked, all others cleared.
    ''' Both Load and the Reset button use it; it changes only the checkboxes and stores nothing.
    ''' </summary>
    Private Sub ResetToRecommended()
        chkSize16.Checked = True
        chkSize24.Checked = False
        chkSize32.Checked = True
        chkSize48.Checked = True
        chkSize64.Checked = False
        chkSize96.Checked = False
        chkSize128.Checked = False
        chkSize256.Checked = False
        chkColor32.Checked = True
        chkColor24.Checked = False
        chkColor16.Checked = False
        chkColor8.Checked = True
        chkColor4.Checked = True
        chkColor1.Checked = False
    End Sub

    ''' <summary>
    ''' Reads the colors from the skin table each time it runs, so calling it again picks up
    ''' whatever the table currently holds.
    ''' </summary>
    Public Sub SetSkinColors()
        pnlControls.BackColor = mdlSkin.SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = mdlSkin.SkinColorTable.PanelBorder
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        ' DirectCast needs the sender to be a Panel; only pnlDialogBody's Paint event is wired to
        ' this handler, so that holds.
        mdlSkin.DrawPanelGradient(DirectCast(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click

        ' Stored settings aren't touched here; they are updated when the form closes, so resetting
        ' and then closing saves the recommended set.
        ResetToRecommended()

    End Sub

    ''' <summary>
    ''' FormClosed fires whatever the DialogResult, so every close stores the current checkbox
    ''' states.
    ''' </summary>
    Private Sub frmIconVariant_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size16", chkSize16.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size24", chkSize24.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size32", chkSize32.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size48", chkSize48.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size64", chkSize64.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size96", chkSize96.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size128", chkSize128.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Size256", chkSize256.Checked)

        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color32", chkColor32.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color24", chkColor24.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color16", chkColor16.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color8", chkColor8.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color4", chkColor4.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("IconVariants.Color1", chkColor1.Checked)

    End Sub

End Class
