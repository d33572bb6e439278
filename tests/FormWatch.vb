Imports System.Windows.Forms

''' <summary>
''' Acts on a form as soon as the program shows it: the program's dialogs are modal, so a test answers
''' them from a timer. Each timer goes into the test's Timers list, which the test disposes.
''' </summary>
Friend Module FormWatch
    ''' <summary>Runs act on the first shown form of type T, once ready says it has loaded.</summary>
    Friend Sub OnForm(Of T As Form)(Timers As List(Of Timer), ready As Func(Of T, Boolean), act As Action(Of T))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If TypeOf f Is T AndAlso f.Visible AndAlso ready(CType(f, T)) Then
                                         tmr.Stop()
                                         act(CType(f, T))
                                         Return
                                     End If
                                 Next
                             End Sub
        Timers.Add(tmr)
        tmr.Start()
    End Sub

    Friend Sub OnForm(Of T As Form)(Timers As List(Of Timer), act As Action(Of T))
        OnForm(Timers, Function(f As T) True, act)
    End Sub
End Module
