' A user control for airbrush settings: a combo box for intensity and a tool strip of four toggle
' buttons for shape. Typing in the box and clicking a button each raise a change event carrying
' the current value. Both the shape property setter and button clicks go through SetAirbrushShape,
' which clears the whole strip before checking one button. Callers apply layout and icon theming
' through ScaleUI and SetThemeIcons.
Namespace DrawingToolsControls
Public Class Airbrush

   Public Event AirbrushIntensityChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer))
   Public Event AirbrushShapeChanged(sender As Object, e As SingleValueChangedEventArgs(Of mdlPaintForm.NPSAirbrushShape))

   Public Property AirbrushIntensity As Integer
      Get
         ' Val reads only the leading number, so "abc" gives 0 and "12.5" rounds to 12 before the
         ' bounds call. The value is held to 1-99 before CInt so text over Integer range stays in bounds.
         Return ToBounds(CInt(Math.Min(Math.Max(Val(cboAirbrushIntensity.Text), 1), 99)), 1, 99)
      End Get
      Set(value As Integer)
         ' Setting the text fires TextChanged, which reports the value read back through the
         ' clamping getter, so setting 150 stores "150" but the event carries 99.
         cboAirbrushIntensity.Text = value.ToString
      End Set
   End Property

   Public Property AirbrushShape As NPSAirbrushShape
      Get
         ' The checked button is the shape.
         If tbAirbrushShapeRoundNoise.Checked Then Return NPSAirbrushShape.RoundNoise
         If tbAirbrushShapeSquareSmooth.Checked Then Return NPSAirbrushShape.SquareSmooth
         If tbAirbrushShapeRoundSmooth.Checked Then Return NPSAirbrushShape.RoundSmooth
         ' With no button checked, SquareNoise is the result.
         Return NPSAirbrushShape.SquareNoise
      End Get
      Set(NewAirbrushShape As NPSAirbrushShape)
         ' Routing through SetAirbrushShape means a change from code also raises
         ' AirbrushShapeChanged, even when the shape is the same.
         SetAirbrushShape(NewAirbrushShape)
      End Set
   End Property

   Private Sub cboAirbrushIntensity_TextChanged(sender As Object, e As EventArgs) Handles cboAirbrushIntensity.TextChanged
      ' Raised on each keystroke, including partial text, so an empty box reports 1 because of the
      ' clamp.
      RaiseEvent AirbrushIntensityChanged(Me, New SingleValueChangedEventArgs(Of Integer)(AirbrushIntensity))
   End Sub

   ''' <summary>
   ''' One handler serves all four buttons, and sender identifies which one was clicked.
   ''' </summary>
   Private Sub tbAirbrushShape_Click(sender As Object, e As EventArgs) Handles tbAirbrushShapeSquareNoise.Click, tbAirbrushShapeRoundNoise.Click, tbAirbrushShapeSquareSmooth.Click, tbAirbrushShapeRoundSmooth.Click
      If sender Is tbAirbrushShapeSquareNoise Then
         SetAirbrushShape(NPSAirbrushShape.SquareNoise)
      ElseIf sender Is tbAirbrushShapeRoundNoise Then
         SetAirbrushShape(NPSAirbrushShape.RoundNoise)
      ElseIf sender Is tbAirbrushShapeSquareSmooth Then
         SetAirbrushShape(NPSAirbrushShape.SquareSmooth)
      ElseIf sender Is tbAirbrushShapeRoundSmooth Then
         SetAirbrushShape(NPSAirbrushShape.RoundSmooth)
      End If
   End Sub

   Private Sub SetAirbrushShape(NewAirbrushShape As NPSAirbrushShape)
      ' ToolStripButtons do not uncheck one another, so every item is cleared here before a single
      ' button is checked.
      For Each CurButton As ToolStripButton In tsSAirbrushShape.Items
         CurButton.Checked = False
      Next

      Select Case NewAirbrushShape
         Case NPSAirbrushShape.SquareNoise
            tbAirbrushShapeSquareNoise.Checked = True
         Case NPSAirbrushShape.RoundNoise
            tbAirbrushShapeRoundNoise.Checked = True
         Case NPSAirbrushShape.SquareSmooth
            tbAirbrushShapeSquareSmooth.Checked = True
         Case NPSAirbrushShape.RoundSmooth
            tbAirbrushShapeRoundSmooth.Checked = True
         ' Only values outside the four named members reach this point. All buttons are already
         ' unchecked when it throws.
         Case Else
            Throw New Exception("Invalid airbrush shape specified: " & CStr(NewAirbrushShape))
      End Select

      ' Raised even when the new shape equals the old one.
      RaiseEvent AirbrushShapeChanged(Me, New SingleValueChangedEventArgs(Of NPSAirbrushShape)(NewAirbrushShape))
   End Sub

   Public Sub ScaleUI()
      ' Places the intensity strip 8 pixels below the bottom of the shape strip.
      tsSAirbrushIntensity.Top = tsSAirbrushShape.Top + tsSAirbrushShape.Height + 8
   End Sub

   Public Sub SetThemeIcons(DarkTheme As Boolean)
      If DarkTheme Then
         ' The dark theme uses color-inverted copies of the same resource images.
         tbAirbrushShapeRoundNoise.Image = InvertColors(My.Resources.tbAirbrushShapeRoundNoise)
         tbAirbrushShapeRoundSmooth.Image = InvertColors(My.Resources.tbAirbrushShapeRoundSmooth)
         tbAirbrushShapeSquareNoise.Image = InvertColors(My.Resources.tbAirbrushShapeSquareNoise)
         tbAirbrushShapeSquareSmooth.Image = InvertColors(My.Resources.tbAirbrushShapeSquareSmooth)
      Else
         tbAirbrushShapeRoundNoise.Image = My.Resources.tbAirbrushShapeRoundNoise
         tbAirbrushShapeRoundSmooth.Image = My.Resources.tbAirbrushShapeRoundSmooth
         tbAirbrushShapeSquareNoise.Image = My.Resources.tbAirbrushShapeSquareNoise
         tbAirbrushShapeSquareSmooth.Image = My.Resources.tbAirbrushShapeSquareSmooth
      End If
   End Sub

   Private Sub Airbrush_Load(sender As Object, e As EventArgs) Handles Me.Load
      ' Both strips get the borderless renderer once, on load.
      tsSAirbrushShape.Renderer = NPSProRenderBorderless
      tsSAirbrushIntensity.Renderer = NPSProRenderBorderless
   End Sub

   Private Sub pnlToolsAirbrush_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsAirbrush.Paint
      Using P As New Pen(SkinColorTable.PanelLogicalBorder)
         ' The border starts at x 4 and y 2. Its right edge ends 7 pixels inside the panel and its
         ' bottom edge ends 4 pixels inside it.
         e.Graphics.DrawRectangle(P, 4, 2, CType(sender, Panel).Width - 11, CType(sender, Panel).Height - 6)
      End Using
   End Sub
End Class
End Namespace
