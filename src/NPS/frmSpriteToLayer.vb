' Lets the user split a spritesheet into a grid, either by a count of items per row and column or
' by a fixed item size, and derives the other pair from SpritesheetSize. The caller sets
' SpritesheetSize, and optionally DefaultItems, before the form loads. Load restores the size
' mode, frame delay and disposal method from NPSSettings, and FormClosed writes them back. Any
' edit to the four numeric boxes reruns UpdateControls, while the two option buttons only switch
' which pair is editable.
#Disable Warning IDE1006 ' Naming Styles
Public Class frmSpriteToLayer
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Must be set before Load; a zero width or height makes UpdateControls do nothing, so no
    ''' values are derived.
    ''' </summary>
    Public SpritesheetSize As Drawing.Size
    ''' <summary>
    ''' Width seeds items per row and Height seeds items per column; zero or negative values keep
    ''' the designer defaults.
    ''' </summary>
    Public DefaultItems As Drawing.Size

    Private Sub frmSpriteToLayer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call HybridInstancingInitializeForm(Me, False)
        Call SetSkinColors()
        Call SetSkinnedButtonsRecursive(Me)

        Call EnableControls()

        lblAnimationDuration.Enabled = txtAnimationDuration.Enabled
        lblFrameDisposal.Enabled = cboFrameDisposalMethod.Enabled

        cboSizeUnits.SelectedIndex = 0
        cboSizeUnits2.SelectedIndex = 0

        If DefaultItems.Width > 0 Then
            txtItemsPerRow.Value = DefaultItems.Width
        End If
        If DefaultItems.Height > 0 Then
            txtItemsPerColumn.Value = DefaultItems.Height
        End If

        ' If the stored mode changes the check state, CheckedChanged runs EnableControls again, so
        ' the editable pair follows the restored mode.
        optItemSize.Checked = NPSSettings.ReadSetting("Spritesheet.ItemSizeMode", False)

        txtAnimationDuration.Value = NPSSettings.ReadSetting("Spritesheet.FrameDelay", 1000)

        Try
            ' The combo index is treated as the enum value, here and in FormClosed; if the stored
            ' text fails to convert, index 3 is used instead.
            cboFrameDisposalMethod.SelectedIndex = TextToScriptableType(Of NPSLayerFrameDisposalMethod)(NPSSettings.ReadSetting("Spritesheet.FrameDisposal", "Previous"))
        Catch ex As Exception
            cboFrameDisposalMethod.SelectedIndex = 3
        End Try

        Call UpdateControls()
    End Sub

    Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub frmSpriteToLayer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        NPSSettings.WriteSetting("Spritesheet.ItemSizeMode", optItemSize.Checked)
        NPSSettings.WriteSetting("Spritesheet.FrameDelay", CInt(txtAnimationDuration.Value))
        NPSSettings.WriteSetting("Spritesheet.FrameDisposal", ScriptableTypeToText(Of NPSLayerFrameDisposalMethod)(CType(cboFrameDisposalMethod.SelectedIndex, NPSLayerFrameDisposalMethod)))

        Call HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        Call DrawPanelGradient(sender, e.Graphics, Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub txtHeight_GotFocus(sender As Object, e As EventArgs) Handles txtSpriteHeight.GotFocus
        ' Selects the whole displayed number so that typing replaces it rather than inserting into
        ' it.
        txtSpriteHeight.Select(0, txtSpriteHeight.Value.ToString().Length)
    End Sub

    Private Sub txtWidth_GotFocus(sender As Object, e As EventArgs) Handles txtSpriteWidth.GotFocus
        txtSpriteWidth.Select(0, txtSpriteWidth.Value.ToString().Length)
    End Sub

    Private Sub UpdateControls()
        ' Guards the divisions below when no sheet size was supplied.
        If SpritesheetSize.Width = 0 OrElse SpritesheetSize.Height = 0 Then
            Exit Sub
        End If

        If optNumItems.Checked Then
            ' Integer division drops the remainder: a sheet 100 pixels wide with 3 items per row
            ' gives a sprite width of 33.
            If txtItemsPerRow.Value > 0 Then txtSpriteWidth.Value = SpritesheetSize.Width \ CLng(txtItemsPerRow.Value)
            If txtItemsPerColumn.Value > 0 Then txtSpriteHeight.Value = SpritesheetSize.Height \ CLng(txtItemsPerColumn.Value)
        Else
            ' Ceiling counts a partial last item: a width of 100 with 33-pixel sprites gives 4
            ' items per row. Setting these boxes fires ValueChanged and re-enters this method, but
            ' this branch only writes the counts again, so the update settles.
            If txtSpriteWidth.Value > 0 Then txtItemsPerRow.Value = Math.Ceiling(CDec(SpritesheetSize.Width) / txtSpriteWidth.Value)
            If txtSpriteHeight.Value > 0 Then txtItemsPerColumn.Value = Math.Ceiling(CDec(SpritesheetSize.Height) / txtSpriteHeight.Value)
        End If
    End Sub

    Private Sub txtItemsPerRow_ValueChanged(sender As Object, e As EventArgs) Handles txtItemsPerRow.ValueChanged
        Call UpdateControls()
    End Sub

    Private Sub txtItemsPerColumn_ValueChanged(sender As Object, e As EventArgs) Handles txtItemsPerColumn.ValueChanged
        Call UpdateControls()
    End Sub

    Private Sub txtSpriteWidth_ValueChanged(sender As Object, e As EventArgs) Handles txtSpriteWidth.ValueChanged
        Call UpdateControls()
    End Sub

    Private Sub txtSpriteHeight_ValueChanged(sender As Object, e As EventArgs) Handles txtSpriteHeight.ValueChanged
        Call UpdateControls()
    End Sub

    ''' <summary>
    ''' Switching mode changes only which boxes are enabled; values are recomputed on the next
    ''' numeric edit.
    ''' </summary>
    Private Sub optNumItems_CheckedChanged(sender As Object, e As EventArgs) Handles optNumItems.CheckedChanged
        Call EnableControls()
    End Sub

    Private Sub optItemSize_CheckedChanged(sender As Object, e As EventArgs) Handles optItemSize.CheckedChanged
        Call EnableControls()
    End Sub

    Private Sub EnableControls()
        txtItemsPerRow.Enabled = optNumItems.Checked
        lblItemsPerRow.Enabled = txtItemsPerRow.Enabled
        ' The column box copies the row box's state, so each pair always switches as a unit.
        txtItemsPerColumn.Enabled = txtItemsPerRow.Enabled
        lblItemsPerColumn.Enabled = txtItemsPerRow.Enabled

        lblWidth.Enabled = optItemSize.Checked
        txtSpriteWidth.Enabled = lblWidth.Enabled
        lblHeight.Enabled = lblWidth.Enabled
        txtSpriteHeight.Enabled = lblWidth.Enabled
    End Sub

End Class
