Imports System.Drawing
Imports Xunit
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>Rules of the tools: fill tolerance and bounds, line widths, undo after the canvas tools.</summary>
Public Class ToolRuleTests

    <Fact>
    Public Sub Fill_ToleranceDecidesHowFarItSpreads()
        ' The left half is grey 100 and the right half grey 110, so each channel differs by 10
        ' across column 5. A click at (1,1) fills with the colour the assertions expect to be
        ' black.
        Using c = NewCanvas(10, 4)
            Paint(c, New Rectangle(0, 0, 5, 4), Color.FromArgb(255, 100, 100, 100))
            Paint(c, New Rectangle(5, 0, 5, 4), Color.FromArgb(255, 110, 110, 110))
            UseTool(c, NPSDrawingTool.Fill)
            ' A tolerance of 5 is below the difference of 10, so the fill stays in columns 0 to 4
            ' and (5,0) keeps grey 110.
            c.BucketFillTolerance = 5
            Mouse(c, "Down", 1, 1) : Mouse(c, "Up", 1, 1)
            Assert.Equal(Argb(Color.Black), Px(c, 4, 3))
            Assert.Equal(Argb(Color.FromArgb(255, 110, 110, 110)), Px(c, 5, 0))
            ' Undo restores both greys, so the second fill compares grey 110 against grey 100
            ' again and not against the black of the first fill.
            c.Undo()
            Assert.Equal(Argb(Color.FromArgb(255, 100, 100, 100)), Px(c, 4, 3))
            ' With tolerance 10 the difference of exactly 10 still counts as a match, so the fill
            ' crosses into the right half and reaches the last column, 9.
            c.BucketFillTolerance = 10
            Mouse(c, "Down", 1, 1) : Mouse(c, "Up", 1, 1)
            Assert.Equal(Argb(Color.Black), Px(c, 9, 3))
        End Using
    End Sub

    <Fact>
    Public Sub Fill_StopsAtABorderAndOutsideTheLayer()
        Using c = NewCanvas(10, 4)
            ' A one-pixel blue column at x = 5 splits the canvas. With tolerance 0 the fill cannot
            ' cross it, so (6,0) keeps the white the canvas started with.
            Paint(c, New Rectangle(5, 0, 1, 4), Color.Blue)
            UseTool(c, NPSDrawingTool.Fill)
            c.BucketFillTolerance = 0
            Mouse(c, "Down", 1, 1) : Mouse(c, "Up", 1, 1)
            Assert.Equal(Argb(Color.Black), Px(c, 4, 0))
            Assert.Equal(Argb(Color.White), Px(c, 6, 0))
            ' The handler is attached after the first fill, so only the click outside the layer is
            ' counted.
            Dim errors As Integer = 0
            AddHandler c.PaintError, Sub(s, e) errors += 1
            ' x = 30 lies beyond the 10-pixel width; the click raises PaintError exactly once and
            ' paints nothing.
            Mouse(c, "Down", 30, 1) : Mouse(c, "Up", 30, 1)
            Assert.Equal(1, errors)
        End Using
    End Sub

    <Fact>
    Public Sub LineWidth_NeverBelowOneAndWidensThePencil()
        Using c = NewCanvas(20, 12)
            ' Setting 0 reads back as 1, so the width has a floor of 1.
            c.LineWidth = 0
            Assert.Equal(1, c.LineWidth)
            c.LineWidth = 5
            UseTool(c, NPSDrawingTool.Pencil, New DrawingTools.Pencil())
            ' A horizontal stroke along row 6 from x = 2 to x = 16; column 9 lies well inside it.
            Drag(c, 2, 6, 16, 6)
            ' Width 5 centred on row 6 covers rows 4 to 8.
            Assert.Equal(Argb(Color.Black), Px(c, 9, 4))
            Assert.Equal(Argb(Color.Black), Px(c, 9, 8))
            ' Row 1 lies outside rows 4 to 8, so it stays white.
            Assert.Equal(Argb(Color.White), Px(c, 9, 1))
        End Using
    End Sub

    <Fact>
    Public Sub LineWidth_AKeyAfterAClickBesideTheTextEditsTheText()
        Using f As New Form(), lw As New DrawingToolsControls.LineWidth()
            f.Controls.Add(lw) : f.Show() : lw.DrawWidth = 1 : Application.DoEvents()
            Dim cbo = lw.cboDrawWidth.ComboBox
            ' Reads the combo box's inner TextBox through its private field "textbox_ctrl", so
            ' clicks can go straight to it.
            Dim tb = DirectCast(GetType(ComboBox).GetField("textbox_ctrl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(cbo), TextBox)
            ' Calls the control's protected WndProc through reflection with a message built from
            ' msg, wParam and lParam, so the message reaches the control without passing through
            ' the message queue.
            Dim Send = Sub(c As Control, Msg As Integer, W As Integer, L As Integer) c.GetType().GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {Message.Create(c.Handle, Msg, New IntPtr(W), New IntPtr(L))})
            ' Mono's text box puts the caret one past the end on a click just right of the last
            ' character. Every other click lands far off, so that no two make a double click.
            For x = 0 To 2 * tb.Width - 1
                ' Even steps sweep left to right (x \ 2); odd steps jump half a width away and
                ' wrap. With a width of 40: x = 0 → 0, 1 → 20, 2 → 1, 3 → 21.
                Dim cx As Integer = If(x Mod 2 = 0, x \ 2, (x \ 2 + tb.Width \ 2) Mod tb.Width)
                ' Sends a left-button down (wParam 1, the left button held) and then a left-button
                ' up. lParam packs y, the middle row, in the high word and cx in the low word.
                Send(tb, &H201, 1, (tb.Height \ 2) << 16 Or cx) : Send(tb, &H202, 0, (tb.Height \ 2) << 16 Or cx)
                ' The sweep stops at the first click that leaves the caret past the end of the
                ' text.
                If tb.SelectionStart > tb.Text.Length Then Exit For
            Next
            ' The combo box hands its keys to the text box. Cleared, the box reads 1; the 5 follows.
            Send(cbo, &H100, Keys.End, 0) : Send(cbo, &H100, Keys.Back, 0)
            ' A key-down for D5 followed by the character message for "5", the pair a real key
            ' press produces.
            Send(cbo, &H100, Keys.D5, 0) : Send(cbo, &H102, AscW("5"), 0)
            Assert.Equal(15, lw.DrawWidth)
        End Using
    End Sub

    <Fact>
    Public Sub Script_BeginDrawDrawEndDrawDrawsAPolygonAndAFreeformSelection()
        ' The canvas is 20 by 20, so the Snap function below reads 400 pixels.
        Using tmr As New Windows.Forms.Timer With {.Interval = 50}, nps As New ExtensionsTests.RunningNPS(Width:=20, Height:=20)
            Dim c = nps.Form.Canvas, errors As Integer = 0
            ' A failed script command shows a message box: the timer closes and counts it.
            AddHandler tmr.Tick, Sub()
                                     ' ToArray copies the list first, so closing forms does not
                                     ' change the collection being enumerated.
                                     For Each f In Windows.Forms.Application.OpenForms.OfType(Of frmMessageBox)().ToArray()
                                         errors += 1 : f.Close()
                                     Next
                                 End Sub
            tmr.Start()
            ' Joins every pixel's ARGB, row by row, into one string, so two whole images compare
            ' with a single Assert.Equal.
            Dim Snap = Function() String.Join(",", From y In Enumerable.Range(0, 20) From x In Enumerable.Range(0, 20) Select nps.Pixel(x, y).ToArgb())
            ' begindraw, draw and enddraw stand for mouse down, move and up, tracing the square
            ' with corners 2 and 16.
            For Each line In {"settool polygon", "begindraw 2 2", "draw 16 2", "draw 16 16", "enddraw 2 16"}
                nps.Form.ExecAction(line)
            Next
            Dim byScript As String = Snap()
            ' Undo clears the scripted polygon, so the mouse draws onto the same starting image.
            c.Undo()
            ' The same polygon by mouse, which moves to the point where it is released.
            Mouse(c, "Down", 2, 2) : Mouse(c, "Move", 16, 2) : Mouse(c, "Move", 16, 16) : Mouse(c, "Move", 2, 16) : Mouse(c, "Up", 2, 16)
            ' Equal snapshots mean the script and the mouse produce identical pixels.
            Assert.Equal(Snap(), byScript)
            For Each line In {"settool freeformselect", "begindraw 2 2", "draw 12 2", "draw 12 10", "enddraw 2 10"}
                nps.Form.ExecAction(line)
            Next
            Assert.Equal(0, errors)
            ' The selection spans the points 2..12 by 2..10. The bounds end one past the largest
            ' point, so FromLTRB(2, 2, 13, 11).
            Assert.Equal(Rectangle.FromLTRB(2, 2, 13, 11), c.GetSelectionBounds())
        End Using
    End Sub

    <Fact>
    Public Sub Polygon_FillsTheClosedShape()
        Using c = NewCanvas(20, 20)
            ' FillOnly, so the interior is filled; the test expects red.
            c.FillStyle = NPSFillStyle.FillOnly
            UseTool(c, NPSDrawingTool.Polygon)
            Mouse(c, "Down", 2, 2) : Mouse(c, "Move", 16, 2) : Mouse(c, "Move", 16, 16) : Mouse(c, "Move", 2, 16) : Mouse(c, "Up", 2, 16)
            Assert.Equal(Argb(Color.Red), Px(c, 9, 9))
            ' (18,18) lies outside the square from 2 to 16.
            Assert.Equal(Argb(Color.White), Px(c, 18, 18))
            c.Undo()
            Assert.Equal(Argb(Color.White), Px(c, 9, 9))
        End Using
    End Sub

    <Fact>
    Public Sub Airbrush_IntensityTooLongForANumberIsHeldAt99()
        Using a As New DrawingToolsControls.Airbrush()
            ' The text is far beyond the range of Integer, yet it is held at 99 rather than
            ' failing.
            a.cboAirbrushIntensity.Text = "99999999999"
            Assert.Equal(99, a.AirbrushIntensity)
        End Using
    End Sub

    <Fact>
    Public Sub Fill_ToleranceClearedOrLettersReadsTheLastValidValue()
        Using f As New DrawingToolsControls.Fill()
            f.FloodFillTolerance = 32
            ' Empty text and non-numeric text both leave the last valid value, 32, in place.
            f.cboFillTolerance.Text = ""
            Assert.Equal(32, f.FloodFillTolerance)
            f.cboFillTolerance.Text = "ab"
            Assert.Equal(32, f.FloodFillTolerance)
        End Using
    End Sub
End Class
End Namespace
