' Lets the user pick one of eight compass directions with radio buttons and reports each change.
' Direction turns the checked button into a Compass value and back again. Every button's
' CheckedChanged raises DirectionChanged, so changing the selection from code also raises the
' event. The control's Text is shown in its caption label.
Imports Zentavia.NPS.WinForms.Controls

Namespace WinForms.Controls
Public Class DirectionPicker

    Public Event DirectionChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub DirectionPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when a button becomes unchecked, so handlers should read Direction
    ''' rather than assume which button fired.
    ''' </summary>
    Private Sub optDirection_CheckedChanged(sender As Object, e As EventArgs) Handles optDirectionNW.CheckedChanged, optDirectionN.CheckedChanged, optDirectionNE.CheckedChanged, optDirectionE.CheckedChanged, optDirectionSE.CheckedChanged, optDirectionS.CheckedChanged, optDirectionSW.CheckedChanged, optDirectionW.CheckedChanged
        RaiseEvent DirectionChanged(Me, e)
    End Sub

    ''' <summary>
    ''' If no button is checked, the getter ends without a Return and VB gives back 0, which is
    ''' NewPicks.
    ''' </summary>
    Public Property Direction() As NPS.Compass
        Get
            If optDirectionN.Checked Then
                Return Compass.North
            ElseIf optDirectionNE.Checked Then
                Return Compass.Northeast
            ElseIf optDirectionE.Checked Then
                Return Compass.East
            ElseIf optDirectionSE.Checked Then
                Return Compass.Southeast
            ElseIf optDirectionS.Checked Then
                Return Compass.South
            ElseIf optDirectionSW.Checked Then
                Return Compass.Southwest
            ElseIf optDirectionW.Checked Then
                Return Compass.West
            ElseIf optDirectionNW.Checked Then
                Return Compass.Northwest
            End If
        End Get
        Set(value As NPS.Compass)
            If value = Compass.North Then
                optDirectionN.Checked = True
            ElseIf value = Compass.Northeast Then
                optDirectionNE.Checked = True
            ElseIf value = Compass.East Then
                optDirectionE.Checked = True
            ElseIf value = Compass.Southeast Then
                optDirectionSE.Checked = True
            ElseIf value = Compass.South Then
                optDirectionS.Checked = True
            ElseIf value = Compass.Southwest Then
                optDirectionSW.Checked = True
            ElseIf value = Compass.West Then
                optDirectionW.Checked = True
            ElseIf value = Compass.Northwest Then
                optDirectionNW.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the caption label instead of the control's own text.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return lblCaption.Text
        End Get
        Set(value As String)
            lblCaption.Text = value
        End Set
    End Property
End Class
End Namespace
