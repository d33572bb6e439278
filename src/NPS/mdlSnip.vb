''' <summary>
''' Captures the whole virtual desktop, or takes a desktop-sized image from the clipboard, and lets
''' the user crop it through a modal frmSnip overlay. GetSnip builds the source bitmap over the area
''' from GetFullDesktopBounds, places the overlay over that same area, and returns the cropped
''' bitmap or Nothing. NewSnip drives this flow and passes a result to NewInstanceWithImage,
''' optionally also copying it to the clipboard.
''' </summary>
Module mdlSnip
    Public Sub NewSnip()
        Dim TempNewImage As Bitmap = GetSnip()
        If TempNewImage Is Nothing Then
            ' A cancelled snip yields no image, so HybridInstancingNotifyClose is called instead
            ' of opening one.
            Call HybridInstancingNotifyClose(Nothing)
            Exit Sub
        End If
        Call NewInstanceWithImage(TempNewImage)
        ' Auto-copy is off unless the Snipper/AutoCopy setting is true, and clipboard errors are
        ' ignored after the image has already been passed on.
        If NPSSettings.ReadSettingBool("Snipper", "AutoCopy", False) Then
            Try
                Call NPSClipboard.SetImage(TempNewImage)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Function GetFullDesktopBounds() As Rectangle
        ' Starting from an empty rectangle at (0,0) means the result always includes the origin;
        ' for example, screens at (-1920,0,1920,1080) and (0,0,2560,1440) give
        ' (-1920,0,4480,1440).
        Dim FullDesktopBounds As New Rectangle(0, 0, 0, 0)

        For Each Screen As Screen In Screen.AllScreens
            If Screen.Bounds.Left < FullDesktopBounds.Left Then
                ' Moving the left edge outward keeps the right edge fixed by growing the width by
                ' the same amount.
                FullDesktopBounds.Width = FullDesktopBounds.Width - (Screen.Bounds.Left - FullDesktopBounds.Left)
                FullDesktopBounds.X = Screen.Bounds.Left
            End If

            If Screen.Bounds.Top < FullDesktopBounds.Top Then
                FullDesktopBounds.Height = FullDesktopBounds.Height - (Screen.Bounds.Top - FullDesktopBounds.Top)
                FullDesktopBounds.Y = Screen.Bounds.Top
            End If

            If Screen.Bounds.Right > FullDesktopBounds.Right Then
                FullDesktopBounds.Width = Screen.Bounds.Right - FullDesktopBounds.Left
            End If

            If Screen.Bounds.Bottom > FullDesktopBounds.Bottom Then
                FullDesktopBounds.Height = Screen.Bounds.Bottom - FullDesktopBounds.Top
            End If
        Next Screen

        Return FullDesktopBounds
    End Function

    Public Function GetCurrentMouseMonitor() As Screen
        Dim CursorPosition As Point = Control.MousePosition
        For Each Screen As Screen In Screen.AllScreens
            If Screen.Bounds.Contains(CursorPosition) Then
                Return Screen
            End If
        Next
        ' Returns Nothing when the pointer lies within no screen's bounds.
        Return Nothing
    End Function

    Public Function GetSnip(Optional FromClipboard As Boolean = False) As Bitmap
        Dim DesktopBounds As Rectangle = GetFullDesktopBounds()
        Dim SourceBitmap As New Bitmap(DesktopBounds.Width, DesktopBounds.Height)
        If FromClipboard Then
            If Not Clipboard.ContainsImage Then
                SourceBitmap.Dispose()
                Throw New Exception("The clipboard does not contain an image")
            End If
            Dim ClipBitmap As Bitmap = Clipboard.GetImage
            ' The clipboard image must match the desktop size exactly because the overlay maps its
            ' client pixels one-to-one onto the source bitmap.
            If ClipBitmap.Width = SourceBitmap.Width And ClipBitmap.Height = SourceBitmap.Height Then
                SourceBitmap.Dispose()
                SourceBitmap = ClipBitmap
            Else
                SourceBitmap.Dispose()
                Throw New Exception("The image on the clipboard does not match the size of the desktop")
            End If
        Else
            Using g As Graphics = Graphics.FromImage(SourceBitmap)
                g.CopyFromScreen(DesktopBounds.Location, New Point(0, 0), DesktopBounds.Size)
            End Using
        End If

        Dim TempSnipper As New frmSnip
        TempSnipper.SourceImage = SourceBitmap
        TempSnipper.SourceBounds = DesktopBounds
        ' Placing the overlay at the desktop origin with the desktop size makes its client
        ' coordinates equal the source bitmap's pixels.
        TempSnipper.Location = DesktopBounds.Location
        TempSnipper.Size = DesktopBounds.Size
        TempSnipper.ShowDialog()
        Dim Result As Bitmap = Nothing
        If TempSnipper.DialogResult = Windows.Forms.DialogResult.OK Then
            Result = TempSnipper.ClippedImage
        End If
        TempSnipper.Dispose()
        ' The source is disposed after the dialog, but ClippedImage is a separate bitmap created
        ' by the form, so the returned image stays usable.
        SourceBitmap.Dispose()
        Return Result
    End Function

End Module
