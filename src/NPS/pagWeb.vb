' A color picker page that lists the framework's non-system named colors with a swatch, hex code
' and name, and lets the user choose one by clicking a row, typing a name or hex prefix into the
' search box, or entering an HTML value. The host passes in the starting color through
' InitializeWithColor, and the page selects any list entry with the same value. Each choice
' updates CurColor, the preview box and the name label, then raises ColorChanged. The WebIsDown
' and WebIsInc flags stop the list selection handler and the value text box handler from feeding
' back into each other.
Imports NPSShared

Public Class pagWeb
    Implements IColorPicker

    Public Sub New()
        InitializeComponent()
    End Sub

    Private _Host As IColorPickerHost

    Public Property Host As IColorPickerHost Implements IColorPicker.Host
        Get
            Return _Host
        End Get
        Set(ByVal value As IColorPickerHost)
            _Host = value
        End Set
    End Property

    ''' <summary>
    ''' True while the selection handler runs, so the value box handler ignores the text that the
    ''' selection handler writes.
    ''' </summary>
    Private WebIsDown As Boolean
    ''' <summary>
    ''' True while the value box handler runs, so the selection it causes does not overwrite the
    ''' text the user is typing.
    ''' </summary>
    Private WebIsInc As Boolean
    ''' <summary>
    ''' Last column sorted on; its Tag holds "&gt;" after an ascending sort and "&lt;" after a
    ''' descending one.
    ''' </summary>
    Private WebSortColumn As ColumnHeader
    Private WebColorItems As ListView.ListViewItemCollection

    'Event Handlers
    Private Sub pagWeb_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ApplyExplorerTheme(Me.lvwWebColorList.Handle)

        LoadNamedColors()
        ColorChangedInternal()
    End Sub

    Private Sub pagWeb_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Unload
    End Sub


    Private IsUpdating As Boolean

    Private CurColor As Color

    ''' <summary>
    ''' Can be called before or after Load; the list is built only once, and later calls just
    ''' reselect the entries that match the new color.
    ''' </summary>
    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        LoadNamedColors()
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged


    ''' <summary>
    ''' Item layout: column 0 shows only the swatch image, subitem 1 holds the hex code and subitem
    ''' 2 holds the name. The matching code compares alpha as well as RGB, and several entries can
    ''' be selected when named colors share a value.
    ''' </summary>
    Private Sub LoadNamedColors()
        Dim KnownColorValues As String()
        KnownColorValues = System.Enum.GetNames(GetType(KnownColor))

        Dim newColor As Color
        If Me.lvwWebColorList.Items.Count = 0 Then
            Dim newImageList As New ImageList
            Dim newItem As ListViewItem
            ' Image index for the next item; it advances only when a color is added, so it stays
            ' aligned with the ImageList positions.
            Dim i% = 0

            ' The list stays hidden while it is filled and is shown again after the loop.
            Me.lvwWebColorList.Visible = False
            Me.Refresh()

            newImageList.ImageSize = New Size(60, 13)
            Me.lvwWebColorList.SmallImageList = newImageList

            For Each KnownColorName In KnownColorValues
                newColor = Color.FromName(KnownColorName)
                If Not newColor.IsSystemColor Then
                    Dim bmpColor As Bitmap = New Bitmap(60, 13)
                    Dim g As Graphics = Graphics.FromImage(bmpColor)
                    Dim j% = 0
                    g.Clear(Color.Transparent)
                    Using swatchBrush As New SolidBrush(newColor)
                        g.FillRectangle(swatchBrush, 0, j, 60, 13)
                    End Using
                    Using outlinePen As New Pen(Color.Black)
                        ' The outline is one pixel smaller than the bitmap so its right and bottom
                        ' edges fall inside the 60 by 13 image.
                        g.DrawRectangle(outlinePen, 0, j, 59, 12 - j)
                    End Using
                    g.Dispose()

                    newImageList.Images.Add(bmpColor)

                    newItem = New ListViewItem
                    newItem.Text = ""
                    newItem.ImageIndex = i

                    ' Alpha is left out of the hex text, which the other handlers later parse back
                    ' with HTMLToColor.
                    newItem.SubItems.Add(New ListViewItem.ListViewSubItem(newItem, "#" & As2Digit(Hex(newColor.R)) & As2Digit(Hex(newColor.G)) & As2Digit(Hex(newColor.B))))
                    newItem.SubItems.Add(New ListViewItem.ListViewSubItem(newItem, newColor.Name))

                    Me.lvwWebColorList.Items.Add(newItem)

                    If CurColor.R = newColor.R And CurColor.G = newColor.G And CurColor.B = newColor.B And CurColor.A = newColor.A Then
                        newItem = Me.lvwWebColorList.Items(Me.lvwWebColorList.Items.Count - 1)
                        newItem.Selected = True
                        Me.lvwWebColorList.EnsureVisible(newItem.Index)
                    End If

                    i += 1
                End If
            Next
            Me.lvwWebColorList.Visible = True
        Else
            Dim newItem As ListViewItem

            For Each newItem In Me.lvwWebColorList.Items
                ' On later calls the colors are recovered from the hex text, because items keep no
                ' Color of their own.
                newColor = ColorFormatters.HTML.HTMLToColor(newItem.SubItems(1).Text)
                If CurColor.R = newColor.R And CurColor.G = newColor.G And CurColor.B = newColor.B And CurColor.A = newColor.A Then
                    newItem.Selected = True
                    Me.lvwWebColorList.EnsureVisible(newItem.Index)
                End If
            Next
        End If
    End Sub


    Private Sub lvwWebColorList_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvwWebColorList.ColumnClick

        ' Column 0 holds only swatches, so clicking it does nothing.
        If e.Column = 0 Then Exit Sub

        Dim clickedCol As ColumnHeader = Me.lvwWebColorList.Columns(e.Column)

        Dim SortMode As SortOrder

        ' Example: the first click on Name sorts ascending and tags it ">". A second click finds
        ' ">" and sorts descending with "<". A third click sorts ascending again. Clicking a
        ' different column always starts ascending.
        If WebSortColumn Is Nothing Then
            SortMode = SortOrder.Ascending
        ElseIf clickedCol.Equals(WebSortColumn) Then
            If WebSortColumn.Tag = ">" Then
                SortMode = SortOrder.Descending
            Else
                SortMode = SortOrder.Ascending
            End If
        Else
            SortMode = SortOrder.Ascending
        End If

        WebSortColumn = clickedCol

        If SortMode = SortOrder.Ascending Then
            WebSortColumn.Tag = ">"
        Else
            WebSortColumn.Tag = "<"
        End If

        Me.lvwWebColorList.ListViewItemSorter = New ListViewComparer(e.Column, SortMode)

        Me.lvwWebColorList.Sort()

        Me.lvwWebColorList.SetSortIcon(e.Column, SortMode)


    End Sub

    Private Sub lvwWebColorList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwWebColorList.SelectedIndexChanged
        ' A selection change also fires when items are deselected; that case is ignored because
        ' nothing is selected.
        If Me.lvwWebColorList.SelectedItems.Count > 0 Then
            WebIsDown = True

            Dim WebHTMLColor As String = Me.lvwWebColorList.SelectedItems(0).SubItems(1).Text
            Me.CurColor = ColorFormatters.HTML.HTMLToColor(WebHTMLColor)
            Me.picWebColor.BackColor = CurColor
            Me.lblWebColorName.Text = Me.lvwWebColorList.SelectedItems(0).SubItems(2).Text
            ' When the selection came from the value box, the typed text is kept rather than
            ' replaced.
            If Not WebIsInc Then Me.txtWebColorValue.Text = WebHTMLColor.ToLowerInvariant
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
            ColorChangedInternal()
            WebIsDown = False
        End If
    End Sub

    Private Sub txtSearchForColor_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSearchForColor.TextChanged
        Dim IsItemFound As Boolean
        ' Example: "Light-Blue" becomes "lightblue" and matches the name LightBlue, and "#FF0"
        ' matches the first code starting "#ff0". An empty search matches the first item.
        Dim Search = txtSearchForColor.Text.ToLowerInvariant
        Search = Replace(Search, " ", "")
        Search = Replace(Search, "-", "")
        Search = Replace(Search, ".", "")
        Search = Replace(Search, "'", "")

        If Strings.Left(Search, 1) = "#" Then Search = Strings.Right(Search, Len(Search) - 1)

        For Each WebColorItem As ListViewItem In Me.lvwWebColorList.Items
            ' Only the first match is selected, and a beep signals that nothing matched.
            If (Strings.Left(WebColorItem.SubItems(1).Text.ToLower, Len(Search) + 1) = "#" & Search) Or (Strings.Left(WebColorItem.SubItems(2).Text.ToLower, Len(Search)) = Search) Then
                WebColorItem.Selected = True
                Me.lvwWebColorList.EnsureVisible(WebColorItem.Index)
                IsItemFound = True
                Exit For
            End If
        Next
        If Not IsItemFound Then Beep()
    End Sub

    Private Sub txtWebColorValue_TextChanged(sender As Object, e As EventArgs) Handles txtWebColorValue.TextChanged
        If WebIsDown Then Exit Sub
        WebIsInc = True

        'Need to turn off formatting so 6 character hex values 
        'can be accepted without the leading #
        Dim HTMLFormatter As New ColorFormatters.HTML(False)

        If HTMLFormatter.IsValidFormat(txtWebColorValue.Text) Then
            ' Look for a named HTML color
            Dim IsItemFound As Boolean
            ' Every entry with an equal color is selected. Each selection runs the list handler,
            ' which sets CurColor and raises ColorChanged while leaving the typed text alone.
            For Each WebColorItem As ListViewItem In Me.lvwWebColorList.Items
                If ColorFormatters.HTML.HTMLToColor(WebColorItem.SubItems(1).Text) = ColorFormatters.HTML.HTMLToColor(txtWebColorValue.Text) Then
                    WebColorItem.Selected = True
                    Me.lvwWebColorList.EnsureVisible(WebColorItem.Index)
                    IsItemFound = True
                End If
            Next

            ' Unnamed Color
            If Not IsItemFound Then
                CurColor = ColorFormatters.HTML.HTMLToColor(txtWebColorValue.Text)
                Me.lblWebColorName.Text = "Custom"
                Me.picWebColor.BackColor = CurColor
                RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))

                ColorChangedInternal()
            End If
        End If

        ' Invalid text changes nothing, but the flag is still cleared.
        WebIsInc = False
    End Sub
End Class
