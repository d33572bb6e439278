Imports System.IO

Module mdlSettings

    Public NPSSettings As New NPSAppSettings
    Public NPSSettingsPaths As INIFile
    Public NPSSettingsMain As INIFile
    Public NPSExtensionsConfig As INIFile

    Public Sub CreateConfigurationFiles()
        ''---------------------------------------------------------
        ''Do we have an INI file?
        ''If no INI file has been found, create a new one.
        ''If we are migrating settings, copy and rename the INI file to the new path.

        Dim NPSINIPath As String = NPSDir("INIFile", True)    ''may be relative to base dir!
        ' An empty old path skips migration for this file.
        Dim NPSINIPathOld As String = NPSDir("Migrate.INIFile", True) 'the path of older NPS versions; relative to AppData

        If NPSINIPathOld <> vbNullString Then
            ' Migration happens only when the new file is absent, so an existing new file is never
            ' overwritten. MoveFile moves rather than copies, and its errors are outside the Try
            ' below.
            If My.Computer.FileSystem.FileExists(NPSINIPathOld) AndAlso Not My.Computer.FileSystem.FileExists(NPSINIPath) Then
                'Migrate settings file
                My.Computer.FileSystem.MoveFile(NPSINIPathOld, NPSINIPath)
            End If
        End If

        ' Checked after migration so a moved file isn't replaced by the template.
        If Not My.Computer.FileSystem.FileExists(NPSINIPath) Then
            Try 'and create a new INI file if necessary
                'create a new INI file!
                System.IO.Directory.CreateDirectory(New FileInfo(NPSINIPath).DirectoryName)
                Dim sw As New StreamWriter(NPSINIPath, False)
                sw.Write(My.Resources.template_nps_ini)
                sw.Flush() : sw.Close()
            Catch ex As Exception
                ' The error is reported and execution carries on, so the file may still be missing
                ' afterwards.
                ShowError("CreateConfigurationFiles", -1, "Error creating INI file: " & ex.Message, "mdlSettings")
            End Try
        End If

        ''---------------------------------------------------------
        ''Do we have an EXT file?

        Dim NPSExtensionsPath As String = NPSDir("ExtensionsINIFile", True)
        ' The two blocks below repeat the same migrate-then-create steps for the extension files,
        ' each from its own template resource.
        Dim NPSExtensionsPathOld As String = NPSDir("Migrate.ExtensionsINIFile", True)

        If NPSExtensionsPathOld <> vbNullString Then
            If My.Computer.FileSystem.FileExists(NPSExtensionsPathOld) AndAlso Not My.Computer.FileSystem.FileExists(NPSExtensionsPath) Then
                'Migrate settings file
                My.Computer.FileSystem.MoveFile(NPSExtensionsPathOld, NPSExtensionsPath)
            End If
        End If

        If Not My.Computer.FileSystem.FileExists(NPSExtensionsPath) Then
            Try 'and create if necessary
                'create a blank file!
                System.IO.Directory.CreateDirectory(New FileInfo(NPSExtensionsPath).DirectoryName)
                Dim sw As New StreamWriter(NPSExtensionsPath, False)
                sw.Write(My.Resources.template_extensions_ini)
                sw.Flush() : sw.Close()
            Catch ex As Exception
                ShowError("CreateConfigurationFiles", -1, "Error creating INI file: " & ex.Message, "mdlSettings")
            End Try
        End If

        ''---------------------------------------------------------
        ''Do we have an extension settings file?
        Dim NPSExtSettingsPath As String = NPSDir("ExtensionSettingsFile", True)
        Dim NPSExtSettingsPathOld As String = NPSDir("Migrate.ExtensionSettingsFile", True)

        If NPSExtSettingsPathOld <> vbNullString Then
            If My.Computer.FileSystem.FileExists(NPSExtSettingsPathOld) AndAlso Not My.Computer.FileSystem.FileExists(NPSExtSettingsPath) Then
                'Migrate settings file
                My.Computer.FileSystem.MoveFile(NPSExtSettingsPathOld, NPSExtSettingsPath)
            End If
        End If

        If Not My.Computer.FileSystem.FileExists(NPSExtSettingsPath) Then
            Try 'and create if necessary
                'create a blank file!
                System.IO.Directory.CreateDirectory(New FileInfo(NPSExtSettingsPath).DirectoryName)
                Dim sw As New StreamWriter(NPSExtSettingsPath, False)
                sw.Write(My.Resources.template_extension_settings)
                sw.Flush() : sw.Close()
            Catch ex As Exception
                ShowError("CreateConfigurationFiles", -1, "Error creating INI file: " & ex.Message, "mdlSettings")
            End Try
        End If

    End Sub

End Module
