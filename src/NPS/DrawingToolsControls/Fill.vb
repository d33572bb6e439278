' Keeps the flood-fill tool's settings (fill mode, 4 or 8 directions, transparency awareness and a
' 0–255 tolerance) in menu check marks and a tolerance combo box, and exposes them as properties
' with change events. Most setters go through the same click and TextChanged handlers the user
' triggers, so code and user changes raise the same events. The transparency setter sets its check
' mark directly and raises no event.
Namespace DrawingToolsControls
Public Class Fill

    Public Property FloodFillMode As NPSFillMode
        Get
            Return BoolsToInt(mnuFillAll.Checked, mnuFillContiguous.Checked, mnuFillBounded.Checked, mnuFillInverse.Checked)
        End Get
        Set(value As NPSFillMode)
            ' A value outside the four cases leaves the menu unchanged and raises no event.
            Select Case value
                Case NPSFillMode.All
                    mnuFillGenericHandler_Click(mnuFillAll, Nothing)
                Case NPSFillMode.Contiguous
                    mnuFillGenericHandler_Click(mnuFillContiguous, Nothing)
                Case NPSFillMode.Bounded
                    mnuFillGenericHandler_Click(mnuFillBounded, Nothing)
                Case NPSFillMode.Inverse
                    mnuFillGenericHandler_Click(mnuFillInverse, Nothing)
            End Select
        End Set
    End Property

    Public Property FloodFillDirections As Integer
        Get
            ' The string is converted to Integer on return, so this gives 8 when the 8-direction
            ' item is checked and 4 otherwise, even when neither is checked.
            Return IIf(mnuFill8D.Checked, "8", "4")
        End Get
        Set(value As Integer)
            ' Any value other than 8, such as 6 or 0, selects 4 directions.
            If value = 8 Then
                mnuFillD_Click(mnuFill8D, Nothing)
            Else
                mnuFillD_Click(mnuFill4D, Nothing)
            End If
        End Set
    End Property

    Public Property FloodFillAlphaAware As Boolean
        Get
            Return mnuFillTransparencyAware.Checked
        End Get
        Set(value As Boolean)
            mnuFillTransparencyAware.Checked = value
        End Set
    End Property

    ''' <summary>The last tolerance the TextChanged check accepted and raised.</summary>
    Private LastFillTolerance As Integer

    Public Property FloodFillTolerance As Integer
        Get
            ' Non-numeric text, which the TextChanged check selects but leaves in place, gives the
            ' last valid tolerance.
            Return LastFillTolerance
        End Get
        Set(value As Integer)
            ' Setting the text runs the TextChanged check. For 300 the text becomes "255", the
            ' second pass accepts it, and the event carries 255.
            cboFillTolerance.Text = value
        End Set
    End Property

    Public Event FloodFillModeChanged(sender As Object, e As SingleValueChangedEventArgs(Of NPSFillMode))
    Public Event FloodFillDirectionsChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer))
    Public Event FloodFillAlphaAwareChanged(sender As Object, e As SingleValueChangedEventArgs(Of Boolean))
    Public Event FloodFillToleranceChanged(sender As Object, e As SingleValueChangedEventArgs(Of Integer))

    Private Sub mnuFillD_Click(sender As Object, e As EventArgs) Handles mnuFill4D.Click, mnuFill8D.Click
        ' Both marks are cleared and the event is raised before the new mark is set. A listener
        ' that reads FloodFillDirections during the event therefore gets 4, so listeners should
        ' use the event argument.
        mnuFill4D.Checked = False
        mnuFill8D.Checked = False

        If sender Is mnuFill4D Then
            RaiseEvent FloodFillDirectionsChanged(Me, New SingleValueChangedEventArgs(Of Integer)(4))
            mnuFill4D.Checked = True
        ElseIf sender Is mnuFill8D Then
            RaiseEvent FloodFillDirectionsChanged(Me, New SingleValueChangedEventArgs(Of Integer)(8))
            mnuFill8D.Checked = True
        End If
    End Sub

    Private Sub mnuFillGenericHandler_Click(sender As Object, e As EventArgs) Handles mnuFillContiguous.Click, mnuFillBounded.Click, mnuFillAll.Click, mnuFillInverse.Click
        ' As with directions, all marks are cleared before the event is raised, so FloodFillMode
        ' does not yet show the new choice while listeners run.
        mnuFillAll.Checked = False
        mnuFillBounded.Checked = False
        mnuFillContiguous.Checked = False
        mnuFillInverse.Checked = False

        If sender Is mnuFillAll Then
            RaiseEvent FloodFillModeChanged(Me, New SingleValueChangedEventArgs(Of NPSFillMode)(NPSFillMode.All))
            mnuFillAll.Checked = True
        ElseIf sender Is mnuFillInverse Then
            RaiseEvent FloodFillModeChanged(Me, New SingleValueChangedEventArgs(Of NPSFillMode)(NPSFillMode.Inverse))
            mnuFillInverse.Checked = True
        ElseIf sender Is mnuFillBounded Then
            RaiseEvent FloodFillModeChanged(Me, New SingleValueChangedEventArgs(Of NPSFillMode)(NPSFillMode.Bounded))
            mnuFillBounded.Checked = True
        ElseIf sender Is mnuFillContiguous Then
            RaiseEvent FloodFillModeChanged(Me, New SingleValueChangedEventArgs(Of NPSFillMode)(NPSFillMode.Contiguous))
            mnuFillContiguous.Checked = True
        End If

    End Sub

    Private Sub cboFillTolerance_TextChanged(sender As Object, e As EventArgs) Handles cboFillTolerance.TextChanged
        ' Non-numeric text is only selected for overwrite, and the cached tolerance stays as it
        ' was.
        If Not (IsNumeric(cboFillTolerance.Text)) Then
            Beep()
            cboFillTolerance.SelectAll()
            Exit Sub
        End If
        Dim valCheck As Double = CDbl(cboFillTolerance.Text)

        If valCheck < 0 Then
            Beep()
            ' Each corrective assignment runs this handler again, and the corrected text raises
            ' the event on that pass.
            cboFillTolerance.Text = "0"
            cboFillTolerance.SelectAll()
        ElseIf valCheck > 255 Then
            Beep()
            cboFillTolerance.Text = "255"
            cboFillTolerance.SelectAll()
        ElseIf Not (Int(cboFillTolerance.Text).ToString() = cboFillTolerance.Text) Then
            Beep()
            cboFillTolerance.Text = Int(cboFillTolerance.Text).ToString()
            cboFillTolerance.SelectAll()
        Else
            LastFillTolerance = Integer.Parse(cboFillTolerance.Text)
            RaiseEvent FloodFillToleranceChanged(Me, New SingleValueChangedEventArgs(Of Integer)(LastFillTolerance))
        End If
    End Sub

    Private Sub Fill_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub pnlToolsFill_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsFill.Paint
        Using Pen As New Pen(SkinColorTable.PanelLogicalBorder)
            Dim pnl As Panel = DirectCast(sender, Panel)
            ' Insets the border 4 pixels from the left and 2 from the top, with width and height
            ' reduced by 11 and 6.
            e.Graphics.DrawRectangle(Pen, 4, 2, pnl.Width - 11, pnl.Height - 6)
        End Using

    End Sub

    Private Sub mnuFillTransparencyAware_Click(sender As Object, e As EventArgs) Handles mnuFillTransparencyAware.Click
        ' The mark is flipped before the event is raised, so FloodFillAlphaAware matches the event
        ' argument while listeners run.
        mnuFillTransparencyAware.Checked = Not (mnuFillTransparencyAware.Checked)
        RaiseEvent FloodFillAlphaAwareChanged(Me, New SingleValueChangedEventArgs(Of Boolean)(mnuFillTransparencyAware.Checked))

    End Sub
End Class
End Namespace
