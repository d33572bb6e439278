' A toolbar control where the user picks a line width and a square or round line end, and each
' change is reported through two events. The width exists only as text in the combo box: DrawWidth
' reads and writes that text, and the TextChanged handler corrects it to a whole number from 1 to
' 32767 before raising LineWidthChanged. The shape exists only as the checked state of two
' buttons. Setting LineShape goes through the same click handler the user triggers, so
' LineShapeChanged fires either way.
Namespace DrawingToolsControls
Public Class LineWidth

#Region "Properties"
    Public Property DrawWidth() As Integer
        Get
            ' Val reads only the leading number of the text, so "12px" gives 12 and empty text
            ' gives 0.
            Return Val(cboDrawWidth.Text)
        End Get
        Set(ByVal Value As Integer)
            cboDrawWidth.Text = Value
        End Set
    End Property

    Public Property LineShape() As mdlGraphics.NPSDrawingShape
        Get
            ' Any state other than Round being checked counts as Square, including neither button
            ' checked.
            If tsSShapeRound.Checked = True Then
                Return mdlGraphics.NPSDrawingShape.Round
            Else
                Return mdlGraphics.NPSDrawingShape.Square
            End If
        End Get
        Set(ByVal value As mdlGraphics.NPSDrawingShape)
            Select Case value
                Case mdlGraphics.NPSDrawingShape.Square
                    ' Going through the click handler keeps the two buttons exclusive and raises
                    ' LineShapeChanged even when the shape is already the same.
                    tsSShapeButton_Click(tsSShapeSquare, Nothing)
                Case mdlGraphics.NPSDrawingShape.Round
                    tsSShapeButton_Click(tsSShapeRound, Nothing)
                Case Else
                    Throw New ArgumentException("Line shape can only be Square or Round")
            End Select
        End Set
    End Property

    Public Property EnableShapeSelection() As Boolean
        Get
            Return tsSShape.Visible
        End Get
        Set(ByVal value As Boolean)
            tsSShape.Visible = value
        End Set
    End Property
#End Region

#Region "Events"
    Public Event LineWidthChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of Integer))
    Public Event LineShapeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of mdlGraphics.NPSDrawingShape))
#End Region

#Region "Toolstrip Events"
    Private Sub cboDrawWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cboDrawWidth.TextChanged
        ' Each correction writes Text, which re-enters this handler with the new value. That inner
        ' pass changes nothing and raises LineWidthChanged, and the outer call raises it once
        ' more. Example: for "3.7", Val gives 3.7, which is in range and numeric, Int gives 3, "3"
        ' differs from "3.7", so the text becomes "3".
        If Val(cboDrawWidth.Text) < 1 Then
            Beep()
            cboDrawWidth.Text = "1"
            cboDrawWidth.SelectAll()
        ElseIf Val(cboDrawWidth.Text) > 32767 Then
            Beep()
            cboDrawWidth.Text = "32767"
            cboDrawWidth.SelectAll()
        ElseIf Not IsNumeric(cboDrawWidth.Text) Then
            Beep()
            cboDrawWidth.Text = "1"
            cboDrawWidth.SelectAll()
        ElseIf Int(cboDrawWidth.Text).ToString <> cboDrawWidth.Text Then
            Beep()
            cboDrawWidth.Text = Int(cboDrawWidth.Text).ToString
            cboDrawWidth.SelectAll()
        End If
        RaiseEvent LineWidthChanged(Me, New SingleValueChangedEventArgs(Of Integer)(DrawWidth))
    End Sub

    Private Sub cboDrawWidth_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles cboDrawWidth.KeyDown
        ' Mono's text box can put the caret one past the end on a click just right of the text,
        ' and the next edit there throws; the caret goes back to the end.
        If cboDrawWidth.SelectionStart > cboDrawWidth.Text.Length Then cboDrawWidth.SelectionStart = cboDrawWidth.Text.Length
    End Sub

    Private Sub tsSShapeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles tsSShapeSquare.Click, tsSShapeRound.Click
        ' A sender that is neither button changes nothing and raises no event.
        If sender Is tsSShapeSquare Then
            tsSShapeSquare.Checked = True
            tsSShapeRound.Checked = False
            RaiseEvent LineShapeChanged(Me, New SingleValueChangedEventArgs(Of mdlGraphics.NPSDrawingShape)(mdlGraphics.NPSDrawingShape.Square))
        ElseIf sender Is tsSShapeRound Then
            tsSShapeSquare.Checked = False
            tsSShapeRound.Checked = True
            RaiseEvent LineShapeChanged(Me, New SingleValueChangedEventArgs(Of mdlGraphics.NPSDrawingShape)(mdlGraphics.NPSDrawingShape.Round))
        End If
    End Sub
#End Region

    Public Sub SetThemeIcons(ByVal DarkTheme As Boolean)
        If DarkTheme Then
            ' The dark theme shows color-inverted copies of the same resource images.
            tsSShapeRound.Image = mdlGraphics.InvertColors(My.Resources.tsSShapeRound)
            tsSShapeSquare.Image = mdlGraphics.InvertColors(My.Resources.tsSShapeSquare)
        Else
            tsSShapeRound.Image = My.Resources.tsSShapeRound
            tsSShapeSquare.Image = My.Resources.tsSShapeSquare
        End If
    End Sub

    Private Sub pnlToolsLineWidth_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
       Handles pnlToolsLineWidth.Paint
        Using m_pen As New Pen(mdlSkin.SkinColorTable.PanelLogicalBorder)
            ' The border is inset 4 px from the left and 2 px from the top, and shrunk by 11 and 6
            ' so it stays inside the panel.
            e.Graphics.DrawRectangle(m_pen, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Public Sub ScaleUI(ByVal TouchFriendly As Boolean)

    End Sub

    Private Sub LineWidth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both strips get the borderless skin renderer once the control loads.
        tsSDrawWidth.Renderer = mdlSkin.NPSProRenderBorderless
        tsSShape.Renderer = mdlSkin.NPSProRenderBorderless
    End Sub
End Class
End Namespace
