''' <summary>
''' The members of NPS's mdlGeneral (src/NPS/mdlGeneral.vb) that NPSConfig calls.
''' </summary>
Public Module mdlGeneral
    ''' <summary>
    ''' Measures elapsed time as the change in Now.ToOADate, which counts days, times 86,400,000
    ''' milliseconds per day, rounded; with DoEvents set, the loop keeps handling window messages
    ''' until that many milliseconds have passed.
    ''' </summary>
    Public Sub Wait(ByVal Milliseconds As Long, Optional ByVal DoEvents As Boolean = True)
        If Milliseconds = 0 Then Return
        Dim TargetTime As Double = Now.ToOADate

        Do
            If DoEvents Then
                Application.DoEvents()
            End If
        Loop Until Math.Round((Now.ToOADate - TargetTime) * 86400000) >= Milliseconds
    End Sub

    Public Function StringToBool(ByVal Text As String) As Boolean
        Select Case LCase(Text)
            Case "0", "false", "no", ""
                Return False
            Case "1", "true", "yes"
                Return True
            ' Any other text, such as "maybe", counts as True; only "0", "false", "no" and the
            ' empty string give False, in any letter case.
            Case Else
                Return True
        End Select
    End Function
End Module
