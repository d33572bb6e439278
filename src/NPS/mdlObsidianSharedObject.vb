Module mdlObsidianSharedObject
    Public CurrentSOForm As frmPaint

    Public Sub LoadSharedMenuItems(ByRef DestinationMenu As ToolStripDropDownItem, ByRef SourceMenu As ToolStripDropDownItem,
                            ByRef CallingForm As frmPaint, Optional NoClear As Boolean = False, Optional PreserveFonts As Boolean = False,
                            Optional Title As String = "")

        ' An empty source leaves the destination and CurrentSOForm untouched.
        If SourceMenu.DropDownItems.Count = 0 Then Exit Sub
        CurrentSOForm = CallingForm

        'Clear the Destination Menu if (NoClear = False)
        If Not NoClear Then
            DestinationMenu.DropDownItems.Clear()
        End If

        'Add a title line if we have a title
        If Title.Length > 0 Then
            ' The fixed name _mnuTitle lets UnloadSharedMenuItems remove this line by key.
            Dim tmpTitleItem As New ToolStripMenuItem With {
                .Name = "_mnuTitle",
                .Text = Title,
                .BackColor = SystemColors.Info,
                .ForeColor = SystemColors.InfoText
            }

            If PreserveFonts Then
                tmpTitleItem.Font = SourceMenu.Font
            End If

            ' Applied after the optional font copy so that bold builds on whichever font was
            ' chosen.
            tmpTitleItem.Font = New Font(tmpTitleItem.Font, FontStyle.Bold)

            tmpTitleItem.Enabled = False
            DestinationMenu.DropDownItems.Add(tmpTitleItem)
        End If

        'Copy the items from SourceMenu to DestinationMenu
        DebMsg("Loading shared menu items...")

        ' Adding an item to another collection removes it from its old owner. Index 0 is therefore
        ' always the next item, and the loop ends when the source is empty.
        Do While SourceMenu.DropDownItems.Count > 0
            DebMsg("Adding " & SourceMenu.DropDownItems(0).Text)

            'set the proper color
            SourceMenu.DropDownItems(0).ForeColor = SkinColorTable.MenuText

            If TypeOf SourceMenu.DropDownItems(0) Is ToolStripMenuItem _
                AndAlso CType(SourceMenu.DropDownItems(0), ToolStripMenuItem).DropDownItems.Count > 0 Then
                'Recursion: This item has a dropdown too, needs care!
                SetDropdownSkin(CType(SourceMenu.DropDownItems(0), ToolStripMenuItem))
            End If

            ' On Mono an item leaves its old menu only through RemoveAt, which also clears its owner,
            ' so it is taken out before it is added (else it shows blank in the destination).
            Dim MovedItem As ToolStripItem = SourceMenu.DropDownItems(0)
            If IsMono() Then SourceMenu.DropDownItems.RemoveAt(0)
            DestinationMenu.DropDownItems.Add(MovedItem)

            ' The last destination item is the one just moved.
            If PreserveFonts Then DestinationMenu.DropDownItems(DestinationMenu.DropDownItems.Count - 1).Font = SourceMenu.Font
        Loop

        Dim DestToolstrip As ToolStrip = DestinationMenu.GetCurrentParent

        If DestToolstrip IsNot Nothing Then DestToolstrip.Renderer = NPSProRenderBorderless

        DebMsg("Done loading shared menu items.")

    End Sub

    Public Sub UnloadSharedMenuItems(ByRef DestinationMenu As ToolStripDropDownItem, ByRef SourceMenu As ToolStripDropDownItem)
        ' Removed first so the title line isn't moved into the source menu.
        If (DestinationMenu.DropDownItems.ContainsKey("_mnuTitle")) Then
            DestinationMenu.DropDownItems.RemoveByKey("_mnuTitle")
        End If

        ' Every remaining item goes to SourceMenu, including any left in the destination by a
        ' NoClear load.
        Do While DestinationMenu.DropDownItems.Count > 0
            ' Taken out before it is added, as in LoadSharedMenuItems (else it shows blank in the source).
            Dim MovedItem As ToolStripItem = DestinationMenu.DropDownItems(0)
            If IsMono() Then DestinationMenu.DropDownItems.RemoveAt(0)
            SourceMenu.DropDownItems.Add(MovedItem)
        Loop
        ' On Mono a clicked item is moved back here while its click is still being handled; laying out
        ' the source menu gives the items their parent again, which that handling reads.
        If IsMono() Then SourceMenu.DropDown.PerformLayout()
    End Sub

    Public Function GetEmptyPlaceholderItem() As ToolStripMenuItem
        GetEmptyPlaceholderItem = New ToolStripMenuItem With {
            .Text = "(Empty)"
        }
        GetEmptyPlaceholderItem.Enabled = False
    End Function
End Module
