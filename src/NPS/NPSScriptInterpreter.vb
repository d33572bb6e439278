''' <summary>
''' Interprets a script one line at a time. ExecAction handles the Set, loop and Abort keywords
''' itself, and passes extension and ordinary method calls to subscribers through the
''' ExtensionInvoked and MethodInvoked events. Variables live in the case-insensitive Vars
''' dictionary: Set writes to it through ResolveValue, and GetScriptVariableValue reads it after
''' first asking ValueRequested handlers. Loops keep state across calls. A ForEach or Repeat line
''' opens a loop, the lines after it are only buffered, and EndRepeat, EndForEach or Loop replays
''' the buffer through recursive ExecAction calls, so lines must be fed in order. A return of 0
''' tells the caller to stop the script, and 1 tells it to go on.
''' </summary>
Public Class NPSScriptInterpreter
    ''' <summary>
    ''' Keys ignore case, so x and X name the same variable, and Set overwrites any existing value.
    ''' </summary>
    Public Vars As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Event MethodInvoked(sender As Object, e As NPSScriptMethodInvokedArgs)
    Public Event ExtensionInvoked(sender As Object, e As NPSScriptExtensionInvokedArgs)
    Public Event ValueChanged(sender As Object, e As NPSScriptValueChangedArgs)
    Public Event ValueRequested(sender As Object, e As NPSScriptValueChangedArgs)
    ''' <summary>
    ''' Checked after each replayed loop body line; when a handler sets it to True the loop returns
    ''' 0. Nothing in this class resets it.
    ''' </summary>
    Public AbortScript As Boolean = False

    ''' <summary>
    ''' Used only by ForEach Layer; when it is Nothing, closing a ForEach loop throws.
    ''' </summary>
    Public PaintForm As frmPaint

    Public Sub New(PaintForm As frmPaint)
        Me.PaintForm = PaintForm
    End Sub

    ''' <summary>
    ''' Executes script line
    ''' </summary>
    ''' <returns>An integer that represents what happens after executing the line</returns>
    ''' <remarks>
    ''' <para>0: Abort</para>
    ''' <para>1: Continue</para>
    ''' </remarks>
    ''' 
    Private LoopState As String = ""
    ''' <summary>
    ''' True between a loop header and its closing keyword; while it is set, every other line is
    ''' stored in LoopCommands instead of being run.
    ''' </summary>
    Private LoopInterpreting As Boolean = False
    ''' <summary>
    ''' The text after the loop keyword: the repeat count for Repeat, or the word Layer for ForEach.
    ''' </summary>
    Private LoopArgument As String = ""
    Private LoopPosition As Integer = 0
    ''' <summary>
    ''' Body lines of the current loop. They are cleared only when the next header opens a loop, so
    ''' they stay after the loop has run.
    ''' </summary>
    Private LoopCommands As New List(Of String)
    ''' <summary>
    ''' Leading spaces are dropped first, so indented loop bodies work, and blank lines or a lone #
    ''' do nothing. Syntax and argument errors are thrown as exceptions, not returned as 0.
    ''' </summary>
    Public Function ExecAction(Action As String, Optional ScriptPath As String = "") As Integer
        Action = Action.TrimStart()
        If Action = "" Or Action = "#" Then
            Return 1
        End If

        If LoopInterpreting Then
            ' The closing keywords fall through to the Select below so the buffered body runs.
            ' They are compared with the whole line, so any text or trailing space after the
            ' keyword makes the line a body line.
            If Action.ToLower = "endrepeat" Or Action.ToLower = "endforeach" Or Action.ToLower = "loop" Then

            Else
                DebMsg("> " & Action, NPSDebugMessageType.PlainText)
                LoopCommands.Add(Action)
                Return 1
            End If
        End If

        DebMsg(Action, NPSDebugMessageType.PlainText)
        ' Splits at the first space only: "Set x = a b" gives {"Set", "x = a b"}. A line without a
        ' space gives one element, so KeyItems(1) is length-checked before each use.
        Dim KeyItems As String() = Action.Split({" "c}, 2)
        ' Select Case True takes the first case that holds, so the keyword cases win over the
        ' extension and method cases below them.
        Select Case True
            Case KeyItems(0).ToLower = "set"
                If KeyItems.Length < 2 Then
                    Throw New Exception("Syntax error: Set keyword expects an expression")
                End If
                ' Splits at the first '=' only, so the value may itself contain '=': "Set x = a=b"
                ' stores "a=b" in x.
                Dim SetArgs As String() = KeyItems(1).Split({"="c}, 2)
                If SetArgs.Length < 2 Then
                    Throw New Exception("Syntax error: Variable assignment must contain a valid expression on the right hand side of the assignment operator")
                End If
                Dim Varname As String = SetArgs(0).Trim
                Dim Vartext As String = SetArgs(1).Trim

                If Vartext.Length = 0 Then
                    Throw New Exception("Syntax error: Variable assignment must contain a valid expression on the right hand side of the assignment operator")
                End If

                Dim undef As Boolean = False
                Dim eval As Boolean = False
                ' Quotes are stripped, or a $name is looked up. An undefined $name stores an empty
                ' string without any error.
                Vartext = ResolveValue(Vartext, undef, eval)

                Vars(Varname) = Vartext
                ' Raised after the store, so handlers already see the new value in Vars.
                RaiseEvent ValueChanged(Me, New NPSScriptValueChangedArgs(Varname, Vartext))
            Case KeyItems(0).ToLower = "foreach"
                If KeyItems.Length < 2 Then
                    Throw New Exception("Syntax error: Set keyword expects an expression")
                End If
                ' A header inside a loop body is first buffered, and it reaches this check only
                ' when the body replays, while LoopState still holds the outer loop. The state is
                ' cleared before throwing so later lines are not swallowed into a buffer.
                If LoopState <> "" Then
                    Dim PreviousLoopState As String = LoopState
                    LoopState = ""
                    LoopArgument = ""
                    LoopPosition = 0
                    LoopInterpreting = False
                    Throw New Exception("Syntax error: you are already in a " & PreviousLoopState & " loop")
                End If
                LoopState = "ForEach"
                LoopArgument = KeyItems(1)
                LoopPosition = 0
                ' Only Layer is accepted, in any case. On any other argument the state is undone
                ' before throwing, and LoopInterpreting is not yet set, so later lines run
                ' normally.
                If LoopArgument.ToLower <> "layer" Then
                    LoopState = ""
                    LoopArgument = ""
                    Throw New Exception("Argument error: ForEach requires an iterable collection of Layer")
                End If
                LoopCommands.Clear()
                LoopInterpreting = True
            Case KeyItems(0).ToLower = "repeat"
                If KeyItems.Length < 2 Then
                    Throw New Exception("Syntax error: Set keyword expects an expression")
                End If
                If LoopState <> "" Then
                    Dim PreviousLoopState As String = LoopState
                    LoopState = ""
                    LoopArgument = ""
                    LoopPosition = 0
                    LoopInterpreting = False
                    Throw New Exception("Syntax error: you are already in a " & PreviousLoopState & " loop")
                End If

                LoopState = "Repeat"
                ' The count stays text until the loop closes, so a non-numeric count fails at the
                ' closing keyword, not here.
                LoopArgument = KeyItems(1)
                LoopPosition = 0

                LoopCommands.Clear()
                LoopInterpreting = True
            Case KeyItems(0).ToLower = "endrepeat" OrElse KeyItems(0).ToLower = "endforeach" OrElse KeyItems(0).ToLower = "loop"
                If LoopState = "" Then
                    Throw New Exception("Syntax error: Loop must be preceded by ForEach or Repeat")
                End If

                ' Cleared before the replay so the recursive ExecAction calls run the body lines
                ' instead of buffering them again.
                LoopInterpreting = False
                Try
                    Select Case LoopState.ToLower
                        Case "repeat"
                            ' A count of "3" runs i = 0, 1 and 2; a count of "0" or a negative
                            ' count runs the body no times.
                            For i As Integer = 0 To CDbl(LoopArgument) - 1
                                DebMsg("Script loop iteration " & i, NPSDebugMessageType.PlainText)
                                For Each cmd In LoopCommands
                                    DebMsg(">> " & cmd, NPSDebugMessageType.PlainText)
                                    ' A 0 from any body line ends the whole script, not just the loop.
                                    ' A Stop (AbortScript) ends the loop too; the Finally below clears the state so the next script can loop.
                                    If ExecAction(cmd) = 0 OrElse AbortScript Then
                                        Return 0
                                    End If
                                Next
                            Next
                        Case "foreach"
                            ' Both document checks happen only when the loop closes, because until
                            ' then the body was only being buffered.
                            If PaintForm Is Nothing Then
                                Throw New Exception("ForEach Layer requires an open document")
                            End If

                            If PaintForm.Canvas.IsDocumentOpen = False Then
                                Throw New Exception("ForEach Layer requires an open document")
                            End If

                            ' Remembered so the Finally can restore the active layer even when a
                            ' body line throws or the loop returns 0.
                            Dim CurrentLayerIndex As Integer = PaintForm.Canvas.CurrentDocument.ActiveLayerIndex
                            Try
                                ' The upper bound is evaluated once, so layers added or removed by
                                ' the body do not change the number of passes.
                                For LayerIndex As Integer = 0 To PaintForm.Canvas.CurrentDocument.Layers.Count - 1
                                    ' Makes each layer active in index order, so the whole body
                                    ' runs once with each layer active.
                                    PaintForm.Canvas.SetActiveLayer(LayerIndex, False)
                                    For Each cmd In LoopCommands
                                        DebMsg(">> " & cmd, NPSDebugMessageType.PlainText)
                                        ' A Stop (AbortScript) ends the loop too; the Finally below clears the state so the next script can loop.
                                        If ExecAction(cmd) = 0 OrElse AbortScript Then
                                            Return 0
                                        End If
                                    Next
                                Next
                            Finally
                                PaintForm.Canvas.SetActiveLayer(CurrentLayerIndex, False)
                            End Try
                    End Select
                Finally

                    ' Runs on normal completion, on Return 0 and on exceptions, so a failed loop
                    ' never leaves the interpreter in a loop state.
                    LoopState = ""
                    LoopArgument = ""
                    LoopPosition = 0
                End Try
            ' Matches names like filter.Blur and any loaded extension's internal name, such as
            ' Alpha.ColorToAlpha. The full first word goes to handlers as the extension name.
            Case UpUntil(KeyItems(0), ".", 0).ToLower = "extension" Or UpUntil(KeyItems(0), ".", 0).ToLower = "filter" Or GetLoadedExtensionByInternalName(KeyItems(0)) IsNot Nothing
                ' Extension name
                Dim ExtensionParamDict As New Dictionary(Of String, String)
                ' Text after the name is parsed by SplitKVQuoted into key/value pairs; with no
                ' text the dictionary stays empty.
                If KeyItems.Length = 2 Then
                    ExtensionParamDict = SplitKVQuoted(KeyItems(1))
                End If

                Dim Silent As Boolean = False
                ' Only the presence of the Silent key matters, not its value. The key is removed
                ' so handlers get it as the Silent flag rather than as a parameter.
                If ExtensionParamDict.ContainsKey("Silent") Then
                    Silent = True
                    ExtensionParamDict.Remove("Silent")
                End If

                RaiseEvent ExtensionInvoked(Me, New NPSScriptExtensionInvokedArgs(Action, KeyItems(0), ExtensionParamDict, Silent))
            ' Inside a loop body this ends the whole script, not just the loop.
            Case KeyItems(0).ToLower = "abort"
                Return 0
            Case Else
                ' Any other first word is passed on as a method name with SplitQuoted parameters,
                ' and unknown names are not rejected here. A handler stops the script by setting
                ' e.Abort.
                Dim MethParams As String()
                If KeyItems.Length = 2 Then
                    MethParams = SplitQuoted(KeyItems(1))
                Else
                    MethParams = {}
                End If
                Dim e As NPSScriptMethodInvokedArgs = New NPSScriptMethodInvokedArgs(Action, KeyItems(0), MethParams, ScriptPath)
                RaiseEvent MethodInvoked(Me, e)
                If e.Abort Then
                    Return 0
                End If
        End Select

        Return 1
    End Function

    ''' <summary>
    ''' A value starting with a quote has that quote character trimmed from both ends: "'hi'" gives
    ''' hi. A $name returns its Vars entry, and anything else comes back unchanged. The ByRef flags
    ''' are only ever set to True, never cleared, so callers must pass them in as False.
    ''' </summary>
    Public Function ResolveValue(value As String, Optional ByRef undefined As Boolean = False, Optional ByRef evaluated As Boolean = False) As Object
        If value.Length = 0 Then
            Return ""
        End If

        If value(0) = """" Then
            Return value.Trim(""""c)
        ElseIf value(0) = "'" Then
            Return value.Trim("'"c)
        ElseIf Not IsNumeric(value) AndAlso value(0) = "$" Then
            value = value.TrimStart("$"c)
            If Vars.ContainsKey(value) Then
                evaluated = True
                Return Vars(value)
            Else
                evaluated = True
                undefined = True
                Return ""
            End If
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' ValueRequested handlers go first by filling args.Value. Vars is consulted only when they
    ''' leave it empty, and an unknown name gives "". A stored empty value therefore looks the same
    ''' as a missing variable.
    ''' </summary>
    Public Function GetScriptVariableValue(VariableName As String) As String
        Dim args As New NPSScriptValueChangedArgs(VariableName, "")
        RaiseEvent ValueRequested(Me, args)

        If args.Value <> "" Then
            Return args.Value
        End If

        If Vars.ContainsKey(VariableName) Then
            Return Vars(VariableName)
        End If

        Return ""
    End Function
