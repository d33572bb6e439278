' Shows an HTML configuration page from the ConfigurationDialogs folder in a WebBrowser and turns
' navigations to "nps:" URLs into application actions. On Load the window is sized from saved
' settings, a spinner is shown and tmrLoad is enabled; its tick navigates to the page, and
' DocumentCompleted hides the spinner, injects the theme stylesheet and stores any name or email
' the page reports. Window geometry is saved divided by FormScaleFactor and multiplied back on
' load, so stored values do not depend on DPI. On WM_DPICHANGED the form and the browser zoom are
' rescaled while the page's scroll position is kept.
Imports System.ComponentModel
Imports System.IO
Imports System.Net.NetworkInformation
Imports KGySoft.Drawing
Imports System.Web.HttpUtility

Public Class NPSWebConfigurationDialog
    Inherits NPSConfigurationDialog
    ''' <summary>
    ''' Appended as-is to NPSDir("ConfigurationDialogs"), both for navigation and for finding the
    ''' theme file next to the page.
    ''' </summary>
    Public Src As String
    ''' <summary>
    ''' Distinguishes each dialog's saved geometry keys; see DialogConfigKey.
    ''' </summary>
    Public DialogID As String
    ''' <summary>
    ''' DefaultWidth and DefaultHeight are unscaled sizes, multiplied by FormScaleFactor when no
    ''' saved size exists.
    ''' </summary>
    Public DefaultWidth As Integer = 850
    Public DefaultHeight As Integer = 600
    ''' <summary>
    ''' When empty, the "help" command falls back to ConfigurationPanel.htm; it is reset on every
    ''' DocumentCompleted.
    ''' </summary>
    Public CurrentPage As String
    Dim HardWidth As Integer = -1
    ''' <summary>
    ''' A width of 0 means "not yet recorded"; the first scaling pass fills it in.
    ''' </summary>
    Dim InitialScaleFactor As SizeF = New SizeF(0, 0)
    ''' <summary>
    ''' Given to the browser as ObjectForScripting in Load, so page script can call into it.
    ''' </summary>
    Dim sh As New NPSWebConfigurationDialogScriptHandler(Me)

    ''' <summary>
    ''' Only the first pass reaches the base scaling; later passes only multiply FormScaleFactor,
    ''' e.g. 1.25 then 1.2 gives 1.5.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)

        'Prevent form from scaling its contents when the OS DPI changes.
        If Not DidScale Then
            MyBase.ScaleControl(factor, specified)
            ' If the base call has already set DidScale, return without accumulating this factor.
            If DidScale Then Return
            DidScale = True
        End If

        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        DidScale = True

        If InitialScaleFactor.Width = 0 Then InitialScaleFactor = FormScaleFactor
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = &H2E0 Then 'WM_DPICHANGED
            ' Returning here skips MyBase.WndProc, so the message gets no default handling when
            ' per-monitor scaling is off.
            If Not mdlSettings.NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) Then Return
            ' WParam carries the new Y DPI in its high word and the X DPI in its low word.
            Dim DPIY As Integer = (m.WParam.ToInt32 >> 16)
            Dim DPIX As Integer = (m.WParam.ToInt32 And &HFFFF)
            Dim fnt As Single = Me.Font.Size
            ' New DPI over 96, later used as the zoom percentage: 144 DPI gives 150.
            Dim OldScaleFactor As SizeF = New SizeF(DPIX / 96, DPIY / 96)
            Dim sf As New SizeF(1, 1)
            ' Dividing by the current FormScaleFactor and then multiplying by the new DPI ratio
            ' makes sf the step from the old scale to the new one: moving from 1.5 to 96 DPI gives
            ' about 0.667, and from 1.0 to 144 DPI gives 1.5.
            sf = New SizeF(sf.Width / FormScaleFactor.Width, sf.Height / FormScaleFactor.Height)
            sf = New SizeF(sf.Width * (DPIX / 96), sf.Height * (DPIY / 96))


            Dim RestorePoint As New Point(0, 0)
            ' The scroll offsets of the HTML element are saved before rescaling and zoom reflow
            ' the page, then restored below.
            If wb.Document IsNot Nothing Then RestorePoint = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)
            ' Control.Scale goes through the ScaleControl override, which multiplies
            ' FormScaleFactor by sf so that it ends at the new DPI ratio.
            MyBase.Scale(sf)

            If InitialScaleFactor.Width = 0 Then InitialScaleFactor = New SizeF(1, 1)

            ZoomWB(OldScaleFactor.Width * 100.0)

            If wb.Document IsNot Nothing Then wb.Document.Window.ScrollTo(RestorePoint.X, RestorePoint.Y)

        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub ZoomWB(Zoom As Integer)

        Try
            ' Sends IE's optical zoom command (63) without prompting the user (2); any failure is
            ' ignored.
            wb.ActiveXInstance.ExecWB(63, 2, Zoom, IntPtr.Zero)
        Catch ex As Exception
        End Try

    End Sub

    Private Function DialogConfigKey(SettingKey As String) As String
        ' E.g. a DialogID of "Main" gives "WebDialog_Main.Window.Width".
        Return "WebDialog_" & DialogID & "." & SettingKey
    End Function

    Private Sub NPSWebConfigurationDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
        ' Divided by the scale factor: a width of 1275 at 1.5 is stored as 850.
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Width"), CDbl(Me.Width / FormScaleFactor.Width))
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Height"), CDbl(Me.Height / FormScaleFactor.Height))
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Left"), CDbl(Me.Left / FormScaleFactor.Width))
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Top"), CDbl(Me.Top / FormScaleFactor.Height))
    End Sub

    ''' <summary>
    ''' Navigation does not start here; it waits for the first tmrLoad tick, and the scripting
    ''' object is attached before that tick can run.
    ''' </summary>
    Private Sub NPSWebConfigurationDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdlStartup.HybridInstancingInitializeForm(Me, False)
        ResizeWindowFromSettings()
        picSpinner.Left = Me.ClientSize.Width / 2 - picSpinner.Width / 2
        picSpinner.Top = Me.ClientSize.Height / 2 - picSpinner.Height / 2
        SetSkinColors()
        wb.Visible = False
        picSpinner.Visible = True
        tmrLoad.Enabled = True
        wb.ObjectForScripting = sh
    End Sub

    Sub SetSkinColors()
        mdlSkin.SetTitleBarFromSettings(Me)
        Me.BackColor = mdlSkin.SkinColorTable.ModernBackground
        Me.ForeColor = mdlSkin.SkinColorTable.ModernForeground
        If IsDarkTheme() Then
            picSpinner.Image = My.Resources.spinner64dark
        Else
            picSpinner.Image = My.Resources.spinner64
        End If
    End Sub

    ''' <summary>
    ''' A missing setting reads as -1, stays negative after scaling and takes the default; sizes
    ''' wider or taller than the primary working area are reduced to it minus 16.
    ''' </summary>
    Private Sub ResizeWindowFromSettings()
        Dim winLeft As Integer, winTop As Integer, winWidth As Integer, winHeight As Integer
        Dim working As Rectangle = Screen.PrimaryScreen.WorkingArea

        winWidth = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Width"), -1) * FormScaleFactor.Width
        ' E.g. at factor 1.25 with no saved width, 850 becomes 1062.5 and is stored as 1062 by the
        ' Integer conversion.
        If winWidth < 0 Then winWidth = DefaultWidth * FormScaleFactor.Width
        If winWidth > working.Width Then winWidth = working.Width - 16
        winHeight = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Height"), -1) * FormScaleFactor.Height
        If winHeight < 0 Then winHeight = DefaultHeight * FormScaleFactor.Height
        If winHeight > working.Height Then winHeight = working.Height - 16
        winLeft = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Left"), -1) * FormScaleFactor.Width
        ' A negative saved position is treated like a missing one and centred: (1920 \ 2) - (1062
        ' \ 2) = 429.
        If winLeft < 0 Then winLeft = Screen.PrimaryScreen.WorkingArea.Width \ 2 - winWidth \ 2
        winTop = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Top"), -1) * FormScaleFactor.Height
        If winTop < 0 Then winTop = Screen.PrimaryScreen.WorkingArea.Height \ 2 - winHeight \ 2

        Me.Location = New Point(winLeft, winTop)
        Me.Size = New Size(winWidth, winHeight)

    End Sub

    Dim PingResult As Boolean

    ''' <summary>
    ''' DoWork clears PingResult and returns True, which RunWorkerCompleted then copies into
    ''' PingResult.
    ''' </summary>
    Private Sub bwPing_DoWork(sender As Object, e As DoWorkEventArgs)
        PingResult = False
        e.Result = True
    End Sub

    Private Sub bwPing_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        PingResult = CBool(e.Result)
    End Sub

    Private Sub LoadForm()
        DebMsg("Navigating browser", NPSDebugMessageType.PlainText)
        Dim Version As String = UrlEncode(mdlVersionInfo.GetAppVersion(mdlVersionInfo.VerType.N_NumberPlus))
        Dim WindowsVersion As String = UrlEncode(mdlOSAwareness.GetWindowsVersion)
        Dim Architecture As String = UrlEncode(mdlOSAwareness.GetSystemArchitecture & " " & IIf(mdlOSAwareness.IsMono, "Mono", ".NET"))
        ' Src is appended with no separator added.
        wb.Navigate(NPSDir("ConfigurationDialogs") & Src)
    End Sub

    Dim CloseFormASAP As Boolean

    ''' <summary>
    ''' If no page has been loaded yet, about:blank gives a document to write into; the handler is
    ''' then called directly so the spinner is hidden and the theme is applied as for a real load.
    ''' </summary>
    Private Sub ShowErrorPage()
        If wb.Url Is Nothing Then
            wb.Navigate("about:blank")
        End If
        wb.Document.OpenNew(True)
        wb.Document.Write(ReplaceCSSVars(My.Resources.HelpError))
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
        Return
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        ' Stopping first makes the timer one-shot; the "refresh" command enables it again.
        tmrLoad.Stop()
        LoadForm()
    End Sub


    Private Function GenerateDocument() As String

        Return ""
    End Function


    ''' <summary>
    ''' The style element is appended last in head, so at equal specificity its rules override the
    ''' page's own; any failure (no head, missing file) leaves the page unthemed.
    ''' </summary>
    Sub SetDocumentTheme()
        Try
            Dim head = wb.Document.GetElementsByTagName("head")(0)
            Dim ThemeFilename = GetZentaviaThemeOverride(head)
            Dim themedata As String
            ' The theme file is resolved next to the page being shown, using the name returned by
            ' GetZentaviaThemeOverride.
            themedata = IO.File.ReadAllText(Path.Combine(Path.GetDirectoryName(NPSDir("ConfigurationDialogs") & Src), ThemeFilename).ToString)
            themedata = ReplaceCSSVars(themedata)
            Dim ThemeStyle = wb.Document.CreateElement("style")
            ThemeStyle.InnerHtml = themedata
            head.AppendChild(ThemeStyle)
            mdlSkin.SetTitleBarFromSettings(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' An empty DocumentText, as set by the "refresh" command, keeps the spinner showing until
        ' the reload completes.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If

        Try
            ' Asks the page to show scrollbars only when needed; a page without a body is ignored.
            wb.Document.Body.SetAttribute("scroll", "auto")
        Catch ex As Exception

        End Try

        SetDocumentTheme()
        CurrentPage = ""
        Dim UserName As String = ""
        Dim Email As String = ""

        ' The page reports a successful form through elements with these ids; non-empty values are
        ' written straight to the User settings, not through SettingsQueue.
        Try
            Dim elem As HtmlElement = wb.Document.GetElementById("npsform_success_name")
            If elem IsNot Nothing Then UserName = elem.GetAttribute("value")
            elem = wb.Document.GetElementById("npsform_success_email")
            If elem IsNot Nothing Then Email = elem.GetAttribute("value")
            If UserName <> "" Then NPSSettings.WriteSetting("User", "Name", UserName)
            If Email <> "" Then NPSSettings.WriteSetting("User", "Email", Email)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        Dim URL As String = e.Url.ToString
        Dim CommandName As String = ""
        Dim CommandTarget As String = ""
        Dim CommandAttribute As String = ""
        ' A uiredir URL is decoded; an http(s) target opens externally, and any other decoded
        ' value goes on to the nps: check below.
        If URL.StartsWith(NPSURL("uiredir")) Then
            Try
                URL = UrlDecode(URL.Substring(NPSURL("uiredir").Length))
            Catch ex As Exception

            End Try
            If URL.ToLower.StartsWith("http://") Or URL.ToLower.StartsWith("https://") Then
                LaunchURL(URL)
                e.Cancel = True
                Return
            End If
        End If

        If URL.StartsWith("nps:") Then
            e.Cancel = True

            Try
                ' E.g. "nps:configdialog?dialog=Editor%20Tabs" gives "configdialog", "dialog" and
                ' "Editor Tabs"; splits limited to 2 keep any ':' or '=' in the attribute, and
                ' with no '?' the target and attribute stay empty.
                CommandName = URL.Split(":")(1).Split("?")(0)
                CommandTarget = URL.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split("=")(0)
                CommandAttribute = UrlDecode(URL.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split(New Char() {"="c}, 2)(1))
            Catch ex As Exception

            End Try

            ' "accept" saves the queue and closes with OK, "apply" saves and stays open, and
            ' "close" or "cancel" closes without calling SaveSettingsQueue.
            Select Case CommandName.ToLower
                Case "accept"
                    SaveSettingsQueue()
                    DialogResult = DialogResult.OK
                    Me.Close()
                Case "apply"
                    SaveSettingsQueue()
                Case "close", "cancel"
                    DialogResult = DialogResult.Cancel
                    Me.Close()
                Case "feedback"
                    mdlPrerelease.ShowFeedbackDialog()
                Case "help"
                    Dim HF As String = CurrentPage
                    If HF = "" Then HF = "ConfigurationPanel.htm"
                    mdlHelpSystem.ShowHelp(HF, HelpNavigator.Topic, Me)
                Case "refresh"
                    ' Clearing the text shows the spinner again, and re-enabling the timer runs
                    ' LoadForm to reload Src.
                    wb.DocumentText = ""
                    picSpinner.Visible = True
                    tmrLoad.Enabled = True
                Case "configdialog"
                    If CommandTarget = "dialog" Then
                        Dim c = GetConfigurationDialog(CommandAttribute)
                        ' A dialog that is already visible is brought forward instead of being
                        ' shown a second time.
                        If c.Visible Then
                            c.BringToFront()
                        Else
                            c.Show()
                        End If
                    Else
                        MsgBox("configdialog must specify a dialog", vbExclamation)
                    End If
                Case "configdialogsingle"
                    If CommandTarget = "page" Then
                        Try
                            ' Shown modally; any exception is reported through ShowError rather
                            ' than propagated.
                            GetSimpleConfigurationDialog(CommandAttribute).ShowDialog()
                        Catch ex As Exception
                            ShowError("nps:configdialogsingle", ex)
                        End Try

                    Else
                        MsgBox("configdialogsingle must specify a page", vbExclamation)
                    End If
                Case "resetdialogs"
                    Dim dlgsets = NPSSettingsMain.GetSection("SuppressDialogs")
                    Dim key As String
                    ' Every key in both sections is set to "" through SettingsQueue, not written
                    ' directly.
                    For Each key In dlgsets.Keys
                        SettingsQueue.Add("SuppressDialogs", key, "", "NPS")
                    Next
                    dlgsets = NPSSettingsMain.GetSection("SuppressWarnings")
                    For Each key In dlgsets.Keys
                        SettingsQueue.Add("SuppressWarnings", key, "", "NPS")
                    Next
                Case "resetskippedupdates"
                    UiResetSkippedUpdates()
                Case "clearupdatedata"
                    UiClearUpdateData()
                Case "cleardebugauthorizations"
                    Dim dlgsets = NPSSettingsMain.GetSection("DebugExtensionPaths")
                    For Each key In dlgsets.Keys
                        SettingsQueue.Add("DebugExtensionPaths", key, "", "NPS")
                    Next
                Case "benchmarkundo"
                    ' A new page object is created only to run its UI action.
                    Dim Pg As pagUndoRedo = New pagUndoRedo
                    Pg.BenchmarkUndo()
                Case "configbackup"
                    Dim Pg As pagBackupRestore = New pagBackupRestore
                    Pg.UiBackUp()
                Case "configrestore"
                    Dim Pg As pagBackupRestore = New pagBackupRestore
                    Pg.UiRestore()
                Case "configreset"
                    Dim Pg As pagBackupRestore = New pagBackupRestore
                    Pg.UiReset()
                Case "deletetempfiles"
                    Dim Pg As pagMaintenance = New pagMaintenance
                    Pg.UiDeleteTempFiles()
                Case Else
                    ' Any name not listed, including an empty one left by a failed parse, ends up
                    ' here.
                    MsgBox("Unknown command in this context: " & CommandName, vbExclamation, Me.Text)
            End Select
        End If

    End Sub

    Private Sub NPSWebConfigurationDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CloseFormASAP = True
    End Sub

End Class
