' A user control that holds one internal filter selection, shows its name in a tool strip label
' and lets the user pick it from a shared drop-down menu. Setting SelectedFilter stores the value,
' looks up the matching menu item to refresh the label, then raises FilterChanged. When the
' chooser opens, the check marks are synced to the selection before the shared items are loaded,
' and those items are unloaded again when it closes.
Namespace DrawingToolsControls
Public Class Filter
    Private _Filter As mdlInternalFilters.NPSInternalFilter
    Public Delegate Sub FilterChangedEventHandler(sender As Object, e As SingleValueChangedEventArgs(Of mdlInternalFilters.NPSInternalFilter))
    Public Event FilterChanged As FilterChangedEventHandler

    Public Property FilterToolName As String
        Get
            Return lblCurFilterTool.Text
        End Get
        Set(value As String)
            lblCurFilterTool.Text = value
            tsSFilter.Refresh()
        End Set
    End Property

    Public Property SelectedFilter As mdlInternalFilters.NPSInternalFilter
        Get
            Return _Filter
        End Get
        Set(value As mdlInternalFilters.NPSInternalFilter)
            _Filter = value
            ' The label is updated before the event is raised, so FilterChanged handlers already
            ' see the matching FilterToolName.
            UpdateFilterToolNameFromFilter()
            RaiseEvent FilterChanged(Me, New SingleValueChangedEventArgs(Of mdlInternalFilters.NPSInternalFilter)(value))
        End Set
    End Property

    Private Sub UpdateFilterToolNameFromFilter()
        ' Only ToolStripMenuItem entries are compared by Tag, and the first match wins; if none
        ' matches, the label is cleared.
        For Each Filter As ToolStripItem In InternalFiltersMenu.DropDownItems
            If TypeOf Filter Is ToolStripMenuItem AndAlso Filter.Tag = SelectedFilter Then
                FilterToolName = Filter.Text
                Return
            End If
        Next
        FilterToolName = ""
    End Sub

    Private Sub tsSFilterChooser_DropDownOpening(sender As Object, e As EventArgs) Handles tsSFilterChooser.DropDownOpening
        For Each Filter As ToolStripItem In InternalFiltersMenu.DropDownItems
            If TypeOf Filter Is ToolStripMenuItem Then
                ' Exactly the items whose Tag equals the selection end up checked, which clears
                ' any mark left from an earlier choice.
                If Filter.Tag = SelectedFilter Then
                    CType(Filter, ToolStripMenuItem).Checked = True
                Else
                    CType(Filter, ToolStripMenuItem).Checked = False
                End If
            End If
        Next
        LoadSharedMenuItems(tsSFilterChooser, InternalFiltersMenu, ParentForm, False, False, "")
    End Sub

    Private Sub tsSFilterChooser_DropDownClosed(sender As Object, e As EventArgs) Handles tsSFilterChooser.DropDownClosed
        UnloadSharedMenuItems(tsSFilterChooser, InternalFiltersMenu)
    End Sub

    Private Sub pnlToolsFilterPaint(sender As Object, e As PaintEventArgs) Handles pnlToolsFilter.Paint
        Using FullCanvasBorder As New Pen(SkinColorTable.PanelLogicalBorder)
            ' The border is inset by 4 on the left and 2 at the top; for a panel 100 wide, it
            ' spans x from 4 to 93.
            e.Graphics.DrawRectangle(FullCanvasBorder, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub Filter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tsSFilter.Renderer = NPSProRenderBorderless
    End Sub
End Class
End Namespace
