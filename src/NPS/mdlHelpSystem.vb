#Region "Imports"
Imports System.IO
#End Region

Module mdlHelpSystem

#Region "ShowHelp"
    '
    ' Show Help
    '   Displays a Help window or file, using the specified parameters.
    '
    Public Function ShowHelp(HelpTopic As String, navigator As HelpNavigator,
                        Optional ParentWindow As IWin32Window = Nothing, Optional SuppressErrors As Boolean = False,
                        Optional ForceLocal As Boolean = False) As Boolean

        ' If Mono, native Windows Help files are unsupported
        If IsMono() Then
            ' Help is only opened here on Windows, so the call ends at this point with the message
            ' box on Mono.
            MsgBoxEx("HelpNotInstalled", "The NPS Help system is not currently supported on Mono.", "Please open the appropriate .CHM file manually.", "NPS Online Help", Enums.NPSDialogButtonFlags.OK, Nothing, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            Return False
        End If

        Dim UseBuiltInHelp As Boolean
        Dim HelpFileName, FullHelpFileName As String, HelpDialogResult As DialogResult
        Do

            ' Settings are read again on every pass, so a change made in the settings dialog below
            ' takes effect on the retry.
            UseBuiltInHelp = NPSSettings.ReadSettingBool("Help", "OnlineHelpEnabled", True)
            If ForceLocal = True Then UseBuiltInHelp = False

            If UseBuiltInHelp = True Then

                Dim hform As New frmHelp With {
                    .HelpTopic = HelpTopic
                }
                ' NOTE: This is a modeless form! Take care not to call any functions that would cause deadlock 
                '       between the calling code and this modal UI (such as upgrade checking).
                hform.Show(ParentWindow)
                Return True
            Else
                HelpFileName = NPSSettings.ReadSettingString("Help", "HelpFile", "Online Copy")

                ' Only a drive-letter path such as C:\Docs\nps.chm is taken as absolute; any other
                ' value is appended to the Help folder.
                If Mid(HelpFileName, 2, 2) = ":\" Then
                    ' This is an absolute path, so leave it alone.
                    FullHelpFileName = HelpFileName
                Else
                    ' This is a relative path, so make it into an absolute path.
                    FullHelpFileName = NPSDir("Help", False, False) & HelpFileName
                End If

                ' If no Help file is defined, or the file it's defined as doesn't exist, then...
                If HelpFileName = "" Or FullHelpFileName = "" Or Not My.Computer.FileSystem.FileExists(FullHelpFileName) And Not My.Computer.FileSystem.DirectoryExists(FullHelpFileName) Then
                    ' Display a nag message
                    If SuppressErrors = True Then Exit Function
                    HelpDialogResult = MsgBoxEx("HelpNotInstalled", "The NPS Help system is missing, or the specified help file cannot be found.", "Please install the NPS Online Help component.

If you want to use a Help file from another location, click ""Locate Help File"". If you would like to choose one of the help files that is installed with NPS, click ""Help System Settings"".", "NPS Online Help", Enums.NPSDialogButtonFlags.YesNoCancel, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Exclamation, Nothing, False, False, "", "", "Locate Help File", "Help System Settings", "", "", "", "", "", "", Nothing)
                    ' Yes opens the browse dialog and No opens the help settings; Cancel or any
                    ' other result returns False.
                    If HelpDialogResult = DialogResult.Yes Or HelpDialogResult = DialogResult.No Then
                        If HelpDialogResult = DialogResult.Yes Then
                            ' Show the browse dialog
                            Dim obfrmOpenHelpFile As New OpenFileDialog
                            With obfrmOpenHelpFile
                                .CheckFileExists = True
                                .CheckPathExists = True
                                .DereferenceLinks = True
                                .Filter = "All Help files (*.hlp, *.chm)|*.hlp;*.chm|Compiled HTML Help files (*.chm)|*.chm|Windows RTF Help Files (*.hlp)|*.hlp|Executable files (*.exe)|*.exe|All Files (*.*)|*.*"
                                .Multiselect = False
                                .Title = "Browse For Help File"
                            End With
                            HelpDialogResult = obfrmOpenHelpFile.ShowDialog(ParentWindow)
                            If HelpDialogResult = DialogResult.OK Then
                                ' The setting is written only on OK, and the next pass of the loop
                                ' reads the new value.
                                NPSSettings.WriteSetting("Help", "HelpFile", obfrmOpenHelpFile.FileName)
                            End If
                        End If
                        ' This runs only when the first answer was No, since the browse dialog
                        ' returns OK or Cancel, never No.
                        If HelpDialogResult = DialogResult.No Then
                            ' Start up the appropriate settings dialog
                            HelpDialogResult = GetSimpleConfigurationDialog("pagHelpConfiguration", "NPS Online Help", False).ShowDialog(ParentWindow)
                        End If
                        ' On OK the loop runs again; if the setting then reads back empty, the
                        ' loop condition ends it.
                        If HelpDialogResult <> DialogResult.OK Then Return False ' Retry otherwise.
                    Else
                        Return False
                    End If

                    ' Look for the updated setting again.
                    HelpFileName = NPSSettings.ReadSettingString("Help", "HelpFile", "Online Copy")

                    ' Cut out if the user chose to leave it un-set; retry otherwise.
                    Continue Do
                End If

                ' Now, check to see if FullHelpFileName is a directory or a file.
                ' If a directory, do a Windows 2000 (.NET web-style) help file.
                ' If a file, do a Windows XP (.CHM) or Windows 95/Server 2003 (.HLP) help file.
                If Directory.Exists(FullHelpFileName) = True Then
                    ' A folder is opened through the index.htm file inside it.
                    Dim hform As New frmHelp With {
                        .HelpTopic = HelpTopic,
                        .LocalHelpPath = Path.Combine(FullHelpFileName, "index.htm")
                    }
                    ' NOTE: This is a modeless form! Take care not to call any functions that would cause deadlock 
                    '       between the calling code and this modal UI (such as upgrade checking).
                    hform.Show(ParentWindow)
                Else
                    ' ParentWindow must be a Control or Nothing here, or the cast throws.
                    Help.ShowHelp(CType(ParentWindow, Control), FullHelpFileName, navigator, HelpTopic)
                End If

                Return True

            End If

        Loop While HelpFileName <> ""

        ' This is reached when the help file setting reads back empty after a dialog.
        Return False
    End Function

#End Region 'ShowHelp

    ''' <summary>
    ''' Lists the names ShowHelp can take as its HelpFile setting: every subfolder of the Help
    ''' folder, then the files with a listed extension.
    ''' </summary>
    Public Function GetHelpFiles() As List(Of String)

        Dim siList As New List(Of String)

        Dim diHelpDir As DirectoryInfo = New DirectoryInfo(NPSDir("Help", False, False))

        If Not diHelpDir Is Nothing Then

            For Each diSubdir In diHelpDir.GetDirectories

                ' Only bare names are added, which ShowHelp resolves against the Help folder.
                siList.Add(diSubdir.Name)

            Next

            For Each fiHelpFile In diHelpDir.GetFiles

                ' The comparison is case-sensitive, so a file named Guide.CHM is not listed.
                If fiHelpFile.Extension = ".chm" Or fiHelpFile.Extension = ".hlp" Or fiHelpFile.Extension = ".rtf" _
                    Or fiHelpFile.Extension = ".mhf" Or fiHelpFile.Extension = ".pdf" _
                    Or fiHelpFile.Extension = ".htm" Or fiHelpFile.Extension = ".html" _
                    Or fiHelpFile.Extension = ".exe" Then

                    siList.Add(fiHelpFile.Name)

                End If

            Next

        End If

        Return siList

    End Function

End Module
