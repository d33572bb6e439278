Imports System.ComponentModel
Imports System.Net.WebRequestMethods
Imports NPSBuiltInPlugins
Imports NPSCoreEngine
Imports NPSDotNetScript
Imports NPSScript

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' You can use this method to execute actions in the app from a plug-in.
    ''' </summary>
    Public Function ExecAction(ByVal Action As String, Optional ByVal ScriptPath As String = "") As Integer
        ' Blank or whitespace-only actions, and actions whose first non-space character is "#",
        ' return 1 without reaching the interpreter. OrElse stops at the empty check, so indexing
        ' the first character never runs on an empty string.
        If Trim(Action) = "" OrElse Trim(Action)(0) = "#" Then Return 1
        ' Status is set before the action runs, so it stays visible while a long action executes.
        UpdateStatus("ExecAction: " & Action, NPSStatusPanel.Main)
        ' The editor may never have been created, or may be hidden, so it is updated only when it
        ' exists and is visible.
        If ScriptEditor IsNot Nothing AndAlso ScriptEditor.Visible Then
            ScriptEditor.UpdateStatus(Action)
        End If
        ' The return code comes straight from the interpreter. This field must be assigned before
        ' any action runs.
        Return script.ExecAction(Action, ScriptPath)
    End Function

End Class
