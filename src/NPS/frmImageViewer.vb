''' <summary>
''' Shows a set of bitmaps one at a time, with Back and Next buttons, a position label and a name
''' label. Images come either from the dictionary passed to ShowDialog, or at load time from the
''' single file in FileToLoad when no images were given. curImg is the shared index: the buttons
''' clamp it and DisplayCurImage renders it.
''' </summary>
Public Class frmImageViewer
    Implements ISkinnable

    Private images As List(Of Bitmap)
    ''' <summary>
    ''' Parallel to images, so names(i) labels images(i).
    ''' </summary>
    Private names As List(Of String)

    Private Sub PictureBox_Click(sender As Object, e As EventArgs) Handles PictureBox.Click

    End Sub

    ''' <summary>
    ''' Zero-based index, so the label shows it plus one; index 0 of 3 reads "1 of 3".
    ''' </summary>
    Private curImg As Integer = 0

    ''' <summary>A file to show when the viewer is opened with Show rather than with a set of images.</summary>
    Public Property FileToLoad As String

    Public Overloads Sub ShowDialog(images As Dictionary(Of String, Bitmap), Optional owner As IWin32Window = Nothing)
        ' Values and Keys of the same unchanged dictionary enumerate in matching order, which
        ' keeps the two lists aligned.
        Me.images = images.Values.ToList
        Me.names = images.Keys.ToList
        curImg = 0
        MyBase.ShowDialog(owner)
    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        Me.ToolStripContainer1.ContentPanel.BackColor = SkinColorTable.ApplicationWorkspace
    End Sub

    Private Sub frmImageViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()

        Me.ToolStripContainer1.ContentPanel.AutoScroll = True

        Me.PictureBox.BackgroundImage = My.Resources.transparency_back
        Me.PictureBox.Size = New Size(1, 1)
        ' If FileToLoad is empty or missing, both lists stay empty.
        If images Is Nothing Then
            images = New List(Of Bitmap)
            names = New List(Of String)
            If Not String.IsNullOrEmpty(FileToLoad) AndAlso IO.File.Exists(FileToLoad) Then
                images.Add(New Bitmap(FileToLoad))
                names.Add(IO.Path.GetFileName(FileToLoad))
                Me.Text = IO.Path.GetFileName(FileToLoad)
            End If
        End If
        curImg = 0
        Me.DisplayCurImage()
    End Sub

    Private Sub DisplayCurImage()
        Try
            Me.lblImgnbr.Text = (curImg + 1) & " of " & images.Count
            ' Falls back to a placeholder when no name exists for this index.
            If names IsNot Nothing AndAlso curImg < names.Count Then
                Me.lblFmtName.Text = names(curImg)
            Else
                Me.lblFmtName.Text = "Unknown Format"
            End If
            PictureBox.Image = images(curImg)
        Catch ex As Exception
            PictureBox.Image = Nothing
            MsgBox("Error loading image.")
        End Try
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        curImg -= 1
        ' Repeated Back clicks stay at the first image.
        If curImg < 0 Then
            curImg = 0
        End If
        Me.DisplayCurImage()
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        curImg += 1
        ' With 3 images the index stops at 2.
        If curImg > images.Count - 1 Then
            curImg = images.Count - 1
        End If
        Me.DisplayCurImage()
    End Sub

    Private Sub frmImageViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        HybridInstancingNotifyClose(Me)
    End Sub
End Class
