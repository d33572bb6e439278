Imports System.IO
Imports System.Security.Cryptography

Module mdlUpdate
    ''' <summary>
    ''' Installs the update that NPS downloaded. NPS keeps it in its Update folder with update.ini
    ''' ([Update] Filename, SetupCommandLineArgs, Hash, Version), copies NPSConfig.exe there and starts it
    ''' in that folder as: NPSConfig.exe /update /pid:&lt;pid of NPS&gt; /restart "&lt;NPS path&gt;".
    ''' Waits for that NPS to exit, checks the file's MD5 hash and runs the installer. A failure throws.
    ''' </summary>
    Public Sub InstallUpdates()
        Dim updateDir As String = Environment.CurrentDirectory
        UpdateProgress("Preparing to install update...")
        Dim updateIni As New IniFile(Path.Combine(updateDir, "update.ini"), False)
        Dim fileName As String = updateIni.GetString("Update", "Filename", "")
        If fileName = "" Then Throw New Exception("No update payloads are available for installation")
        Dim payload As String = Path.Combine(updateDir, fileName)
        frmSplash.UpdateProgressSmall(fileName)

        Using md5 As MD5 = MD5.Create(), fs As FileStream = File.OpenRead(payload)
            If BitConverter.ToString(md5.ComputeHash(fs)).Replace("-", "").ToLower <> updateIni.GetString("Update", "Hash", "").ToLower Then
                Throw New Exception("File verification failed. The downloaded file may be corrupt. Please try to download again.")
            End If
        End Using

        'NPS closes itself after starting us; the installer replaces its files, so wait for it
        UpdateProgress("Waiting for NPS to close...")
        For Each arg As String In My.Application.CommandLineArgs
            If LCase(arg).StartsWith("/pid:") Then
                Try
                    Dim nps As Process = Process.GetProcessById(CInt(arg.Substring(5)))
                    Do Until nps.HasExited
                        Wait(100)
                    Loop
                Catch ex As ArgumentException 'already closed
                End Try
            End If
        Next

        UpdateProgress("Installing update " & updateIni.GetString("Update", "Version", ""))
        Dim setup As Process = Process.Start(New ProcessStartInfo With {.UseShellExecute = True, .WorkingDirectory = updateDir, .FileName = payload, .Arguments = updateIni.GetString("Update", "SetupCommandLineArgs", "")})
        Do Until setup.WaitForExit(100)
            Application.DoEvents()
        Loop
        If setup.ExitCode <> 0 Then Throw New Exception("The update installer failed (exit code " & setup.ExitCode & ")")
    End Sub
End Module
