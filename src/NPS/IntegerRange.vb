''' <summary>
''' An inclusive range of integers.
''' </summary>
Public Class IntegerRange

    Public Start As Integer
    Public [End] As Integer

    Public Sub New(ByVal Start As Integer, ByVal [End] As Integer)

        ' Equal bounds are allowed, so 5 to 5 is a valid one-value range; only reversed bounds
        ' throw.
        If Start > [End] Then
            Throw New Exception("Start must be less than or equal to End")
        End If

        Me.Start = Start
        Me.End = [End]

    End Sub

    Public Function IsInRange(ByVal Value As Integer) As Boolean
        ' Both ends are inclusive: for 3 to 7, both 3 and 7 return True.
        Return Start <= Value AndAlso Not (Value > [End])
    End Function

    Public Function CompareToRange(ByVal Value As Integer) As Integer

        If Value < Start Then
            Return -1
        ElseIf Value > [End] Then
            Return 1
        Else
            Return 0
        End If

    End Function

    Public Function Length() As Integer
        ' Gives the difference of the ends, not the count of values: 3 to 7 gives 4, though it
        ' holds five integers.
        Return [End] - Start
    End Function

    Public Overrides Function ToString() As String
        Return CStr(Start) & " to " & CStr([End])
    End Function

End Class
