''' <summary>
''' Keeps the catalog of command-line switches with their display names. LoadCommands rebuilds it
''' from scratch. Commands maps each switch to its name, while CommandList holds the switches in the
''' order added, for callers that need a stable listing.
''' </summary>
Module mdlFeatures
    Public Commands As New Dictionary(Of String, String)
    ''' <summary>
    ''' Kept in insertion order, starting with the empty placeholder entry.
    ''' </summary>
    Public CommandList As New List(Of String)

    Public Sub LoadCommands()
        ' Both collections are cleared first, so calling LoadCommands again does not trip
        ' AddCommand's duplicate check.
        Commands.Clear()
        CommandList.Clear()
        AddCommand("", "(Choose an option)")
        AddCommand("/about", "About")
        AddCommand("/options", "Options dialog")
        AddCommand("/config", "Configuration Panel")
        AddCommand("/components", "Component Manager")
        AddCommand("/coldstart", "Cold start")
        AddCommand("/color", "Color Picker")
        AddCommand("/docrecovery", "Document Recovery")
        AddCommand("/simplebrusheditor", "Basic Brush Editor (Undocumented)")
        AddCommand("/brusheditor", "Brush Editor")
        AddCommand("/sysinfo", "System Information")
        AddCommand("/splashtest", "Splash screen test (Undocumented)")
        AddCommand("/feedback", "Feedback dialog")
        AddCommand("/test", "Testing form (Undocumented)")
        AddCommand("/alternate", "Alternate Startup (Undocumented)")
        AddCommand("/help", "Help Default")
        AddCommand("/help:contents", "Help Contents")
        AddCommand("/help:index", "Help Index")
        AddCommand("/help:search", "Help Search")
        AddCommand("/npsonline", "NPS Online")
        AddCommand("/viewer", "NPS Viewer")
        AddCommand("/reset", "Reset NPS to factory defaults")
        AddCommand("/eula", "Display End User License Agreement")
        AddCommand("/snip", "Quick Snip")
        AddCommand("/snipnow", "Quick Snip (now)")
        AddCommand("/updatefailed", "Update fail notification")
        AddCommand("/updatereset", "Update reset")
        AddCommand("/validate", "Validate install")
    End Sub

    Private Sub AddCommand(Cmd As String, Name As String)
        ' Throws before touching either collection, so a duplicate leaves Commands and CommandList
        ' matching each other.
        If Commands.ContainsKey(Cmd) Then Throw New Exception("Command " & Cmd & " already exists")
        Commands.Add(Cmd, Name)
        CommandList.Add(Cmd)
    End Sub
End Module
