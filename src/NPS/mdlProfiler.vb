' Accumulates elapsed Stopwatch ticks per named step, with one shared instance held in
' NPSProfiler. Only one step is timed at a time: BeginStep closes any open step before starting
' the next. EndStep adds the ticks to that step's running total, and GetPerfString reports totals
' in milliseconds.
Imports System.Text

Public Module mdlProfiler

    Public NPSProfiler As New PerfProfiler

End Module

Public Class PerfProfiler
    Dim sw As New Stopwatch

    Dim CurrentStep As String
    Dim StepList As New Dictionary(Of String, Long)

    Public Sub BeginStep(StepName As String)
        ' In Visual Basic, Nothing compares equal to "", so the initial unset CurrentStep counts
        ' as no open step.
        If CurrentStep <> "" Then
            EndStep()
        End If
        CurrentStep = StepName
        sw.Reset()
        sw.Start()
    End Sub

    Public Sub EndStep()
        If CurrentStep <> "" Then
            sw.Stop()
            Try
                If StepList.ContainsKey(CurrentStep) Then
                    ' A step name used more than once sums its durations instead of replacing
                    ' them.
                    StepList(CurrentStep) += sw.ElapsedTicks
                Else
                    StepList.Add(CurrentStep, sw.ElapsedTicks)
                End If
            Catch ex As Exception
            End Try
            CurrentStep = ""
        End If
    End Sub

    Public Function GetPerfString() As String
        Dim sb As New StringBuilder
        For Each [step] In StepList.Keys
            ' Ticks times 1000 divided by Stopwatch.Frequency gives milliseconds; 2,500,000 ticks
            ' at a frequency of 10,000,000 gives 250 ms.
            sb.AppendLine([step] & ": " & StepList.Item([step]) * 1000 / Stopwatch.Frequency & " ms")
        Next
        Return sb.ToString
    End Function

    Public Sub DumpPerfToDebug()
        DebMsg("Performance", NPSDebugMessageType.Block)
        DebMsg(GetPerfString(), NPSDebugMessageType.Information)
    End Sub

    Public Sub ResetProfiler()
        CurrentStep = ""
        StepList.Clear()
        sw.Reset()
    End Sub
End Class
