''' <summary>
''' Modal picker for a fill style, either solid or one of the GDI+ hatch styles, with a
''' black-on-white preview. ShowDialog stores the incoming style and sets IsLoading; Load fills the
''' combo with "Solid" followed by the HatchStyle names, clears IsLoading, then selects index
''' style+1, which fires SelectedIndexChanged to draw the first preview. Combo index 0 stands for
''' solid (-1), and each later index is the hatch value plus one. The chosen value is returned only
''' on OK.
''' </summary>
Public Class frmHatchStyle

    Private PaintHatchStyle As Drawing2D.HatchStyle
    ''' <summary>
    ''' While True, SelectedIndexChanged does nothing, so filling the list draws no previews.
    ''' </summary>
    Private IsLoading As Boolean
    Private IsIncrementing As Boolean

    Public Function ShowDialog(ByVal hs As Drawing2D.HatchStyle, Optional ByVal owner As IWin32Window = Nothing) As Drawing2D.HatchStyle
        IsLoading = True
        PaintHatchStyle = hs
        If MyBase.ShowDialog(owner) = System.Windows.Forms.DialogResult.OK Then
            Return PaintHatchStyle
        End If
        ' Any result other than OK, such as closing the window, raises this exception, so callers
        ' must catch it to detect cancel.
        Throw New Exception("Cancel was selected")
    End Function

    Private Sub frmHatchStyle_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub frmHatchStyle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        SetSkinnedButtonsRecursive(Me)
        cboHatchingStyle.Items.Clear()
        cboHatchingStyle.Items.Add("Solid")
        Dim i As Integer
        Dim s As String
        For i = 0 To System.Enum.GetValues(GetType(Drawing2D.HatchStyle)).Length - 1
            s = System.Enum.GetName(GetType(Drawing2D.HatchStyle), i)
            ' Values with no enum member give Nothing, which Trim turns into "", so they are
            ' skipped.
            If Trim(s) <> "" Then cboHatchingStyle.Items.Add(s)
        Next
        Me.ClientSize = New Size(pnlControls.Width, Me.ClientSize.Height)
        IsLoading = False
        ' For example, style 2 selects index 3. The combo was just cleared, so this always changes
        ' the index and fires the handler.
        cboHatchingStyle.SelectedIndex = PaintHatchStyle + 1
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(CType(sender, Panel), e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub cboHatchingStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboHatchingStyle.SelectedIndexChanged
        If IsLoading = True Then Exit Sub
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim b As Brush
        ' Undoes the offset: index 0 gives -1 (solid), index 3 gives style 2.
        PaintHatchStyle = cboHatchingStyle.SelectedIndex - 1
        bmp = New Bitmap(picHatchPreview.Width, picHatchPreview.Height)
        g = Graphics.FromImage(bmp)
        If PaintHatchStyle = -1 Then
            b = New SolidBrush(Color.Black)
        Else
            b = New System.Drawing.Drawing2D.HatchBrush(PaintHatchStyle, Color.Black, Color.White)
        End If
        g.FillRectangle(b, New Rectangle(0, 0, bmp.Width, bmp.Height))
        Dim oldImage As Image = picHatchPreview.Image
        ' The preview gets a copy, so bmp can be disposed below; the image it replaces is disposed
        ' next.
        picHatchPreview.Image = New Bitmap(bmp)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        picHatchPreview.Refresh()
        b.Dispose()
        g.Dispose()
        bmp.Dispose()
    End Sub

End Class
