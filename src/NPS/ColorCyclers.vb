''' <summary>
''' Two colour cyclers that hand out one colour after another: PaletteColorCycler moves an index
''' through a swatch palette in a way set by its cycling mode, and RainbowColorCycler walks a fixed
''' ring of fully saturated hues. For both, NextColor first advances the index and then reads
''' CurrentColor, so after a reset the first entry is seen only through CurrentColor. ResetColor
''' puts the index back at the start.
''' </summary>
Public Class PaletteColorCycler
    Implements IColorCycler

    Public ColorCyclingMode As NPSPaletteColorCyclingMode = NPSPaletteColorCyclingMode.None
    Private SwatchPalette As NPSSwatchPalette
    Private LastIndex As Integer 'last index read out by NextColor
    Private Reverse As Boolean 'whether or not stepping is backwards. Used in gradient animation

    Private r As System.Random

    Sub New(SwatchPalette As NPSSwatchPalette, ColorCyclingMode As NPSPaletteColorCyclingMode)
        Me.SwatchPalette = SwatchPalette
        Me.ColorCyclingMode = ColorCyclingMode
        ' ResetColor also creates the Random that Random mode reads, so the cycler needs this call
        ' before its first advance.
        ResetColor()
    End Sub

    Public ReadOnly Property CurrentColor As Color Implements IColorCycler.CurrentColor
        Get
            Return SwatchPalette(LastIndex)
        End Get
    End Property

    Public Function NextColor() As Color Implements IColorCycler.NextColor
        AdvanceColor()
        Return CurrentColor
    End Function
    Public Function NextColorExists() As Boolean Implements IColorCycler.NextColorExists
        ' CurrentColor indexes the swatch directly, so this is the check that guards an empty
        ' palette.
        If SwatchPalette.Count = 0 Then Return False 'Swatch is empty, so there's nothing to return
        If ColorCyclingMode = NPSPaletteColorCyclingMode.None Then Return False 'No next color, since we aren't cycling
        ' GradOnce is exhausted once the index sits on the last entry. With 4 entries, index 3
        ' gives False.
        If ColorCyclingMode = NPSPaletteColorCyclingMode.GradOnce And LastIndex >= SwatchPalette.Count - 1 Then Return False 'No next color, since we've exhausted our cycle
        Return True
    End Function
    Public Sub ResetColor() Implements IColorCycler.ResetColor
        LastIndex = 0
        Reverse = False
        r = New Random
    End Sub

    Private Sub AdvanceColor()
        Select Case ColorCyclingMode
            Case NPSPaletteColorCyclingMode.GradOnce, NPSPaletteColorCyclingMode.GradLinear, NPSPaletteColorCyclingMode.GradWave
                If Reverse Then
                    LastIndex -= 1
                Else
                    LastIndex += 1
                End If

                ' The index turns at both ends before moving on. GradWave over 3 entries gives
                ' 0,1,2,2,1,0,0,1, and so on. GradOnce stays on the last entry, and GradLinear
                ' wraps to 0.
                If LastIndex < 0 Then Reverse = False : LastIndex = 0
                If LastIndex > SwatchPalette.Count - 1 Then
                    Select Case ColorCyclingMode
                        Case NPSPaletteColorCyclingMode.GradOnce
                            LastIndex -= 1
                        Case NPSPaletteColorCyclingMode.GradLinear
                            LastIndex = 0
                        Case NPSPaletteColorCyclingMode.GradWave
                            Reverse = True
                            LastIndex -= 1
                    End Select
                End If
            Case NPSPaletteColorCyclingMode.GradVertical
                'WIDTH = RowLen
                If LastIndex = -1 Then LastIndex = 0
                LastIndex += SwatchPalette.CurrentPaletteInfo.ItemsPerRow
                'HEIGHT = Rows
                If LastIndex > (SwatchPalette.Count - 1) Then
                    ' Moving down a column steps by one row. Past the end, the index moves to the
                    ' top of the next column. With 4 per row and 10 entries, the order is 0,4,8,
                    ' then 12 becomes 1, giving 1,5,9, then 2,6, and 10 becomes 3.
                    LastIndex = (LastIndex Mod SwatchPalette.CurrentPaletteInfo.ItemsPerRow + 1) Mod SwatchPalette.CurrentPaletteInfo.ItemsPerRow
                    ' When the next column's top lies past a short palette, the walk restarts at
                    ' entry 0.
                    If LastIndex > (SwatchPalette.Count - 1) Then LastIndex = 0
                End If
            Case NPSPaletteColorCyclingMode.Random
                ' Next(Count) gives an index from 0 to Count-1, and the same entry may repeat.
                LastIndex = r.Next(SwatchPalette.Count)
            Case NPSPaletteColorCyclingMode.None
                Return
        End Select
    End Sub
End Class
Public Class RainbowColorCycler
    Implements IColorCycler

    Private ColIndex As Integer

    Public ReadOnly Property CurrentColor As Color Implements IColorCycler.CurrentColor
        Get
            ' ColIndex runs through six segments of 256. In each segment one channel rises or
            ' falls by offset while the others stay fixed. For example, 520 falls in the third
            ' segment with offset 8, giving (0,255,8).
            Dim offset = ColIndex Mod 256
            Select Case True
                Case 0 <= ColIndex And ColIndex <= 255
                    Return Color.FromArgb(&HFF, offset, 0)
                Case 255 < ColIndex And ColIndex <= 511
                    Return Color.FromArgb(255 - offset, 255, 0)
                Case 511 < ColIndex And ColIndex < 767
                    Return Color.FromArgb(0, 255, offset)
                Case 767 < ColIndex And ColIndex < 1023
                    Return Color.FromArgb(0, 255 - offset, 255)
                Case 1023 < ColIndex And ColIndex < 1279
                    Return Color.FromArgb(offset, 0, 255)
                Case 1279 < ColIndex And ColIndex < 1536
                    Return Color.FromArgb(255, 0, 255 - offset)
                Case Else : Throw New ArgumentOutOfRangeException()
            End Select
        End Get
    End Property

    Public Function NextColor() As Color Implements IColorCycler.NextColor
        AdvanceColor()
        Return CurrentColor
    End Function
    Public Function NextColorExists() As Boolean Implements IColorCycler.NextColorExists
        Return True 'Continual swapping, so always true
    End Function
    Public Sub ResetColor() Implements IColorCycler.ResetColor
        ColIndex = 0
    End Sub

    Private Sub AdvanceColor()
        ' Steps of 8 keep ColIndex even, so it never lands on the odd boundaries 767, 1023 or 1279
        ' that CurrentColor's cases leave out. A full ring takes 192 calls.
        ColIndex += 8
        If ColIndex >= 1536 Then
            ColIndex = 0
        End If
    End Sub
End Class
