' Hosts an embedded browser page for the update workflow or the release notes, and links it to the
' application's update notifier. On load, a timer starts LoadForm once the form is shown. LoadForm
' pings the UI address on a background worker while pumping messages, then either navigates to a
' status-specific URL or writes a local error page. The page talks back through "nps:" links,
' which wb_Navigating cancels and runs as commands. Notifier events for status and download
' progress are marshalled to the UI thread, where they reload the page or update its progress
' elements.
Imports System.ComponentModel
Imports System.Web

Public Class frmUpdateWeb
    ''' <summary>The update notifier to use when in update mode.</summary>
    Private WithEvents UpdateNotifier As NPSUpdateNotifier = mdlUpdater.UpdateNotifier

    ''' <summary>Set this form to display the release notes instead of the updates page.</summary>
    Public ReleaseNoteMode As Boolean = False

    Private HardWidth As Integer = -1

    ''' <summary>
    ''' Holds the first cumulative factor seen, and stays at zero width until a scale happens.
    ''' </summary>
    Private InitialScaleFactor As New SizeF(0, 0)
    ''' <summary>
    ''' Running product of every scale factor applied to the form, in effect form DPI divided by 96.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)

        ' Multiplying keeps the total across repeated scalings, e.g. 1.25 then 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        If InitialScaleFactor.Width = 0 Then InitialScaleFactor = FormScaleFactor
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = &H2E0 Then 'WM_DPICHANGED
            'If we have the per-monitor option disabled, quit out here
            If Not NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) Then
                Exit Sub
            End If


            ' WParam packs the new DPI, with Y in the high word and X in the low word.
            Dim DPIY As Integer = m.WParam.ToInt32() >> 16
            Dim DPIX As Integer = m.WParam.ToInt32() And 65535
            Dim CurrentSize As Single = Me.Font.Size

            Dim ScaleFactor As New SizeF(DPIX / 96.0, DPIY / 96.0)

            Dim NeededScale As New SizeF(1, 1)
            ' Divides out the scale already applied, then multiplies by the target, e.g.
            ' FormScaleFactor 1.25 at a new DPI of 144 gives 1/1.25*1.5 = 1.2, and ScaleControl
            ' then raises FormScaleFactor to 1.5.
            NeededScale = New SizeF(NeededScale.Width / FormScaleFactor.Width, NeededScale.Height / FormScaleFactor.Height)
            NeededScale = New SizeF(NeededScale.Width * (DPIX / 96.0), NeededScale.Height * (DPIY / 96.0))
            ' The page scroll position is saved before rescaling and restored after the zoom, so
            ' the reader stays at the same place.
            Dim scrollPos As New Point(0, 0)
            If wb.Document IsNot Nothing Then
                scrollPos = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)
            End If
            Me.Scale(NeededScale)
            If InitialScaleFactor.Width = 0 Then InitialScaleFactor = New SizeF(1, 1)

            ' The browser content is zoomed to the absolute DPI percentage, e.g. 144 DPI gives
            ' 150.
            ZoomWB((ScaleFactor.Width * 100))
            If wb.Document IsNot Nothing Then
                wb.Document.Window.ScrollTo(scrollPos.X, scrollPos.Y)
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Applies a zoom percentage through the ActiveX browser's ExecWB. Any failure, such as no
    ''' ActiveX instance yet, is ignored.
    ''' </summary>
    Private Sub ZoomWB(ByVal Zoom As Integer)
        Try
            wb.ActiveXInstance.ExecWB(63, 2, Zoom, IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmUpdateWeb_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The notifier outlives this window; a closed window no longer follows it.
        UpdateNotifier = Nothing
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub frmUpdateWeb_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The False argument is passed as given. Its meaning lies in
        ' HybridInstancingInitializeForm.
        HybridInstancingInitializeForm(Me, False)

        SetSkinColors()

        ' The browser stays hidden behind the spinner until a document with content completes.
        wb.Visible = False
        picSpinner.Visible = True
        ' Loading is deferred to the timer tick so that it runs after Load has returned.
        tmrLoad.Enabled = True
        If ReleaseNoteMode Then
            Me.Text = "Release Notes"
        Else
            Me.Text = "Update"
        End If
        AddHandler bw.DoWork, AddressOf bwPing_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bwPing_RunWorkerCompleted
        bw.WorkerSupportsCancellation = True
    End Sub

    Public Sub SetSkinColors()
        SetTitleBarFromSettings(Me)
        Me.BackColor = SkinColorTable.ModernBackground
        Me.ForeColor = SkinColorTable.ModernForeground

        ' Picks the spinner image that matches the theme.
        If IsDarkTheme() Then
            picSpinner.Image = My.Resources.spinner64dark
        Else
            picSpinner.Image = My.Resources.spinner64
        End If
    End Sub

    Private WithEvents bw As New BackgroundWorker
    Dim PingResult As Boolean

    ''' <summary>
    ''' Runs on a worker thread. The ping outcome travels out through e.Result rather than through a
    ''' shared field.
    ''' </summary>
    Private Sub bwPing_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        PingResult = False
        e.Result = PingURL(NPSURL("UpdateFormUI"))
    End Sub
    ''' <summary>
    ''' Runs on the UI thread that started the worker, so LoadForm's DoEvents loop sees PingResult
    ''' set once IsBusy turns false.
    ''' </summary>
    Private Sub bwPing_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        PingResult = e.Result
    End Sub

    ''' <summary>
    ''' Set by FormClosing so that the LoadForm wait loop stops pumping for a form that is closing.
    ''' </summary>
    Private CloseFormASAP As Boolean
    Private Sub LoadForm()

        ' DoEvents keeps the UI responsive while the ping runs, which lets timers, navigation and
        ' closing happen inside this loop.
        bw.RunWorkerAsync()
        'Wait for us to get done here.
        While bw.IsBusy
            'If we encounter a failure point (Like the form being closed), just get out.
            If CloseFormASAP Then Exit Sub
            Application.DoEvents()
        End While
        If Not PingResult Then
            ShowErrorPage()
            Exit Sub
        Else
            LoadUIPage()

        End If
    End Sub

    Private Sub ShowErrorPage(Optional msg As String = "Make sure you are connected to the internet and try again.")
        ' Navigating to about:blank first ensures there is a Document to open when the form has
        ' never loaded a page.
        If wb.Url Is Nothing Then wb.Navigate("about:blank")
        wb.Document.OpenNew(True)
        ' The %MESSAGE% placeholder in the template receives msg as raw HTML, so callers may pass
        ' markup such as <br>.
        wb.Document.Write(ReplaceCSSVars(My.Resources.UpdateError.Replace("%MESSAGE%", msg)))
        ' The completion handler is called directly so the spinner is hidden and theming runs as
        ' for a real navigation.
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        ' The timer is stopped before loading so it fires only once per request. The refresh
        ' command re-enables it.
        tmrLoad.Stop()
        LoadForm()
    End Sub

    Private Function GenerateDocument() As String
        Return ""
    End Function

    Public Sub SetDocumentTheme()
        Try
            Dim e As HtmlElement = wb.Document.GetElementsByTagName("head")(0)
            Dim s As String = GetZentaviaThemeOverride(e)
            'Determine the URL and combine them
            '([path]/theme.css)
            '([path]/theme.css?version=1.0.0)
            Dim docStr As String = DownloadURL((New Uri(wb.Url, ".").ToString & s).ToString)
            ' The downloaded CSS is passed through ReplaceCSSVars and injected as an inline style
            ' element in the head.
            docStr = ReplaceCSSVars(docStr)
            Dim style = wb.Document.CreateElement("style")
            style.InnerHtml = docStr
            e.AppendChild(style)
            Dim bodyElements As HtmlElementCollection = wb.Document.GetElementsByTagName("body")
            If bodyElements.Count > 0 Then
                If IsDarkTheme() Then
                    ' The class is set under the name "ClassName", the property name this browser
                    ' control's SetAttribute expects.
                    bodyElements(0).SetAttribute("ClassName", "dark")
                Else
                    bodyElements(0).SetAttribute("ClassName", "light")
                End If
            End If
            SetTitleBarFromSettings(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' An empty document, such as after refresh clears DocumentText, leaves the spinner
        ' showing.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If

        wb.Document.Body.SetAttribute("scroll", "auto")

        SetDocumentTheme()

        'Check to see if we made a successful submission.
        ' If so, set their name and email defaults.
        Dim vName As String = ""
        Dim vEmail As String = ""
        Try
            ' Hidden fields in a successful form response carry the name and email. Empty or
            ' absent values leave the saved defaults unchanged.
            Dim fName = wb.Document.GetElementById("npsform_success_name")
            If fName IsNot Nothing Then vName = fName.GetAttribute("value")
            Dim fEmail = wb.Document.GetElementById("npsform_success_email")
            If fEmail IsNot Nothing Then vEmail = fEmail.GetAttribute("value")
            If Not vName = "" Then
                mdlSettings.NPSSettings.WriteSetting("User", "Name", vName)
            End If
            If Not vEmail = "" Then
                mdlSettings.NPSSettings.WriteSetting("User", "Email", vEmail)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating

        Try
            'Save the actual URL here in a placeholder:
            Dim U As String = e.Url.ToString

            Dim windowCMD As String = ""
            Dim windowCMDProp As String = ""
            Dim windowCMDVal As String = ""

            'Sometimes, the HTML will rewrite the URL we give it.
            'So, if it starts with it, assume that was the user's intent all along.
            If U.StartsWith(NPSURL("uiredir")) Then
                Try
                    U = HttpUtility.UrlDecode(U.Substring(NPSURL("uiredir").Length))
                Catch ex As Exception

                End Try
                If U.ToLower.StartsWith("http://") Or U.ToLower.StartsWith("https://") Then
                    LaunchURL(U)
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            If U.StartsWith("nps:") Then
                e.Cancel = True
                'nps:update?p=

                'Split it up
                Try
                    ' Parses "nps:command?prop=value". For example "nps:help?topic=a%20b" gives
                    ' "help", "topic" and "a b". With no query, such as "nps:close", the later
                    ' splits throw after windowCMD is set, so prop and value stay empty.
                    windowCMD = U.Split(":")(1).Split("?")(0)
                    ' Splitting on the first colon and first equals sign only keeps later colons
                    ' or equals signs inside the value.
                    windowCMDProp = U.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split("=")(0)
                    windowCMDVal = HttpUtility.UrlDecode(U.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split(New Char() {"="c}, 2)(1))
                Catch ex As Exception

                End Try
                Select Case windowCMD.ToLower
                    Case "close"
                        Me.Close()
                    Case "refresh"
                        ' Clears the page, shows the spinner and re-arms the timer, so LoadForm
                        ' pings and loads again.
                        wb.DocumentText = ""
                        picSpinner.Visible = True
                        tmrLoad.Enabled = True
                    Case "updatedownload"
                        DownloadUpdate()
                    Case "canceldownload"
                        CancelCurrentDownload()
                    Case "updateinstallnow"
                        InstallUpdate(True)
                    Case "updateinstallmanually"
                        InstallUpdateManually()
                        Me.Close()
                    Case "updateskip"
                        SkipCurrentUpdateVersion()
                        Me.Close()
                    Case "updatecheck"
                        CheckForUpdates(True)
                    Case "updatesettings"
                        GetSimpleConfigurationDialog("pagUpdate", "Update Options", False).ShowDialog()
                    Case "help"
                        If windowCMDProp = "topic" Then
                            ShowHelp(windowCMDVal, System.Windows.Forms.HelpNavigator.Topic, Me, False, False)
                        Else
                            ShowHelp("", System.Windows.Forms.HelpNavigator.Topic, Me, False, False)
                        End If
                    Case "feedback"
                        ShowFeedbackDialog("", "", "")
                    Case Else
                        MsgBox("Unknown command in this context: " & windowCMD, vbExclamation + vbOKOnly, Me.Text)
                End Select

            End If
        Catch uex As UpdateException
            ' Update failures raised by a command get a dedicated dialog. Other exceptions go to
            ' the general error reporter.
            MsgBoxEx("", "The update operation could not be completed.", uex.Message, Me.Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        Catch ex As Exception
            ShowError("wb_Navigating", ex, "frmUpdateWeb", "", False, False)
        End Try
    End Sub

    Private Sub frmUpdateWeb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Breaks LoadForm's wait loop and asks the ping worker to cancel.
        CloseFormASAP = True
        bw.CancelAsync()
    End Sub

    Private Sub UpdateStatusChanged(sender As Object, e As UpdateEventArgs) Handles UpdateNotifier.UpdateStatuseChanged
        ' Notifier events may arrive off the UI thread, so the reload is marshalled through
        ' Invoke.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          DoStatusChange()
                      End Sub)
        Else
            DoStatusChange()
        End If
    End Sub

    ''' <summary>
    ''' Shared between the notifier callback, which writes them, and UpdateDownloadProgress, which
    ''' reads them on the UI thread.
    ''' </summary>
    Dim DownloadProgress, DownloadProgressBytes, DownloadProgressTotalBytes As Integer
    Private Sub DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs) Handles UpdateNotifier.DownloadProgressChanged
        Try
            DownloadProgress = e.ProgressPercentage
            DownloadProgressBytes = e.BytesReceived
            DownloadProgressTotalBytes = e.TotalBytesToReceive
            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              UpdateDownloadProgress()
                          End Sub)
            Else
                UpdateDownloadProgress()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateDownloadProgress()
        Try
            Dim eleProg = wb.Document.GetElementById("progress")
            ' Each progress element is optional. The page updates whichever of the bar, percentage
            ' and byte count it contains.
            If eleProg IsNot Nothing Then eleProg.Style = "width: " & DownloadProgress & "%;"
            eleProg = wb.Document.GetElementById("progressPercent")
            If eleProg IsNot Nothing Then eleProg.InnerHtml = DownloadProgress & "%"
            eleProg = wb.Document.GetElementById("progressBytes")
            If eleProg IsNot Nothing Then eleProg.InnerText = SmartDiskUnitsProgress(DownloadProgressBytes, DownloadProgressTotalBytes, False, " of ")

        Catch ex As Exception

        End Try

    End Sub

    Private Sub DoStatusChange()
        ' Status changes reload the page only while the form is visible.
        If Me.Visible Then LoadUIPage()
    End Sub

    Private Sub LoadUIPage()
        DebMsg("Navigating browser", NPSDebugMessageType.PlainText)
        Dim vVer As String = System.Web.HttpUtility.UrlEncode(GetAppVersion(VerType.N_Number))
        Dim vInstallVariant = NPSSettingsPaths.GetString("General", "InstallVariant", "")
        Dim vChan = NPSSettings.ReadSettingString("Updater", "Channel", GetDefaultUpdateChannel)
        Dim vMode As String = ""
        Dim vExtra As String = ""
        Dim vOS As String = GetWindowsVersionNumber()
        Dim vDebug As String = If(DebugWebUI, "1", "0")
        If ReleaseNoteMode Then
            vMode = "releasenotes"
            ' Release notes need no update status, so the status switch is skipped.
            GoTo enditall
        Else
            Select Case UpdateNotifier.GetUpdateStatus()
                Case NPSUpdateStatus.NoUpdate
                    vMode = "noupdate"
                Case NPSUpdateStatus.CheckInProgress
                    vMode = "checking"
                Case NPSUpdateStatus.AvailableToDownload
                    vMode = "available"
                Case NPSUpdateStatus.DownloadInProgress
                    vMode = "downloading"
                Case NPSUpdateStatus.DownloadFailed
                    vMode = "downloadfailed"
                    vExtra = LastUpdateFailReason
                Case NPSUpdateStatus.ReadyToInstall
                    vMode = "ready"
                Case NPSUpdateStatus.InstallFailed
                    vMode = "installfailed"
                    vExtra = LastUpdateFailReason
            End Select
        End If

enditall:
        Try
            ' All state goes to the page as query parameters, e.g.
            ' "?version=…&state=downloadfailed&extra=<reason>". The failure reason is URL-encoded
            ' because it can contain any text.
            wb.Navigate(NPSURL("UpdateFormUI") & String.Format("?version={0}&variant={1}&channel={2}&state={3}&extra={4}&os={5}&debug={6}", vVer, vInstallVariant, vChan, vMode, HttpUtility.UrlEncode(vExtra), vOS, vDebug))
        Catch ex As Exception
            Try
                ' A navigation error shows the local error page. If even that fails, the original
                ' exception goes to the error reporter.
                ShowErrorPage("An error occurred while processing your request.<br><br>" & vbNewLine & vbNewLine & ex.Message)
            Catch ex2 As Exception
                ShowError("LoadUIPage", ex, "frmUpdateWeb", "", False, False)
            End Try

        End Try
    End Sub

End Class
