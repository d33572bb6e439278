' Draws ToolStrip menus and buttons with filled rounded highlight rectangles and thin line-drawn
' arrows and check marks, replacing the professional renderer's default look. The constructor
' picks a black or white foreground pen from the drop-down background color, and that pen colors
' arrows, check marks and plain item text. Button, split-button and drop-down backgrounds choose
' fill and border colors from the item's state, then pass them to RenderElementBackground or
' directly to RenderRect. RenderRect fills and outlines a rounded rectangle whose radius and pen
' width scale with PaintFormScaleFactor.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Public Class NPSAcrylicRenderer
	Inherits ToolStripProfessionalRenderer
	Public Sub New(ColorTable As ProfessionalColorTable)
		MyBase.New(ColorTable)
		ForegroundPen = Pens.Red
		ForegroundPenDisabled = Pens.Red
		' The pen is black only when GetReadableTextColor returns exactly black for the drop-down
		' background; any other result gives white. Disabled items use a mid gray pen of width 1
		' whatever the background.
		If mdlColor.GetReadableTextColor(ColorTable.ToolStripDropDownBackground, -1) = Color.Black Then
			ForegroundPen = New Pen(Color.Black)
		Else
			ForegroundPen = New Pen(Color.White)
		End If
		ForegroundPenDisabled = New Pen(Color.FromArgb(128, 128, 128), 1)
	End Sub
	''' <summary>
	''' One pen instance serves arrows, check marks and the text color, so OnRenderArrow and
	''' OnRenderItemCheck each reassign its Width before drawing.
	''' </summary>
	Private ForegroundPen As Pen
	Private ForegroundPenDisabled As Pen
	Private Borderless As Boolean
	Protected Overrides Sub OnRenderArrow(e As System.Windows.Forms.ToolStripArrowRenderEventArgs)
		e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
		Dim scale As Single = PaintFormScaleFactor.Width
		Dim rc As New Rectangle(e.ArrowRectangle.Location, e.ArrowRectangle.Size)
		' Shrinks the arrow box, then makes its width 3/7 of its height. At scale 1 a 10x20 arrow
		' rectangle becomes 6x8, and the width becomes CInt(8*0.75/1.75) = 3.
		rc.Inflate(-2 * scale, -6 * scale)
		rc.Width = CInt(rc.Height * (0.75 / 1.75))
		' The right-pointing chevron is pinned 16 scaled pixels from the item's right edge, not at
		' the arrow rectangle's own X.
		rc.X = e.Item.Width - CInt(16 * scale)
		ForegroundPen.Width = Math.Max(1, scale)

		' Down arrows, including the one OnRenderSplitButtonBackground requests, are centered in
		' the arrow rectangle. At scale 1 the points are (cx-4, cy-3), (cx, cy+2) and (cx+5,
		' cy-3), giving a chevron 9 wide and 5 tall.
		If e.Direction = ArrowDirection.Down Then
			Dim ArrowCenter As New Point(e.ArrowRectangle.Left + e.ArrowRectangle.Width / 2, e.ArrowRectangle.Top + e.ArrowRectangle.Height / 2)
			Dim HalfArrowWidth As Integer = 4 * PaintFormScaleFactor.Width
			Dim HalfArrowHeight As Integer = 4 * PaintFormScaleFactor.Height
			e.Graphics.DrawLines(If(e.Item.Enabled, ForegroundPen, ForegroundPenDisabled), New Point() {New Point(ArrowCenter.X - HalfArrowWidth, ArrowCenter.Y - 3), New Point(ArrowCenter.X, ArrowCenter.Y + HalfArrowHeight - 2), New Point(ArrowCenter.X + HalfArrowWidth + 1, ArrowCenter.Y - 3)})
		Else
			' Every direction other than Down draws the same right-pointing chevron: the left top
			' of rc, the right middle and the left bottom.
			e.Graphics.DrawLines(If(e.Item.Enabled, ForegroundPen, ForegroundPenDisabled), New Point() {New Point(rc.Left, rc.Top), New Point(rc.Right, rc.Top + rc.Height / 2), New Point(rc.Left, rc.Top + rc.Height)})
		End If
	End Sub
	Protected Overrides Sub OnRenderItemCheck(e As ToolStripItemImageRenderEventArgs)
		e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
		' Sizes are measured against a 22 pixel image box, so a 22 pixel rectangle gives factor 1
		' and a 33 pixel one gives 1.5.
		Dim ScaleFactor As Single = e.ImageRectangle.Height / 22
		If e.Item.Image Is Nothing Then
			Dim b As New Rectangle(e.ImageRectangle.Location, e.ImageRectangle.Size)
			b.Inflate(-4 * ScaleFactor, -6 * ScaleFactor)
			' For a 22x22 box at factor 1 the inflate leaves 14x10, then the width becomes 14. The
			' tick runs from halfway up the left edge, down to a third of the way across the
			' bottom, then up to the top right corner.
			b.Width = b.Height * 1.4
			ForegroundPen.Width = ScaleFactor
			e.Graphics.DrawLines(If(e.Item.Enabled, ForegroundPen, ForegroundPenDisabled), New Point() {New Point(b.Left, (b.Bottom - b.Height / 2)), New Point(b.Left + b.Width / 3, b.Bottom), New Point(b.Right, b.Top)})
		Else
			' Items with an image get no tick. Instead a pressed-color rounded box, 2 pixels
			' larger on each side, is drawn behind the image.
			Dim r As Rectangle = e.ImageRectangle()
			r.Inflate(2, 2)
			RenderRect(e.Graphics, r, ColorTable.ButtonPressedGradientMiddle, ColorTable.ButtonPressedBorder)
		End If
	End Sub
	Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
		NPSAcrylicRenderer_RenderItemText(Me, e)
	End Sub
	Private Sub NPSAcrylicRenderer_RenderItemText(sender As Object, e As ToolStripItemTextRenderEventArgs)
		' Only items still on the default control back color take the pen's contrasting color;
		' items given their own BackColor keep the text color they were passed.
		If e.Item.BackColor = SystemColors.Control Then
			e.TextColor = ForegroundPen.Color
		End If
		MyBase.OnRenderItemText(e)
	End Sub
	Protected Overrides Sub OnRenderItemImage(e As ToolStripItemImageRenderEventArgs)
		Dim r As New Rectangle(e.ImageRectangle.X + 0, e.ImageRectangle.Y + 0, e.ImageRectangle.Width - 0, e.ImageRectangle.Height - 0)
		Dim img As Image = e.Image

		If TypeOf e.Item Is ToolStripMenuItem Then
			Dim i As ToolStripItem = e.Item
		ElseIf TypeOf e.Item Is ToolStripItem Then
			r = e.ImageRectangle
		End If


		' Nothing is drawn when there is no image or the rectangle is empty.
		If r <> Rectangle.Empty AndAlso img IsNot Nothing Then
			If Not e.Item.Enabled Then
				' Each output color channel is a third of red plus green plus blue, which gives
				' equal-weight grayscale. Alpha is halved, so disabled images appear gray and half
				' transparent.
				Dim gray As ColorMatrix = New ColorMatrix(New Single()() {
								   New Single() {0.333F, 0.333F, 0.333F, 0, 0},
								   New Single() {0.333F, 0.333F, 0.333F, 0, 0},
								   New Single() {0.333F, 0.333F, 0.333F, 0, 0},
								   New Single() {0, 0, 0, 0.5F, 0},
								   New Single() {0, 0, 0, 0, 1}})
				Dim ia As ImageAttributes = New ImageAttributes()
				ia.SetColorMatrix(gray)
				e.Graphics.DrawImage(img, r, 0, 0, img.Size.Width, img.Size.Height, GraphicsUnit.Pixel, ia)
			Else
				' With scaling off, the source is a crop from the image's top-left at the target
				' size, so the image is drawn at its own pixel size; otherwise the whole image is
				' stretched into r.
				If e.Item.ImageScaling = ToolStripItemImageScaling.None Then
					e.Graphics.DrawImage(img, r, New Rectangle(Point.Empty, r.Size), GraphicsUnit.Pixel)
				Else
					e.Graphics.DrawImage(img, r)
				End If
			End If
		End If
	End Sub
	Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
		' The separator is a half-transparent gray line, 2 pixels in from the left for vertical
		' separators or down from the top for horizontal ones.
		Using pen As Pen = New Pen(Color.FromArgb(128, 128, 128, 128))
			If e.Vertical Then
				e.Graphics.DrawLine(pen, New Point(2, 0), New Point(2, e.Item.Height))
			Else
				e.Graphics.DrawLine(pen, New Point(0, 2), New Point(e.Item.Width, 2))
			End If
		End Using
	End Sub
	Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
		Dim r As Rectangle = e.Item.ContentRectangle
		If e.Item.AutoSize OrElse e.Item.Size.Width > e.Item.Size.Height * 1 Then
			r = New Rectangle(1, 1, e.Item.Size.Width - 2, e.Item.Size.Height - 2)
		End If
		Dim BorderRadius As Integer = 4 * PaintFormScaleFactor.Width

		' The states are checked in order pressed, then checked, then hovered, and only the first
		' match is painted. An item in none of these states gets no background, so the strip shows
		' through.
		If e.Item.Pressed Then
			RenderElementBackground(e, BlendColors(ColorTable.ButtonSelectedGradientMiddle, e.Item.ForeColor, 192), BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		ElseIf TypeOf e.Item Is ToolStripButton AndAlso CType(e.Item, ToolStripButton).Checked Then
			RenderElementBackground(e, ColorTable.ButtonPressedGradientMiddle, ColorTable.ButtonPressedBorder)
		ElseIf e.Item.Selected Then
			RenderElementBackground(e, ColorTable.ButtonSelectedGradientMiddle, BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		End If
	End Sub
	Protected Overrides Sub OnRenderSplitButtonBackground(e As ToolStripItemRenderEventArgs)
		Dim r As Rectangle = e.Item.ContentRectangle
		If e.Item.AutoSize OrElse e.Item.Size.Width > e.Item.Size.Height * 1 Then
			r = New Rectangle(1, 1, e.Item.Size.Width - 2, e.Item.Size.Height - 2)
		End If
		Dim BorderRadius As Integer = 4 * PaintFormScaleFactor.Width
		' This assignment expects the item to be a ToolStripSplitButton.
		Dim item As ToolStripSplitButton = e.Item
		' When the drop-down is open, only the drop-down part is highlighted, inset by 1 pixel
		' from its bounds.
		If e.Item.Pressed Then
			r = New Rectangle(item.DropDownButtonBounds.X, 1, item.DropDownButtonBounds.Width - 2, item.DropDownButtonBounds.Height - 2)
			RenderRect(e.Graphics, r, BlendColors(ColorTable.ButtonSelectedGradientMiddle, e.Item.ForeColor, 192), BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		ElseIf TypeOf e.Item Is ToolStripSplitButton AndAlso CType(e.Item, ToolStripSplitButton).ButtonPressed Then
			' When the main button is pressed, only the button part is highlighted, starting at
			' (1,1).
			r = New Rectangle(1, 1, item.ButtonBounds.Width - 2, item.ButtonBounds.Height - 2)
			RenderRect(e.Graphics, r, BlendColors(ColorTable.ButtonSelectedGradientMiddle, e.Item.ForeColor, 192), BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		ElseIf e.Item.Selected Then
			RenderElementBackground(e, ColorTable.ButtonSelectedGradientMiddle, BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		End If

		If TypeOf e.Item Is ToolStripSplitButton Then
			Dim rect As Rectangle = (CType(e.Item, ToolStripSplitButton)).DropDownButtonBounds
			If e.Item.Selected Then
				' The gray divider sits 1 pixel left of the drop-down part and 4 pixels in from
				' the top and bottom. It is shown only while hovered.
				e.Graphics.DrawLine(Pens.Gray, New Point(rect.X - 1, 4), New Point(rect.X - 1, e.Item.Bounds.Height - 4))
			End If
			' DrawArrow sends this through OnRenderArrow, so the Down branch there centers the
			' chevron in the drop-down bounds in the foreground pen's color.
			DrawArrow(New ToolStripArrowRenderEventArgs(e.Graphics, e.Item, rect, ForegroundPen.Color, ArrowDirection.Down))
		End If
	End Sub
	Protected Overrides Sub OnRenderDropDownButtonBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		If e.Item.Pressed Then
			RenderElementBackground(e, BlendColors(ColorTable.ButtonSelectedGradientMiddle, e.Item.ForeColor, 192), BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		ElseIf e.Item.Selected Then
			RenderElementBackground(e, ColorTable.ButtonSelectedGradientMiddle, BlendColors(ColorTable.ButtonSelectedGradientMiddle, GetReadableTextColor(ColorTable.ToolStripGradientMiddle, -1), 128))
		End If
	End Sub
	Protected Overrides Sub OnRenderItemBackground(e As System.Windows.Forms.ToolStripItemRenderEventArgs)
		MyBase.OnRenderItemBackground(e)
	End Sub
	Private Sub RenderElementBackground(e As ToolStripItemRenderEventArgs, BackColor As Color, BorderColor As Color)
		Dim r As Rectangle = e.Item.ContentRectangle
		' Auto-sized items and items wider than they are tall get the full item area inset by 1
		' pixel. Other items keep their content rectangle.
		If e.Item.AutoSize OrElse e.Item.Size.Width > e.Item.Size.Height * 1 Then
			If True Or TypeOf e.Item Is ToolStripButton Then
				r = New Rectangle(1, 1, e.Item.Size.Width - 2, e.Item.Size.Height - 2)
			Else
				r = New Rectangle(0, 0, e.Item.Size.Width, e.Item.Size.Height)
			End If
		End If
		If TypeOf e.Item Is ToolStripSplitButton Then
			Dim item As ToolStripSplitButton = CType(e.Item, ToolStripSplitButton)
			' For split buttons, the hover pass and the press pass are separate. The first pass
			' paints either the whole item or just the drop-down part; the second may paint the
			' button part or the drop-down part again on top.
			If item.ButtonSelected Then
				RenderRect(e.Graphics, r, BackColor, BorderColor)
			ElseIf item.Selected Then
				r = New Rectangle(item.DropDownButtonBounds.X, 1, item.DropDownButtonBounds.Width - 2, item.DropDownButtonBounds.Height - 2)
				RenderRect(e.Graphics, r, BackColor, BorderColor)
			End If
			If item.ButtonPressed Then
				r = New Rectangle(1, 1, item.ButtonBounds.Width, item.ButtonBounds.Height)
				RenderRect(e.Graphics, r, BackColor, BorderColor)
			ElseIf item.Pressed Then
				r = New Rectangle(item.DropDownButtonBounds.X, 1, item.DropDownButtonBounds.Width - 2, item.DropDownButtonBounds.Height - 2)
				RenderRect(e.Graphics, r, BackColor, BorderColor)
			End If
		Else
			RenderRect(e.Graphics, r, BackColor, BorderColor)
		End If
	End Sub
	Private Sub RenderRect(g As Graphics, r As Rectangle, BackColor As Color, BorderColor As Color)
		' The corner radius and border width both follow PaintFormScaleFactor.Width, 4 and 1
		' pixels at scale 1. The fill is drawn before the border so the outline stays visible, and
		' the brush and pen are released after each call.
		Dim BorderRadius As Integer = 4 * PaintFormScaleFactor.Width
		Dim Smoothing As SmoothingMode = SmoothingMode.HighQuality
		Using backgroundBrush As SolidBrush = New SolidBrush(BackColor)
			FillRoundedRectangle(g, backgroundBrush, r, BorderRadius, Smoothing)
		End Using
		Using borderPen As Pen = New Pen(BorderColor, 1 * PaintFormScaleFactor.Width)
			DrawRoundedRectangle(g, borderPen, r, BorderRadius, Smoothing)
		End Using
	End Sub
End Class
