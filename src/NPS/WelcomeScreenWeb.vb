' Hosts a WebView2 welcome page and connects it to the rest of the application through JSON
' messages. Messages from the page arrive in ProcessMessage, which either answers through
' PostMessage with data such as tips, recent files, templates or clipboard state, or raises events
' (UiAction, FileDropAction and the drag events) for the host form to handle. Every outgoing
' message is an object with messageType and payload, and is dropped while Loaded is false. The
' Load handler sets Loaded only after the page is assigned; if WebView2 setup fails or Welcome.htm
' is missing, Fallback shows an error panel instead.
Imports System.Text.Json
Imports System.Text.Json.Nodes
Imports System.IO
Imports System.Collections.ObjectModel
Imports Microsoft.Web.WebView2.Core

Public Class WelcomeScreenWeb
	Public FormScaleFactor As New SizeF(1.0, 1.0)
	Public DocumentTemplateMenus As List(Of ToolStripItem)

	''' <summary>
	''' Gates PostMessage and SetDocumentTheme. It becomes true only in the Load handler after the
	''' page source is set, and stays false when Fallback runs.
	''' </summary>
	Private Loaded As Boolean = False

	Public Sub OpenWelcomePane()
		PostMessage("hostDocumentClosed", "")
	End Sub

	Public Sub SetSkinColors()
		Try
			' Any failure here, including in SetDocumentTheme, is swallowed so a skin change never
			' interrupts the caller.
			WebView.DefaultBackgroundColor = SkinColorTable.ApplicationWorkspace
			SetDocumentTheme()
		Catch ex As Exception
		End Try
	End Sub

	Public Sub ScaleUI(Optional TouchFriendly As Boolean = False)
	End Sub

	''' <summary>
	''' The optional detail text is added after a blank line below the fixed runtime message.
	''' </summary>
	Private Sub Fallback(Optional err As String = "")
		WebView.Visible = False
		pnlFallback.Visible = True
		lblInitError.Text = "WebView2 initialization failed. Is the runtime installed?"
		If err <> "" Then
			lblInitError.Text += vbNewLine & vbNewLine & err
		End If
	End Sub

	Public Event UiAction As UiActionEventHandler
	''' <summary>
	''' Links using the "nps:" scheme never navigate. The scheme check ignores case, but the text
	''' after the four-character prefix keeps its case, so "NPS:UiFileNew" raises UiAction with
	''' "UiFileNew".
	''' </summary>
	Private Sub WebView_NavigationStarting(sender As Object, e As CoreWebView2NavigationStartingEventArgs) Handles WebView.NavigationStarting
		If e.Uri.ToString.ToLower.StartsWith("nps:") Then
			e.Cancel = True
			RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)(e.Uri.ToString.Substring(4)))
		End If
	End Sub

	''' <summary>
	''' Runs after every navigation, so theme overrides and the animation setting are applied again
	''' to each freshly loaded page. The setting is sent as the strings "true" or "false".
	''' </summary>
	Private Sub WebView_NavigationCompleted(sender As Object, e As CoreWebView2NavigationCompletedEventArgs) Handles WebView.NavigationCompleted
		SetDocumentTheme()
		If NPSSettings.ReadSettingBool("Interface", "Animation", True) Then
			PostMessage("enableAnimations", "true")
		Else
			PostMessage("enableAnimations", "false")
		End If
	End Sub

	Private Sub cmdWelcomeNew_Click(sender As Object, e As EventArgs) Handles cmdWelcomeNew.Click
		RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiFileNew"))
	End Sub

	Private Sub cmdWelcomeOpen_ButtonClick(sender As Object, e As EventArgs) Handles cmdWelcomeOpen.ButtonClick
		RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiFileOpen"))
	End Sub

	Private Sub cmdWelcomeHelp_Click(sender As Object, e As EventArgs) Handles cmdWelcomeHelp.Click
		RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("UiHelpContents"))
	End Sub

	Private Sub cmdWelcomePaste_Click(sender As Object, e As EventArgs) Handles cmdWelcomePaste.Click
		RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("PasteAsNewImage"))
	End Sub

	Private Sub WebView_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs) Handles WebView.WebMessageReceived
		ProcessMessage(e)
	End Sub

	Private Sub ProcessMessage(e As CoreWebView2WebMessageReceivedEventArgs)
		' Deserialize the json into the message object
		Dim msg As JsonNode
		' A parse failure shows the raw message text and stops, so none of the handlers below run.
		Try
			msg = JsonNode.Parse(e.WebMessageAsJson)
		Catch ex As Exception
			MsgBox("Failed to deserialize JSON: " & e.WebMessageAsJson & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical, "WebView2")
			Exit Sub
		End Try

		Try
			' A missing payload leaves Payload as Nothing through the null-conditional access, and
			' handlers receive it that way.
			Dim MessageType As String = msg("messageType")
			Dim Payload As String = msg("payload")?.ToString

			' Process the message according to its type
			Select Case MessageType
				Case "nextTip"
					NextTip(StringToBool(Payload))
				Case "loadTemplates"
					LoadTemplates()
				Case "loadMRU"
					LoadMRU()
				Case "getClipboard"
					UpdateWelcomePasteButtons()
				Case "getAutoCopy"
					' The reply payload is lowercased so the page gets "true" or "false".
					PostMessage("autoCopy", NPSSettings.ReadSetting(Of Boolean)("Snipper.AutoCopy", False).ToString.ToLower)
				Case "setAutoCopy"
					NPSSettings.WriteSetting("Snipper.AutoCopy", StringToBool(Payload))
				Case "fileDrop"
					ProcessFileDrop(e.AdditionalObjects, Payload)
				Case "dragEnter"
					RaiseEvent BrowserDragEnter(Me, New EventArgs())
				Case "dragLeave"
					RaiseEvent BrowserDragLeave(Me, New EventArgs())
				Case "dragModeEnter"
					RaiseEvent DragModeEnter(Me, New EventArgs())
				Case "dragModeLeave"
					RaiseEvent DragModeLeave(Me, New EventArgs())
				Case "dragCancel"
					RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)("DragCancel"))
				Case "execAction"
					' Forwards the payload unchanged as an action name, on the same UiAction
					' channel used by nps: links and the native buttons.
					RaiseEvent UiAction(Me, New SingleValueChangedEventArgs(Of String)(Payload))
				Case Else
					MsgBox("Received unknown message of type: " & MessageType, MsgBoxStyle.Exclamation)
			End Select

		Catch ex As Exception
			ShowError("WebView_WebMessageReceived", ex, "", msg("messageType"), False, False)
		End Try
	End Sub

	' We assume that if you're entering drop mode, you're going to drop here, because this is the welcome screen.
	Public Sub EnterDropMode(Optional DocumentOpen As Boolean = True)
		PostMessage("enterDropMode", DocumentOpen)
	End Sub

	Public Sub ExitDropMode()
		PostMessage("exitDropMode", "")
	End Sub

	Public Event FileDropAction As FileDropActionEventHandler
	Private Sub ProcessFileDrop(AdditionalObjects As ReadOnlyCollection(Of Object), target As String)
		' Compile the file paths
		Dim paths As New List(Of String)
		' Only CoreWebView2File entries contribute paths; other objects are skipped, so the event
		' can carry an empty array.
		For Each filePath In AdditionalObjects
			If TypeOf filePath Is CoreWebView2File Then
				paths.Add(DirectCast(filePath, CoreWebView2File).Path)
			End If
		Next

		' The target payload is converted to an NPSDragDropAction value before the host sees it.
		RaiseEvent FileDropAction(Me, New FileDropActionEventArgs(paths.ToArray, TextToScriptableType(Of mdlPaintForm.NPSDragDropAction)(target)))
	End Sub

	Public Event BrowserDragEnter(sender As Object, e As EventArgs)
	Public Event BrowserDragLeave(sender As Object, e As EventArgs)
	Public Event DragModeEnter(sender As Object, e As EventArgs)
	Public Event DragModeLeave(sender As Object, e As EventArgs)

	Private Sub NextTip(Optional previous As Boolean = False)
		PostMessage("showTip", TipOfTheDay.GetNextTip(previous))
	End Sub

	Public Sub LoadMRU()
		Dim MRU As String = ""

		' Joins each recent-file Tag with a trailing "|". For example, tags "a" and "b" give
		' "a|b|", and an empty menu gives "".
		For Each item As ToolStripMenuItem In cmdWelcomeOpen.DropDownItems
			MRU &= item.Tag & "|"
		Next

		PostMessage("showMRU", MRU)
	End Sub

	''' <summary>
	''' Builds a "|"-terminated list in which each entry is either a JSON template object or "-" for
	''' a separator. DocumentTemplateMenus must be assigned before the page asks for templates.
	''' </summary>
	Public Sub LoadTemplates()
		Dim templates As String = ""
		For Each item In DocumentTemplateMenus
			If TypeOf item Is ToolStripMenuItem AndAlso item.Name = "mnuDocTemplateClipboard" Then
				Dim t As New JsonObject
				Dim clip As Bitmap = Nothing
				If NPSClipboard.ContainsImage Then
					clip = NPSClipboard.GetImage()
				End If

				' Only the dimensions are needed, so the bitmap is disposed right after they are
				' read. An empty clipboard yields a 0×0 entry marked disabled.
				If clip IsNot Nothing Then
					t.Add("title", "Clipboard")
					t.Add("width", clip.Width)
					t.Add("height", clip.Height)
					clip.Dispose()
				Else
					t.Add("title", "Clipboard (empty)")
					t.Add("width", 0)
					t.Add("height", 0)
					t.Add("disabled", True)
				End If
				t.Add("color", "Transparent")
				t.Add("source", "clipboard")

				templates &= t.ToJsonString & "|"
			ElseIf TypeOf item Is ToolStripMenuItem AndAlso TypeOf item.Tag Is DocumentTemplate Then
				Dim Template As DocumentTemplate = CType(item.Tag, DocumentTemplate)

				Dim t As New JsonObject
				t.Add("title", Template.Name)
				t.Add("width", Template.Size.Width)
				t.Add("height", Template.Size.Height)
				' The resolved back colour is sent in HTML notation so the page can use it
				' directly.
				t.Add("color", ConvertColor(ResolveColor(Template.BackColor), NPSColorFormat.HTML))
				t.Add("source", Template.Source)

				templates &= t.ToJsonString & "|"
			ElseIf TypeOf item Is ToolStripSeparator Then
				templates &= "-|"
			End If
		Next
		PostMessage("showTemplates", templates)
	End Sub

	''' <summary>
	''' Treats the clipboard image as a screenshot when its size equals the full desktop bounds.
	''' Monitor selection is offered only for such a screenshot when there is more than one screen.
	''' For example, two 1920×1080 screens side by side give 3840×1080 bounds, and a 3840×1080 image
	''' sets both flags.
	''' </summary>
	Public Sub UpdateWelcomePasteButtons()
		Dim PasteAsNew As Boolean = False
		Dim clipFromScreenshot As Boolean = False
		Dim clipFromDisplay As Boolean = False
		Try
			PasteAsNew = NPSClipboard.ContainsImage

			Try
				If PasteAsNew Then
					Dim DeskSize As Rectangle = GetFullDesktopBounds()
					Dim CBBmp As Bitmap = NPSClipboard.GetImage(False, True)
					clipFromScreenshot = CBBmp.Width = DeskSize.Width AndAlso CBBmp.Height = DeskSize.Height
					CBBmp.Dispose()

					If clipFromScreenshot AndAlso Screen.AllScreens.Count > 1 Then
						clipFromDisplay = True
					Else
						clipFromDisplay = False
					End If
				End If
			Catch ex As Exception
				clipFromDisplay = False
				clipFromScreenshot = False
			End Try
		Catch ex As Exception
			PasteAsNew = False
			clipFromDisplay = False
			clipFromScreenshot = False
		End Try

		Try
			Dim t As New JsonObject
			t.Add("containsImage", PasteAsNew)
			t.Add("canClipFromScreenshot", clipFromScreenshot)
			t.Add("canSelectMonitor", clipFromDisplay)

			PostMessage("clipboard", t.ToJsonString)
		Catch ex As Exception
		End Try
	End Sub

	Public Sub CloseAnimation()
		PostMessage("goHomeAfterAction", "")
	End Sub

	Private Sub PostMessage(ByVal messageType As String, ByVal payload As String)
		' Only allow the action if we're live
		If Not Loaded Then Exit Sub

		' Create a message object
		Dim message As New JsonObject()
		message.Add("messageType", messageType)
		message.Add("payload", payload)
		WebView.CoreWebView2.PostWebMessageAsJson(message.ToJsonString())
	End Sub

	''' <summary>
	''' ExecuteScriptAsync returns the link's href as a JSON string, so the surrounding quotes are
	''' trimmed before the CSS is downloaded. The CSS then has its variables replaced and is
	''' appended to the head as a style element. As an Async Sub, callers do not wait for it, and
	''' any failure leaves the page unthemed.
	''' </summary>
	Public Async Sub SetDocumentTheme()
		If Not Loaded Then Exit Sub ' Guard condition

		Try
			Dim res As String = Await WebView.ExecuteScriptAsync("document.querySelector('link[rel=""x-zentavia-theme-overrides""]').href;")
			Dim css As String = DownloadURL(res.Trim(""""c))
			css = ReplaceCSSVars(css)

			Await WebView.ExecuteScriptAsync($"document.head.insertAdjacentHTML('beforeend', `<style>{css}</style>`)")
		Catch ex As Exception
		End Try
	End Sub

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	''' <summary>
	''' Welcome.htm must exist in the Welcome folder; otherwise the thrown exception, like any setup
	''' error, routes to Fallback with its message.
	''' </summary>
	Private Async Sub WelcomeScreenWeb_Load(sender As Object, e As EventArgs) Handles Me.Load
		Try
			' Initialize the web view
			Await WebViewUtils.InitializeWebView(WebView)

			' Get webview to open the template
			Dim welcomePath As String = $"{Zentavia.NPS.NPSDir("Welcome", False, False)}Welcome.htm"
			If Not File.Exists(welcomePath) Then
				Throw New FileNotFoundException
			End If

			WebView.Source = New Uri(welcomePath)
			' Set as soon as the source is assigned, before navigation completes, so messages can
			' be posted from this point on.
			Loaded = True

			If Not NPSSettings.ReadSettingBool("Interface", "Animation", True) Then
				PostMessage("enableAnimations", False)
			End If
		Catch ex As Exception
			Fallback(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Handlers receive the action name as the event value, whether it came from a button, an nps:
	''' link or an execAction message.
	''' </summary>
	Public Delegate Sub UiActionEventHandler(sender As Object, e As SingleValueChangedEventArgs(Of String))
	Public Delegate Sub FileDropActionEventHandler(sender As Object, e As FileDropActionEventArgs)

End Class
