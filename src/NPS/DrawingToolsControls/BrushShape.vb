' A user control that lets the user pick one of ten brush shapes from a tool strip and reports
' each pick to listeners. A click on any button is mapped to its shape and passed to
' SetBrushShape, which unchecks all items, checks the button for that shape and raises
' BrushShapeChanged. The SelectedBrushShape property reads the choice back from the checked
' button, and its setter goes through the same SetBrushShape path. SetThemeIcons swaps the button
' images between the stored resources and colour-inverted copies, while Load and the panel's Paint
' handler set up the strip's renderer and a drawn border.
Namespace DrawingToolsControls
Public Class BrushShape

    ''' <summary>
    ''' Listeners get the new shape in the event args rather than reading SelectedBrushShape back.
    ''' </summary>
    Public Event BrushShapeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of mdlPaintForm.NPSBrushShape))

    ''' <summary>
    ''' Button N maps to the Nth shape here, in SetBrushShape and in the SelectedBrushShape getter,
    ''' so adding or reordering a shape means changing all three together.
    ''' </summary>
    Private Sub tbBrushShape_Click(sender As Object, e As EventArgs) Handles tbBrushShape1.Click, tbBrushShape2.Click, tbBrushShape3.Click, tbBrushShape4.Click, tbBrushShape5.Click, tbBrushShape6.Click, tbBrushShape7.Click, tbBrushShape8.Click, tbBrushShape9.Click, tbBrushShape10.Click
        If sender Is tbBrushShape1 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.FilledSquare)
        ElseIf sender Is tbBrushShape2 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.FilledCircle)
        ElseIf sender Is tbBrushShape3 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.HollowSquare)
        ElseIf sender Is tbBrushShape4 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.HollowCircle)
        ElseIf sender Is tbBrushShape5 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.StraightCross)
        ElseIf sender Is tbBrushShape6 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.DiagonalCross)
        ElseIf sender Is tbBrushShape7 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.CaligraphyNE)
        ElseIf sender Is tbBrushShape8 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.CaligraphyNW)
        ElseIf sender Is tbBrushShape9 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.HorizontalLine)
        ElseIf sender Is tbBrushShape10 Then
            SetBrushShape(mdlPaintForm.NPSBrushShape.VerticalLine)
        Else
            ' Reached only if this handler is wired to, or called with, some control other than
            ' the ten buttons.
            Throw New Exception("Invalid tbBrushShape_Click sender")
        End If
    End Sub

    Private Sub SetBrushShape(ByVal NewBrushShape As mdlPaintForm.NPSBrushShape)

        'clear all brushshape buttons
        For Each toolstripitem In tsSBrushShape.Items
            ' The cast requires every item on tsSBrushShape to be a ToolStripButton; any other
            ' kind of item here throws InvalidCastException.
            CType(toolstripitem, ToolStripButton).Checked = False
        Next

        'set the correct brushshape button
        Select Case NewBrushShape
            Case mdlPaintForm.NPSBrushShape.FilledSquare
                tbBrushShape1.Checked = True
            Case mdlPaintForm.NPSBrushShape.FilledCircle
                tbBrushShape2.Checked = True
            Case mdlPaintForm.NPSBrushShape.HollowSquare
                tbBrushShape3.Checked = True
            Case mdlPaintForm.NPSBrushShape.HollowCircle
                tbBrushShape4.Checked = True
            Case mdlPaintForm.NPSBrushShape.StraightCross
                tbBrushShape5.Checked = True
            Case mdlPaintForm.NPSBrushShape.DiagonalCross
                tbBrushShape6.Checked = True
            Case mdlPaintForm.NPSBrushShape.CaligraphyNE
                tbBrushShape7.Checked = True
            Case mdlPaintForm.NPSBrushShape.CaligraphyNW
                tbBrushShape8.Checked = True
            Case mdlPaintForm.NPSBrushShape.HorizontalLine
                tbBrushShape9.Checked = True
            Case mdlPaintForm.NPSBrushShape.VerticalLine
                tbBrushShape10.Checked = True
            Case Else
                ' By this point every button has already been unchecked, so an invalid value
                ' leaves none checked and raises no event, and the getter then reports
                ' FilledSquare.
                Throw New Exception("Invalid brush shape specified")
        End Select

        ' Raised on every call, even when the shape is unchanged, and also when the shape comes
        ' from the SelectedBrushShape property rather than a click.
        RaiseEvent BrushShapeChanged(Me, New SingleValueChangedEventArgs(Of mdlPaintForm.NPSBrushShape)(NewBrushShape))
    End Sub

    Public Sub SetThemeIcons(DarkTheme As Boolean)
        If DarkTheme Then
            ' Every call rebuilds all ten images from the resources, so switching themes
            ' repeatedly never inverts an already inverted image.
            tbBrushShape1.Image = InvertColors(My.Resources.tbBrushShape1)
            tbBrushShape2.Image = InvertColors(My.Resources.tbBrushShape2)
            tbBrushShape3.Image = InvertColors(My.Resources.tbBrushShape3)
            tbBrushShape4.Image = InvertColors(My.Resources.tbBrushShape4)
            tbBrushShape5.Image = InvertColors(My.Resources.tbBrushShape5)
            tbBrushShape6.Image = InvertColors(My.Resources.tbBrushShape6)
            tbBrushShape7.Image = InvertColors(My.Resources.tbBrushShape7)
            tbBrushShape8.Image = InvertColors(My.Resources.tbBrushShape8)
            tbBrushShape9.Image = InvertColors(My.Resources.tbBrushShape9)
            tbBrushShape10.Image = InvertColors(My.Resources.tbBrushShape10)
        Else
            tbBrushShape1.Image = My.Resources.tbBrushShape1
            tbBrushShape2.Image = My.Resources.tbBrushShape2
            tbBrushShape3.Image = My.Resources.tbBrushShape3
            tbBrushShape4.Image = My.Resources.tbBrushShape4
            tbBrushShape5.Image = My.Resources.tbBrushShape5
            tbBrushShape6.Image = My.Resources.tbBrushShape6
            tbBrushShape7.Image = My.Resources.tbBrushShape7
            tbBrushShape8.Image = My.Resources.tbBrushShape8
            tbBrushShape9.Image = My.Resources.tbBrushShape9
            tbBrushShape10.Image = My.Resources.tbBrushShape10
        End If
    End Sub

    Private Sub pnlToolsBrushShape_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsBrushShape.Paint
        Using p = New Pen(SkinColorTable.PanelLogicalBorder)
            ' The border is inset from the panel edges; for a 100x40 panel it starts at (4,2) and
            ' is 89 wide and 34 high, so it ends at x 93 and y 36.
            e.Graphics.DrawRectangle(p, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub BrushShape_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The borderless renderer is only applied here, so before Load runs the strip draws with
        ' its default renderer.
        tsSBrushShape.Renderer = NPSProRenderBorderless
    End Sub

    Public Property SelectedBrushShape As mdlPaintForm.NPSBrushShape
        Get
            ' The checked button is the shape, in the order SetBrushShape checks them.
            Dim buttons() As ToolStripButton = {tbBrushShape1, tbBrushShape2, tbBrushShape3, tbBrushShape4, tbBrushShape5, tbBrushShape6, tbBrushShape7, tbBrushShape8, tbBrushShape9, tbBrushShape10}
            ' This array must stay index-aligned with buttons, since the loop returns shapes(i)
            ' for the checked buttons(i).
            Dim shapes() As mdlPaintForm.NPSBrushShape = {NPSBrushShape.FilledSquare, NPSBrushShape.FilledCircle, NPSBrushShape.HollowSquare, NPSBrushShape.HollowCircle, NPSBrushShape.StraightCross, NPSBrushShape.DiagonalCross, NPSBrushShape.CaligraphyNE, NPSBrushShape.CaligraphyNW, NPSBrushShape.HorizontalLine, NPSBrushShape.VerticalLine}
            For i = 0 To buttons.Length - 1
                If buttons(i).Checked Then Return shapes(i)
            Next
            ' This fallback is returned when no button is checked, for instance before any shape
            ' has been set or after SetBrushShape threw on an invalid value.
            Return NPSBrushShape.FilledSquare
        End Get
        Set(value As mdlPaintForm.NPSBrushShape)
            ' Assigning the current value again still unchecks and rechecks the buttons and raises
            ' BrushShapeChanged.
            SetBrushShape(value)
        End Set
    End Property

End Class
End Namespace
