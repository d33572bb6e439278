' Backs a warp tool panel with two settings: an opacity read from a combo box's text, and a
' compass direction picked from a split button's menu. Host code reads or sets the two properties
' and listens for the two change events. A menu click sets WarpDirection. Its setter stores the
' value, then calls SetWarpDirection to check the matching item, copy its icon to the button and
' raise WarpDirectionChanged. Opacity has no field of its own; the combo box text is its only
' state, and each text change raises WarpOpacityChanged.
Imports Zentavia.NPS.Enums

Namespace DrawingToolsControls
Public Class Warp
    Public Property WarpOpacity As Integer
        Get
            ' Val reads only the leading number, so "40%" gives 40 and text with no leading number
            ' gives 0. A fractional result is rounded on conversion to Integer, so "12.7" gives
            ' 13.
            Return Val(cboWarpOpacity.Text)
        End Get
        Set(value As Integer)
            ' Writing the text fires TextChanged, so setting this property also raises
            ' WarpOpacityChanged whenever the text actually changes.
            cboWarpOpacity.Text = value
        End Set
    End Property


    ''' <summary>
    ''' Written before SetWarpDirection runs, so handlers of WarpDirectionChanged that read
    ''' WarpDirection see the new value.
    ''' </summary>
    Dim _WarpDirection As Compass

    Public Property WarpDirection As Compass
        Get
            Return _WarpDirection
        End Get
        Set(value As Compass)
            _WarpDirection = value
            ' Runs on every set, even when the value is unchanged, so WarpDirectionChanged fires
            ' each time.
            SetWarpDirection(value)
        End Set
    End Property

    Public Event WarpOpacityChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of Integer))
    Public Event WarpDirectionChanged(ByVal sender As Object, ByVal e As SingleValueChangedEventArgs(Of Compass))

    Private Sub cboWarpOpacity_TextChanged(sender As Object, e As EventArgs) Handles cboWarpOpacity.TextChanged
        Try
            RaiseEvent WarpOpacityChanged(Me, New SingleValueChangedEventArgs(Of Integer)(WarpOpacity))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all nine menu items and compares sender by reference. It assigns through
    ''' the property, so the check marks, button icon and event all follow.
    ''' </summary>
    Private Sub tsSWarpDirection_Click(sender As Object, e As EventArgs) Handles tsSWarpDirectionN.Click, tsSWarpDirectionE.Click, tsSWarpDirectionAuto.Click, tsSWarpDirectionSW.Click, tsSWarpDirectionSE.Click, tsSWarpDirectionS.Click, tsSWarpDirectionNW.Click, tsSWarpDirectionNE.Click, tsSWarpDirectionW.Click
        If sender Is tsSWarpDirectionN Then
            WarpDirection = Compass.North
        ElseIf sender Is tsSWarpDirectionNE Then
            WarpDirection = Compass.NorthEast
        ElseIf sender Is tsSWarpDirectionNW Then
            WarpDirection = Compass.NorthWest
        ElseIf sender Is tsSWarpDirectionS Then
            WarpDirection = Compass.South
        ElseIf sender Is tsSWarpDirectionSE Then
            WarpDirection = Compass.SouthEast
        ElseIf sender Is tsSWarpDirectionSW Then
            WarpDirection = Compass.SouthWest
        ElseIf sender Is tsSWarpDirectionE Then
            WarpDirection = Compass.East
        ElseIf sender Is tsSWarpDirectionW Then
            WarpDirection = Compass.West
        ElseIf sender Is tsSWarpDirectionAuto Then
            WarpDirection = Compass.Auto
        End If
    End Sub

    Private Sub SetWarpDirection(Direction As Compass)
        ' Clears all nine checks first, so at most one item is left checked.
        tsSWarpDirectionN.Checked = False
        tsSWarpDirectionNE.Checked = False
        tsSWarpDirectionE.Checked = False
        tsSWarpDirectionSE.Checked = False
        tsSWarpDirectionS.Checked = False
        tsSWarpDirectionSW.Checked = False
        tsSWarpDirectionW.Checked = False
        tsSWarpDirectionNW.Checked = False
        tsSWarpDirectionAuto.Checked = False

        ' Each direction, Compass.Auto included, checks its own item and shows its icon on the
        ' button.
        Select Case Direction
            Case Compass.North
                tsSWarpDirection.Image = tsSWarpDirectionN.Image
                tsSWarpDirectionN.Checked = True
            Case Compass.NorthEast
                tsSWarpDirection.Image = tsSWarpDirectionNE.Image
                tsSWarpDirectionNE.Checked = True
            Case Compass.East
                tsSWarpDirection.Image = tsSWarpDirectionE.Image
                tsSWarpDirectionE.Checked = True
            Case Compass.SouthEast
                tsSWarpDirection.Image = tsSWarpDirectionSE.Image
                tsSWarpDirectionSE.Checked = True
            Case Compass.South
                tsSWarpDirection.Image = tsSWarpDirectionS.Image
                tsSWarpDirectionS.Checked = True
            Case Compass.SouthWest
                tsSWarpDirection.Image = tsSWarpDirectionSW.Image
                tsSWarpDirectionSW.Checked = True
            Case Compass.West
                tsSWarpDirection.Image = tsSWarpDirectionW.Image
                tsSWarpDirectionW.Checked = True
            Case Compass.NorthWest
                tsSWarpDirection.Image = tsSWarpDirectionNW.Image
                tsSWarpDirectionNW.Checked = True
            Case Compass.Auto
                tsSWarpDirection.Image = tsSWarpDirectionAuto.Image
                tsSWarpDirectionAuto.Checked = True
        End Select
        ' Raised after the icon and checks are updated. A Direction matching none of the cases
        ' leaves every item unchecked and the icon unchanged, but still raises the event.
        RaiseEvent WarpDirectionChanged(Me, New SingleValueChangedEventArgs(Of Compass)(WarpDirection))
    End Sub

    Private Sub pnlToolsWarp_Paint(sender As Object, e As PaintEventArgs) Handles pnlToolsWarp.Paint
        Using p As New Pen(SkinColorTable.PanelLogicalBorder)
            ' Width 100 and height 50 give a border from (4,2) to (93,46).
            e.Graphics.DrawRectangle(p, 4, 2, DirectCast(sender, Panel).Width - 11, DirectCast(sender, Panel).Height - 6)
        End Using
    End Sub

    Private Sub Warp_Load(sender As Object, e As EventArgs) Handles Me.Load
        tsSWarp.Renderer = NPSProRenderBorderless

    End Sub

    Public Sub SetThemeIcons(DarkTheme As Boolean)

    End Sub
End Class
End Namespace
