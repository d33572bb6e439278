' Shows the feedback report as a web page in an embedded browser, prefilled from the public Title,
' ProblemDescription and StepsToReproduce fields. On load a timer starts LoadForm, which pings the
' feedback page on a background worker while pumping messages, then either navigates with version,
' OS, architecture and saved user details or writes a local error page. DocumentCompleted themes
' the page, fills the form and saves any name and email the page reports back. Navigating
' intercepts redirect and nps: links, and WndProc rescales the form and browser zoom when the
' monitor DPI changes.
Imports System.ComponentModel
Imports System.Web
Public Class frmFeedbackWeb
    ''' <summary>
    ''' The title of the feedback report
    ''' </summary>
    Public Title As String = ""
    ''' <summary>
    ''' The description of the feedback report
    ''' </summary>
    Public ProblemDescription As String = ""
    ''' <summary>
    ''' The steps to reproduce included in the feedback report
    ''' </summary>
    Public StepsToReproduce As String = ""
    Private HardWidth As Integer = -1
    ''' <summary>
    ''' Stays zero until the first ScaleControl call, then holds the cumulative factor at that
    ''' moment.
    ''' </summary>
    Private InitialScaleFactor As New SizeF(0, 0)
    ''' <summary>
    ''' Running product of every factor ScaleControl has applied, starting from 1.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplies rather than replaces, so a startup factor of 1.25 followed by a later 1.2
        ' leaves 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        If InitialScaleFactor.Width = 0 Then
            InitialScaleFactor = FormScaleFactor
        End If
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_DPICHANGED As Integer = &H2E0
        If m.Msg = WM_DPICHANGED Then
            ' With per-monitor scaling turned off, the message returns without reaching the base
            ' handler.
            If Not NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) Then Exit Sub
            ' https://docs.microsoft.com/en-us/windows/win32/hidpi/wm-dpichanged
            Dim DPI = m.WParam.ToInt32() >> 16
            Dim DPIX = m.WParam.ToInt32() And &HFFFF
            ' No way to manually request stability with regard to font size.
            Dim FontTarget = Me.Font.Size
            Dim ScaleFactor As New SizeF(DPIX / 96, DPI / 96)
            Dim CurrentResolution As New SizeF(1, 1)
            ' Undoes the accumulated scale, then applies the new DPI: with FormScaleFactor at 1.25
            ' and a new DPI of 144, this gives 1 / 1.25 * 1.5 = 1.2, and Scale brings the running
            ' factor to 1.5.
            CurrentResolution = New SizeF(CurrentResolution.Width / FormScaleFactor.Width, CurrentResolution.Height / FormScaleFactor.Height) 'Establishes a base to get back to, then assigns DPI multiplication factors
            CurrentResolution = New SizeF(CurrentResolution.Width * (DPIX / 96), CurrentResolution.Height * (DPI / 96))
            Dim DocScrollPosition As New Point(0, 0)
            ' Saves the page scroll offsets, because rescaling and zooming move the view; they are
            ' restored after zooming.
            If wb.Document IsNot Nothing Then DocScrollPosition = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)
            Me.Scale(CurrentResolution)
            If InitialScaleFactor.Width = 0 Then InitialScaleFactor = New SizeF(1, 1)
            Dim Zoom As Double = ScaleFactor.Width

            ' Zoom percent comes from the X DPI, e.g. 144 / 96 = 1.5 gives 150.
            ZoomWB(CInt(Zoom * 100))
            If wb.Document IsNot Nothing Then
                wb.Document.Window.ScrollTo(DocScrollPosition.X, DocScrollPosition.Y)
            End If
        End If
        MyBase.WndProc(m)
    End Sub
    Private Sub ZoomWB(Zoom As Integer)
        Try
            ' Any error from the ActiveX call is swallowed, leaving the zoom unchanged.
            wb.ActiveXInstance.ExecWB(63, 2, Zoom, IntPtr.Zero) 'zoom for this webbrowser, not Global
        Catch ex As Exception

        End Try
    End Sub
    Private Sub frmFeedbackWeb_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
    End Sub
    Private Sub frmFeedbackWeb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        ' The worker is only started by LoadForm; these handlers deliver its ping result.
        AddHandler bw.DoWork, AddressOf bwPing_DoWork
        AddHandler bw.RunWorkerCompleted, AddressOf bwPing_RunWorkerCompleted
        bw.WorkerSupportsCancellation = True
        ': Function that sets the colors of various elements
        SetSkinColors()
        wb.Visible = False
        picSpinner.Visible = True
        If IsMono() Then
            ' Mono's WebBrowser shows no pages: ask for the legacy form, as the page's
            ' nps:legacyform link does.
            tmrLoad.Enabled = False
            ' BeginInvoke defers setting DialogResult until Load has returned, so the dialog
            ' closes with Abort.
            BeginInvoke(Sub() DialogResult = DialogResult.Abort)
            Exit Sub
        End If
        ' The timer lets the form appear with its spinner before LoadForm enters its
        ' message-pumping wait.
        tmrLoad.Enabled = True
    End Sub
    Sub SetSkinColors()
        SetTitleBarFromSettings(Me)
        Me.BackColor = SkinColorTable.ModernBackground
        Me.ForeColor = SkinColorTable.ModernForeground
        If IsDarkTheme() Then
            picSpinner.Image = My.Resources.spinner64dark
        Else
            picSpinner.Image = My.Resources.spinner64
        End If
    End Sub
    Dim WithEvents bw As New System.ComponentModel.BackgroundWorker
    Dim PingResult As Boolean
    Private Sub bwPing_DoWork(sender As Object, e As DoWorkEventArgs)
        PingResult = False
        ' The ping outcome travels through e.Result to the completion handler.
        e.Result = PingURL(NPSURL("FeedbackFormUI"))
    End Sub

    Private Sub bwPing_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        PingResult = e.Result
    End Sub

    ''' <summary>
    ''' Set by FormClosing so the wait loop in LoadForm stops pumping and returns.
    ''' </summary>
    Dim CloseFormASAP As Boolean
    Private Sub LoadForm()
        Me.BackColor = SkinColorTable.ModernBackground
        Me.ForeColor = SkinColorTable.ModernForeground
        bw.RunWorkerAsync()
        ' Pumps messages while the ping runs; the completion handler runs on this thread during
        ' that pumping and sets PingResult before the check below.
        While bw.IsBusy
            If CloseFormASAP = True Then
                Exit Sub
            Else
                Application.DoEvents()
            End If
        End While
        If PingResult = False Then
            ShowErrorPage()
            Exit Sub
        End If
        DebMsg("Navigating browser", NPSDebugMessageType.PlainText)
        ' Every value is URL-encoded so spaces or ampersands cannot break the query string; for
        ' example "x64 .NET" is sent as "x64+.NET".
        Dim version = System.Web.HttpUtility.UrlEncode(GetAppVersion(VerType.N_NumberPlus))
        Dim os = System.Web.HttpUtility.UrlEncode(GetWindowsVersion())
        Dim arch = System.Web.HttpUtility.UrlEncode(GetSystemArchitecture() & " " & IIf(IsMono(), "Mono", ".NET"))
        Dim name = System.Web.HttpUtility.UrlEncode(NPSSettings.ReadSettingString("User", "Name", ""))
        Dim email = System.Web.HttpUtility.UrlEncode(NPSSettings.ReadSettingString("User", "Email", ""))
        wb.Navigate(NPSURL("FeedbackFormUI") & String.Format("?version={0}&os={1}&architecture={2}&name={3}&email={4}", version, os, arch, name, email))
    End Sub
    Private Sub ShowErrorPage()
        ' The browser needs a document before OpenNew can be called, so a blank page is loaded
        ' first when none exists.
        If wb.Url Is Nothing Then wb.Navigate("about:blank")
        wb.Document.OpenNew(True)
        wb.Document.Write(ReplaceCSSVars(My.Resources.FeedbackError))
        ' Runs the same completion steps as a navigated page, so the error page is themed and the
        ' spinner hidden.
        wb_DocumentCompleted(wb, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
    End Sub
    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        ' Stopping first makes each enabling of the timer trigger exactly one load; the refresh
        ' command enables it again.
        tmrLoad.Stop()
        LoadForm()
    End Sub
    Private Function GenerateDocument() As String
        Return ""
    End Function

    Sub SetDocumentTheme()
        Try
            Dim head = wb.Document.GetElementsByTagName("head")(0)
            Dim kvtheme = GetZentaviaThemeOverride(head)
            Dim theme_csstext = DownloadURL((New Uri(wb.Url, ".").ToString() & kvtheme).ToString())
            theme_csstext = ReplaceCSSVars(theme_csstext)
            Dim newStyleElement = wb.Document.CreateElement("style")
            newStyleElement.InnerHtml = theme_csstext
            head.AppendChild(newStyleElement)
            Dim bodyTags = wb.Document.GetElementsByTagName("body")
            If bodyTags.Count > 0 Then
                If IsDarkTheme() Then
                    ' Gives the body a dark or light class to match the application theme.
                    bodyTags(0).SetAttribute("ClassName", "dark")
                Else
                    bodyTags(0).SetAttribute("ClassName", "light")
                End If
            End If
            SetTitleBarFromSettings(Me)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' When the document is empty, for example right after refresh clears it, the spinner stays
        ' up.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If
        wb.Document.Body.SetAttribute("scroll", "auto")
        SetDocumentTheme()
        If True Then
            Try
                ' Each field is filled under its own guard, so a page lacking one element still
                ' gets the others.
                wb.Document.GetElementById("title").SetAttribute("value", Title)
            Catch ex As Exception

            End Try
            Try
                wb.Document.GetElementById("description").InnerHtml = ProblemDescription
            Catch ex As Exception

            End Try
            Try
                wb.Document.GetElementById("stepstoreproduce").InnerHtml = StepsToReproduce
            Catch ex As Exception

            End Try
        End If
        Dim NameFirst = ""
        Dim EmailFirst = ""
        Try
            ' These fields carry the name and email the page shows after submission; they are
            ' saved so the next LoadForm sends them as query parameters.
            Dim nameField = wb.Document.GetElementById("npsform_success_name")
            If nameField IsNot Nothing Then
                NameFirst = nameField.GetAttribute("value")
            End If
            Dim emailField = wb.Document.GetElementById("npsform_success_email")
            If emailField IsNot Nothing Then
                EmailFirst = emailField.GetAttribute("value")
            End If
            If NameFirst <> "" Then
                NPSSettings.WriteSetting("User", "Name", NameFirst)
            End If
            If EmailFirst <> "" Then
                NPSSettings.WriteSetting("User", "Email", EmailFirst)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        Dim url = e.Url.ToString
        Dim command As String = ""
        If url.StartsWith(NPSURL("uiredir")) Then
            Try
                ' Strips the redirect prefix and decodes the rest; only http and https targets
                ' open externally and cancel navigation.
                url = HttpUtility.UrlDecode(url.Substring(NPSURL("uiredir").Length))
            Catch ex As Exception

            End Try
            If url.ToLower.StartsWith("http://") Or url.ToLower.StartsWith("https://") Then
                LaunchURL(url)
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' nps: links are in-form commands, so browser navigation to them is always cancelled.
        If url.StartsWith("nps:") Then
            e.Cancel = True
            Try
                ' For example "nps:refresh?x=1" yields the command "refresh"; if parsing fails,
                ' command stays empty and reaches the unknown-command message.
                command = url.Split(":")(1).Split("?")(0)
                Dim propertyname = url.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split("=")(0)
                Dim propertyvalue = HttpUtility.UrlDecode(url.Split(New Char() {":"c}, 2)(1).Split("?")(1).Split(New Char() {"="c}, 2)(1))
            Catch ex As Exception

            End Try
            Select Case command.ToLower
                Case "legacyform"
                    ' Closes with Abort, the same result the Mono path in Load returns.
                    DialogResult = DialogResult.Abort
                    Me.Close()
                Case "close"
                    Me.Close()
                Case "refresh"
                    ' Clears the page, shows the spinner and re-arms the timer, so LoadForm pings
                    ' and navigates again.
                    wb.DocumentText = ""
                    picSpinner.Visible = True
                    tmrLoad.Enabled = True
                Case Else
                    MsgBox("Unknown command in this context: " & command, MsgBoxStyle.Exclamation, Me.Text)
            End Select
        End If
    End Sub

    Private Sub frmFeedbackWeb_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Lets LoadForm's wait loop exit if the form closes while the ping is still running.
        CloseFormASAP = True
        bw.CancelAsync()
    End Sub
End Class
