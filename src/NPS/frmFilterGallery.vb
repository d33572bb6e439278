''' <summary>
''' Filter > Filter Gallery: every filter of the owning window's Filter menu in one list, grouped
''' by the submenu it sits in. Apply (or a double-click) runs the filter as its menu item does.
''' </summary>
Public Class frmFilterGallery
    Inherits Form

    Friend WithEvents lvwFilters As ListView
    Friend WithEvents cmdApply As Button
    Friend WithEvents cmdClose As Button

    Public Sub New()
        Text = "Filter Gallery"
        ClientSize = New Size(520, 420)
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        ' The list is created docked to the top and then undocked and given exact bounds; the
        ' four-side anchor makes it stretch with the form, and its 375 px height leaves room for
        ' the buttons at y = 386.
        lvwFilters = New ListView With {.View = View.Tile, .Dock = DockStyle.Top, .Height = 370, .MultiSelect = False,
                                         .HideSelection = False, .TileSize = New Size(160, 36),
                                         .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom}
        lvwFilters.Dock = DockStyle.None
        lvwFilters.Bounds = New Rectangle(0, 0, 520, 375)
        ' Menu images are scaled to 16 by 16 when they are added to this list.
        lvwFilters.LargeImageList = New ImageList With {.ImageSize = New Size(16, 16), .ColorDepth = ColorDepth.Depth32Bit}
        cmdApply = New Button With {.Text = "Apply", .Size = New Size(90, 26), .Location = New Point(320, 386), .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}
        cmdClose = New Button With {.Text = "Close", .Size = New Size(90, 26), .Location = New Point(420, 386), .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom}
        Controls.Add(lvwFilters)
        Controls.Add(cmdApply)
        Controls.Add(cmdClose)
        CancelButton = cmdClose
    End Sub

    Private Sub frmFilterGallery_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetSkinnedButton(cmdApply)
        SetSkinnedButton(cmdClose)
        ' LoadFilters reads Me.Owner, so the list stays empty unless the gallery is shown with a
        ' frmPaint owner.
        LoadFilters()
    End Sub

    ''' <summary>Fills the list from the owner's Filter menu (its submenus become the groups).</summary>
    Public Sub LoadFilters()
        ' Items, groups and images are all cleared, so a reload neither duplicates entries nor
        ' leaves image indices out of step with the new items.
        lvwFilters.Items.Clear()
        lvwFilters.Groups.Clear()
        lvwFilters.LargeImageList.Images.Clear()
        Dim owner As frmPaint = TryCast(Me.Owner, frmPaint)
        If owner Is Nothing Then Return
        ' Items at the top of the Filter menu go in a group named "Filters".
        AddMenuItems(owner.mnuFilter.DropDownItems, "Filters", owner)
        cmdApply.Enabled = lvwFilters.Items.Count > 0
    End Sub

    Private Sub AddMenuItems(Items As ToolStripItemCollection, Category As String, owner As frmPaint)
        For Each item As ToolStripItem In Items
            Dim mi As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
            ' Non-menu entries such as separators, and the gallery, repeat, mapper and
            ' apply-to-all-layers items themselves, are skipped.
            If mi Is Nothing OrElse mi Is owner.mnuXFilterGallery OrElse mi Is owner.mnuXFilterRepeat OrElse mi Is owner.mnuXFilterMapper OrElse mi Is owner.mnuFilterApplyToAllLayers Then Continue For
            If mi.HasDropDownItems Then
                ' Each submenu recurses with its own text as the group, so a nested filter lands
                ' in its innermost submenu's group, and submenus with the same text share one
                ' group.
                AddMenuItems(mi.DropDownItems, mi.Text.Replace("&", ""), owner)
            ElseIf mi.Enabled AndAlso mi.Text <> "" AndAlso Not mi.Text.StartsWith("(") Then
                ' The lookup by key gives Nothing until the first item of that category arrives,
                ' so a submenu with no listed filters makes no group.
                Dim grp As ListViewGroup = lvwFilters.Groups(Category)
                If grp Is Nothing Then grp = lvwFilters.Groups.Add(Category, Category)
                ' "&Blur..." is shown as "Blur"; the Tag keeps the menu item for Apply.
                Dim lvi As New ListViewItem(mi.Text.Replace("&", "").TrimEnd("."c), grp) With {.Tag = mi}
                If mi.Image IsNot Nothing Then
                    lvwFilters.LargeImageList.Images.Add(mi.Image)
                    lvi.ImageIndex = lvwFilters.LargeImageList.Images.Count - 1
                End If
                lvwFilters.Items.Add(lvi)
            End If
        Next
    End Sub

    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        If lvwFilters.SelectedItems.Count = 0 Then Return
        ' Apply clicks the stored menu item, so the filter runs exactly as if chosen from the
        ' menu.
        CType(lvwFilters.SelectedItems(0).Tag, ToolStripMenuItem).PerformClick()
    End Sub

    Private Sub lvwFilters_DoubleClick(sender As Object, e As EventArgs) Handles lvwFilters.DoubleClick
        cmdApply_Click(sender, e)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub
End Class
