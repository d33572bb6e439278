' Shows a colour palette as a grid of small Label swatches inside pnlPalette, loads it from and
' saves it to a sectioned text file, and lets the user pick, edit, reorder and delete swatches.
' LoadSwatches parses the file into CurrentPaletteInfo and calls AddSwatch for each colour line.
' AddSwatch builds a label, wires its mouse and paint handlers and resizes the panel through
' UpdateSwatchScrollbar. Outside EditMode a press raises ColorChanged; in EditMode press, move and
' release form a drag that reorders child indexes, and the host's answer to QuerySwatchDelete can
' remove the swatch. Tile sizes are kept unscaled and multiplied by FormScaleFactor wherever a
' label or grid line is sized.
Imports System.ComponentModel

Public Class NPSSwatchPalette
    ''' <summary>
    ''' Holds the name, file name, column count and unscaled tile size of the shown palette. Label
    ''' sizes, grid lines, drag clamping and scroll steps are all derived from it.
    ''' </summary>
    Public CurrentPaletteInfo As NPSPaletteInfo
    ''' <summary>
    ''' Display scale. Unscaled tile sizes are multiplied by it when labels and grid lines are
    ''' sized, while the Columns rule divides the pixel pitch by its width.
    ''' </summary>
    Public FormScaleFactor As New SizeF(1.0F, 1.0F)

    ''' <summary>
    ''' Drag state. PaletteIsDown is set on an edit-mode left press, and PaletteIsDrag only once the
    ''' pointer has moved more than 4 pixels from the press point in PaletteRelX and PaletteRelY.
    ''' </summary>
    Dim PaletteIsDown As Boolean
    Dim PaletteIsDrag As Boolean
    Dim PaletteCurControl As Control
    Dim PaletteDelta As Integer
    Dim PaletteRelX As Integer
    Dim PaletteRelY As Integer
    ''' <summary>
    ''' Built from the cursor resource on the first edit-mode press and reused afterwards.
    ''' </summary>
    Dim DragCursor As Cursor

    ''' <summary>
    ''' Recomputed on every drag move from the host's QuerySwatchDelete answer. If it is True at
    ''' release, the dragged swatch is removed.
    ''' </summary>
    Dim PaletteDeleteMode As Boolean
    ''' <summary>
    ''' Set True by adding, editing, moving or deleting a swatch, and cleared by LoadSwatches,
    ''' NewPalette and SaveCurrentPalette. Only this class can set it.
    ''' </summary>
    Public Property CurPaletteModified
        Get
            Return _CurPaletteModified
        End Get
        Private Set(ByVal AValue)
            _CurPaletteModified = AValue
        End Set
    End Property

    Dim _CurPaletteModified As Boolean

    ''' <summary>
    ''' Setting it refreshes pnlPalette and its swatches, so each swatch is repainted through
    ''' Quantize with the new mode.
    ''' </summary>
    Public Property ColorMode() As NPSColorMode
        Get
            Return _ColorMode
        End Get
        Set(ByVal AValue As NPSColorMode)
            _ColorMode = AValue
            pnlPalette.Refresh()
        End Set
    End Property

    Dim _ColorMode As NPSColorMode
    ''' <summary>
    ''' Passed with ColorMode to Quantize whenever a swatch is painted.
    ''' </summary>
    Public Property PaletteQuantizer As PaletteQuantizer

    ''' <summary>
    ''' Chooses between picking a colour on press and dragging swatches to reorder or delete them.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            Return _EditMode
        End Get
        Set(ByVal AValue As Boolean)
            _EditMode = AValue
        End Set
    End Property

    Dim _EditMode As Boolean

    Public Event ColorChanged(ByVal sender As Object, ByVal e As ColorChangeEventArgs)

    Public Event BeginSwatchDrag(ByVal sender As Object, ByVal e As EventArgs)

    Public Event EndSwatchDrag(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Raised on every drag move with the pointer position and whether it lies outside the view.
    ''' The handler sets Delete to request removal.
    ''' </summary>
    Public Event QuerySwatchDelete(ByVal sender As Object, ByVal e As ColorSwatchQueryDeleteArgs)

    ''' <summary>
    ''' Reads the file line by line. Lines starting with ';' and blank lines are skipped, and a
    ''' bracketed line selects the section. Keys in [NPS Palette] fill CurrentPaletteInfo, and
    ''' colour lines become swatches. Each line has its own Try, so one bad line is reported and
    ''' loading goes on with the next.
    ''' </summary>
    Public Sub LoadSwatches(ByVal FileName As String)
        Dim InputFile As System.IO.StreamReader
        Dim NextLine As String = ""
        Dim CurColor As String = ""
        Dim CurName As String = ""
        Dim CurLine As Integer = 0
        Dim ItemWidth As Integer = 16
        Dim ItemHeight As Integer = 16
        Dim UseBorder As Boolean = True
        ' Caps the panel at the view width so swatches wrap into rows of that width.
        pnlPalette.MaximumSize = _
            New Size(pnlSwatchBack.Width, Integer.MaxValue)

        ' Every exit from here calls EndUpdate, including the early exit on an open failure, so
        ' suspend and resume stay paired.
        Me.BeginUpdate()

        Dim CurSection As String = ""
        Dim PaletteFileVersion As String = ""


        ' UpdateSwatchScrollbar sizes the panel to fit the new set of swatches (Mono sizes an
        ' AutoSize panel to one row).
        pnlPalette.Controls.Clear()
        pnlPalette.Width = pnlPalette.MaximumSize.Width
        pnlPalette.Height = 0
        pnlPalette.AutoSize = False

        ' An empty FileName only clears the swatches and the modified flag and leaves
        ' CurrentPaletteInfo unchanged.
        If FileName <> "" Then
            Try
                InputFile = System.IO.File.OpenText(GetUserFilePath("Colors", FileName, True, False, False))
            Catch ex As Exception
                DebMsg("The following error occurred while loading the color palette: " & ex.Message, NPSDebugMessageType.Error)
                CurPaletteModified = False
                Me.EndUpdate()
                Exit Sub
            End Try

            NextLine = ""
            CurColor = ""
            CurName = ""
            CurLine = 0
            ItemWidth = 16
            ItemHeight = 16
            UseBorder = True

            CurrentPaletteInfo = New NPSPaletteInfo
            CurrentPaletteInfo.Name = System.IO.Path.GetFileNameWithoutExtension(FileName)
            CurrentPaletteInfo.FileName = FileName
            CurrentPaletteInfo.LastColumn = 0
            CurrentPaletteInfo.LastRow = 0
            ' Defaults apply when the file has no Columns or TileHeight key: 6 per row and
            ' 16-pixel items, giving 14 by 14 tiles because tiles are the item size minus 2.
            CurrentPaletteInfo.ItemsPerRow = 6
            CurrentPaletteInfo.TileWidth = ItemWidth - 2
            CurrentPaletteInfo.TileHeight = ItemHeight - 2
            CurrentPaletteInfo.UseBorder = UseBorder
            CurrentPaletteInfo.Expand = False

            CurSection = ""
            PaletteFileVersion = ""

            Do While InputFile.Peek <> -1
                CurLine += 1
                Try
                    NextLine = InputFile.ReadLine

                    If Strings.Left(NextLine, 1) = ";" Then
                        Continue Do
                    End If

                    If NextLine = "" Then
                        Continue Do
                    End If


                    If Strings.Left(NextLine, 1) = "[" And _
                        Strings.Right(NextLine, 1) = "]" Then
                        ' For example, "[Colors]" becomes "colors". A line counts as a header only
                        ' when it both starts with '[' and ends with ']'.
                        CurSection = Trim(LCase(Mid(NextLine, 2,
                            Len(NextLine) - 2)))
                        Continue Do
                    End If

                    If CurSection = "nps palette" Then
                        ' Only the part before the first '.' is kept, so "FileVersion=2.0" stores
                        ' "2", which selects the name=value colour format below.
                        If Trim(LCase(mdlStrings.UpUntil(NextLine, "=", 0)
                                                 )) = "fileversion" Then
                            PaletteFileVersion = Trim(mdlStrings.UpUntil(mdlStrings.UpAfter(NextLine, "="), ".", 0))
                            CurrentPaletteInfo.Version = PaletteFileVersion

                        End If
                        ' Unlike the fileversion test, this key and the next three are lowercased
                        ' but not trimmed, so they match only with no space before '='.
                        If LCase(mdlStrings.UpUntil(NextLine, "=", 0)
                         ) = "columns" Then
                            ' Val gives 0 for text that is not a number, and 0 falls back to 6
                            ' columns.
                            Dim cols As Integer = Val(Trim(mdlStrings.UpAfter(NextLine, "=")))
                            If cols = 0 Then
                                cols = 6
                            End If
                            ' For a 94-pixel view and 6 columns: floor(15.67) + 1 = 16, so at
                            ' scale 1 the tiles are 14 by 14. Only the width is divided by the
                            ' scale.
                            ItemWidth = Math.Floor(pnlSwatchBack.ClientSize.Width / cols) + 1
                            ItemHeight = ItemWidth

                            ItemWidth = Math.Floor(ItemWidth / FormScaleFactor.Width) - 0

                            CurrentPaletteInfo.TileWidth = ItemWidth - 2

                            CurrentPaletteInfo.TileHeight = ItemHeight - 2
                            CurrentPaletteInfo.ItemsPerRow = cols

                        End If
                        If LCase(mdlStrings.UpUntil(NextLine, "=", 0)
                         ) = "tileheight" Then
                            ' Overrides the height taken from Columns when it follows that key, as
                            ' it does in saved files. Load subtracts 2 here and SaveCurrentPalette
                            ' adds 2 back, so the value survives a round trip.
                            ItemHeight = Val(Trim(mdlStrings.UpAfter(NextLine, "=")))
                            CurrentPaletteInfo.TileHeight = ItemHeight - 2
                        End If
                        If LCase(mdlStrings.UpUntil(NextLine, "=", 0)
                        ) = "border" Then
                            ' The text is converted to Boolean, so "True" and "False" work. Text
                            ' that cannot be converted throws, and that line is caught and
                            ' reported.
                            UseBorder = mdlStrings.UpAfter(NextLine, "=")
                            CurrentPaletteInfo.UseBorder = UseBorder
                        End If
                        If LCase(mdlStrings.UpUntil(NextLine, "=", 0)
                        ) = "description" Then
                            CurrentPaletteInfo.Description = Trim(mdlStrings.UpAfter(NextLine, "="))

                        End If
                        Continue Do
                    End If

                    ' Colour lines are taken from [Colors], or from lines before any header as
                    ' long as no FileVersion line has been seen.
                    If CurSection = "colors" Or (CurSection = "" And PaletteFileVersion = "") Then

                        If PaletteFileVersion = "2" Then
                            ' In version 2 a line reads colour=name. With no name, the colour text
                            ' doubles as the name.
                            CurColor = Trim(mdlStrings.UpUntil(NextLine, "=", 0))
                            CurName = Trim(mdlStrings.UpAfter(NextLine, "="))

                            If CurName = "" Then
                                CurName = CurColor
                            End If


                        Else
                            ' In the older format the colour runs up to the first space and the
                            ' rest is the name, so "a b c" gives colour "a" and name "b c".
                            CurColor = mdlStrings.UpUntil(NextLine, " ", 0)

                            CurName = Strings.Right(NextLine, Len(NextLine) - Len(CurColor) _
                            - 1)

                        End If

                    Else
                        Continue Do
                    End If

                    ' The result is discarded because AddSwatch resolves the text again. If
                    ' ResolveColor throws, the line goes to the Catch below and no swatch is
                    ' added.
                    ResolveColor(CurColor)

                    AddSwatch(CurColor, CurName)

                Catch ex As Exception
                    DebMsg("Error while adding swatch: " & ex.Message, NPSDebugMessageType.Error)
                    ' Both the log entry and the dialog are produced for each failing line, and
                    ' the loop then continues.
                    MsgBoxEx("", "error happen", ex.Message, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.None, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                End Try
            Loop

            InputFile.Close()
        End If

        ' Cleared here because each AddSwatch call set it True.
        CurPaletteModified = False
        Me.EndUpdate()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Calls must be paired with EndUpdate around bulk changes to pnlPalette's children.
    ''' </summary>
    Public Sub BeginUpdate()
        SuspendLayoutProperly(pnlPalette.Handle)
    End Sub

    ''' <summary>
    ''' Resumes layout, then fits the panel height and scrollbar to the new swatch count and
    ''' repaints the view.
    ''' </summary>
    Public Sub EndUpdate()
        ResumeLayoutProperly(pnlPalette.Handle)
        Me.UpdateSwatchScrollbar()
        pnlSwatchBack.Refresh()
    End Sub

    ''' <summary>
    ''' The label's Tag keeps the colour text exactly as given and its tooltip keeps the name.
    ''' SaveCurrentPalette writes both back, so child order is both the display order and the saved
    ''' order.
    ''' </summary>
    Public Sub AddSwatch(ByVal col As String, Optional ByVal Name As String = "")
        Dim c As Color
        Dim NewSwatch As Label

        c = ResolveColor(col)


        NewSwatch = New Label
        ' Tile sizes are scaled and rounded up. For example, a 14-pixel tile at scale 1.25 gives
        ' ceil(17.5) = 18 pixels.
        NewSwatch.Width = Math.Ceiling(CurrentPaletteInfo.TileWidth * FormScaleFactor.Width)
        NewSwatch.Height = Math.Ceiling(CurrentPaletteInfo.TileHeight * FormScaleFactor.Height)
        ' The 1-pixel left and top margin leaves the gaps where pnlPalette_Paint draws grid lines.
        NewSwatch.Margin = New Padding(1, 1, 0, 0)
        NewSwatch.Text = ""
        SwatchToolTip.SetToolTip(NewSwatch, Name)
        NewSwatch.Tag = col

        NewSwatch.BackColor = c

        AddHandler NewSwatch.MouseDown, AddressOf swatch_MouseDown
        AddHandler NewSwatch.MouseMove, AddressOf swatch_MouseMove
        AddHandler NewSwatch.MouseUp, AddressOf swatch_MouseUp
        AddHandler NewSwatch.Click, AddressOf swatch_Click
        AddHandler NewSwatch.DoubleClick, AddressOf swatch_DoubleClick
        AddHandler NewSwatch.Paint, AddressOf swatch_Paint

        pnlPalette.Controls.Add(NewSwatch)

        CurPaletteModified = True
        ' Each call resizes the panel and scrollbar, which is why LoadSwatches wraps its calls in
        ' BeginUpdate and EndUpdate.
        UpdateSwatchScrollbar()
        pnlPalette.Refresh()



    End Sub


    Private Sub swatch_Click(sender As Object, e As MouseEventArgs)

    End Sub


    ''' <summary>
    ''' Opens the entry dialog with the swatch's colour text, name and palette info. On OK the
    ''' colour, Tag and tooltip are replaced together so display and save stay consistent.
    ''' </summary>
    Private Sub swatch_DoubleClick(sender As Object, e As MouseEventArgs)
        Dim c As Control = sender
        Dim ns As frmPaletteNewSwatch
        Dim R As NPSSwatchInfo
        ns = New frmPaletteNewSwatch()
        ns.Text = "Edit Palette Entry"
        R = ns.ShowDialog(c.Tag, SwatchToolTip.GetToolTip(c), CurrentPaletteInfo, Me)

        If R.DialogResult = DialogResult.OK Then
            c.BackColor = ResolveColor(R.Color)
            c.Tag = R.Color
            SwatchToolTip.SetToolTip(c, R.Name)
            CurPaletteModified = True
        End If


    End Sub

    ''' <summary>
    ''' In EditMode only a left press starts a possible drag; the swatch is not moved until
    ''' swatch_MouseMove sees enough travel. Outside EditMode any button raises ColorChanged at
    ''' once, with a flag for the right button and one for the Ctrl key.
    ''' </summary>
    Private Sub swatch_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If EditMode Then
            If e.Button = MouseButtons.Left Then
                PaletteIsDown = True
                PaletteIsDrag = False
                PaletteCurControl = sender
                PaletteDelta = 0
                PaletteRelX = e.X
                PaletteRelY = e.Y
                PaletteDeleteMode = False

                If DragCursor Is Nothing Then
                    Using ms As New System.IO.MemoryStream(My.Resources.cursor_drag)
                        DragCursor = New Cursor(ms)
                    End Using
                End If
                Cursor.Current = DragCursor
                RaiseEvent BeginSwatchDrag(Me, New EventArgs)
            End If
        Else
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CType(sender, Control).BackColor, e.Button = MouseButtons.Right, False, (Control.ModifierKeys And Keys.Control) = Keys.Control))
        End If

    End Sub

    ''' <summary>
    ''' Works only while the left button is held. It first turns a press into a drag after more than
    ''' 4 pixels of travel, then on each move asks the host about deletion and moves the dragged
    ''' swatch to the slot under the pointer.
    ''' </summary>
    Private Sub swatch_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim s As Control

        If e.Button = MouseButtons.Left Then

            If PaletteIsDown = True And PaletteIsDrag = False Then
                PaletteDelta = Distance(New Point(e.X, e.Y), _
                                        New Point(PaletteRelX, PaletteRelY))

                ' The 4-pixel threshold keeps a slightly shaky click from reordering swatches.
                If PaletteDelta > 4 Then
                    PaletteIsDrag = True

                    pnlPalette.SuspendLayout()

                    For Each s In pnlPalette.Controls
                    Next

                    pnlPalette.ResumeLayout()

                    pnlPalette.Refresh()
                End If

            End If


            If PaletteIsDrag Then

                Try
                    ' Converts the pointer to the view's coordinates. Adding pnlPalette.Top, which
                    ' is negative when scrolled, undoes the scroll: a swatch at Top 60 with e.Y 5
                    ' and panel Top -30 gives Y 35.
                    Dim Dest As New Point(CType(sender, Control).Left + e.X, CType(sender, Control).Top + e.Y + pnlPalette.Top)

                    Dim IsOutSide As Boolean = Dest.X < 0 Or Dest.Y < 0 Or Dest.X > Me.SwatchBackBorder.ClientSize.Width Or Dest.Y > Me.SwatchBackBorder.ClientRectangle.Height

                    ' Reset first so delete mode is on only when the handler sets it.
                    PaletteDeleteMode = False

                    Dim args As New ColorSwatchQueryDeleteArgs(Dest, IsOutSide, Me.PaletteDeleteMode)
                    RaiseEvent QuerySwatchDelete(Me, args)
                    Me.PaletteDeleteMode = args.Delete

                    ' Outside the view with delete requested, the swatch is hidden as a preview of
                    ' removal. Inside the view it is always shown and delete mode is cleared
                    ' whatever the host answered.
                    If IsOutSide Then
                        If PaletteDeleteMode Then
                            CType(sender, Control).Visible = False

                        Else
                            CType(sender, Control).Visible = True

                        End If
                    Else
                        PaletteDeleteMode = False
                        CType(sender, Control).Visible = True

                    End If


                    ' The hit test below works in panel coordinates.
                    Dest.Y -= pnlPalette.Top

                    ' Clamps the point into the occupied grid so GetChildAtPoint lands on a
                    ' swatch. With 6 per row, 14-pixel tiles and 13 swatches, X is capped at 83
                    ' and Y at 3 × 14 - 1 = 41.
                    If Dest.X < 1 Then
                        Dest.X = 1
                    End If

                    If Dest.Y < 1 Then
                        Dest.Y = 1
                    End If

                    If Dest.X > (CurrentPaletteInfo.TileWidth * CurrentPaletteInfo.ItemsPerRow) - 1 Then
                        Dest.X = (CurrentPaletteInfo.TileWidth * CurrentPaletteInfo.ItemsPerRow) - 1
                    End If

                    If Dest.Y > Math.Ceiling(pnlPalette.Controls.Count / CurrentPaletteInfo.ItemsPerRow) * CurrentPaletteInfo.TileHeight - 1 Then
                        Dest.Y = Math.Ceiling(pnlPalette.Controls.Count / CurrentPaletteInfo.ItemsPerRow) * CurrentPaletteInfo.TileHeight - 1
                    End If

                    ' Takes the index of the swatch under the point, so the dragged label moves
                    ' into that slot and later swatches shift. Any exception here is swallowed and
                    ' that move leaves the order unchanged.
                    pnlPalette.Controls.SetChildIndex(sender, pnlPalette.Controls.GetChildIndex(pnlPalette.GetChildAtPoint(Dest)))

                    CurPaletteModified = True
                    pnlPalette.Refresh()

                Catch ex As Exception

                End Try


            End If

        End If

    End Sub


    ''' <summary>
    ''' Acts only on an edit-mode left release. It finishes a drag, deleting the swatch if delete
    ''' mode is set, or else treats the press as a pick.
    ''' </summary>
    Private Sub swatch_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim s As Control


        If EditMode AndAlso e.Button = MouseButtons.Left Then

            PaletteIsDown = False

            If PaletteIsDrag = True Then

                If PaletteDeleteMode Then
                    ' The label is removed from the panel, its tooltip is cleared and the label is
                    ' disposed, then the panel is resized for the smaller count.
                    pnlPalette.Controls.Remove(sender)
                    SwatchToolTip.SetToolTip(CType(sender, Control), Nothing)
                    CType(sender, Control).Dispose()
                    CurPaletteModified = True
                    UpdateSwatchScrollbar()
                End If

                pnlPalette.SuspendLayout()

                For Each s In pnlPalette.Controls
                Next

                pnlPalette.ResumeLayout()
                PaletteIsDrag = False


            Else
                ' A press and release without a drag picks the colour. The right-button flag is
                ' False here because only left releases reach this branch.
                RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CType(sender, Control).BackColor, e.Button = MouseButtons.Right, False, (Control.ModifierKeys And Keys.Control) = Keys.Control))
            End If

            pnlPalette.Refresh()

            PaletteDeleteMode = False
            PaletteCurControl = Nothing
            Me.Cursor = Nothing
            ' Raised after every edit-mode left release, matching the BeginSwatchDrag raised on
            ' every edit-mode left press, even when no drag took place.
            RaiseEvent EndSwatchDrag(Me, New EventArgs)

        End If

    End Sub
    Private Sub lblSwatch_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim s As Label = sender
    End Sub

    ''' <summary>
    ''' A swatch is painted as the transparency pattern with the quantized colour over it, so alpha
    ''' in the colour lets the pattern show through. During a drag it is instead inset by 2 pixels
    ''' with a black outline, so a 14 by 14 tile draws an 11 by 11 square at (2, 2).
    ''' </summary>
    Private Sub swatch_Paint(sender As Object, e As PaintEventArgs)
        Dim sw As Control = sender

        If PaletteIsDrag Then
            Dim p As New Pen(System.Drawing.Color.Black)
            Dim r As New Rectangle(2, 2, sw.ClientRectangle.Width - 3, sw.ClientRectangle.Height - 3)

            e.Graphics.Clear(SkinColorTable.WindowBase)

            Using Back As Bitmap = My.Resources.transparency_back, NewBrush As New TextureBrush(Back)
                e.Graphics.FillRectangle(NewBrush, r)
            End Using

            Using SolidColor As New SolidBrush(Quantize(sw.BackColor, ColorMode, True, PaletteQuantizer))
                e.Graphics.FillRectangle(SolidColor, r)
            End Using

            e.Graphics.DrawRectangle(p, r)
            p.Dispose()
        Else
            Using Back As Bitmap = My.Resources.transparency_back, NewBrush As New TextureBrush(Back)
                e.Graphics.FillRectangle(NewBrush, sw.ClientRectangle)
            End Using

            Using SolidColor As New SolidBrush(Quantize(sw.BackColor, ColorMode, True, PaletteQuantizer))
                e.Graphics.FillRectangle(SolidColor, sw.ClientRectangle)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Draws black grid lines in the 1-pixel gaps between swatches and is skipped during a drag,
    ''' when each swatch draws its own outline. The pen width is the scale rounded up.
    ''' </summary>
    Private Sub pnlPalette_Paint(sender As Object, e As PaintEventArgs) Handles pnlPalette.Paint
        If PaletteIsDrag Then
            Return
        End If

        Dim p As New Pen(System.Drawing.Color.Black, Math.Ceiling(FormScaleFactor.Width))
        Dim ItemWidth As Integer = Math.Ceiling(CurrentPaletteInfo.TileWidth * FormScaleFactor.Width)
        Dim ItemHeight As Integer = Math.Ceiling(CurrentPaletteInfo.TileHeight * FormScaleFactor.Height)
        Dim HeightOffset As Integer = 1

        Try
            Dim ColCount As Integer
            Dim RowCount As Integer
            Dim lastCol As Integer

            ColCount = pnlPalette.Controls.Count
            RowCount = Math.Ceiling(ColCount / CurrentPaletteInfo.ItemsPerRow)

            lastCol = Math.Min(CurrentPaletteInfo.ItemsPerRow, ColCount)

            If ColCount > 0 Then
                ' Line i is the left edge of column i, at x = i × (ItemWidth + 1), and runs down
                ' to the bottom of the lowest swatch next to it.
                For i = 0 To lastCol
                    Dim ci As Integer = i + lastCol * (IIf(i <= ColCount Mod lastCol, Math.Ceiling(ColCount / lastCol), Math.Floor(ColCount / lastCol)) - 1)

                    If i = CurrentPaletteInfo.ItemsPerRow Then
                        ci -= 1

                    End If

                    If ci < 0 Then
                        ci = 0

                    End If

                    If ci > ColCount - 1 Then
                        ci = ColCount - 1
                    End If

                    Dim gb As Integer = pnlPalette.Controls.Item(ci).Top + pnlPalette.Controls.Item(ci).Height

                    e.Graphics.DrawLine(p, _
                                        i * (ItemWidth + 1), 0, _
                                        i * (ItemWidth + 1), gb)

                Next

                ' Line i lies under row i and runs to the right edge of that row's last swatch.
                ' For 13 swatches, row 3's index 17 clamps to 12, so the bottom line spans only
                ' the single swatch in that row.
                For i = 1 To RowCount
                    Dim ci As Integer

                    ci = (i + 0) * CurrentPaletteInfo.ItemsPerRow - 1

                    If ci < 0 Then
                        ci = 0
                    End If

                    If ci > ColCount - 1 Then
                        ci = ColCount - 1
                    End If

                    Dim gb As Integer = pnlPalette.Controls.Item(ci).Left + pnlPalette.Controls.Item(ci).Width


                    e.Graphics.DrawLine(p, _
                                        0, i * (ItemHeight + HeightOffset), _
                                        gb, i * (ItemHeight + HeightOffset))

                    ' The top border at y = 0 is drawn once, with the first row's length.
                    If i = 1 Then
                        e.Graphics.DrawLine(p, _
                            0, 0 * (ItemHeight + HeightOffset), _
                            gb, 0 * (ItemHeight + HeightOffset))

                    End If
                Next
            End If

        Catch ex As Exception

        End Try

        p.Dispose()
    End Sub


    ''' <summary>
    ''' Sets the panel height to its preferred height at its current width. When that exceeds the
    ''' view, the scrollbar steps one row of TileHeight + 1 pixels per unit.
    ''' </summary>
    Private Sub UpdateSwatchScrollbar()
        pnlPalette.Height = pnlPalette.GetPreferredSize(New Size(pnlPalette.Width, 0)).Height
        If pnlPalette.Height > Me.pnlSwatchBack.ClientRectangle.Height Then
            SwatchScroll.LargeChange = pnlSwatchBack.ClientRectangle.Height \ CurrentPaletteInfo.TileHeight
            SwatchScroll.Visible = True
            ' Chosen so the largest reachable value, Maximum - LargeChange + 1, equals the hidden
            ' row count. For a 150-pixel panel, a 100-pixel view and 14-pixel tiles: LargeChange =
            ' 7, hidden rows = ceil(50 / 15) = 4, Maximum = 10.
            SwatchScroll.Maximum = Math.Ceiling((pnlPalette.Height - pnlSwatchBack.ClientRectangle.Height) / (CurrentPaletteInfo.TileHeight + 1)) + SwatchScroll.LargeChange - 1
        Else
            pnlPalette.Top = 0
            SwatchScroll.Visible = False
        End If

    End Sub

    Private Sub SwatchScroll_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwatchScroll.ValueChanged
        ' Scrolls by moving the panel up one row pitch per unit, matching the step used in
        ' UpdateSwatchScrollbar.
        pnlPalette.Top = 0 - SwatchScroll.Value * (CurrentPaletteInfo.TileHeight + 1)
    End Sub

    ''' <summary>
    ''' Writes a version 2.0 file that LoadSwatches reads back with the name=value format. The file
    ''' and menu entry are registered only when the file did not exist before this save.
    ''' </summary>
    Public Sub SaveCurrentPalette()
        Dim AlreadyExists As Boolean
        ' Checked before the file is created below, since creating it would make the check always
        ' succeed.
        If My.Computer.FileSystem.FileExists(GetUserFilePath("Colors", CurrentPaletteInfo.FileName, True, False, False)) Then
            AlreadyExists = True
        End If

        System.IO.Directory.CreateDirectory(NPSDir("UserColors", False, False))

        Dim fs As System.IO.Stream = System.IO.File.Open(GetUserFilePath("Colors", CurrentPaletteInfo.FileName, False, False, False), System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Dim OutputFile As System.IO.StreamWriter = New System.IO.StreamWriter(fs)

        OutputFile.WriteLine("[NPS Palette]")
        OutputFile.WriteLine("FileVersion=2.0")
        OutputFile.WriteLine("Columns=" & CurrentPaletteInfo.ItemsPerRow)
        ' Adds back the 2 pixels LoadSwatches subtracted from TileHeight.
        OutputFile.WriteLine("TileHeight=" & CurrentPaletteInfo.TileHeight + 2)
        OutputFile.WriteLine("Border=" & CurrentPaletteInfo.UseBorder)
        OutputFile.WriteLine("Description=" & CurrentPaletteInfo.Description)
        OutputFile.WriteLine()
        OutputFile.WriteLine("[Colors]")
        For Each c As Control In pnlPalette.Controls
            ' A swatch with no name is written as its colour text alone, and loading then uses the
            ' colour text as its name.
            OutputFile.WriteLine(c.Tag & IIf(SwatchToolTip.GetToolTip(c) <> "", "=" & SwatchToolTip.GetToolTip(c), ""))

        Next

        If Not AlreadyExists Then

            Dim NewPalette As NPSColorPalette

            NewPalette = New NPSColorPalette
            NewPalette.Name = CurrentPaletteInfo.Name
            NewPalette.FileName = CurrentPaletteInfo.FileName
            NewPalette.Type = NPSColorPaletteType.Swatch

            NPSPalettes.Add(NewPalette)
        End If

        Dim PItem As ToolStripMenuItem
        PItem = New ToolStripMenuItem
        ' The count already includes a palette added just above.
        PItem.Name = "mnuColorPalette" & NPSPalettes.Count
        PItem.Tag = CurrentPaletteInfo.FileName
        PItem.Text = CurrentPaletteInfo.Name
        PItem.Font = New Font(PItem.Font, PItem.Font.Style)
        PItem.Visible = True

        If Not AlreadyExists Then
            ColorPalettesMenu.DropDownItems.Add(PItem)
            AddHandler PItem.Click, AddressOf SOGlobalColorPaletteClickHandler

            ' PItem is reused as the loop variable so that only the entry for this file is
            ' checked.
            For Each PItem In ColorPalettesMenu.DropDownItems
                If CurrentPaletteInfo.FileName = PItem.Tag Then
                    PItem.Checked = True
                Else
                    PItem.Checked = False
                End If

            Next

        End If

        OutputFile.Close()

        ' Records this file as the palette to show.
        NPSSettings.WriteSetting("Colors", "SwatchPalette", CurrentPaletteInfo.FileName)

        CurPaletteModified = False

    End Sub

    Public Sub NewPalette(ByVal pinf As NPSPaletteInfo)
        CurrentPaletteInfo = pinf
        ' TileWidth uses the same pitch rule as the Columns key, scale divide included. For
        ' example, 94 px and 6 columns at scale 1 give 15 + 1 - 2 = 14. TileHeight is taken from
        ' pinf as given.
        CurrentPaletteInfo.FileName = CurrentPaletteInfo.Name & ".npl"
        CurrentPaletteInfo.TileWidth = Math.Floor((Math.Floor(pnlSwatchBack.ClientSize.Width / CurrentPaletteInfo.ItemsPerRow) + 1) / FormScaleFactor.Width) - 2

        ' Clearing inside Begin and EndUpdate also shrinks the panel and hides the scrollbar.
        Me.BeginUpdate()

        pnlPalette.Controls.Clear()

        Me.EndUpdate()

        CurPaletteModified = False
    End Sub

    ''' <summary>
    ''' Recomputes TileWidth from the current view width with the same rule as NewPalette and
    ''' resizes every swatch, then fits the panel and scrollbar. TileHeight is kept.
    ''' </summary>
    Public Sub UpdateTileSizes()
        CurrentPaletteInfo.TileWidth = Math.Floor((Math.Floor(pnlSwatchBack.ClientSize.Width / CurrentPaletteInfo.ItemsPerRow) + 1) / FormScaleFactor.Width) - 2

        pnlPalette.SuspendLayout()

        For Each c As Control In pnlPalette.Controls
            c.Width = Math.Ceiling(CurrentPaletteInfo.TileWidth * FormScaleFactor.Width)
            c.Height = Math.Ceiling(CurrentPaletteInfo.TileHeight * FormScaleFactor.Height)

        Next

        pnlPalette.ResumeLayout()
        pnlPalette.PerformLayout()

        Me.UpdateSwatchScrollbar()
        pnlPalette.Refresh()
    End Sub

    Private Sub SwatchBackBorder_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles SwatchBackBorder.Paint

        Dim p As Pen

        If Me.DesignMode Then
            p = New Pen(SkinColorTable.PanelLogicalBorder)
        Else
            p = New Pen(SystemColors.ControlDark)
        End If
        p.Dispose()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Me.pnlPalette.Controls.Count()
        End Get
    End Property

    ''' <summary>
    ''' Index follows child order, which is display order after any drag.
    ''' </summary>
    Default Public ReadOnly Property Color(ByVal Index As Integer) As Color
        Get
            Return Me.pnlPalette.Controls(Index).BackColor
        End Get
    End Property

    Default Public ReadOnly Property Color(ByVal Row As Integer, ByVal Column As Integer) As Color
        Get
            ' Row-major: with 6 per row, row 2 and column 3 give index 15.
            Dim Index As Integer = Row * CurrentPaletteInfo.ItemsPerRow + Column

            Return Me.Color(Index)
        End Get
    End Property

    ''' <summary>
    ''' This override and the ones below keep the base behaviour and only hide the property from the
    ''' designer, the property grid and designer serialization.
    ''' </summary>
    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property AutoScroll() As Boolean
        Get
            Return MyBase.AutoScroll
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoScroll = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property AllowDrop() As Boolean
        Get
            Return MyBase.AllowDrop
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowDrop = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property AutoScrollOffset() As System.Drawing.Point
        Get
            Return MyBase.AutoScrollOffset
        End Get
        Set(ByVal value As System.Drawing.Point)
            MyBase.AutoScrollOffset = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property AutoValidate() As System.Windows.Forms.AutoValidate
        Get
            Return MyBase.AutoValidate
        End Get
        Set(ByVal value As System.Windows.Forms.AutoValidate)
            MyBase.AutoValidate = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get
        Set(ByVal value As System.Drawing.Image)
            MyBase.BackgroundImage = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return MyBase.BackgroundImageLayout
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            MyBase.BackgroundImageLayout = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Protected Overrides ReadOnly Property CanEnableIme() As Boolean
        Get
            Return MyBase.CanEnableIme
        End Get
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    <Browsable(False), EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.ForeColor = value
        End Set
    End Property

End Class
