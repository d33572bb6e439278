' Decides which autosaved sessions in the temp folder can be recovered, and reports whether any
' exist and how many. Both scans read each .session file's name as an instance ID and defer to
' IsDocumentRecoverable, which rejects instances that are still open and sessions without a
' matching .rec autosave folder.
Imports System.IO

Module mdlDocumentRecovery
    Public Function RecoverableDocExists() As Boolean
        Dim TempFolder As New IO.DirectoryInfo(NPSDir("Temp", False, False))
        Dim SessionFiles = TempFolder.GetFiles("*.session")

        For Each f In SessionFiles
            ' Returns at the first match, so later files are not checked.
            If IsDocumentRecoverable(Path.GetFileNameWithoutExtension(f.Name)) Then
                Return True
            End If

        Next
        Return False
    End Function

    Public Function RecoverableDocCount() As Integer
        Dim Cnt = 0

        Dim TempFolder As New IO.DirectoryInfo(NPSDir("Temp", False, False))
        DebMsg("Looking for recoverable documents in " + TempFolder.FullName, mdlDebug.NPSDebugMessageType.PlainText)
        Dim SessionFiles = TempFolder.GetFiles("*.session")

        For Each f In SessionFiles
            Dim InstanceID = Path.GetFileNameWithoutExtension(f.Name)
            If IsDocumentRecoverable(InstanceID) Then
                DebMsg("Counting " & InstanceID, mdlDebug.NPSDebugMessageType.PlainText)
                Cnt += 1
            End If
        Next

        Return Cnt
    End Function

    Public Function IsDocumentRecoverable(InstanceID As String) As Boolean
        ' Open instances are checked first, so a running session is skipped even when its .rec
        ' folder exists.
        If IsInstanceOpen(InstanceID) Then
            DebMsg("Skipping over open instance: " + InstanceID, mdlDebug.NPSDebugMessageType.PlainText)
            Return False
        End If

        Dim RecoveryFolderExists As Boolean = Directory.Exists(NPSDir("Temp", False, False) & InstanceID & ".rec\")

        If Not RecoveryFolderExists Then
            DebMsg("Skipping over session without autosave folder: " + InstanceID, mdlDebug.NPSDebugMessageType.PlainText)
            Return False
        End If

        Return True
    End Function

End Module
