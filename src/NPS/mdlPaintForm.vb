Public Module mdlPaintForm

    ''' <summary>
    ''' Starts at 1 by 1, meaning no scaling until something assigns it.
    ''' </summary>
    Public PaintFormScaleFactor As New SizeF(1, 1)

    'Refine Selection Canvas operations
    Public Enum NPSSelectionRefineType
        FillWidth
        FillHeight
        FillLeft
        FillRight
        FillUp
        FillDown
        Expand
        Shrink
    End Enum

    'Outline Selection styles
    Public Enum NPSSelectionOutlineMode
        DashedBW
        DashedHighlight
        DottedBW
        SolidBlack
        SolidHighlight
        TranslucentHighlight
    End Enum

    ''' <summary>
    ''' Prompts the user to save changes to the specified document. The return value represents user action, not any operation.
    ''' </summary>
    ''' <param name="IsImageModified">Use the value of BitmapModified on the Paint window</param>
    ''' <param name="DocumentTitle">Friendly document name</param>
    ''' <param name="Owner">Owning window (for parenting)</param>
    ''' <returns>Yes = save changes, No = no save, but continue, Cancel = halt operation</returns>
    ''' <remarks>When e.g. closing documents, continue on No and exit on Cancel</remarks>
    Public Function PromptSave(IsImageModified As Boolean, DocumentTitle As String, Owner As System.Windows.Forms.IWin32Window) As DialogResult
        ' An unmodified image returns No without showing a dialog, so callers take the continue
        ' path and nothing is saved.
        If IsImageModified = True Then
            ' The button the user chose is returned as is; this function never saves anything
            ' itself.
            PromptSave = MsgBoxEx("FileSave", "The file """ & DocumentTitle & """ has been modified.",
                                  "Do you want to save your changes to this file?", GetAppTitle(),
                                  NPSDialogButtonFlags.Yes_No_Cancel, NPSDialogButtonFlags.Yes, NPSDialogIcon.Question, Nothing, False, False, vbNullString, vbNullString,
                                  "&Save", "Do&n't Save", "&Cancel", , , , , , Owner)
        Else
            Return DialogResult.No
        End If
    End Function

    ''' <summary>
    ''' If the option is on, takes the incoming selection rectangle and snaps it to a gridline on the image (currently not implemented)
    ''' </summary>
    ''' <param name="X">X co-ordinate of incoming rectangle</param>
    ''' <param name="Y">Y co-ordinate of incoming rectangle</param>
    ''' <returns>The snapped X and Y co-ordinates</returns>
    Public Function AdjustRectPoints(X As Single, Y As Single)
        Dim NewPoint As New Point

        NewPoint.X = X
        NewPoint.Y = Y

        Return False

    End Function

    'Placeholder in Window menu for multi-window
    Public Function GetPlaceholderMenuItem(Optional Text As String = "(Empty)", Optional ShadeBackground As Boolean = False) As ToolStripMenuItem
        GetPlaceholderMenuItem = New ToolStripMenuItem With {
            .Text = Text
        }

        If ShadeBackground = True Then
            GetPlaceholderMenuItem.BackColor = BlendColors(SkinColorTable.MenuText, SkinColorTable.ToolStripDropDownBackground, 20)
        End If

        GetPlaceholderMenuItem.Enabled = False  'Don't allow the user to click it!
    End Function

    'Shows the Brush Editor
    Public Sub LaunchBrushEditor(Optional owner As IWin32Window = Nothing, Optional ByRef bm As Bitmap = Nothing)
        ' With no bitmap the editor opens modeless and without an owner; passing a bitmap opens it
        ' modally over owner.
        If bm Is Nothing Then
            frmBrushEditorBasic.Show()
        Else
            frmBrushEditorBasic.ShowDialog(bm, owner)
        End If
    End Sub

    Public Function DrawingToolHasCursor(Tool As String) As Boolean
        Return False
    End Function

    Private NewImageCount As Integer = 0

    Public Function GetNewImageCount() As Integer
        ' Never reset in this module, so numbers keep rising for the session: the first call
        ' returns 1, the next 2, and so on.
        NewImageCount += 1
        Return NewImageCount
    End Function

    Public Enum NPSDragDropAction
        None
        OpenInCurrentWindow
        OpenInNewWindow
        CreateSelection
        CreateLayer
    End Enum

    'Freehand brush style ("drawing mode")
    Public Enum NPSBrushShape
        ''' <summary>
        ''' Numbering starts at 1, so a zero value, such as an unset variable, matches no shape.
        ''' </summary>
        FilledSquare = 1
        FilledCircle = 2
        HollowSquare = 3
        HollowCircle = 4
        StraightCross = 5
        DiagonalCross = 6
        CaligraphyNE = 7
        CaligraphyNW = 8
        HorizontalLine = 9
        VerticalLine = 10
    End Enum

    'Soft airbrush mode
    Public Enum NPSAirbrushShape
        ''' <summary>
        ''' Also 1-based; 0 is not a valid airbrush shape.
        ''' </summary>
        SquareNoise = 1
        RoundNoise = 2
        SquareSmooth = 3
        RoundSmooth = 4
    End Enum

    'Freehand brush outline shape (for the cursor)
    Public Enum NPSBrushOutlineShape
        Empty = 0   'No Outline
        Round = 1
        Square = 2
        Custom = 255
    End Enum

    'Options for moving objects in the viewport
    Public Enum NPSObjectMoveType
        Left
        Right
        Top
        Bottom
        Center
        CenterHorizontal
        CenterVertical
        OriginCanvas
        OriginLayer
        OriginViewport
    End Enum

    ''' <summary>
    ''' Fill styles for shapes
    ''' </summary>
    Public Enum NPSFillStyle
        ''' <summary>
        ''' Also 1-based; 0 is not a valid fill style.
        ''' </summary>
        BorderOnly = 1
        BorderFill = 2
        FillOnly = 3
    End Enum

    ''' <summary>
    ''' Hatch style of shape fills: None (-1) is a solid fill, the rest are the HatchStyle values.
    ''' </summary>
    Public Enum NPSPaintHatchStyle
        None = -1
    End Enum

    Public Enum NPSPaintCursor
        [Default] = 0
        Cross
        Drag
        HandFlat
        HandDrag
        Zoom
        Unavailable
        Move
        Custom = 255
    End Enum

End Module