End Class


''' <summary>
''' Holds one method call for MethodInvoked handlers. ExecAction reads Abort back after raising the
''' event.
''' </summary>
Public Class NPSScriptMethodInvokedArgs
    Inherits EventArgs

    Public ActionString As String
    Public MethodName As String
    Public Params As String()
    Public Abort As Boolean
    Public ScriptPath As String

    Public Sub New(ActionString As String, MethodName As String, Params As String(), ScriptPath As String)
        Me.ActionString = ActionString
        Me.MethodName = MethodName
        Me.Params = Params
        Me.ScriptPath = ScriptPath
    End Sub
End Class

''' <summary>
''' Params never contains the Silent key, because ExecAction moves it into the Silent flag.
''' </summary>
Public Class NPSScriptExtensionInvokedArgs
    Inherits EventArgs

    Public ActionString As String
    Public ExtensionName As String
    Public Params As Dictionary(Of String, String)
    Public Silent As Boolean

    Public Sub New(ActionString As String, ExtensionName As String, Params As Dictionary(Of String, String), Optional Silent As Boolean = False)
        Me.ActionString = ActionString
        Me.ExtensionName = ExtensionName
        Me.Params = Params
        Me.Silent = Silent
    End Sub

End Class

''' <summary>
''' Shared by ValueChanged, which reports a new value, and ValueRequested, where handlers write
''' Value to supply a variable's value.
''' </summary>
Public Class NPSScriptValueChangedArgs
    Inherits EventArgs

    Public VariableName As String
    Public Value As String
    Public Sub New(VariableName As String, Value As String)
        Me.VariableName = VariableName
        Me.Value = Value
    End Sub

End Class
