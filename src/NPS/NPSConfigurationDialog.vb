''' <summary>
''' Hosts configuration pages in one dialog and collects their edits in a shared settings queue,
''' which is written out later instead of at once. Pages are built by name and cached together with
''' any construction error. LoadPage shows a cached page and passes it the queue. SaveSettingsQueue
''' sends each queued setting to a store, applies it through ApplySetting, prompts about a restart
''' or new instances, then clears the queue and saves both stores. AddPageToCache must run for a
''' page before LoadPage can show it.
''' </summary>
Public Class NPSConfigurationDialog
    ''' <summary>
    ''' Accumulated scale of the form. It starts at 1 by 1 and is set only once, by ScaleControl.
    ''' </summary>
    Friend FormScaleFactor As New SizeF(1.0!, 1.0!)

    Public DefaultPage As String

    Friend WithEvents SettingsQueue As NPSSettingsQueue

    Friend DidApplySettingSkin As Boolean

    Friend PageList As New Dictionary(Of String, DialogPage)
    Friend PageErrorList As New Dictionary(Of String, Exception)

    Friend CurPage As DialogPage
    Friend WithEvents CurConfig As IConfigurationEditor

    Friend IsCompact As Boolean = False

    Friend IsLoading As Boolean = False

    Friend IsTabbed As Boolean = False

    Friend DidScale As Boolean = False

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        If DidScale = True Then Exit Sub
        MyBase.ScaleControl(factor, specified)

        If DidScale = True Then Exit Sub

        ' Only the first scaling is recorded. The second check also skips recording if DidScale
        ' became True during the base call. For example, a first call with 1.5 by 1.25 leaves
        ' FormScaleFactor at 1.5 by 1.25, and later calls change nothing.
        If DidScale = False Then
            FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
            DidScale = True
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.SettingsQueue = New NPSSettingsQueue
    End Sub

    Private Sub NPSConfigurationDialog_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Friend Sub AddPageToCache(PageName As String)
        ' Names starting with pagTitle, and the welcome page, are never cached, so LoadPage on
        ' them fails on a missing key.
        If PageName.StartsWith("pagTitle") Then Exit Sub
        If PageName = "pagWelcome" Then Exit Sub
        Dim NewPage As DialogPage
        Try
            NewPage = NewObjectByName(Of DialogPage)("Zentavia.NPS." & PageName)
        Catch ex As Exception
            NewPage = Nothing
            ' A page that fails to build is still cached as Nothing, and its exception is kept so
            ' LoadPage can rethrow it.
            Me.PageErrorList(PageName) = ex
        End Try
        ' Add throws if the same name is cached twice.
        Me.PageList.Add(PageName, NewPage)
    End Sub

    Friend Overridable Sub LoadPage(PageName As String)
        ' The indexer throws if the name was never cached. CurPage and CurConfig are assigned
        ' before the error checks below.
        Me.CurPage = Me.PageList(PageName)
        Me.CurConfig = CurPage
        If Me.PageErrorList.ContainsKey(PageName) Then
            Throw Me.PageErrorList(PageName)
        End If

        If Me.CurPage Is Nothing Then
            Throw New Exception("The class does not exist")
        End If

        ' The page gets the shared queue before LoadSettings runs, and IsLoading is True only for
        ' the length of that call.
        Me.SettingsQueue.IsLoading = True
        Me.CurConfig.SettingsQueue = Me.SettingsQueue
        Me.CurConfig.LoadSettings()
        Me.SettingsQueue.IsLoading = False
        If Me.CurPage IsNot Nothing Then
            ' The page is placed at the dialog's top left with no margin, then brought to the
            ' front so it covers controls added earlier.
            Me.CurPage.Left = 0
            Me.CurPage.Top = 0
            Me.CurPage.Margin = New Padding(0, 0, 0, 0)
            Me.Controls.Add(Me.CurPage)
            Me.CurPage.BringToFront()
        End If
    End Sub

    Friend Sub SaveSettingsQueue()
        ' Any error jumps to ErrHandler. That skips the remaining settings, leaves the queue and
        ' its flags uncleared, and saves neither store.
        On Error GoTo ErrHandler
        For Each setting As AppSettingsObject In Me.SettingsQueue
            ' Blank or NPS settings are written and applied. Extensions settings are only written.
            ' $META settings are only applied, never stored.
            If setting.ConfigFileIdentifier = "" Or setting.ConfigFileIdentifier = "NPS" Then
                NPSSettings.WriteSetting(setting)
                ApplySetting(setting.Section, setting.Key, setting.Value)
            ElseIf setting.ConfigFileIdentifier = "Extensions" Then
                NPSExtensionsConfig.WriteString(setting.Section, setting.Key, setting.Value)
            ElseIf setting.ConfigFileIdentifier = "$META" Then
                ApplySetting(setting.Section, setting.Key, setting.Value)
            Else
                Throw New Exception("Invalid configuration identifier specified for SaveSettingsQueue in NPSConfigurationDialog: " & setting.ConfigFileIdentifier)
            End If
        Next

        If Me.SettingsQueue.RequiresRestart Then
            NPSRequiresRestart = True
            If MsgBoxEx("ConfigurationPanelRequiresRestart", "You must restart " & GetAppTitle() & " for these changes to take effect.", "Some of the changes you have made require NPS to be restarted. Before restarting NPS, you will be prompted to save your work; note, however, that your files will not automatically be re-opened upon restart." & vbCrLf & vbCrLf & "Note that this will only restart NPS; it will not restart Windows or your computer.", Me.Text) = MsgBoxResult.Yes Then
                Me.Close()
                RestartNPS()
            End If
            ' Clearing RequiresNewInstance suppresses the second message after a restart prompt.
            ' This happens whether or not the user chose to restart.
            Me.SettingsQueue.RequiresNewInstance = False
        End If
        Me.SettingsQueue.RequiresRestart = False

        If Me.SettingsQueue.RequiresNewInstance Then
            MsgBoxEx("ConfigurationPanelRequiresNewInstance", "Some changes you have made will only apply to new instances of " & GetAppTitle() & ".", "This is designed to protect current instances of NPS from unwanted problems such as an incomplete or empty undo/redo stack. New instances opened after this point will have the new changes applied.", Me.Text, NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Information)
        End If
        Me.SettingsQueue.RequiresNewInstance = False

        ' The queue is emptied before both stores are saved.
        Me.SettingsQueue.Clear()

        NPSSettingsMain.Save()
        NPSExtensionsConfig.Save()
        Exit Sub
ErrHandler:
        ShowError("SaveSettingsQueue", Err.Number, Err.Description, Me.Name)
    End Sub

    Friend Sub ApplySetting(Section As String, Key As String, Value As String)
        ' Matching ignores case. For example, Section Interface and Key IconSet give
        ' interface>iconset. An empty Section with the key interface.iconset gives
        ' >interface.iconset.
        Dim SettingName As String = Section & ">" & Key
        For Each i As frmPaint In NPSInstances
            ' Every open instance reloads its settings for each applied setting, not only for
            ' reload keys.
            i.LoadSettings(True)
            Select Case LCase(SettingName)
                Case "scripts>reload"
                    i.LoadScriptMenus("", Nothing)
            End Select
        Next
        Select Case LCase(SettingName)
            Case "interface>schemevariant", "interface>panelgradient", "interface>systemcolormenu", "interface>titlebarmode", "interface>iconset", ">interface.schemevariant", ">interface.panelgradient", ">interface.systemcolormenu", ">interface.titlebarmode", ">interface.iconset", "interface>schememode", ">interface.schememode"
                If DidApplySettingSkin = False Then
                    SkinUtils.UpdateCurrentSkin()
                    DidApplySettingSkin = True
                End If
            Case "colorpalettes>reload"
                LoadColorPalettes()
            Case "brushes>reload"
                LoadCustomBrushes()
            Case "textures>reload"
                LoadTextures()
            Case "templates>reload"
                ' Templates are reloaded on every open frmPaint form, found through
                ' Application.OpenForms rather than NPSInstances.
                For Each i As Form In Application.OpenForms
                    If TypeOf i Is frmPaint Then
                        DirectCast(i, frmPaint).ReloadTemplates()
                    End If
                Next
        End Select
        ' The flag is reset at the end of every call, so each matching skin key triggers its own
        ' UpdateCurrentSkin.
        DidApplySettingSkin = False
    End Sub
End Class
