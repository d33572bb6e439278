' Shows a dialog for viewing and editing a brush bitmap's metadata, previewing its tiles one at a
' time. The ShowDialog overloads pass the bitmap to LoadForEditing, which checks whether it is an
' Obsidian brush: if so, the header is read from the bitmap, otherwise a one-tile header is built
' from the bitmap height. Both paths store the bitmap and header in shared fields, reset curTile
' to zero and call LoadCurTile to draw that tile. On OK, the header-returning ShowDialog copies
' the edited fields into the header it returns.
Option Explicit On

Imports System.IO

Public Class frmBrushEditorBasic

    Private braw As Bitmap
    Private bih As BrushInfoHeader
    Private IsObsidian As Boolean

    ''' <summary>
    ''' The bitmap is loaded only when one is given; with Nothing the dialog opens on whatever state
    ''' the form already holds.
    ''' </summary>
    Public Overloads Sub ShowDialog(bm As Bitmap, Optional owner As IWin32Window = Nothing)
        If bm IsNot Nothing Then
            LoadForEditing(bm)
        End If
        MyBase.ShowDialog(owner)
    End Sub

    ''' <summary>
    ''' Unlike the other overload, a null bitmap throws before the dialog opens, and cancelling
    ''' raises DialogCanceledException instead of returning, so callers must catch it.
    ''' </summary>
    Public Overloads Function ShowDialog(bm As Bitmap, bih As BrushInfoHeader, Optional owner As IWin32Window = Nothing) As BrushInfoHeader
        If bm IsNot Nothing Then
            LoadForEditing(bm, bih)
        Else
            Throw New Exception("Brush bitmap cannot be null")
        End If
        If MyBase.ShowDialog(owner) = Windows.Forms.DialogResult.OK Then
            ' Only the fields edited here change; the rest of the returned header keeps the values
            ' of the header passed in.
            Dim oHeader As BrushInfoHeader = bih
            oHeader.BrushName = txtName.Text
            oHeader.BrushAuthor = txtAuthor.Text
            oHeader.BrushVersion = txtVersion.Text
            oHeader.AllowScaling = chkAllowScaling.Checked
            ' Index 1 stores 255 and any other index stores 0.
            oHeader.ColorMode = IIf(cboColorMode.SelectedIndex = 1, 255, 0)

            Return oHeader
        Else
            Throw New DialogCanceledException
        End If
    End Function

    ''' <summary>
    ''' The new image is decoded before the old bitmap is disposed, so a failed read leaves the
    ''' previous image in place; the message box is shown and the form is left unchanged.
    ''' </summary>
    Private Overloads Sub LoadForEditing(FileName As String)
        txtFilename.Text = FileName
        Try
            Dim ms As New MemoryStream(File.ReadAllBytes(txtFilename.Text))
            Dim bmNew As Bitmap = Image.FromStream(ms)
            braw?.Dispose()
            braw = bmNew
        Catch ex As Exception
            MsgBox("Error loading image.", vbExclamation, Text)
            Return
        End Try
        ' The file name is passed as the fallback, so the name box shows it without its extension.
        LoadForEditing(braw, FileName)
    End Sub

    ''' <summary>
    ''' The parameter shadows the field of the same name, which is why the field is set through Me.
    ''' </summary>
    Private Overloads Sub LoadForEditing(braw As Bitmap, Optional FallbackName As String = "Untitled")
        If IsObsidianBrush(braw) Then
            Dim bih = ReadBrushHeader(braw)
            IsObsidian = True
            LoadForEditing(GetObsidianBrushImage(braw, -1), bih)
        Else
            IsObsidian = False

            ' For example, a 64-pixel-tall bitmap with a HeaderHeight of 0 becomes a single tile
            ' 64 pixels high.
            bih.TileCount = 1
            bih.TileHeight = CShort(braw.Height - bih.HeaderHeight)
            txtName.Text = IO.Path.GetFileNameWithoutExtension(FallbackName)
            txtAuthor.Text = ""
            txtVersion.Text = ""
            cboColorMode.SelectedIndex = 0
            cboAnimation.SelectedIndex = 0
            txtTileCount.Value = bih.TileCount
            txtTileHeight.Value = bih.TileHeight
            txtSpacing.Value = 0
            lblHeaderInfo.Text = "Header Info:" & vbCrLf & "Header height: N/A" & vbCrLf & "Header width: N/A"

            Me.braw = braw
            curTile = 0
            LoadCurTile()
        End If
    End Sub

    Private Overloads Sub LoadForEditing(braw As Bitmap, bih As BrushInfoHeader)
        txtName.Text = bih.BrushName
        txtAuthor.Text = bih.BrushAuthor
        txtVersion.Text = bih.BrushVersion
        cboColorMode.SelectedIndex = IIf(bih.ColorMode = NPSBrushColorMode.Monochrome, 0, 1)
        chkAllowScaling.Checked = bih.AllowScaling
        lblHeaderInfo.Text = "Header Info:" & vbCrLf & "Header height: " & bih.HeaderHeight & vbCrLf & "Header width: " & bih.HeaderWidth

        Me.braw = braw
        Me.bih = bih
        curTile = 0
        LoadCurTile()
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub frmBrushEditorBasic_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub frmBrushEditorBasic_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        UpdateForm()
    End Sub

    ''' <summary>
    ''' Zero-based index of the tile being shown.
    ''' </summary>
    Private curTile As Integer

    Private Sub cmdPrevTile_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrevTile.Click
        curTile -= 1
        LoadCurTile()
    End Sub

    Private Sub cmdNextTile_Click(sender As System.Object, e As System.EventArgs) Handles cmdNextTile.Click
        curTile += 1
        LoadCurTile()
    End Sub

    ''' <summary>
    ''' On any exception it only beeps, and the picture and button states are not updated.
    ''' </summary>
    Private Sub LoadCurTile()
        Try
            Dim bmImage = GetObsidianBrushImage(braw, bih, curTile)
            Dim oldImage = picBrush.Image
            picBrush.Image = bmImage
            ' The old image is disposed only after the PictureBox holds the new one.
            oldImage?.Dispose()
            ' Disabling the buttons at each end keeps curTile within 0 to TileCount - 1.
            If curTile = bih.TileCount - 1 Then
                cmdNextTile.Enabled = False
            Else
                cmdNextTile.Enabled = True
            End If
            If curTile = 0 Then
                cmdPrevTile.Enabled = False
            Else
                cmdPrevTile.Enabled = True
            End If
            ' Shown one-based; for example, curTile 2 with 8 tiles reads "3 of 8".
            lblAniPosition.Text = (curTile + 1) & " of " & bih.TileCount
            UpdateForm()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

    Private Sub UpdateForm()
        ' The control panel sits 16 pixels right of the picture, passed through ToBounds(0, 200),
        ' and the client width then changes to end at the panel's right edge.
        pnlMainControls.Left = (picBrush.Width + picBrush.Left + 16).ToBounds(0, 200)
        ClientSize = New Size(pnlMainControls.Left + pnlMainControls.Width, ClientSize.Height)
        Panel1.Width = ClientSize.Width
    End Sub

    Private Sub cmdCalculate_Click(sender As System.Object, e As System.EventArgs) Handles cmdCalculate.Click

    End Sub
    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub
End Class
