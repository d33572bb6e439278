' Drives a selection tool-options strip in which menu items pick how a selection is composited,
' and two buttons ask listeners to invert or place the selection. The compositing-mode property
' keeps the menu check marks and the dropdown caption in step, while the menu click handlers set
' that property before raising the change event. Setting the property from code raises no event.
' The same property also enables or disables both action buttons together.
Namespace DrawingToolsControls
Public Class Selection
    Public Property SelectionCompositingMode As NPSCompositingMode
        Set(value As NPSCompositingMode)
            _SelectionCompositingMode = value
            ' Both marks are cleared first so that at most one item stays checked. An unrecognised
            ' value leaves neither checked.
            mnuSelectionBlend.Checked = False
            mnuSelectionOverwrite.Checked = False
            Select Case value
                Case NPSCompositingMode.Blend
                    mnuSelectionBlend.Checked = True
                    tbSelectionCompositingMode.Text = mnuSelectionBlend.Text
                Case NPSCompositingMode.Overwrite
                    mnuSelectionOverwrite.Checked = True
                    tbSelectionCompositingMode.Text = mnuSelectionOverwrite.Text
                Case Else
                    tbSelectionCompositingMode.Text = "(Invalid)"
            End Select
        End Set
        Get
            Return _SelectionCompositingMode
        End Get
    End Property
    Private _SelectionCompositingMode As NPSCompositingMode
    Public Event SelectionCompositingModeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSCompositingMode))
    ''' <summary>
    ''' The getter reads only the invert button, which matches the place button only while both are
    ''' changed through this setter.
    ''' </summary>
    Public Property SelectionControlsEnabled As Boolean
        Set(value As Boolean)
            tbSelectionInvert.Enabled = value
            tbSelectionPlace.Enabled = value
        End Set
        Get
            Return tbSelectionInvert.Enabled
        End Get
    End Property
    Public Event SelectionInverted(sender As Object, e As EventArgs)
    Public Event SelectionPlaced(sender As Object, e As EventArgs)
    Private Sub tbSelectionInvert_Click(sender As Object, e As EventArgs) Handles tbSelectionInvert.Click
        RaiseEvent SelectionInverted(Me, New EventArgs())
    End Sub

    Private Sub tbSelectionCompositingMode_DropDownClosed(sender As Object, e As EventArgs) Handles tbSelectionCompositingMode.DropDownClosed
    End Sub

    Private Sub tbSelectionCompositingMode_DropDownOpening(sender As Object, e As EventArgs) Handles tbSelectionCompositingMode.DropDownOpening
    End Sub
    Private Sub tbSelectionPlace_Click(sender As Object, e As EventArgs) Handles tbSelectionPlace.Click
        RaiseEvent SelectionPlaced(Me, New EventArgs())
    End Sub

    Private Sub pnlToolsSelection_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsSelection.Paint
        Using pn As New Pen(SkinColorTable.PanelLogicalBorder)
            ' The border is inset from the panel edges. For a 100x40 panel it starts at (4,2) with
            ' size 89x34, so it ends at x 93 and y 36.
            e.Graphics.DrawRectangle(pn, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub Selection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub mnuSelectionBlend_Click(sender As Object, e As EventArgs) Handles mnuSelectionBlend.Click
        ' The property is set before raising the event, so the UI already shows Blend when
        ' listeners run. The event fires even if Blend was already selected.
        SelectionCompositingMode = NPSCompositingMode.Blend
        RaiseEvent SelectionCompositingModeChanged(Me, New SingleValueChangedEventArgs(Of NPSCompositingMode)(NPSCompositingMode.Blend))
    End Sub

    Private Sub mnuSelectionOverwrite_Click(sender As Object, e As EventArgs) Handles mnuSelectionOverwrite.Click
        SelectionCompositingMode = NPSCompositingMode.Overwrite
        RaiseEvent SelectionCompositingModeChanged(Me, New SingleValueChangedEventArgs(Of NPSCompositingMode)(NPSCompositingMode.Overwrite))
    End Sub
End Class
End Namespace
