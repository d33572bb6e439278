' Builds the texture brush menu by walking the Textures folder tree. Each .bmp, .jpg or .png is
' loaded into an NPSTextureBrush, kept in NPSTextures and given a menu item with a thumbnail.
' LoadTextures resets the menu and list and then starts AddTextureFolder, which recurses into each
' subfolder and nests submenus to match. Clicks go through SOGlobalTextureBrushClickHandler to the
' current form's texture brush panel, which finds the texture in the item's Tag.
Imports System.Windows.Forms

''' <summary>
''' FileName holds the path relative to the Textures folder, Name holds the file name without its
''' extension, and ImageRaw holds the loaded bitmap.
''' </summary>
Public Class NPSTextureBrush
    Public Name As String
    Public FileName As String
    Public ImageRaw As Bitmap
    Public ColorMode As mdlCustomBrushes.NPSCustomBrushColorMode

End Class

Module mdlTextureBrush
    ''' <summary>
    ''' A blank bitmap of 32 px scaled by PaintFormScaleFactor, shared by folder and placeholder
    ''' items so they reserve the same image width as the thumbnails.
    ''' </summary>
    Private Spacer32 As Bitmap
    Public TextureBrushesMenu As New ToolStripMenuItem
    Public NPSTextures As New ArrayList

    Public Sub LoadTextures()
        Spacer32 = New Bitmap(CInt(32 * mdlPaintForm.PaintFormScaleFactor.Width), CInt(32 * mdlPaintForm.PaintFormScaleFactor.Height))
        ' Clearing the menu and NPSTextures keeps a reload from duplicating items.
        TextureBrushesMenu.DropDownItems.Clear()
        NPSTextures.Clear()

        mdlStartup.UpdateSplashProgressLarge("Loading textures", False)
        mdlDebug.DebMsg("Loading textures", mdlDebug.NPSDebugMessageType.PlainText)
        AddTextureFolder("", TextureBrushesMenu, 0)
    End Sub

    Private Sub AddTextureFolder(fld As String, ParentMenu As ToolStripDropDownItem, Optional DirLevel As Integer = 0)
        Dim NewTex As NPSTextureBrush
        Dim NewMenuItem As ToolStripMenuItem
        ' The disabled "(Empty)" placeholder is added first and disposed once a subfolder or image
        ' turns up, which takes it off the menu. It stays only for folders with neither.
        Dim NoDirItem As New ToolStripMenuItem

        NoDirItem.Text = "(Empty)"
        NoDirItem.Enabled = False
        NoDirItem.ImageScaling = ToolStripItemImageScaling.None
        NoDirItem.Image = Spacer32
        NoDirItem.Name = "mnuTextureEmpty" & ParentMenu.Name
        ParentMenu.DropDownItems.Add(NoDirItem)
        ' fld is empty at the top level and gains "\Name" per level, giving "Textures",
        ' "Textures\Sub" and so on.
        Dim TextureFiles As List(Of IO.FileInfo) = mdlAppCore.GetFiles("Textures" & fld, False)
        Dim TextureDirs As List(Of IO.DirectoryInfo) = mdlAppCore.GetSubdirs("Textures" & fld)
        Dim i As Integer
        For Each _Di In TextureDirs
            If NoDirItem IsNot Nothing Then
                NoDirItem.Dispose()
            End If
            Dim SubMenuItem As New ToolStripMenuItem
            SubMenuItem.Text = _Di.Name
            SubMenuItem.ImageScaling = ToolStripItemImageScaling.None
            SubMenuItem.Image = Spacer32
            ParentMenu.DropDownItems.Add(SubMenuItem)
            ' Recursing before the file loop places the subfolder submenus above this folder's
            ' images.
            AddTextureFolder(fld & "\" & _Di.Name, SubMenuItem, DirLevel + 1)
        Next
        i = 0
        For Each _Fi In TextureFiles
            ' The extension check ignores case and skips other files. i counts accepted images
            ' only, so menu item names restart at 1 in each folder and can repeat across folders.
            If _Fi.Extension.ToLower = ".bmp" Or _Fi.Extension.ToLower = ".jpg" Or _Fi.Extension.ToLower = ".png" Then
                i += 1
                If NoDirItem IsNot Nothing Then
                    NoDirItem.Dispose()
                End If
                Dim DirectoryPath As String = ""
                Dim SelectorItemText As String
                ' The relative path is built from the image's folders up to the Textures folder.
                Select Case DirLevel
                    Case 0
                        DirectoryPath = _Fi.Name
                    Case 1
                        DirectoryPath = _Fi.Directory.Name & mdlCrossPlatform.PathSeparator & _Fi.Name
                    Case 2
                        DirectoryPath = _Fi.Directory.Parent.Name & mdlCrossPlatform.PathSeparator & _Fi.Directory.Name & mdlCrossPlatform.PathSeparator & _Fi.Name
                    ' Deeper levels climb DirLevel parent folders; at DirLevel 3, a file in a\b\c
                    ' gives "a", "b", "c" and the file name joined by PathSeparator.
                    Case Else
                        DirectoryPath = _Fi.Name
                        Dim PathDir As IO.DirectoryInfo = _Fi.Directory
                        For lvl As Integer = 1 To DirLevel
                            DirectoryPath = PathDir.Name & mdlCrossPlatform.PathSeparator & DirectoryPath
                            PathDir = PathDir.Parent
                        Next
                End Select
                ' The extension is cut off the name, so "stone.png" becomes "stone".
                SelectorItemText = Left(_Fi.Name, Len(_Fi.Name) - Len(_Fi.Extension))
                NewTex = New NPSTextureBrush
                NewTex.FileName = DirectoryPath
                NewTex.Name = SelectorItemText
                mdlStartup.UpdateSplashProgressSmall(DirectoryPath)
                ' A failure while loading skips the file silently. A failure after the Add call
                ' leaves the texture in NPSTextures with no menu item.
                Try
                    Dim bmpRaw As Bitmap
                    Dim bmpThumb As Bitmap

                    bmpRaw = mdlFileLoading.LoadFromFile(_Fi.FullName)
                    NewTex.ImageRaw = bmpRaw
                    NPSTextures.Add(NewTex)
                    bmpThumb = New Bitmap(CInt(32 * mdlPaintForm.PaintFormScaleFactor.Width), CInt(32 * mdlPaintForm.PaintFormScaleFactor.Height))
                    Using g As Graphics = Graphics.FromImage(bmpThumb)
                        ' The source rectangle equals the thumbnail size, so the thumbnail is a
                        ' 1:1 crop of the image's top-left corner rather than a scaled copy.
                        g.DrawImage(bmpRaw, New Rectangle(0, 0, bmpThumb.Width, bmpThumb.Height), New Rectangle(0, 0, bmpThumb.Width, bmpThumb.Height), GraphicsUnit.Pixel)
                    End Using

                    NewMenuItem = New ToolStripMenuItem
                    NewMenuItem.Name = "mnuCustomBrush" & i
                    NewMenuItem.Tag = NewTex
                    NewMenuItem.Text = NewTex.Name
                    NewMenuItem.ImageScaling = ToolStripItemImageScaling.None
                    NewMenuItem.Image = bmpThumb
                    NewMenuItem.Visible = True
                    AddHandler NewMenuItem.Click, AddressOf SOGlobalTextureBrushClickHandler
                    ParentMenu.DropDownItems.Add(NewMenuItem)
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
    Public Sub SOGlobalTextureBrushClickHandler(sender As Object, e As EventArgs)
        ' Clicks are forwarded only while CurrentSOForm is set; otherwise they are ignored.
        If CurrentSOForm IsNot Nothing Then CurrentSOForm.pnlToolsTextureBrush.SOTextureBrushClickHandler(sender, e)
    End Sub

End Module
