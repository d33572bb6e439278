' Provides a three-button toolbar for picking a shape fill style, either by clicking or through
' ShapeFillMode, and reports each pick through ShapeFillModeChanged. Clicks and the property
' setter both go through SetShapeFillMode, so only one button stays checked and the event fires on
' every set, even when the style is unchanged.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Text

Namespace DrawingToolsControls
Public Class ShapeFill

    'Load and Helper Subs
    Public Event ShapeFillModeChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of NPSFillStyle))

    ''' <summary>
    ''' The getter rebuilds the style from the three buttons' checked states through BoolsToInt,
    ''' then adds one.
    ''' </summary>
    Public Property ShapeFillMode() As NPSFillStyle
        Get
            Return BoolsToInt(tbFill1.Checked, tbFill2.Checked, tbFill3.Checked) + 1
        End Get
        Set(ByVal value As NPSFillStyle)
            SetShapeFillMode(value)
        End Set
    End Property

    Private Sub tbFill_Click(sender As Object, e As EventArgs) Handles tbFill1.Click, tbFill2.Click, tbFill3.Click
        If sender Is tbFill1 Then
            SetShapeFillMode(NPSFillStyle.BorderOnly)
        ElseIf sender Is tbFill2 Then
            SetShapeFillMode(NPSFillStyle.BorderFill)
        ElseIf sender Is tbFill3 Then
            SetShapeFillMode(NPSFillStyle.FillOnly)
        End If
    End Sub

    Private Sub SetShapeFillMode(NewFillStyle As NPSFillStyle)
        Dim csbtn As Windows.Forms.ToolStripButton
        ' Every item is unchecked first, so the Select below leaves exactly one button checked.
        For Each csbtn In tsSShapeFill.Items
            csbtn.Checked = False
        Next

        Select Case NewFillStyle
            Case NPSFillStyle.BorderOnly
                tbFill1.Checked = True
            Case NPSFillStyle.BorderFill
                tbFill2.Checked = True
            Case NPSFillStyle.FillOnly
                tbFill3.Checked = True
            Case Else
                ' A value outside the three known styles throws before any button is checked or
                ' the event is raised.
                Throw New Exception("Invalid fill style specified")
        End Select

        RaiseEvent ShapeFillModeChanged(Me, New SingleValueChangedEventArgs(Of NPSFillStyle)(NewFillStyle))
    End Sub

    Public Sub SetThemeIcons(DarkTheme As Boolean)
        If DarkTheme Then
            ' The dark theme shows the InvertColors output of each resource image, and the light
            ' theme shows the images themselves.
            tbFill1.Image = InvertColors(My.Resources.tbFill1)
            tbFill2.Image = InvertColors(My.Resources.tbFill2)
            tbFill3.Image = InvertColors(My.Resources.tbFill3)
        Else
            tbFill1.Image = My.Resources.tbFill1
            tbFill2.Image = My.Resources.tbFill2
            tbFill3.Image = My.Resources.tbFill3
        End If
    End Sub

    Private Sub pnlToolsShapeFill_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsShapeFill.Paint
        Using pen As New Pen(SkinColorTable.PanelLogicalBorder)
            ' The border is inset from the panel's size; a 100x40 panel gives an 89x34 rectangle
            ' at (4,2).
            e.Graphics.DrawRectangle(pen, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub ShapeFill_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSShapeFill.Renderer = NPSProRenderBorderless
    End Sub
End Class
End Namespace
