''' <summary>
''' Shows the splash with progress text, blocks the UI thread for five seconds, then saves
''' InstallConfig (which must already be assigned) in sectioned layout and hides the splash.
''' </summary>
Module mdlInstaller
    Public InstallConfig As IniFile
    Public Sub StartInstall()
        frmSplash.Show()
        frmSplash.BringToFront()

        frmSplash.UpdateProgressLarge("Preparing to install...", False)

        ' Simulate some work
        frmSplash.UpdateProgressSmall($"Sitting here doing nothing for 5 seconds")
        Application.DoEvents()
        Threading.Thread.Sleep(5000) ' Pause for 5 seconds

        InstallConfig.Save(NPSConfigFileFormat.Sectioned)

        frmSplash.Visible = False
    End Sub

End Module
