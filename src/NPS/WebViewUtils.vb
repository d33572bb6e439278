' Sets up WinForms WebView2 controls. It finds a writeable user-data folder, creates an
' environment with the sRGB colour-profile flag, and attaches it to the control. Unless
' DebugWebControls is set, it then turns off browser features. If the runtime is missing, a
' suppressible dialog offers the download page; accepting calls CloseNPS(True), and declining
' rethrows the error.
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Module WebViewUtils

    ''' <summary>
    ''' Setting a transparent colour can throw; the skin background is the fallback, and any failure
    ''' there is also swallowed.
    ''' </summary>
    Public Sub SetWebViewTransparentBackground(wv As WebView2)
        Try
            ' attempt to set to transparent
            wv.DefaultBackgroundColor = Color.Transparent
        Catch ex As Exception
            ' no good, set background to standard background color
            Try
                wv.DefaultBackgroundColor = SkinColorTable.ModernBackground
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Asks the user if they'd like to install the WebView2 runtime.
    ''' </summary>
    ''' <returns>True if the runtime installation prompt was accepted; False if it was declined.</returns>
    Public Function PromptInstallWebViewRuntime() As Boolean
        ' When the user has suppressed this dialog, nothing is shown and the result counts as
        ' declined.
        If NPSSettings.ReadSettingBool("SuppressDialogs", "WebViewRuntimeInstall", False) Then
            Return False
        End If

        Dim answer As DialogResult
        answer = MsgBoxEx("WebViewRuntimeInstall", "The WebView2 Runtime failed to initialize. Would you like to install it?",
                          GetAppTitle(, True) & " requires the WebView2 Runtime for some of its functionality. You may not be able to access all features without it." & vbCrLf & vbCrLf,
                          "WebView2 Runtime",
                          NPSDialogButtonFlags.YesNo, NPSDialogButtonFlags.Yes,
                          NPSDialogIcon.Information,
                          Nothing, True, False, "", "", "Install Runtime", "Don't Install")

        If answer = DialogResult.Yes Then
            LaunchURL("https://go.microsoft.com/fwlink/p/?LinkId=2124703")
            Return True
        End If

        Return False
    End Function

    Public Async Function InitializeWebView(wv As WebView2) As Task
        Dim UserDataPath As String = NPSDir("WebView2", False, False)

        ' The NPS WebView2 folder is tried first, then a WebView2 folder under Temp; if neither is
        ' writeable, an IOException is thrown before any WebView2 object is created.
        If Not IsDirectoryWriteable(UserDataPath, True) Then
            ' WebView2 data path is not writeable; use a fallback path
            UserDataPath = NPSDir("Temp", False, False) & "WebView2"
            If Not IsDirectoryWriteable(UserDataPath, True) Then
                Throw New IO.IOException("The WebView2 data directory is not writeable: " & UserDataPath)
            End If
        End If

        Dim options As CoreWebView2EnvironmentOptions = Nothing
        Dim env As CoreWebView2Environment = Nothing

        ' Passing Nothing as the browser folder makes CreateAsync use the installed runtime.
        Const browserExecutablePath As String = Nothing

        If String.IsNullOrEmpty(UserDataPath) Then
            UserDataPath = IO.Path.Combine(
                IO.Path.GetTempPath(),
                Reflection.Assembly.GetExecutingAssembly().GetName().Name)
        End If

        Try
            options = New CoreWebView2EnvironmentOptions("--force-color-profile=srgb", Nothing, Nothing, False, Nothing)
            env = Await CoreWebView2Environment.CreateAsync(browserExecutableFolder:=browserExecutablePath, userDataFolder:=UserDataPath, options:=options)
            Await wv.EnsureCoreWebView2Async(env)

        Catch ex As WebView2RuntimeNotFoundException
            ' Accepting the install prompt calls CloseNPS(True) and swallows the error; declining
            ' rethrows it to the caller.
            If PromptInstallWebViewRuntime() Then
                CloseNPS(True)
            Else
                Throw
            End If
        Catch ex As Exception
            Throw
        End Try

        ' Each setting has its own Try, so one failing setting does not stop the later ones.
        Try
            wv.CoreWebView2.Settings.IsReputationCheckingRequired = False
        Catch ex As Exception
        End Try

        If Not DebugWebControls Then
            Try
                wv.CoreWebView2.Settings.AreBrowserAcceleratorKeysEnabled = False
            Catch ex As Exception

            End Try
            Try
                wv.CoreWebView2.Settings.AreDefaultContextMenusEnabled = False
            Catch ex As Exception

            End Try
            Try
                wv.CoreWebView2.Settings.IsStatusBarEnabled = False
            Catch ex As Exception

            End Try
            Try
                wv.CoreWebView2.Settings.IsSwipeNavigationEnabled = False
            Catch ex As Exception

            End Try
        End If

    End Function


End Module
