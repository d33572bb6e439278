''' <summary>
''' Finds the palette entry nearest to a colour (smallest squared distance in RGB); the answer for
''' each colour asked is kept, so images with few distinct colours are mapped quickly.
''' </summary>
Public Class ColorFinder
    Private ReadOnly Palette() As Color
    Private ReadOnly Cache As New Dictionary(Of Integer, Integer)

    Public Sub New(Palette() As Color)
        If Palette Is Nothing OrElse Palette.Length = 0 Then Throw New ArgumentException("Palette must contain at least one color")
        Me.Palette = Palette
    End Sub

    ''' <summary>
    ''' Index of the nearest palette entry by red, green and blue; alpha is not compared. The first
    ''' of several equally near entries wins.
    ''' </summary>
    Public Function GetNearestColorIndex(Color As Color) As Integer
        Dim key As Integer = Color.ToArgb Or &HFF000000
        Dim found As Integer
        SyncLock Cache
            If Cache.TryGetValue(key, found) Then Return found
        End SyncLock
        Dim best As Integer = 0
        Dim bestDist As Integer = Integer.MaxValue
        For i = 0 To Palette.Length - 1
            Dim dr As Integer = CInt(Palette(i).R) - Color.R
            Dim dg As Integer = CInt(Palette(i).G) - Color.G
            Dim db As Integer = CInt(Palette(i).B) - Color.B
            Dim d As Integer = dr * dr + dg * dg + db * db
            If d < bestDist Then
                bestDist = d
                best = i
                If d = 0 Then Exit For
            End If
        Next
        SyncLock Cache
            Cache(key) = best
        End SyncLock
        Return best
    End Function
End Class
