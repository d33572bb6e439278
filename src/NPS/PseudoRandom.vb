Module PseudoRandom

    ''' <summary>
    ''' The pool holds the pixel bytes of the bundled image. It is loaded on first use, and Max = 0
    ''' means not yet loaded.
    ''' </summary>
    Private Source() As Byte
    Private Pos As Integer = 0
    Private Max As Integer = 0

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
    Private Sub InitializeRandom()
        Dim fb As New FastBitmap(My.Resources.Random)
        Max = fb.Width * fb.Height - 1
        ReDim Source(Max)
        fb.Pixels.CopyTo(Source, 0)
        fb.Dispose()
    End Sub

    'Returns a random number from the entropy pool
    Public Function PseudoRnd() As Integer
        If Max = 0 Then InitializeRandom()
        ' Pos advances before the read, so reads start one past the seed position and wrap to 0
        ' after Max.
        Pos += 1
        If Pos > Max Then Pos = 0
        Return Source(Pos)
    End Function

    'Randomizes the pseudorandom pool
    Public Function PseudoRandomize(Seed As Integer) As Integer
        If Max = 0 Then InitializeRandom()
        ' The same seed always replays the same sequence. For example, seed 10 makes the next read
        ' Source(11).
        Pos = Seed Mod Max
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42106 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?

End Module
