Imports System.Drawing.Imaging

''' <summary>
''' Colors > Matrix: a 5x5 colour matrix (rows R, G, B, A and offset; columns R, G, B, A and the
''' unused fifth), starting as the identity, with a preview of the image it applies to.
''' </summary>
Public Class frmColorMatrix
    Inherits Form

    ''' <summary>
    ''' Indexed (row, column) like ColorMatrix, so cell (r, c) maps to m(r, c); VB bounds of 4 give
    ''' 5x5 cells.
    ''' </summary>
    Private ReadOnly Cells(4, 4) As NumericUpDown
    Private ReadOnly picPreview As New PictureBox
    Private ReadOnly cmdOK As New Button
    Private ReadOnly cmdCancel As New Button
    Private ReadOnly cmdReset As New Button
    Private SourceThumbnail As Bitmap

    Public Sub New()
        Text = "Color Matrix"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(560, 230)
        Dim labels() As String = {"Red", "Green", "Blue", "Alpha", "Offset"}
        ' Only four column headers are added because the fifth column's cells are hidden below.
        For c = 0 To 3
            Controls.Add(New Label With {.Text = labels(c), .Location = New Point(70 + c * 70, 8), .AutoSize = True})
        Next
        For r = 0 To 4
            Controls.Add(New Label With {.Text = labels(r), .Location = New Point(8, 34 + r * 28), .AutoSize = True})
            For c = 0 To 4
                ' Fifth-column cells are hidden but still hold values, and GetMatrix reads them,
                ' so ResetMatrix's 1 at (4, 4) still reaches the result.
                Dim n As New NumericUpDown With {.DecimalPlaces = 2, .Increment = 0.05D, .Minimum = -10, .Maximum = 10,
                    .Location = New Point(70 + c * 70, 30 + r * 28), .Width = 64, .Visible = c < 4}
                ' Each cell change rebuilds the preview, so SetMatrix or ResetMatrix can trigger
                ' up to 25 rebuilds once a thumbnail exists.
                AddHandler n.ValueChanged, AddressOf Cell_ValueChanged
                Cells(r, c) = n
                Controls.Add(n)
            Next
        Next
        picPreview.Location = New Point(360, 30)
        picPreview.Size = New Size(190, 136)
        picPreview.SizeMode = PictureBoxSizeMode.Zoom
        Controls.Add(picPreview)
        cmdReset.Text = "&Reset"
        cmdReset.Location = New Point(8, 190)
        AddHandler cmdReset.Click, Sub() ResetMatrix()
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        cmdOK.Location = New Point(390, 190)
        cmdCancel.Text = "Cancel"
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(475, 190)
        Controls.AddRange({cmdReset, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ' This runs before any thumbnail exists, so the ValueChanged calls it causes return early
        ' in UpdatePreview.
        ResetMatrix()
    End Sub

    Public Overloads Function ShowDialog(bm As Bitmap, Optional owner As IWin32Window = Nothing) As NPSColorMatrixArgs
        ' Each side is capped to the preview box and floored at 1: an 800x600 image requests
        ' 190x136, while a 100x50 one keeps 100x50.
        SourceThumbnail = ResizeImage(bm, Math.Max(1, Math.Min(bm.Width, 190)), Math.Max(1, Math.Min(bm.Height, 136)), Drawing2D.InterpolationMode.Bilinear, True)
        UpdatePreview()
        Dim result As New NPSColorMatrixArgs
        result.DialogResult = MyBase.ShowDialog(owner)
        ' The matrix is read even after Cancel, so callers must check DialogResult before using
        ' it.
        result.ColorMatrix = GetMatrix()
        Return result
    End Function

    Private Sub frmColorMatrix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me)
        SetSkinnedButtonsRecursive(Me)
    End Sub

    Public Sub ResetMatrix()
        For r = 0 To 4
            For c = 0 To 4
                Cells(r, c).Value = If(r = c, 1D, 0D)
            Next
        Next
    End Sub

    Public Sub SetMatrix(m As ColorMatrix)
        For r = 0 To 4
            For c = 0 To 4
                ' Values are clamped to the cells' range because NumericUpDown throws on values
                ' outside Minimum and Maximum; 12.5 becomes 10 and -15 becomes -10.
                Cells(r, c).Value = CDec(Math.Max(-10, Math.Min(10, m(r, c))))
            Next
        Next
    End Sub

    Public Function GetMatrix() As ColorMatrix
        Dim m As New ColorMatrix()
        For r = 0 To 4
            For c = 0 To 4
                m(r, c) = CSng(Cells(r, c).Value)
            Next
        Next
        Return m
    End Function

    Private Sub Cell_ValueChanged(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    Private Sub UpdatePreview()
        If SourceThumbnail Is Nothing Then Return
        Dim oldImage As Image = picPreview.Image
        ' Disposing the previous preview only after the new one is assigned means the PictureBox
        ' never shows a disposed bitmap.
        picPreview.Image = ApplyColorMatrix(SourceThumbnail, GetMatrix())
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Class
