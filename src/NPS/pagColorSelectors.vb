''' <summary>Color selector preferences page</summary>
Public Class pagColorSelectors
    Implements IConfigurationEditor
    Private _SettingsQueue As NPSSettingsQueue

    ''' <summary>
    ''' Holds the selector page IDs in the same order as the list items, so an item's index in
    ''' lstColorSelectors finds its selector ID in ItemCheck.
    ''' </summary>
    Dim SelectorNameMap As New List(Of String)
    ''' <summary>
    ''' While True, ItemCheck ignores check changes so that rebuilding the list does not queue
    ''' settings.
    ''' </summary>
    Dim IsLoading As Boolean
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        lstColorSelectors.Items.Clear()
        SelectorNameMap.Clear()
        Dim selectors = mdlColorPicker.GetAllColorSelectors(True)
        IsLoading = True
        For Each sel In selectors.Values
            Dim Name = sel.DisplayName
            ' The checked state comes from the stored ColorSelectors value, or from Not
            ' HideByDefault if none is stored.
            lstColorSelectors.Items.Add(Name, mdlSettings.NPSExtensionsConfig.GetBoolean("ColorSelectors", sel.PageID, Not sel.HideByDefault))
            SelectorNameMap.Add(sel.PageID)
        Next
        IsLoading = False
        SetSkinnedButton(cmdResetToDefaults)
    End Sub

    Private Sub pagColorSelectors_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplyExplorerTheme(lstColorSelectors.Handle)
    End Sub

    Private Sub lstColorSelectors_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstColorSelectors.ItemCheck
        If IsLoading Then Return
        ' CBool of the CheckState gives False for Unchecked and True otherwise; the change is only
        ' queued here, not written.
        SettingsQueue.Add("ColorSelectors", SelectorNameMap(e.Index), CBool(e.NewValue), "Extensions")
    End Sub

    Private Sub CmdResetToDefaults_Click(sender As Object, e As EventArgs) Handles cmdResetToDefaults.Click
        ' Suppresses ItemCheck during the rebuild, because the loop below queues the defaults
        ' itself.
        IsLoading = True
        Dim selectors = mdlColorPicker.GetAllColorSelectors(True)
        SelectorNameMap.Clear()
        lstColorSelectors.Items.Clear()
        For Each sel In selectors.Values
            Dim Name = sel.DisplayName
            lstColorSelectors.Items.Add(Name, Not sel.HideByDefault)
            SelectorNameMap.Add(sel.PageID)
            ' Every selector is queued with its default, even those whose value does not change.
            SettingsQueue.Add("ColorSelectors", sel.PageID, Not sel.HideByDefault, "Extensions")
        Next
        IsLoading = False
    End Sub

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue
        Get
            Return _SettingsQueue
        End Get
        Set(value As NPSSettingsQueue)
            _SettingsQueue = value
        End Set
    End Property

End Class
