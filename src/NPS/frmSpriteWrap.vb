' Shows a modal dialog for choosing an X and Y image offset, prefilled from the saved
' "ImageOffset" settings. The caller gets back one result object holding how the dialog closed and
' the two offsets as integers.
Imports Zentavia.NPS.NPSSettings

Public Class frmSpriteWrap
    Private offsetargs As mdlGraphics.NPSImageOffsetArgs
    Private IsLoading As Boolean
    Private IsIncrementing As Boolean


    Private pix_width As Integer
    Private pix_height As Integer

    Public Function ShowDialog(ByVal bm As Bitmap, Optional owner As IWin32Window = Nothing) As mdlGraphics.NPSImageOffsetArgs
        IsLoading = True

        ' The zero offsets set here are overwritten after the dialog closes, so they never reach
        ' the caller.
        offsetargs = New mdlGraphics.NPSImageOffsetArgs
        offsetargs.OffsetX = 0
        offsetargs.OffsetY = 0
        pix_width = bm.Width
        pix_height = bm.Height

        ' If reading or assigning X throws, Y is skipped too, and both fields keep their current
        ' values.
        Try
            txtOffsetX.Value = NPSSettings.ReadSettingInt("ImageOffset", "X", 0)
            txtOffsetY.Value = NPSSettings.ReadSettingInt("ImageOffset", "Y", 0)
        Catch ex As Exception

        End Try

        ' This blocks until the form closes. The Load handler runs inside it and clears IsLoading.
        offsetargs.DialogResult = MyBase.ShowDialog(owner)
        ' The offsets are read whatever button closed the form, so callers must check DialogResult
        ' before using them.
        offsetargs.OffsetX = CInt(txtOffsetX.Value)
        offsetargs.OffsetY = CInt(txtOffsetY.Value)
        Return offsetargs
    End Function

    Private Sub frmSpriteWrap_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmSpriteWrap_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        ' IsLoading stays True from ShowDialog until styling here finishes.
        IsLoading = False
    End Sub

    ''' <summary>Mendefinisikan warna kontrol yang terpengaruh oleh skin warna pada saat form dimuat.</summary>
    Public Sub SetSkinColors()
        Me.pnlControls.BackColor = SkinColorTable.DialogControls
        Me.PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub
End Class
