' Provides the program's debug output: a console window that can be attached or detached, and an
' optional timestamped log file in the temp folder. DebMsg is the single entry point: it writes
' coloured text to the console only while DebugWindowShown is True, and appends a tagged line to
' the log only while StartupArgs.LoggedDebug is set and a stream exists. ShowDebugWindow and
' HideDebugWindow drive the console flag, and InitializeDebugLog and StopDebugLog open and close
' the shared StreamWriter. Debug messages can also go to dialogs through MsgBoxEx.
Imports Zentavia.NPS.Enums
Imports System.IO
Imports System.Runtime.InteropServices

Module mdlDebug
    ' This module holds the debug console and print functions
    Public DebugWindowShown As Boolean
    Public DebugWindowRTF As String
    Public DebugWindowText As String
    Public DebugLogFilename As String
    Public DebugLogFileStream As StreamWriter
    ''' <summary>
    ''' The numeric values matter because DebMsg selects a console colour and a log tag for each
    ''' one.
    ''' </summary>
    Public Enum NPSDebugMessageType
        PlainText = 0
        [Error] = 1
        Information = 2
        CoreMessage = 3
        [Return] = 4
        Success = 5
        Warning = 6
        Instance = 7
        Fatal = 8
        Crash = 9
        Block = 10
        [Event] = 11
    End Enum
    ''' <summary>
    ''' RTF prologue with a font table, a colour table and a default paragraph font size of 18
    ''' half-points, which is 9 point.
    ''' </summary>
    Public Const DebugRTFHeader = "{\rtf1\ansi \deff0\deflang1033" + vbCrLf +
                                  "{\fonttbl" + vbCrLf +
                                  "{\f0\froman Courier New;}" + vbCrLf +
                                  "{\f1\fswiss Courier New;}" + vbCrLf +
                                  "}" + vbCrLf +
                                  "{\colortbl;" + vbCrLf +
                                  "\red0\green0\blue0;" + vbCrLf +
                                  "\red255\green0\blue0;" + vbCrLf +
                                  "\red0\green128\blue0;" + vbCrLf +
                                  "\red0\green128\blue255;" + vbCrLf +
                                  "\red0\green0\blue255;" + vbCrLf +
                                  "\red0\green0\blue0;" + vbCrLf +
                                  "\red255\green128\blue0;" + vbCrLf +
                                  "\red128\green0\blue255;" + vbCrLf +
                                  "\red255\green0\blue0;" + vbCrLf +
                                  "\red255\green128\blue0;" + vbCrLf +
                                  "\red0\green0\blue0;" + vbCrLf +
                                  "\red128\green128\blue128;" + vbCrLf +
                                  "}" + vbCrLf +
                                  "\pard\f0\fs18" + vbCrLf

    Private Declare Auto Function GetStdHandle Lib "kernel32.dll" (ByVal nStdHandle As Integer) As IntPtr
    Private Declare Auto Function AllocConsole Lib "kernel32.dll" () As Integer
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Function FreeConsole() As Boolean
    End Function
    Const STD_OUTPUT_HANDLE As Integer = -11
    Const MY_CODE_PAGE As Integer = 437

    ''' <summary>
    ''' AllocConsole's return value is ignored, so the flag becomes True even if no new console was
    ''' created; only an exception leaves it False.
    ''' </summary>
    Public Sub ShowDebugWindow()
        ' Initialize console and show debug window

        Try
            AllocConsole()

            ' Set the console title
            System.Console.Title = "NPS Debug Console - do not close this window or the whole program will exit"

            DebugWindowShown = True
        Catch ex As Exception
            ShowError("ShowDebugWindow", ex, "", "", False, False)
            DebugWindowShown = False
        End Try
    End Sub

    ''' <summary>
    ''' The flag is cleared before detaching so that DebMsg stops writing to the console first.
    ''' </summary>
    Public Sub HideDebugWindow()
        ' Free the console window
        DebugWindowShown = False
        FreeConsole()
    End Sub

    ''' <summary>
    ''' Resets both buffers: the RTF buffer starts again from the header, and the plain-text buffer
    ''' starts empty.
    ''' </summary>
    Public Sub InitializeDebugWindow()
        ' This subroutine clears the debug window to get ready for debug output.

        DebugWindowRTF = DebugRTFHeader
        DebugWindowText = ""
    End Sub

    Public Sub InitializeDebugLog()
        ' This subroutine sets up the debug log

        Try
            ' Now.Ticks makes the name differ on each call, so each run gets its own file in the
            ' user's temp folder.
            DebugLogFilename = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Temp, "NPSDebug-" & Now.Ticks & ".log")
            ' Opens the file in append mode. If this throws, the stream keeps its previous value,
            ' which is Nothing unless it was set earlier, and DebMsg's null check then skips
            ' logging.
            DebugLogFileStream = New StreamWriter(DebugLogFilename, True)
        Catch ex As Exception
            MsgBox("Critical: Unable to initialize debug logging." + vbCrLf + vbCrLf +
                   "Log file path: " & DebugLogFilename + vbCrLf + vbCrLf +
                   "Exception: " + ex.Message, vbCritical, "NPS Module Loader")

            ' Cannot report the error here, so don't bother
        End Try
    End Sub

    Public Sub UpdateDebugLogPath()
    End Sub

    ''' <summary>
    ''' LoggedDebug is cleared before Close so that DebMsg's guard stops writes to the closed
    ''' stream. The field itself is not reset to Nothing.
    ''' </summary>
    Public Sub StopDebugLog()
        ' This subroutine stops the debug logger

        StartupArgs.LoggedDebug = False
        DebugLogFileStream.Close()
    End Sub

    ''' <summary>
    ''' On Error Resume Next swallows any console or file failure, so a logging call never raises
    ''' into its caller.
    ''' </summary>
    Public Sub DebMsg(Text As String, Optional MessageType As NPSDebugMessageType = NPSDebugMessageType.PlainText)
        ' This subroutine dumps text to the debug window

        On Error Resume Next

        ' Check if debug traffic is allowed
        If DebugWindowShown Then
            Select Case MessageType
                Case NPSDebugMessageType.Error
                    System.Console.ForegroundColor = ConsoleColor.Red

                Case NPSDebugMessageType.Information
                    System.Console.ForegroundColor = ConsoleColor.DarkGreen

                Case NPSDebugMessageType.CoreMessage
                    System.Console.ForegroundColor = ConsoleColor.Cyan

                Case NPSDebugMessageType.Return
                    System.Console.ForegroundColor = ConsoleColor.Blue

                Case NPSDebugMessageType.Success
                    System.Console.ForegroundColor = ConsoleColor.Green

                Case NPSDebugMessageType.Warning
                    System.Console.ForegroundColor = ConsoleColor.Yellow

                Case NPSDebugMessageType.Instance
                    System.Console.ForegroundColor = ConsoleColor.Magenta

                ' Fatal, Crash and Block also change the background. ResetColor after the
                ' WriteLine restores both colours, so each message's colouring stays on its own
                ' line.
                Case NPSDebugMessageType.Fatal
                    System.Console.ForegroundColor = ConsoleColor.White
                    System.Console.BackgroundColor = ConsoleColor.Red

                Case NPSDebugMessageType.Crash
                    System.Console.ForegroundColor = ConsoleColor.Black
                    System.Console.BackgroundColor = ConsoleColor.Yellow

                Case NPSDebugMessageType.Block
                    System.Console.ForegroundColor = ConsoleColor.White
                    System.Console.BackgroundColor = ConsoleColor.Gray

                Case NPSDebugMessageType.Event
                    System.Console.ForegroundColor = ConsoleColor.Gray

                ' PlainText leaves the current console colours unchanged.
                Case NPSDebugMessageType.PlainText
            End Select

            System.Console.WriteLine(Text)
            System.Console.ResetColor()
        End If

        ' Write to debug log if enabled
        If StartupArgs.LoggedDebug AndAlso DebugLogFileStream IsNot Nothing Then
            ' The timestamp is 19 characters and is padded to 20. Each tag is padded to 10
            ' characters, so message text always begins after 30 characters and log columns line
            ' up.
            Dim MsgPrefix As String = Now.ToString("yyyy-MM-dd HH:mm:ss").PadRight(20)
            Select Case MessageType
                Case NPSDebugMessageType.PlainText
                    MsgPrefix = MsgPrefix + "          "

                Case NPSDebugMessageType.Error
                    MsgPrefix = MsgPrefix + "[ERROR]   "

                Case NPSDebugMessageType.Information
                    MsgPrefix = MsgPrefix + "[INFO]    "

                Case NPSDebugMessageType.CoreMessage
                    MsgPrefix = MsgPrefix + "[CORE]    "

                Case NPSDebugMessageType.Return
                    MsgPrefix = MsgPrefix + "[RETURN]  "

                Case NPSDebugMessageType.Success
                    MsgPrefix = MsgPrefix + "[SUCCESS] "

                Case NPSDebugMessageType.Warning
                    MsgPrefix = MsgPrefix + "[WARNING] "

                Case NPSDebugMessageType.Instance
                    MsgPrefix = MsgPrefix + "[INSTNCE] "

                Case NPSDebugMessageType.Fatal
                    MsgPrefix = MsgPrefix + "[FATAL]   "

                Case NPSDebugMessageType.Crash
                    MsgPrefix = MsgPrefix + "[CRASH]   "

                Case NPSDebugMessageType.Block
                    MsgPrefix = MsgPrefix + "[BLOCK]   "

                Case NPSDebugMessageType.Event
                    MsgPrefix = MsgPrefix + "[EVENT]   "

                ' Catches values outside the enum, such as an integer cast to the type, and gives
                ' them a blank tag.
                Case Else
                    MsgPrefix = MsgPrefix + "          "
            End Select

            DebugLogFileStream.WriteLine(MsgPrefix + Text)
            ' Flushing after every line keeps the file complete up to the last message if the
            ' process ends abruptly.
            DebugLogFileStream.Flush()
        End If
    End Sub

    Public Sub DebugAssert(CheckValue As Object, AssertValue As Object)
        ' IIf evaluates both branches. The comparison is late-bound on Object, so for example "5"
        ' against 5 may compare as equal. Only CheckValue is printed, and the line is logged with
        ' the Event type.
        DebMsg("assert: " & CheckValue & " : " & IIf(CheckValue = AssertValue, "values are equal", "assertion failed"), NPSDebugMessageType.Event)
    End Sub

    ''' <summary>
    ''' The caption shown is Caller and CallingSubroutine joined by "&gt;", for example
    ''' "frmMain&gt;Load".
    ''' </summary>
    Public Sub ShowDebugMessage(Text As String, Caller As String, CallingSubroutine As String)
        ' This subroutine shows debug messages in debug programs
        MsgBoxEx("DebugMessages", Caller & ">" & CallingSubroutine, Text, "NPS Debug Message", NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
    End Sub
End Module
