' A modal dialog that asks for the size of a tiled image, either as how many copies of the source
' bitmap to repeat in each direction or as a final size in pixels. ShowDialog starts the result at
' the bitmap's size, picks the mode from a stored setting, shows the form and then turns the
' checked mode's inputs into a width and height. The mode handler enables only the inputs of the
' chosen mode.
Imports System.Drawing.Drawing2D

Public Class frmTile
    Private tileargs As NPSImageTileArgs
    Public Function ShowDialog(bm As Bitmap, Optional owner As IWin32Window = Nothing) As NPSImageTileArgs
        IsLoading = True
        tileargs = Nothing
        tileargs.Width = bm.Width
        tileargs.Height = bm.Height
        ' The pixel inputs cannot go below the bitmap's size, so the target always holds at least
        ' one whole tile.
        txtImageSizeHorizontal.Minimum = bm.Width
        txtImageSizeVertical.Minimum = bm.Height

        ' Setting value 0 selects tiles and 1 selects pixels; other values check neither, so the
        ' result stays at the bitmap's size.
        Select Case NPSSettings.ReadSettingInt("ImageTile", "ResizeMode", CInt("0"))
            Case 0
                optTiles.Checked = True
            Case 1
                optPixels.Checked = True
        End Select

        ' The size is still computed if the dialog was cancelled, so callers must check
        ' DialogResult.
        tileargs.DialogResult = MyBase.ShowDialog(owner)

        If optTiles.Checked Then
            ' Each count multiplies the source size. For example, 3 tiles across a 100-pixel-wide
            ' bitmap gives a width of 300.
            tileargs.Width = txtTileCountHorizontal.Value * bm.Width
            tileargs.Height = txtTileCountVertical.Value * bm.Height
        ElseIf optPixels.Checked Then
            tileargs.Width = txtImageSizeHorizontal.Value
            tileargs.Height = txtImageSizeVertical.Value
        End If
        Return tileargs
    End Function

    Private IsLoading As Boolean

    Private Sub frmTile_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdlStartup.HybridInstancingInitializeForm(Me)

        SetSkinColors()

        mdlUI.SetSkinnedButtonsRecursive(Me)

        ClientSize = New Size(pnlControls.Width, ClientSize.Height)

        IsLoading = False
    End Sub
    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, LinearGradientMode.Vertical)
    End Sub

    Private IsIncrementing As Boolean
    Private Sub NumericUpDown_GotFocus(sender As Object, e As EventArgs) Handles txtImageSizeHorizontal.GotFocus,
        txtImageSizeVertical.GotFocus, txtTileCountHorizontal.GotFocus,
        txtTileCountVertical.GotFocus

        If TypeOf sender Is NumericUpDown Then
            ' Selecting the first four characters lets typing replace a value of up to four
            ' digits.
            CType(sender, NumericUpDown).Select(0, 4)
        End If
    End Sub

    Private Sub txtTileCountHorizontal_ValueChanged(sender As Object, e As EventArgs) Handles txtTileCountHorizontal.ValueChanged

    End Sub

    Private Sub optmode_CheckedChanged(sender As Object, e As EventArgs) Handles optTiles.CheckedChanged, optPixels.CheckedChanged
        Dim setEnabled As Boolean
        ' Enabled state follows which button raised the event, not its Checked value.
        setEnabled = (sender Is optTiles)

        lblTileHorizontal.Enabled = setEnabled
        lblTileVertical.Enabled = setEnabled
        txtTileCountHorizontal.Enabled = setEnabled
        txtTileCountVertical.Enabled = setEnabled

        lblImageSizeHorizontal.Enabled = Not setEnabled
        lblImageSizeVertical.Enabled = Not setEnabled
        txtImageSizeHorizontal.Enabled = Not setEnabled
        txtImageSizeVertical.Enabled = Not setEnabled
    End Sub
End Class
