''' <summary>
''' Clears settings made obsolete by later releases. ConfigVersion is written only after every
''' transform has run, so if a ClearSetting call throws, the stored version stays old and the whole
''' pass repeats on the next start.
''' </summary>
Module mdlUpgrade

    ''' <summary>
    ''' Detects a version difference and removes stale config entries
    ''' </summary>
    Public Sub UpgradeSettings()
        'Check what the current version number is
        Dim CurVersion As String = GetAppVersion(VerType.N_Number)
        ' A missing entry reads as 1.0.0, so a config with no record gets every transform.
        ' CompareVersion returns Newer only when CurVersion is later; on a downgrade nothing is
        ' cleared and the stored version stays higher.
        Dim ConfigVersion As String = NPSSettings.ReadSettingString("Updater", "ConfigVersion", "1.0.0")
        ' An unparsable value would make CompareVersion throw, so it is reset to 1.0.0 and every
        ' transform runs.
        If Not IsValidVersionString(ConfigVersion) Then ConfigVersion = "1.0.0"

        'If we're newer then clear any config settings
        If CompareVersion(ConfigVersion, CurVersion) = AgeDifference.Newer Then
            'Apply channel migration if needed before running normal transformations
            If NPSSettings.ReadSettingString("Updater", "Channel", "") = "" Then NPSSettings.WriteSetting("Updater", "Channel", GetDefaultUpdateChannel())

            'Apply additional config settings for this config version
            TransformConfig(ConfigVersion)

            'Update config version
            NPSSettings.WriteSetting("Updater", "ConfigVersion", CurVersion)
        End If

    End Sub

    ''' <summary>
    ''' Applies transformations for a given config version. Unlike a typical migration script from databases, it is actually better for these
    ''' to be inclusive which means changes from older versions are removed if they also completed a change that happened in an earlier version.
    ''' This is because users may upgrade in-place directly from the oldest supported version directly to the latest version.
    ''' </summary>
    ''' <param name="ConfigVersion">The current configuration version of the installation</param>
    Private Sub TransformConfig(ConfigVersion As String)
        'Purge settings that users probably want to reset to an updated default.
        'This is done when the config version is older than the version that made those settings obsolete.
        If CompareVersion(ConfigVersion, "3.2.0") = AgeDifference.Newer Then
            NPSSettings.ClearSetting("Help.OnlineHelpEnabled")
            NPSSettings.ClearSetting("Interface.ColorScheme")
            NPSSettings.ClearSetting("Interface.SchemeVariant")
            NPSSettings.ClearSetting("Interface.PanelGradient")
            'ExtensionDebugging.HighlightLegacyExtensions (existed since 3.0.0 but was previously enabled by default)
            NPSSettings.ClearSetting("Debug.HighlightLegacyExtensions")
            'ColorPicker settings
            NPSSettings.ClearSetting("ColorPicker.MenuBar")
            NPSSettings.ClearSetting("ColorPicker.StatusBar")
            NPSSettings.ClearSetting("ColorPicker.DialogView")
        End If
        ' These are separate If blocks, not ElseIf, so a config several releases behind runs every
        ' block from its own version onward. A config already at a threshold compares Same and
        ' skips that block.
        If CompareVersion(ConfigVersion, "3.3.0") = AgeDifference.Newer Then
            'Layers.Enabled/AlwaysShow (replaced with Layers.Mode)
            NPSSettings.ClearSetting("Layers.Enabled")
            NPSSettings.ClearSetting("Layers.AlwaysShow")
        End If

        ' Parts compare as numbers, so 3.4.10 counts as later than 3.4.4.
        If CompareVersion(ConfigVersion, "3.4.4") = AgeDifference.Newer Then
            'Help.HelpFile
            NPSSettings.ClearSetting("Help.HelpFile")
        End If

        ' Also cleared in the 3.2.0 block; cleared again because an install at 3.2.0 or later
        ' could have set them since.
        If CompareVersion(ConfigVersion, "4.0.0") = AgeDifference.Newer Then
            'Remove the classic theme
            NPSSettings.ClearSetting("Interface.ColorScheme")
            NPSSettings.ClearSetting("Interface.SchemeVariant")
        End If

        '4.0.9
        If CompareVersion(ConfigVersion, "4.0.9") = AgeDifference.Newer Then
            'Restore unified title bar as the default on Windows
            NPSSettings.ClearSetting("Interface.TitleBarMode")
        End If

        '4.0.21
        If CompareVersion(ConfigVersion, "4.0.21") = AgeDifference.Newer Then
            'Re-enable Developer Mode by default to add a proper opt-out so
            'users no longer enter a state where this is permanently disabled.
            NPSSettings.ClearSetting("Developer.DebugMenu")
            NPSSettings.ClearSetting("Developer.FeedbackLink")
            NPSSettings.ClearSetting("Developer.ExtendedTitle")
            NPSSettings.ClearSetting("Developer.DebugWebUI")
            NPSSettings.ClearSetting("Developer.DebugWebControls")
        End If

        '4.0.30
        If CompareVersion(ConfigVersion, "4.0.30") = AgeDifference.Newer Then
            'Remove this as browser menus no longer exist due to the new sidebar theme
            NPSSettings.ClearSetting("Browser.ShowMenu")

            'Replaced with auto action setting for v5 switch-over
            NPSSettings.ClearSetting("General.UndoStorageFormat")

            'Replaced with layer management mode setting (Layers.Mode)
            NPSSettings.ClearSetting("Layers.Renderer")
        End If

        '4.1.3
        If CompareVersion(ConfigVersion, "4.1.3") = AgeDifference.Newer Then
            'Window placement settings for the main form and help window
            'have now been discarded.

            NPSSettings.ClearSetting("Window.Width")
            NPSSettings.ClearSetting("Window.Height")
            NPSSettings.ClearSetting("Window.Left")
            NPSSettings.ClearSetting("Window.Top")

            NPSSettings.ClearSetting("Help.Window.Width")
            NPSSettings.ClearSetting("Help.Window.Height")
            NPSSettings.ClearSetting("Help.Window.Left")
            NPSSettings.ClearSetting("Help.Window.Top")

            'Window placement settings for the developer mode UI window
            'have now been discarded.
            NPSSettings.ClearSetting("Developer.DebugWebUI")
        End If
    End Sub

End Module
