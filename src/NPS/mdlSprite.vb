''' <summary>
''' Prompts for splitting a sprite sheet into layers or joining layers into a sheet, returning the
''' grid size, with 0x0 meaning the dialog was cancelled. It seeds the split dialog with a tile grid
''' guessed from runs of background-coloured columns and rows in the active layer.
''' </summary>
Module mdlSprite

    'Shows the "Sprite To Layers" dialog and returns
    'the appropriate sprite size
    Public Function PromptSpriteToLayers(Canvas As NPSCanvas, Owner As IWin32Window, Optional ByRef AnimationDuration As Integer = 0, Optional ByRef AnimationDisposalMethod As NPSLayerFrameDisposalMethod = NPSLayerFrameDisposalMethod.Previous) As Size
        Dim newform As New frmSpriteToLayer
        newform.SpritesheetSize = Canvas.ActiveLayer.Size
        newform.DefaultItems = GetAutoTileCount(Canvas.ActiveLayer.ImageDataFast)
        newform.txtAnimationDuration.Enabled = Canvas.CurrentDocument.SupportsAnimation
        newform.cboFrameDisposalMethod.Enabled = Canvas.CurrentDocument.SupportsAnimation
        If newform.ShowDialog(Owner) = DialogResult.OK Then
            AnimationDuration = newform.txtAnimationDuration.Value
            ' The combo index is used directly as the disposal method value, so the list order
            ' must match the enumeration.
            AnimationDisposalMethod = newform.cboFrameDisposalMethod.SelectedIndex
            Return New Size(newform.txtSpriteWidth.Value, newform.txtSpriteHeight.Value)
        Else
            Return New Size(0, 0)
        End If
    End Function

    'Shows the "Layers To Sprite" dialog and returns the
    'correct sprite count
    Public Function PromptLayersToSprite(Canvas As NPSCanvas, Owner As IWin32Window) As Size
        Dim newform As New frmSpriteFromLayers
        newform.LayerCount = Canvas.CurrentDocument.Layers.Count
        ' Suggests a near-square grid, e.g. 10 layers gives floor(sqrt 10) = 3 per row.
        newform.DefaultItemsPerRow = Math.Floor(Math.Sqrt(Canvas.CurrentDocument.Layers.Count))
        If newform.ShowDialog(Owner) = DialogResult.OK Then
            Dim itemsPerRow As Integer = newform.txtItemsPerRow.Value
            ' Rows are a ceiling division: 10 layers at 3 per row gives (10 + 2) \ 3 = 4.
            Return New Size(itemsPerRow, (Canvas.CurrentDocument.Layers.Count + itemsPerRow - 1) \ itemsPerRow)
        Else
            Return New Size(0, 0)
        End If
    End Function

    'Returns the number of items that should be treated
    'as an autotile count.
    Public Function GetAutoTileCount(bm As FastBitmap) As Size
        ' The pixel at (1,1) is taken as the background colour, so the bitmap needs at least 2x2
        ' pixels.
        Dim bc As Color = bm.GetPixel(1, 1)
        Dim IsBlank As Boolean
        Dim BlankState As Boolean = True
        Dim width As Integer = 0
        Dim height As Integer = 0

        ' Counts each change from content to blank column; BlankState starts True, so a leading
        ' margin is not counted. For example, margin, tile, gap, tile, gap, tile, margin gives 3,
        ' but a sheet with no trailing gap counts one fewer.
        For f0 As Integer = 0 To bm.Width - 1
            IsBlank = True
            For f1 As Integer = 0 To bm.Height - 1
                If Not (bm.GetPixel(f0, f1).ToArgb = bc.ToArgb) Then
                    IsBlank = False
                    Exit For
                End If
            Next
            If Not (IsBlank = BlankState) Then
                If IsBlank Then
                    width += 1
                End If
                BlankState = IsBlank
            End If
        Next

        IsBlank = False
        BlankState = True
        For f0 As Integer = 0 To bm.Height - 1
            IsBlank = True
            For f1 As Integer = 0 To bm.Width - 1
                If Not (bm.GetPixel(f1, f0).ToArgb = bc.ToArgb) Then
                    IsBlank = False
                    Exit For
                End If
            Next
            If Not (IsBlank = BlankState) Then
                If IsBlank Then
                    height += 1
                End If
                BlankState = IsBlank
            End If
        Next

        ' With no content-to-blank transitions found, each axis falls back to one tile.
        If width < 1 Then width = 1
        If height < 1 Then height = 1
        Return New Size(width, height)
    End Function

End Module
