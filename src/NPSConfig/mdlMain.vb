Module mdlMain
    <STAThread>
    Sub Main()
        ' Enable visual styles for a more modern appearance
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim GUIMode As Boolean = False

        ' Any runtime error jumps to ErrHandle, which reports it. Arguments after the failing one
        ' are not processed.
        On Error GoTo ErrHandle
        Dim param_key As String = Nothing, param_value As String = Nothing
        ' Evaluate command line arguments
        If My.Application.CommandLineArgs.Count = 0 Then 'Run GUI if user runs via Start Menu or Desktop icon
            ' Run blocks until the start form closes. With no arguments the loop below then does
            ' nothing and Main ends.
            Application.Run(frmStart)
        End If
        For Each arg As String In My.Application.CommandLineArgs
            ' The switch is compared in lower case, but the value keeps its case. Example:
            ' "/restart:p1234" gives key "/restart" and value "p1234".
            param_key = LCase(UpUntil(arg, ":"))
            param_value = UpAfter(arg, ":")
            Select Case param_key
                Case "", "/pid" 'Ignore empty parameters; "/pid:" is read by InstallUpdates
                Case "/restart" 'Restarts NPS after a provided delay (Utility 2)
                    Dim frm As New frmRestart
                    Dim npsPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "NPS.exe")
                    ' A leading "p" means the rest is a process id; otherwise the whole value is a
                    ' delay. A bare "/restart" (NPS's updater) keeps the default delay and restarts the NPS path that follows it.
                    If param_value = "" Then
                        npsPath = My.Application.CommandLineArgs(My.Application.CommandLineArgs.IndexOf(arg) + 1)
                    ElseIf param_value(0) = "p" Then
                        frm.PID = Integer.Parse(param_value.Substring(1))
                    Else
                        frm.DelayTime = Integer.Parse(param_value)
                    End If
                    frm.ShowDialog()
                    'Restart NPS
                    Process.Start(New ProcessStartInfo With {.UseShellExecute = True, .WorkingDirectory = My.Application.Info.DirectoryPath, .FileName = npsPath})
                Case "/optimize", "/optimizeall" 'Optimize component folder, "all" includes every assembly rather than the essentials (Utility 3)
                    'Not supported anymore
                    MsgBox("This version of NPS Image Editor does not support the .NET Framework", MsgBoxStyle.Exclamation, "NPS Installer")
                Case "/clearoptimize", "/clearoptimizeall" 'Clear optimized components (Utility 3)
                    'Not supported anymore
                    MsgBox("This version of NPS Image Editor does not support the .NET Framework", MsgBoxStyle.Exclamation, "NPS Installer")
                Case "/update" 'Update mode
                    frmSplash.Show()
                    frmSplash.Refresh()
                    InstallUpdates()
                    frmSplash.Close()
                Case "/offline", "/exe", "/startafter" 'Used by the NPS installation program only
                    ' This only sets a flag, so the start form opens after every argument has been
                    ' handled.
                    GUIMode = True
                Case "/validate"
                    Threading.Thread.Sleep(10)
                    ' "/validate" ends Main at once with this exit code. Later arguments are
                    ' ignored.
                    Environment.ExitCode = 1337
                    Exit Sub
                Case "/splashtest"
                    frmSplash.Show()
                    frmSplash.Refresh()
                    frmSplash.UpdateProgressLarge("Splash test progress message", False)
                    frmSplash.UpdateProgressSmall("Sub message")
                    ' Run blocks until the splash form is closed.
                    Application.Run(frmSplash)
            End Select
        Next arg
        If GUIMode Then
            ' NPS Startup and other functions here
            Application.Run(frmStart)
        End If
        Exit Sub
ErrHandle:
        MsgBox("The following error occurred in NPS Installer: " & Err.Description & " (" & Err.Number & ")", MsgBoxStyle.Critical, "NPS Installer")
    End Sub

    Sub UpdateProgress(ByVal text As String)
        frmSplash.UpdateProgressLarge(text, False)
    End Sub

    Public Function UpUntil(Text As String, Character As String) As String 'Returns  all character up until the first occurrence of specified character
        On Error Resume Next
        Dim i As Integer
        UpUntil = ""
        Dim Length As Integer = Len(Text)
        For i = 1 To Length
            If Mid(Text, i, 1) = Character Then
                UpUntil = Left(Text, i - 1)
                Exit For '<-Important
            End If
        Next
        ' With no delimiter the whole text is returned. A text that starts with the delimiter also
        ' returns the whole text, because the empty result is replaced here.
        If UpUntil = "" And Text <> "" Then UpUntil = Text
    End Function

    Public Function UpAfter(Text As String, Character As String) As String 'returns all characters after the first occurrence of the specified character
        ' The suffix length is clamped to 0..Len. Example: "/restart:5" gives 10 - 8 - 1 = 1, so
        ' "5". "/update" gives 7 - 7 - 1 = -1, clamped to 0, so "".
        Return Right(Text, ToBounds(Len(Text) - Len(UpUntil(Text, Character)) - 1, 0, Len(Text)))
    End Function

    ''' <summary>
    ''' Clamps v to [Min, Max]. Min is checked first, so the caller must keep Min &lt;= Max.
    ''' </summary>
    Public Function ToBounds(v As Integer, Min As Integer, Max As Integer) As Integer
        If v < Min Then Return Min
        If v > Max Then Return Max
        Return v
    End Function
End Module
