' Dialog that arranges LayerCount layers into a grid for a sprite: the user picks items per row,
' and the per-column field is recalculated from it. Loading registers the form with the startup
' module, applies skin colours and seeds the row field. Closing notifies the startup module.
Option Strict On
Option Explicit On
Public Class frmSpriteFromLayers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before the form loads, because seeding the row field on load already computes
    ''' the column count from it.
    ''' </summary>
    Public LayerCount As Integer
    Public DefaultItemsPerRow As Integer = 1

    Private Sub frmSpriteFromLayers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdlStartup.HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        mdlUI.SetSkinnedButtonsRecursive(Me)
        ' Assigning the value raises ValueChanged, which fills the column field.
        txtItemsPerRow.Value = DefaultItemsPerRow
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = mdlSkin.SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = mdlSkin.SkinColorTable.PanelBorder
    End Sub

    Private Sub frmSpriteFromLayers_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mdlStartup.HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub pnlDialogBody_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        mdlSkin.DrawPanelGradient(CType(sender, Panel), e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub txtItemsPerColumn_GotFocus(sender As Object, e As EventArgs) Handles txtItemsPerColumn.GotFocus
        ' Selects the whole displayed number on focus, so typing replaces it.
        txtItemsPerColumn.Select(0, txtItemsPerColumn.Value.ToString.Length)
    End Sub

    Private Sub txtItemsPerRow_GotFocus(sender As Object, e As EventArgs) Handles txtItemsPerRow.GotFocus
        txtItemsPerRow.Select(0, txtItemsPerRow.Value.ToString.Length)
    End Sub

    Private Sub txtItemsPerRow_ValueChanged(sender As Object, e As EventArgs) Handles txtItemsPerRow.ValueChanged
        ' Rounds up so every layer gets a cell, e.g. 10 layers at 3 per row gives 3.33, so 4.
        txtItemsPerColumn.Value = Math.Ceiling(LayerCount / txtItemsPerRow.Value)
    End Sub
End Class
