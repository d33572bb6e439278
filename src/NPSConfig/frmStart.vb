' Lets the user pick an executable from the program's own folder, set switches and a feature, and
' launch it with the command line built from those controls. Loading fills both lists, then reads
' /offline:, /exe: and /startafter: from this program's own arguments and sets LaunchOfflineTask
' for the timer. When the process is not elevated, the offline button restarts this program with
' the runas verb and those three arguments, so the new copy repeats the choice through the load
' path. Otherwise it runs the chosen offline option under the splash form, then either launches
' the target or reports the result.
Imports System.IO

Public Class frmStart 
    ''' <summary>
    ''' The form closes whether or not Process.Start succeeded.
    ''' </summary>
    Private Sub cmdLaunch_Click(sender As Object, e As EventArgs) Handles cmdLaunch.Click 'Run the selected version of NPS
        Try
            Process.Start(cboExecutable.Text, txtCommandLine.Text)
        Catch ex As Exception
            MsgBox("An error occurred while attempting to launch NPS. Please try again.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "NPS Installer")
        End Try
        Me.Close()
    End Sub

    Private Sub UpdateCommandLine()
        'Here, we update the Command Line field based on the current state of the controls.
        Dim args As New ArrayList()
        ' Switches go in a fixed order with the feature command last: Debug and Safe checked with
        ' feature 2 gives "/debug /safe " followed by CommandList(2).
        If chkDebug.Checked Then args.Add("/debug")
        If chkSafe.Checked Then args.Add("/safe")
        If chkLogged.Checked Then args.Add("/logged")
        If chkIgnoreRuntime.Checked Then args.Add("/ignoreruntime")
        If chkIgnoreInstall.Checked Then args.Add("/noinstall")

        ' Relies on CommandList having one entry for each combo item, in the same order as
        ' Commands.
        args.Add(CommandList(cboFeature.SelectedIndex))

        txtCommandLine.Text = Join(args.ToArray, " ")
    End Sub

    Private Sub LoadFeatureList()
        'Here, we load the list of features.
        Call LoadCommands()
        cboFeature.Items.Clear()
        For Each command As KeyValuePair(Of String, String) In Commands
            cboFeature.Items.Add(command.Value)
        Next

        ' Setting the index raises cboFeature_SelectedIndexChanged, which builds the first command
        ' line during load.
        cboFeature.SelectedIndex = 0
    End Sub

    Private Sub cboFeature_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFeature.SelectedIndexChanged
        UpdateCommandLine()
    End Sub

    Private Sub frmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadFeatureList()

        Call SetUACShieldIcon(cmdRunOffline)

        Dim di As New IO.DirectoryInfo(My.Application.Info.DirectoryPath)
        For Each fi As IO.FileInfo In di.GetFiles()
            ' Lists .exe and .bin files but leaves out this program's own executable, comparing
            ' names case-insensitively.
            If fi.Extension.ToLower = ".exe" Or fi.Extension.ToLower = ".bin" Then
                If (fi.Name.ToLower <> My.Application.Info.AssemblyName.ToLower + ".exe") Then
                    cboExecutable.Items.Add(fi.Name)
                End If
            End If
        Next

        LaunchOfflineTask = False

        Try
            ' If no executable was found this throws, and the outer Catch skips all argument
            ' parsing, so LaunchOfflineTask stays False.
            cboExecutable.SelectedIndex = 0

            For Each arg In My.Application.CommandLineArgs
                ' Each argument has its own Try, so one bad value is ignored without stopping the
                ' rest. For example, "/offline:x" fails in CInt before the flag is set.
                Try
                    If arg.StartsWith("/offline:") Then
                        cboOffline.SelectedIndex = CInt(arg.Substring(9))
                        LaunchOfflineTask = True
                    End If
                    If arg.StartsWith("/exe:") Then
                        cboExecutable.Text = arg.Substring(5)
                    End If
                    If arg.StartsWith("/startafter:") Then
                        ' CBool reads the "True" or "False" text that cmdRunOffline writes from
                        ' Checked.
                        chkOfflineStart.Checked = CBool(arg.Substring(12))
                    End If
                Catch
                End Try

            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub chk_CheckedChanged(sender As Object, e As EventArgs) Handles chkDebug.CheckedChanged, chkIgnoreInstall.CheckedChanged, chkIgnoreRuntime.CheckedChanged, chkLogged.CheckedChanged, chkSafe.CheckedChanged
        UpdateCommandLine()
    End Sub

    Private Sub cmdRunOffline_Click(sender As Object, e As EventArgs) Handles cmdRunOffline.Click
        If Not IsRunAsAdmin() Then
            Dim startInfo As New ProcessStartInfo
            startInfo.UseShellExecute = True
            startInfo.WorkingDirectory = Environment.CurrentDirectory
            startInfo.FileName = Application.ExecutablePath
            startInfo.Verb = "runas"
            ' Option 3, "a.exe", unchecked gives: /offline:3 /exe:"a.exe" /startafter:False.
            startInfo.Arguments = "/offline:" & cboOffline.SelectedIndex & " /exe:""" & cboExecutable.Text & """ /startafter:" & chkOfflineStart.Checked

            Try
                Process.Start(startInfo)

            Catch 'The user canceled the UAC prompt
                ' If the start fails, this instance stays open and unchanged.
                Exit Sub
            End Try

            'Close this instance of the application, since the task will be performed in the new one.
            Application.Exit()

        Else
            Me.Visible = False
            frmSplash.Show()
            frmSplash.UpdateProgressLarge("Initializing...", False)
            frmSplash.UpdateProgressSmall("")
            Call Wait(500, True)

            Dim success As Boolean = False
            Dim response As String = ""

            ' Index 0 has no case and leaves response empty. The button is disabled at 0 anyway.
            Select Case cboOffline.SelectedIndex
                Case 1 'Optimize

                    response = "Optimization of " & cboExecutable.Text &
            IIf(success, " succeeded", " failed") & vbNewLine

                Case 2 'Re-optimize

                    response = "Optimization of " & cboExecutable.Text &
                IIf(success, " succeeded", " failed") & vbNewLine


                Case 3 'Un-optimize

                    response = "Un-optimization of " & cboExecutable.Text &
            IIf(success, " succeeded", " failed") & vbNewLine

            End Select

            If chkOfflineStart.Checked Then
                frmSplash.UpdateProgressLarge("Starting application...", False)
                frmSplash.UpdateProgressSmall(cboExecutable.Text)
                ' Launches with the current command line text. End then terminates this process
                ' after the form closes.
                cmdLaunch_Click(Nothing, Nothing)
                End
            Else
                frmSplash.Close()
                MsgBox("Operation complete!" & vbNewLine & vbNewLine & response, MsgBoxStyle.Information)
                ' The form is shown again only on the path that does not launch the target.
                Me.Visible = True
            End If

        End If
    End Sub

    Private Sub cboOffline_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOffline.SelectedIndexChanged
        ' Index 0 means no offline task, so the button works only for later entries.
        cmdRunOffline.Enabled = cboOffline.SelectedIndex > 0
    End Sub

    Private Sub GroupBox3_Enter(sender As Object, e As EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' Set only by load when an /offline: argument parses, and read once by the timer.
    ''' </summary>
    Dim LaunchOfflineTask As Boolean
    Private Sub TmrOffline_Tick(sender As Object, e As EventArgs) Handles tmrOffline.Tick
        ' The timer stops before acting, so later ticks do not repeat the offline task.
        tmrOffline.Stop()
        If LaunchOfflineTask Then
            cmdRunOffline_Click(sender, e)
        End If
    End Sub
End Class
