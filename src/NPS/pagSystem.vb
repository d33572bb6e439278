''' <summary>
''' Presents the platform's system colors as a list of 32-pixel swatches, each labelled with its
''' name and hex code, as one page of a color picker behind IColorPicker. The list is built on the
''' first load, and later passes only reselect rows. CurColor is the state shared across the page:
''' the host sets it through InitializeWithColor, and picking a row replaces it and raises
''' ColorChanged to listeners.
''' </summary>
Public Class pagSystem
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Private WebIsDown As Boolean
    Private WebIsInc As Boolean
    Private WebSortColumn As ColumnHeader
    Private WebColorItems As ListView.ListViewItemCollection
    Private IsUpdating As Boolean
    Private CurColor As Color

    Private Sub pagSystem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSystemColors()
        ColorChangedInternal()
    End Sub

    Private Sub pagSystem_Unload(sender As Object, e As EventArgs) Handles Me.Unload

    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()

    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Private Sub LoadSystemColors()
        ' These are the names of every KnownColor member, including non-system colors that the
        ' loop filters out.
        Dim SystemColors = [Enum].GetNames(GetType(KnownColor))
        ' An empty list means the first build; otherwise the existing rows are reused and only the
        ' selection is refreshed.
        If lvwSystemColors.Items.Count = 0 Then
            Dim SystemColorImageList As New ImageList
            ' The list is hidden while it fills, and Refresh repaints the page before the loop
            ' runs.
            lvwSystemColors.Visible = False
            Refresh()

            Dim NewColor As Color
            Dim NewItem As ListViewItem
            Dim NewBitmap As Bitmap
            Dim NewGraphics As Graphics

            SystemColorImageList.ImageSize = New Size(32, 32)
            lvwSystemColors.LargeImageList = SystemColorImageList

            Dim I As Integer = 0
            For Each Col In SystemColors
                NewColor = Color.FromName(Col)

                If NewColor.IsSystemColor = True Then
                    If NewColor.Name <> "Transparent" Then
                        Dim Y As Integer = 0
                        NewBitmap = New Bitmap(32, 32)
                        NewGraphics = Graphics.FromImage(NewBitmap)
                        NewGraphics.Clear(Color.Transparent)
                        Using SwatchBrush As New SolidBrush(NewColor)
                            NewGraphics.FillRectangle(SwatchBrush, 0, Y, 32, 32)
                        End Using
                        Using BorderPen As New Pen(Color.Black)
                            ' DrawRectangle spans width plus one pixels, so 31 keeps the border
                            ' inside the 32x32 bitmap; with Y at 0 the height is also 31.
                            NewGraphics.DrawRectangle(BorderPen, 0, Y, 31, 31 - Y)
                        End Using
                        NewGraphics.Dispose()

                        SystemColorImageList.Images.Add(NewBitmap)
                        NewItem = New ListViewItem()
                        NewItem.Text = NewColor.Name
                        NewItem.ImageIndex = I
                        ' The second column holds "#" followed by the red, green and blue channels
                        ' in hex, and the reselect branch parses this text back into a color.
                        NewItem.SubItems.Add(New ListViewItem.ListViewSubItem(NewItem, "#" & As2Digit(Hex(NewColor.R)) & As2Digit(Hex(NewColor.G)) & As2Digit(Hex(NewColor.B))))
                        lvwSystemColors.Items.Add(NewItem)

                        ' Alpha is compared as well, and every matching row is selected, so system
                        ' colors that share a value can all end up selected.
                        If (CurColor.R = NewColor.R And CurColor.G = NewColor.G And CurColor.B = NewColor.B And CurColor.A = NewColor.A) Then
                            NewItem = lvwSystemColors.Items(lvwSystemColors.Items.Count - 1)
                            NewItem.Selected = True
                            lvwSystemColors.EnsureVisible(NewItem.Index)
                        End If

                        I += 1
                    End If
                End If
            Next

            lvwSystemColors.Visible = True

            ApplyExplorerTheme(lvwSystemColors.Handle)
        Else
            For Each ListItem As ListViewItem In lvwSystemColors.Items
                Dim ParColor = ColorFormatters.HTML.HTMLToColor(ListItem.SubItems(1).Text)
                If (CurColor.R = ParColor.R And CurColor.G = ParColor.G And CurColor.B = ParColor.B And CurColor.A = ParColor.A) Then
                    ListItem.Selected = True
                    lvwSystemColors.EnsureVisible(ListItem.Index)
                End If
            Next
        End If
    End Sub

    Private Sub ColorSelectorDeInitialize_System()

    End Sub

    Private Sub lvwSystemColors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwSystemColors.SelectedIndexChanged
        If lvwSystemColors.SelectedItems.Count > 0 Then
            ' The color is rebuilt from the row's name rather than its hex, so CurColor keeps the
            ' named system color instead of a plain RGB value.
            CurColor = Color.FromName(lvwSystemColors.SelectedItems(0).Text)

            lblSystemCurColor.Text = "Current Selection: " & lvwSystemColors.SelectedItems(0).Text
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
            ColorChangedInternal()
        End If
    End Sub
End Class
