' Handles page-driven browser requests by passing URLs to LaunchURL and carrying out commands sent
' by pages. A command takes the form "name(params)" and may start with a "zentaviabrowser" prefix.
' The command name selects either closing the owner form or running a named macro, and an unknown
' command or macro gets a warning dialog. A separate function expands %NAME% placeholders in page
' HTML with the application title and version parts.
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports NPSBrowser

Module mdlZentaviaBrowser
Public Sub ShowBrowserWindow(ByVal URL As String, Optional ByVal WindowX As Integer = -1, Optional ByVal WindowY As Integer = -1, Optional ByVal ParentForm As IWin32Window = Nothing, Optional ByVal IsModal As Boolean = False, Optional ByVal ShowToolbar As Boolean = True, Optional ByVal IsDialog As Boolean = False, Optional ByVal IsBorderless As Boolean = False, Optional IsStandaloneBrowser As Boolean = False)
    'For now, bypass NPSBC entirely.
    Call LaunchURL(URL)
End Sub
Public Sub ShowBrowserForBrowsing(Optional owner As IWin32Window = Nothing)
    ' The home page comes from the Browser/HomePage setting, with a built-in portal address as the
    ' fallback. Only the owner window and IsStandaloneBrowser are passed on.
    ShowBrowserWindow(NPSSettings.ReadSettingString("Browser", "HomePage", "http://homepage.example/portal.php?action=nps.browserhome"), , , owner, , , , , True)
End Sub
''' <summary>
''' The return value is never assigned, so every path returns 0.
''' </summary>
Public Function ProcessZentaviabrowserCommand(ByVal Command As String, Optional ByVal OwnerBrowserForm As Form = Nothing, Optional ByVal ParentWindow As IWin32Window = Nothing) As Integer
    On Error GoTo ErrorHandler
    Dim tmpCommand As String
    'Strip the "ZentaviaBrowser" thing from the command, otherwise the functions run on a command "zentaviabrowser:close()" will not be able to identify the command as "close()"
    If LCase(Left(Command, 15)) = "zentaviabrowser" Then tmpCommand = Mid(Command, 17) Else tmpCommand = Command
    Dim FunctionName As String = LCase(UpUntil(tmpCommand, "(", 0))
    ' For "runmacro(SystemInformation)", which is 27 characters long, FunctionName is "runmacro"
    ' (8 characters), and Mid(…, 10, 27-8-2) yields "SystemInformation" without the parentheses.
    ' Only the name is lowercased; the parameters keep their original case.
    Dim FunctionParams As String = Mid(tmpCommand, Len(FunctionName) + 2, Len(tmpCommand) - Len(FunctionName) - 2)
    Select Case FunctionName
    Case "close"
        ' OwnerBrowserForm defaults to Nothing. Calling close without an owner form therefore
        ' raises an error, which On Error sends to ErrorHandler.
        OwnerBrowserForm.Close()
        ' Each branch leaves the function here so that control never falls through into
        ' ErrorHandler, which means the error dialog appears only after a real error.
        Exit Function
    Case "runmacro"
        Call RunZentaviabrowserMacro(FunctionParams, ParentWindow)
        Exit Function
    Case Else
        MsgBoxEx("BrowserUnrecognizedCommand", "The page issued an unrecognized command.", "The command """ & tmpCommand & """ is invalid." & vbCrLf & vbCrLf & "If you are the developer of this page, please check the syntax of the command entered. Consult the ZentaviaBrowser reference manual for details.", "NPS Browser", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning)
        Exit Function
    End Select
    'Error handler
ErrorHandler:
    MsgBoxEx("", "An error occurred while processing the command """ & tmpCommand & """.", "ZentaviaBrowser encountered an error while processing the aforementioned command." & vbCrLf & "Error details: " & Err.Description & " (" & CStr(Err.Number) & ")", "NPS Browser", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error)
End Function
Public Sub RunZentaviabrowserMacro(ByVal Macro As String, OwnerForm As IWin32Window)
    ' The macro name is compared exactly as it arrived from the command's parameter text.
    Select Case Macro
    Case "ShowFeedbackDialog"
        Call ShowFeedbackDialog("", "", "")
        Exit Sub
    Case "SystemInformation"
        frmSystemInfo.ShowDialog(OwnerForm)
        Exit Sub
    Case Else
        MsgBoxEx("BrowserUnrecognizedMacro", "You are trying to run an invalid macro.", "The macro """ & Macro & """ is invalid." & vbCrLf & vbCrLf & "If you are the developer of this page, please check the syntax of the command entered. Consult the ZentaviaBrowser reference manual for details.", "NPS Browser", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Select
    'Macros might modify the browser process, hence this function cannot deal with error messages.
End Sub
Public Function ReplaceZentaviabrowserSpecialVars(ByVal HTMLData As String) As String
    ' The placeholders are replaced in sequence. "%VER%" does not match inside "%VER.FULL%" or the
    ' other dotted names, because a dot follows VER in each of them. The numeric version parts
    ' come from the assembly version. %VER.EDITION% always becomes "Desktop" and %VER.UPDATE%
    ' becomes an empty string.
    ReplaceZentaviabrowserSpecialVars = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(HTMLData, "%%", ""), "%APPTITLE%", GetAppTitle("", False, "")), "%VER%", GetAppVersion(VerType.N_Number)), "%VER.FULL%", GetAppVersion(VerType.N_Full)), "%VER.MAJOR%", My.Application.Info.Version.Major), "%VER.MINOR%", My.Application.Info.Version.Minor), "%VER.BUILD%", My.Application.Info.Version.Build), "%VER.REVISION%", My.Application.Info.Version.Revision), "%VER.RELEASENAME%", GetReleaseName(False)), "%VER.EDITION%", "Desktop"), "%VER.UPDATE%", ""), "%%", "")
End Function
End Module
