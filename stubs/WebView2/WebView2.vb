' Stands in for the WebView2 browser control (Microsoft.Web.WebView2.WinForms and Microsoft.Web.WebView2.Core).
' The real control needs the Edge WebView2 runtime and calls user32 when it paints, so it can't run under Mono.
' This one is a plain control whose browser environment can't be created: CoreWebView2Environment.CreateAsync
' fails, so callers fall back to what they show without a browser (WelcomeScreenWeb's fallback panel).
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Threading.Tasks
Imports System.Windows.Forms

Namespace Microsoft.Web.WebView2.Core

    Public Class CoreWebView2EnvironmentOptions
        Public Property AdditionalBrowserArguments As String
        Public Property Language As String
        Public Property TargetCompatibleBrowserVersion As String
        Public Property AllowSingleSignOnUsingOSPrimaryAccount As Boolean

        Public Sub New(Optional additionalBrowserArguments As String = Nothing, Optional language As String = Nothing,
                       Optional targetCompatibleBrowserVersion As String = Nothing, Optional allowSingleSignOnUsingOSPrimaryAccount As Boolean = False,
                       Optional customSchemeRegistrations As Object = Nothing)
            Me.AdditionalBrowserArguments = additionalBrowserArguments
            Me.Language = language
            Me.TargetCompatibleBrowserVersion = targetCompatibleBrowserVersion
            Me.AllowSingleSignOnUsingOSPrimaryAccount = allowSingleSignOnUsingOSPrimaryAccount
        End Sub
    End Class

    Public Class CoreWebView2Environment
        Private Sub New()
        End Sub

        ''' <summary>There is no browser engine here: creating an environment always fails.</summary>
        Public Shared Function CreateAsync(Optional browserExecutableFolder As String = Nothing, Optional userDataFolder As String = Nothing,
                                           Optional options As CoreWebView2EnvironmentOptions = Nothing) As Task(Of CoreWebView2Environment)
            Dim t As New TaskCompletionSource(Of CoreWebView2Environment)
            t.SetException(New PlatformNotSupportedException("The WebView2 browser environment can't be created on this platform."))
            Return t.Task
        End Function
    End Class

    Public Class CoreWebView2Settings
        Public Property IsReputationCheckingRequired As Boolean = True
        Public Property AreBrowserAcceleratorKeysEnabled As Boolean = True
        Public Property AreDefaultContextMenusEnabled As Boolean = True
        Public Property IsStatusBarEnabled As Boolean = True
        Public Property IsSwipeNavigationEnabled As Boolean = True
    End Class

    Public Class CoreWebView2
        Public ReadOnly Property Settings As New CoreWebView2Settings
        ''' <summary>
        ''' Does nothing, while the real control delivers the message to the page's script.
        ''' </summary>
        Public Sub PostWebMessageAsJson(webMessageAsJson As String)
        End Sub
    End Class

    Public Class CoreWebView2File
        Public ReadOnly Property Path As String
        Friend Sub New(path As String)
            Me.Path = path
        End Sub
    End Class

    Public Class CoreWebView2NavigationStartingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Uri As String
        Public Property Cancel As Boolean
        Friend Sub New(uri As String)
            Me.Uri = uri
        End Sub
    End Class

    Public Class CoreWebView2NavigationCompletedEventArgs
        Inherits EventArgs
        Public ReadOnly Property IsSuccess As Boolean
    End Class

    Public Class CoreWebView2WebMessageReceivedEventArgs
        Inherits EventArgs
        Public ReadOnly Property WebMessageAsJson As String
        Public ReadOnly Property AdditionalObjects As ReadOnlyCollection(Of Object)
        Friend Sub New(json As String)
            WebMessageAsJson = json
            AdditionalObjects = New ReadOnlyCollection(Of Object)(New List(Of Object))
        End Sub
    End Class

    ''' <summary>Named by callers' Catch clauses; this stand-in never throws it.</summary>
    Public Class WebView2RuntimeNotFoundException
        Inherits Exception
        Public Sub New()
        End Sub
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Web.WebView2.WinForms

    Public Class CoreWebView2CreationProperties
        Public Property UserDataFolder As String
        Public Property BrowserExecutableFolder As String
        Public Property Language As String
    End Class

    ''' <summary>A plain control with no browser behind it: its CoreWebView2 stays Nothing.</summary>
    Public Class WebView2
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' None of these events is ever raised here, while the real control raises them as pages
        ''' load and post messages.
        ''' </summary>
        Public Event NavigationStarting As EventHandler(Of Core.CoreWebView2NavigationStartingEventArgs)
        Public Event NavigationCompleted As EventHandler(Of Core.CoreWebView2NavigationCompletedEventArgs)
        Public Event WebMessageReceived As EventHandler(Of Core.CoreWebView2WebMessageReceivedEventArgs)

        Public ReadOnly Property CoreWebView2 As Core.CoreWebView2
        Public Property DefaultBackgroundColor As Color = Color.White
        Public Property AllowExternalDrop As Boolean = True
        Public Property CreationProperties As CoreWebView2CreationProperties
        Public Property ZoomFactor As Double = 1.0
        ''' <summary>
        ''' Here this is a plain property: setting it neither creates a browser nor navigates, as it
        ''' does on the real control.
        ''' </summary>
        Public Property Source As Uri

        ''' <summary>
        ''' Faults with InvalidOperationException, while the real control reports a missing runtime
        ''' with WebView2RuntimeNotFoundException. Either way, CoreWebView2 stays Nothing.
        ''' </summary>
        Public Function EnsureCoreWebView2Async(Optional environment As Core.CoreWebView2Environment = Nothing) As Task
            Dim t As New TaskCompletionSource(Of Boolean)
            t.SetException(New InvalidOperationException("The WebView2 browser environment can't be created on this platform."))
            Return t.Task
        End Function

        Public Function ExecuteScriptAsync(javaScript As String) As Task(Of String)
            Dim t As New TaskCompletionSource(Of String)
            t.SetException(New InvalidOperationException("CoreWebView2 is not initialized."))
            Return t.Task
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
