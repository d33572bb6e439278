' Maintenance page that reports on and purges temporary files. On load, LoadTempFileInfo counts
' the files in the NPS temp folder and totals their sizes into a summary label. The delete button
' asks for confirmation, then deletes the files in that folder and the NPSDebug- files in the
' system temp folder. It reports each failure and afterwards refreshes the summary. The page keeps
' no settings, so LoadSettings is empty.
Imports System.IO

Partial Public Class pagMaintenance
    Inherits DialogPage
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

    End Sub

    Private Sub cmdTempFilesDelete_Click(sender As Object, e As EventArgs) Handles cmdTempFilesDelete.Click
        UiDeleteTempFiles()
    End Sub

    Public Sub UiDeleteTempFiles()

        ' Stays False unless a deletion throws; at the end it chooses between the success and
        ' failure messages.
        Dim hadError As Boolean

        ' Only an explicit Yes goes ahead; No is the default button, and any other result leaves
        ' every file in place.
        If MsgBoxEx("TempFileDeletionWarning", "Before you continue, ensure that no extensions are running and that you have saved your work.", "The undo buffer for all instances, as well as all temporary files used for extensions and error logs will be deleted. This will prevent any crash recovery functionality from working for any unsaved data up until this point." & vbCrLf & vbCrLf & _
                "Are you sure you want to continue?", "Purge Temporary Files", NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.No, NPSDialogButtonFlags.No, NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing) = DialogResult.Yes Then
            Dim dirTemp As New System.IO.DirectoryInfo(NPSDir("Temp", False, False))

            ' GetFiles lists only the folder's top-level files, so subfolders are kept. A file
            ' that fails gets its own message box, and the loop goes on to the next file.
            For Each fiTemp As System.IO.FileInfo In dirTemp.GetFiles()
                Try
                    lblTempFileInfo.Text = "Deleting file " & fiTemp.Name
                    ' Refresh repaints the label at once so each file name shows while the loop
                    ' keeps the UI thread busy.
                    lblTempFileInfo.Refresh()
                    fiTemp.Delete()

                Catch ex As Exception
                    MsgBox("Error deleting file '" & fiTemp.FullName & "' : " & ex.Message, MsgBoxStyle.Exclamation, "Purge Temporary Files")
                    hadError = True
                End Try
            Next


            ' The system temp folder also holds other programs' files, so this pass touches only
            ' names starting with NPSDebug-.
            Dim dirError As New System.IO.DirectoryInfo(My.Computer.FileSystem.SpecialDirectories.Temp)


            For Each fiError As System.IO.FileInfo In dirError.GetFiles()
                Try
                    If fiError.Name.StartsWith("NPSDebug-") Then
                        lblTempFileInfo.Text = "Deleting file " & fiError.Name
                        lblTempFileInfo.Refresh()
                        fiError.Delete()
                    End If
                Catch ex As Exception
                    MsgBox("Error deleting file '" & fiError.FullName & "' : " & ex.Message, MsgBoxStyle.Exclamation, "Purge Temporary Files")
                    hadError = True
                End Try
            Next

            If Not hadError Then
                MsgBoxEx("TempFileDeletionSuccess", "Temporary files have been deleted successfully.", "It is recommended that you restart all instances of NPS before you continue working.", "Purge Temporary Files", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            Else
                MsgBoxEx("TempFileDeletionFailure", "Some temporary files could not be deleted.", "This issue could be caused by sharing violations or corrupt filesystem permissions. Ensure that all extensions are closed, and try closing all instances of NPS while leaving the NPS Configuration Panel open." & vbCrLf & vbCrLf & _
                    "It is recommended that you restart all instances of NPS before you continue working.", "Purge Temporary Files", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            End If

            ' Recounts after the purge so the label shows whichever files were left.
            lblTempFileInfo.Text = LoadTempFileInfo()
        End If
    End Sub

    ''' <summary>
    ''' Counts only top-level files in the NPS temp folder, not the NPSDebug- files, and formats the
    ''' byte total with SmartDiskUnitsS. An empty folder gives a count of 0.
    ''' </summary>
    Public Shared Function LoadTempFileInfo() As String
        Dim fileCount As Integer = 0
        ' Long, because the sizes of many files added together can exceed the Integer range.
        Dim byteCount As Long = 0

        Dim dirTemp As New System.IO.DirectoryInfo(NPSDir("Temp", False, False))

        For Each fiTemp As System.IO.FileInfo In dirTemp.GetFiles()
            fileCount += 1
            byteCount += fiTemp.Length
        Next

        Return "Total number of temp files: " & fileCount & vbCrLf & _
            "Total space used: " & SmartDiskUnitsS(byteCount)
    End Function

    Private Sub pagMaintenance_Load(sender As Object, e As EventArgs) Handles Me.Load
        lblTempFileInfo.Text = LoadTempFileInfo()
    End Sub
End Class
