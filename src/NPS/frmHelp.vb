' Shows online or local help in an embedded browser, with a spinner standing in until a page has
' loaded. On load the browser is hidden and tmrLoad is started; its tick runs LoadForm. LoadForm
' pings the online help on a background worker and pumps messages until the ping ends. It then
' shows an error page or navigates to the local path or the online topic. When a page completes,
' the form injects theme CSS and copies name and email from a success form into settings.
' Navigating to "nps:" links runs form commands, and redirect links to http(s) open externally.
' Window bounds are saved divided by the DPI scale factor and restored multiplied by it.
Imports System.Web.HttpUtility

Public Class frmHelp
    Implements ISkinnable

    Public HelpTopic As String
    Public LocalHelpPath As String

    Private HardWidth As Integer = -1
    ''' <summary>
    ''' A width of zero means not yet captured; it is set on the first ScaleControl call, or to 1,1
    ''' on the first DPI change.
    ''' </summary>
    Private InitialScaleFactor As New SizeF(0, 0)
    ''' <summary>
    ''' Running product of every factor passed to ScaleControl, used to convert between stored
    ''' unscaled bounds and actual pixels.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    ''' <summary>
    ''' Set when closing begins so LoadForm's message-pumping wait loop returns instead of
    ''' navigating a closing form.
    ''' </summary>
    Private CloseFormASAP As Boolean
    Private PingResult As Boolean

    ''' <summary>
    ''' Factors accumulate, e.g. calls with 1.25 and then 1.2 leave FormScaleFactor at 1.5.
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        If InitialScaleFactor.Width = 0 Then
            InitialScaleFactor = FormScaleFactor
        End If
    End Sub

    ''' <summary>
    ''' If per-monitor scaling is turned off, WM_DPICHANGED is swallowed, because Exit Sub skips
    ''' MyBase.WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'https://docs.microsoft.com/en-us/windows/win32/hidpi/wm-dpichanged
        Const WM_DPICHANGED As Integer = &H2E0
        If m.Msg = WM_DPICHANGED Then
            If Not NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) Then
                Exit Sub
            End If
            ' wParam carries the Y DPI in its high word and the X DPI in its low word.
            Dim NewDPI_Y As Integer = m.WParam.ToInt32() >> 16
            Dim NewDPI_X As Integer = m.WParam.ToInt32() And &HFFFF
            Dim fs As Single = MyBase.Font.Size
            Dim scalefactor As New SizeF(NewDPI_X / 96R, NewDPI_Y / 96R)
            Dim nscalefactor As New SizeF(1, 1)
            ' Dividing the target DPI/96 by the current cumulative factor gives a relative step,
            ' e.g. 1.5 back to 96 DPI scales by 1/1.5; Scale feeds this through ScaleControl,
            ' leaving FormScaleFactor at the new DPI/96.
            nscalefactor = New SizeF(nscalefactor.Width / FormScaleFactor.Width, nscalefactor.Height / FormScaleFactor.Height)
            nscalefactor = New SizeF(nscalefactor.Width * (NewDPI_X / 96R), nscalefactor.Height * (NewDPI_Y / 96R))
            Dim ElementScrollOffset As New Point(0, 0)
            ' The root element's scroll offset is saved here and restored after rescaling and
            ' zooming, which otherwise lose the reading position.
            If wb.Document IsNot Nothing Then ElementScrollOffset = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)
            MyBase.Scale(nscalefactor)
            If InitialScaleFactor.Width = 0 Then InitialScaleFactor = New SizeF(1, 1)
            ' Zoom is an absolute percentage of 96 DPI, e.g. 144 DPI gives 150.
            ZoomWB((scalefactor.Width) * 100R)
            If wb.Document IsNot Nothing Then wb.Document.Window.ScrollTo(ElementScrollOffset.X, ElementScrollOffset.Y)
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Any failure is ignored, so the page keeps its current zoom.
    ''' </summary>
    Private Sub ZoomWB(Zoom As Integer)
        Const OLECMDID_OPTICAL_ZOOM = 63
        Const OLECMDEXECOPT_DONTPROMPTUSER = 2

        Try
            wb.ActiveXInstance.ExecWB(OLECMDID_OPTICAL_ZOOM, OLECMDEXECOPT_DONTPROMPTUSER, Zoom, IntPtr.Zero)
        Catch ex As Exception
            'On earlier systems (Win2k) the Ax Version # is lower
            'Handle faliure gracefully
        End Try
    End Sub

    ''' <summary>
    ''' Stored values are unscaled, e.g. a width of 1140 at factor 1.5 is saved as 760.
    ''' </summary>
    Private Sub frmHelp_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Width"), Me.Width / FormScaleFactor.Width)
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Height"), Me.Height / FormScaleFactor.Height)
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Left"), Me.Left / FormScaleFactor.Width)
        NPSSettings.WriteSetting(Of Integer)(DialogConfigKey("Window.Top"), Me.Top / FormScaleFactor.Height)
    End Sub

    Private Sub frmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        wb.Visible = False
        picSpinner.Visible = True
        tmrLoad.Enabled = True
        ResizeWindowFromSettings()
    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        SetTitleBarFromSettings(Me)
        Me.BackColor = SkinColorTable.ModernBackground
        Me.ForeColor = SkinColorTable.ModernForeground
        If IsDarkTheme() Then
            picSpinner.Image = My.Resources.spinner64dark
        Else
            picSpinner.Image = My.Resources.spinner64
        End If
    End Sub

    ''' <summary>
    ''' Missing settings read as -1, so the product stays negative and the defaults apply: 760x600
    ''' times the scale factor, centred on the primary work area. Any negative saved left or top is
    ''' likewise replaced by centring. Sizes larger than the work area are clamped to it minus 16.
    ''' </summary>
    Private Sub ResizeWindowFromSettings()
        Dim Win_Left As Integer
        Dim Win_Top As Integer
        Dim Win_Width As Integer
        Dim Win_Height As Integer

        Dim AvailBounds As Rectangle = Screen.PrimaryScreen.WorkingArea

        Win_Width = (NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Width"), -1) * FormScaleFactor.Width)
        If Win_Width < 0 Then Win_Width = (760 * FormScaleFactor.Width)
        If Win_Width > AvailBounds.Width Then Win_Width = AvailBounds.Width - 16
        Win_Height = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Height"), -1) * FormScaleFactor.Height
        If Win_Height < 0 Then Win_Height = (600 * FormScaleFactor.Height)
        If Win_Height > AvailBounds.Height Then Win_Height = AvailBounds.Height - 16

        Win_Left = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Left"), -1) * FormScaleFactor.Width
        If Win_Left < 0 Then Win_Left = (Screen.PrimaryScreen.WorkingArea.Width \ 2) - (Win_Width \ 2)

        Win_Top = NPSSettings.ReadSetting(Of Integer)(DialogConfigKey("Window.Top"), -1) * FormScaleFactor.Height
        If Win_Top < 0 Then Win_Top = (Screen.PrimaryScreen.WorkingArea.Height \ 2) - (Win_Height \ 2)

        Me.Location = New Point(Win_Left, Win_Top)
        Me.Size = New Size(Win_Width, Win_Height)
    End Sub

    Private Function DialogConfigKey(ByVal SettingKey As String) As String
        Return "Help." & SettingKey
    End Function

    ''' <summary>
    ''' Runs on the worker thread; with a local help path no network check is made and the result is
    ''' True.
    ''' </summary>
    Private Sub bwPing_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        PingResult = False
        If LocalHelpPath <> "" Then
            e.Result = True
            Exit Sub
        End If
        e.Result = PingURL(NPSURL("OnlineHelp"))
    End Sub

    Private Sub bwPing_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        PingResult = CBool(e.Result)
    End Sub

    ''' <summary>
    ''' DoEvents keeps the form responsive while the ping runs. The loop expects the completion
    ''' handler to have stored PingResult once IsBusy turns false.
    ''' </summary>
    Private Sub LoadForm()
        Dim workr As New System.ComponentModel.BackgroundWorker
        AddHandler workr.DoWork, AddressOf bwPing_DoWork
        AddHandler workr.RunWorkerCompleted, AddressOf bwPing_RunWorkerCompleted
        workr.RunWorkerAsync()
        Do While workr.IsBusy
            If CloseFormASAP Then Exit Sub
            Windows.Forms.Application.DoEvents()
        Loop
        If Not PingResult Then
            ShowErrorPage()
            Exit Sub
        End If
        DebMsg("Navigating browser", mdlDebug.NPSDebugMessageType.PlainText)
        Dim NPSVersionString = UrlEncode(GetAppVersion(mdlVersionInfo.VerType.N_NumberPlus))
        Dim WindowsVerString = UrlEncode(GetWindowsVersion)
        Dim OtherInfo = GetSystemArchitecture() + " " + IIf(IsMono, "Mono", ".NET")
        Dim OtherVersionsString As String = UrlEncode(OtherInfo)
        ' The online address is the help base URL with HelpTopic appended.
        If LocalHelpPath <> "" Then
            wb.Navigate(LocalHelpPath)
        Else
            wb.Navigate(NPSURL("OnlineHelp") & HelpTopic)
        End If
    End Sub
    ''' <summary>
    ''' With nothing loaded yet, assigning DocumentText loads the error page normally. Otherwise the
    ''' current document is rewritten in place, which is not a navigation, so the completion handler
    ''' is called directly to show and theme it.
    ''' </summary>
    Private Sub ShowErrorPage()
        If wb.Url Is Nothing Then
            wb.DocumentText = ReplaceCSSVars(My.Resources.HelpError)
            Exit Sub
        End If
        wb.Document.OpenNew(True)
        wb.Document.Write(ReplaceCSSVars(My.Resources.HelpError))
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
    End Sub

    ''' <summary>
    ''' Stopping first makes each enable run LoadForm once; the refresh command re-enables the
    ''' timer.
    ''' </summary>
    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        tmrLoad.Stop()
        LoadForm()
    End Sub

    Private Function GenerateDocument() As String
        'Resort to using an online version of the help for this
        Return ""
    End Function

    Public Sub SetDocumentTheme()
        Dim ThemeCss As String
        Try
            Dim HeadElement As HtmlElement = wb.Document.GetElementsByTagName("head")(0)
            Dim ThemeOverride As String = GetZentaviaThemeOverride(HeadElement)
            ThemeCss = DownloadURL((New Uri(wb.Url, ".").ToString + ThemeOverride).ToString)
            ThemeCss = ReplaceCSSVars(ThemeCss)
            Dim cssElm As HtmlElement = wb.Document.CreateElement("style")
            cssElm.InnerHtml = ThemeCss
            HeadElement.AppendChild(cssElm)
            Dim BodyElms = wb.Document.GetElementsByTagName("body")
            If BodyElms.Count > 0 Then
                If IsDarkTheme() Then
                    BodyElms(0).SetAttribute("ClassName", "dark")
                Else
                    BodyElms(0).SetAttribute("ClassName", "light")
                End If
            End If
            SetTitleBarFromSettings(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The spinner is hidden only once non-empty text exists, so the empty document set by refresh
    ''' keeps it showing.
    ''' </summary>
    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If
        wb.Document.Body.SetAttribute("scroll", "auto")
        SetDocumentTheme()
        Dim d_name As String = ""
        Dim d_email As String = ""
        Try
            Dim formName As Windows.Forms.HtmlElement = wb.Document.GetElementById("npsform_success_name")
            If formName IsNot Nothing Then d_name = formName.GetAttribute("value")
            Dim formEmail As Windows.Forms.HtmlElement = wb.Document.GetElementById("npsform_success_email")
            If formEmail IsNot Nothing Then d_email = formEmail.GetAttribute("value")
            ' Only non-empty values overwrite the stored user name and email.
            If d_name <> "" Then NPSSettings.WriteSetting("User", "Name", d_name)
            If d_email <> "" Then NPSSettings.WriteSetting("User", "Email", d_email)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        Dim ThisURL As String = e.Url.ToString
        Dim CommandName As String = ""
        Dim FormParamKey As String = ""
        Dim FormParamValue As String = ""
        ' The remainder after the redirect prefix is URL-decoded; if decoding throws, the full
        ' original URL is kept. A decoded non-http target falls through to the "nps:" check, e.g.
        ' prefix & "nps%3Aclose" becomes "nps:close".
        If ThisURL.StartsWith(NPSURL("uiredir")) Then
            Try
                ThisURL = UrlDecode(ThisURL.Substring(NPSURL("uiredir").Length))
            Catch ex As Exception

            End Try
            If ThisURL.ToLower.StartsWith("http://") Or ThisURL.ToLower.StartsWith("https://") Then
                LaunchURL(ThisURL)
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Every "nps:" link cancels navigation. "nps:refresh?x=a%20b" yields command "refresh",
        ' key "x" and value "a b". Without "?" the key lookup throws, but CommandName was already
        ' assigned, so the command still runs.
        If ThisURL.StartsWith("nps:") Then
            e.Cancel = True
            Try
                CommandName = ThisURL.Split(":")(1).Split("?")(0)
                FormParamKey = ThisURL.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split("=")(0)
                FormParamValue = UrlDecode(ThisURL.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split(New Char() {"="c}, 2)(1))
            Catch ex As Exception
            End Try
            Select Case CommandName.ToLower
                Case "localhelp"
                    ' Reopens help through ShowHelp for the same topic and owner, then closes this
                    ' form.
                    ShowHelp(HelpTopic, HelpNavigator.TableOfContents, Me.Owner, False, True)
                    Me.Close()
                    Exit Sub
                Case "close"
                    Me.Close()
                    Exit Sub
                Case "feedback"
                    ShowFeedbackDialog("", "", "")
                    Exit Sub
                Case "refresh"
                    ' Clears the page and re-arms tmrLoad so LoadForm pings and navigates again.
                    wb.DocumentText = ""
                    picSpinner.Visible = True
                    tmrLoad.Enabled = True
                Case "showreleasenotes"
                    ShowReleaseNotesUI()
                Case Else
                    MsgBox("Unknown command in this context: " & CommandName, MsgBoxStyle.Exclamation, Text)
            End Select
        End If
    End Sub

    Private Sub frmHelp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        CloseFormASAP = True
    End Sub

End Class
