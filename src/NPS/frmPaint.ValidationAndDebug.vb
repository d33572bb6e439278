' Holds validation and debugging members of the main paint form. ValidateInstall checks the
' install by running a fixed sequence of steps: a config check, save and reload round trips in the
' NPSD, GIF, TIF and ICO formats through temp files, then every filter and general add-in
' extension. Each step records its name with SetValidationStep, so failures are gathered into one
' list and the run continues. Load steps read files that the preceding save step wrote, so the
' order matters. The remaining members are debug-menu handlers that run extensions, dump menus as
' XAML-like markup, show test dialogs and inspect canvas state.
Imports System.IO
Imports NPSShared

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    ''' <summary>
    ''' The result has three shapes: an empty string when every step passes, the CRLF-joined error
    ''' list when some steps fail, or a single "critically failed" or "save and close" message.
    ''' SilentMode is set before any step runs, and Silent only suppresses message boxes, so callers
    ''' get the same return text either way.
    ''' </summary>
    Public Function ValidateInstall(Optional ByVal Silent As Boolean = False) As String
        ' Tries to run through every save and load, to make sure nothing's broken
        ' If validation succeeds, returns the empty string, otherwise returns a human-readable list of all errors
        Me.SilentMode = Silent

        ' Can't validate while a file is open
        If Me.Canvas.IsDocumentOpen Then
            ' Only the message box depends on Silent. The returned text below is the same in both
            ' modes.
            If Silent = False Then
                MsgBox("Validation needs to replace the current document. Please save and close it first.", MsgBoxStyle.Critical, "Validation")
            End If
            ' This returns a non-empty message without running any step, so it is never mistaken
            ' for a successful run.
            Return "Validation needs to replace the current document. Please save and close it first."
        End If

        ' ValidationStep always names the step now running. Every step assigns it before doing any work, so
        ' errors and critical failures point at the right place.
        Dim ValidationStep As String = Me.SetValidationStep("Initialization")

        ' The progress strip is shown only after the open-document check. Each of the three return
        ' paths after this point calls CloseDialogStrip before returning.
        Me.ShowDialogStrip("Validation in progress", "NPS will load and save multiple files, then apply filters", "", "", Nothing, "", "", Nothing, "", "", Nothing, False, False)
        ' Gets one entry per failure, added through AddValidationError with the step name. A step
        ' can add more than one entry, and an empty list at the end means success.
        Dim validation_errors As New List(Of String)

        ' The outer Try catches whatever escapes the per-step handlers, such as the cleanup steps,
        ' which have no handler of their own. It reports the step held in ValidationStep at that moment.
        Try
            Try
                ValidationStep = Me.SetValidationStep("NPSConfig")
                ' A False result is turned into an exception, so it is recorded by the same Catch
                ' as a thrown error.
                If ValidateNPSConfig() = False Then
                    Throw New Exception("NPSConfig did not return the correct exit code")
                End If
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("NPSD save")
                ' The NPSD file is saved with Save, not SaveCopy, and is left on disk. The next
                ' step loads it from the same temp path and then deletes it.
                Me.OpenValidationPlaceholder(True)
                Me.Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.NPSDocument
                Me.Canvas.CurrentDocument.Save(NPSDir("Temp", False, False) & "validate_npsd.npsd")
                Me.CloseDocument()
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("NPSD load")
                ' Depends on the file from the previous step. If that save failed, this load
                ' usually fails too, and both steps are recorded.
                Me.OpenDocument(NPSDir("Temp", False, False) & "validate_npsd.npsd", True, False, False)
                Me.CloseDocument()
                File.Delete(NPSDir("Temp", False, False) & "validate_npsd.npsd")
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("GIF truecolor save")
                Me.OpenValidationPlaceholder(False)
                ' The placeholder is flattened before the truecolor GIF save. No load step
                ' follows, so the file is deleted right after it is written.
                Me.Canvas.Flatten(False, False)
                Me.Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.GIF
                Me.Canvas.CurrentDocument.ImageInfo.AttemptTruecolorGif = True
                Me.Canvas.CurrentDocument.SaveCopy(NPSDir("Temp", False, False) & "validate_truecolor.gif", Me.Canvas.CurrentDocument.ImageInfo)
                Me.CloseDocument()
                File.Delete(NPSDir("Temp", False, False) & "validate_truecolor.gif")
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("GIF animated save")
                Me.OpenValidationPlaceholder(True)
                ' Animation is turned on and AttemptTruecolorGif is set back to False, so the GIF
                ' is written as frames. The next step checks that it reloads with several layers.
                Me.Canvas.CurrentDocument.SupportsAnimation = True
                Me.Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.GIF
                Me.Canvas.CurrentDocument.ImageInfo.AttemptTruecolorGif = False
                Me.Canvas.CurrentDocument.SaveCopy(NPSDir("Temp", False, False) & "validate_ani.gif", Me.Canvas.CurrentDocument.ImageInfo)
                Me.CloseDocument()
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("GIF animated load")
                Me.OpenDocument(NPSDir("Temp", False, False) & "validate_ani.gif", True, False, False)
                ' A layer shortfall is added as an error without throwing, so CloseDocument and
                ' the delete still run. For example, a file that reloads as one layer adds
                ' "Animated GIF loaded with less than 2 layers".
                If Me.Canvas.CurrentDocument.Layers.Count < 2 Then
                    AddValidationError(validation_errors, ValidationStep, "Animated GIF loaded with less than 2 layers")
                End If
                Me.CloseDocument()
                File.Delete(NPSDir("Temp", False, False) & "validate_ani.gif")
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("TIF multilayer save")
                ' Unlike the truecolor GIF step, this placeholder is not flattened, so its layers
                ' reach the TIF save. The load step expects at least two of them back.
                Me.OpenValidationPlaceholder(False)
                Me.Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.TIF
                Me.Canvas.CurrentDocument.SaveCopy(NPSDir("Temp", False, False) & "validate_multi.tif", Me.Canvas.CurrentDocument.ImageInfo)
                Me.CloseDocument()
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("TIF multilayer load")
                Me.OpenDocument(NPSDir("Temp", False, False) & "validate_multi.tif", True, False, False)
                If Me.Canvas.CurrentDocument.Layers.Count < 2 Then
                    AddValidationError(validation_errors, ValidationStep, "Multipage TIF loaded with less than 2 layers")
                End If
                Me.CloseDocument()
                File.Delete(NPSDir("Temp", False, False) & "validate_multi.tif")
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("ICO save")
                OpenDocument("npsres://pyrite_icon", True, False, False)
                ' Builds icon variants from the two integer arrays before the ICO save. The load
                ' step then needs at least two layers from the file.
                Canvas.GenerateIconVariants(New Integer() {48, 32, 16}, New Integer() {32, 8, 4, 1})
                Canvas.CurrentDocument.ImageInfo.Format = NPSImageFormat.ICO
                Canvas.CurrentDocument.SaveCopy(NPSDir("Temp", False, False) & "validate.ico", Canvas.CurrentDocument.ImageInfo)
                CloseDocument()
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("ICO load")
                OpenDocument(NPSDir("Temp", False, False) & "validate.ico", True, False, False)
                If Canvas.CurrentDocument.Layers.Count < 2 Then
                    AddValidationError(validation_errors, ValidationStep, "Multiformat ICO loaded with less than 2 layers")
                End If
                CloseDocument()
                File.Delete(NPSDir("Temp", False, False) & "validate.ico")
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            Try
                ValidationStep = Me.SetValidationStep("Extensions initialize")
                ' Opens a resource image, so every extension runs against an open document.
                OpenDocument("npsres://pyrite_icon_32", True, False, False)
                For Each nextext As NPSExtension In NPSExtensions
                    ' Only Filter and GeneralAddin extensions are run here, and other types are
                    ' passed over without a step name.
                    If nextext.Type = NPSExtensionType.Filter OrElse nextext.Type = NPSExtensionType.GeneralAddin Then
                        ' ValidationStep is set for each extension, so an error or a critical failure names
                        ' that extension, even when it is later skipped as disabled or
                        ' incompatible.
                        ValidationStep = Me.SetValidationStep("Extension " & nextext.Name)
                        ' Each extension has its own Try, so one failing extension is recorded and
                        ' the loop goes on to the next. Continue For leaves the Try normally, so
                        ' skipped extensions add no error.
                        Try
                            If nextext.Disabled Then Continue For
                            If nextext.VersionIncompatible Then Continue For
                            Me.UpdateStatus("Running extension: " & nextext.Name, NPSStatusPanel.Main)
                            ' ExecExtension is called with True, the same flag TheWorks uses. A
                            ' False return gets a generic message because nothing more detailed is
                            ' available here.
                            If Me.ExecExtension(nextext, True) = False Then
                                Throw New Exception("Extension failed to complete but no additional information is available. Retry and refer to visible errors in the UI for more details.")
                            End If
                        Catch ex As Exception
                            AddValidationError(validation_errors, ValidationStep, ex.Message)
                        End Try
                    End If
                Next
                ' Processes pending window messages queued by the extensions before the cleanup
                ' steps run.
                System.Windows.Forms.Application.DoEvents()
            Catch ex As Exception
                AddValidationError(validation_errors, ValidationStep, ex.Message)
            End Try

            ' Mark the document as clean (this allows us to close it without prompting)
            ValidationStep = Me.SetValidationStep("Cleaning up")
            ' The menu handler is called directly to reuse its logic. Any exception here or in the
            ' close reaches the outer Catch and is reported under "Cleaning up".
            Me.mnuEditMarkClean_Click(Me, New System.EventArgs)
            Me.UIFileCloseDocument()

        Catch ex As Exception
            ' The message box shows the exception text, but the returned string has only the step
            ' name.
            If Silent = False Then
                MsgBox("Validation critically failed at step: " & ValidationStep & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Validation")
            End If
            Me.CloseDialogStrip()
            ' Errors already collected are discarded on this path. Only the critical failure is
            ' reported.
            Return "Validation critically failed at step: " & ValidationStep
        End Try

        If validation_errors.Count > 0 Then
            ' Aggregate without a seed needs a non-empty list, which the Count check above
            ' guarantees. For example, ["A: x", "B: y"] becomes "A: x" CRLF "B: y".
            Dim validation_errors_string As String = validation_errors.Aggregate(Function(i, j) i & vbCrLf & j)
            If Silent = False Then
                MsgBox("Validation finished with errors:" & vbCrLf & vbCrLf & validation_errors_string, MsgBoxStyle.Exclamation, "Validation")
            End If
            Me.CloseDialogStrip()
            Try
                ' The error text is also written to validation.log in the temp folder. Any old log
                ' is replaced, and failures to write are ignored so the return value is
                ' unaffected.
                Dim fn As String = Path.Combine(NPSDir("Temp", False, False), "validation.log")
                If File.Exists(fn) Then File.Delete(fn)
                File.WriteAllText(fn, validation_errors_string)
            Catch

            End Try
            Return validation_errors_string
        Else
            If Silent = False Then
                MsgBox("Validation succeeded!", MsgBoxStyle.ApplicationModal, "Validation")
            End If
            Try
                ' A successful run removes the log left by an earlier failed run. Any exception
                ' from the delete is swallowed.
                File.Delete(Path.Combine(NPSDir("Temp", False, False), "validation.log"))
            Catch

            End Try
            Me.CloseDialogStrip()
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Runs every Filter and GeneralAddin extension on the open document. Unlike validation, it
    ''' does not skip disabled or version-incompatible extensions and ignores the Boolean from
    ''' ExecExtension. Each exception is shown through ShowError and the loop moves on.
    ''' </summary>
    Private Sub TheWorks()
        ' Runs all effects and filters

        If Me.Canvas.IsDocumentOpen = False Then
            ' Stops before any extension runs when no document is open.
            MsgBox("Filters need a document open", MsgBoxStyle.Critical, "The Works")
            Exit Sub
        End If

        For Each nextext As NPSExtension In NPSExtensions
            If nextext.Type = NPSExtensionType.Filter OrElse nextext.Type = NPSExtensionType.GeneralAddin Then
                Try
                    Me.ExecExtension(nextext, True)
                Catch ex As Exception
                    ShowError("ExecExtension(" & nextext.InternalName & ")", ex, "", "", False, False)
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Recursively appends MenuFlyout markup for a menu tree to the ByRef string, one tab per
    ''' indent level. A top-level item (indent 0) gets no wrapper, so its children are written at
    ''' indent 1. For example, "&amp;File" holding "&amp;Open" adds a tab, then MenuFlyoutItem with
    ''' Text "Open".
    ''' </summary>
    Private Sub DebugWalkMenu(ByVal mnu As ToolStripItem, ByRef xaml As String, Optional indent As Integer = 0)
        If TypeOf mnu Is ToolStripSeparator Then
            xaml &= str_repeat(vbTab, indent) & "<MenuFlyoutSeparator />" & vbCrLf
            Exit Sub
        End If

        ' Ampersands are stripped from the text, so "&Save" becomes "Save".
        Dim text As String = mnu.Text.Replace("&", "")

        ' Every item that is not a separator is cast to ToolStripMenuItem. An item of another type
        ' fails the cast here.
        If CType(mnu, ToolStripMenuItem).DropDownItems.Count = 0 Then
            xaml &= str_repeat(vbTab, indent) & "<MenuFlyoutItem Text=""" & text & """ />" & vbCrLf
            Exit Sub
        End If

        ' Nested items that have children are wrapped in MenuFlyoutSubItem tags at their own
        ' indent, and their children are written one tab deeper.
        If indent > 0 Then
            xaml &= str_repeat(vbTab, indent) & "<MenuFlyoutSubItem Text=""" & text & """>" & vbCrLf
        End If
        For Each nextitem As ToolStripItem In CType(mnu, ToolStripMenuItem).DropDownItems
            DebugWalkMenu(nextitem, xaml, indent + 1)
        Next
        If indent > 0 Then
            xaml &= str_repeat(vbTab, indent) & "</MenuFlyoutSubItem>" & vbCrLf
        End If
    End Sub

    Private Sub GetScaleFactorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetScaleFactorToolStripMenuItem.Click
        MsgBox(Me.FormScaleFactor.ToString())
    End Sub

    Private Sub TestCrashDialogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestCrashDialogToolStripMenuItem.Click
        ShowCrashDialog()
    End Sub

    Private Sub mnuDebugStart_Click(sender As Object, e As EventArgs) Handles mnuDebugStart.Click
        ' The flag is set before the window opens and the first message is sent.
        StartupArgs.DebugMode = True
        ShowDebugWindow()
        DebMsg(GetAppTitle("", True, "") & " is now running in debug mode", NPSDebugMessageType.PlainText)
    End Sub

    Private Sub GetNPSDirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetNPSDirToolStripMenuItem.Click
        ' An empty answer from the input box skips resolution, so nothing is shown.
        Dim resolved_res As String = InputBoxEx("Enter the NPSDir string to resolve.", "", "", False, False, False, "", "", Me)
        If resolved_res <> "" Then
            MsgBox(NPSDir(resolved_res, False, False))
        End If
    End Sub

    Private Sub mnuDeveloperDeveloperOptions_Click(sender As Object, e As EventArgs) Handles mnuDeveloperDeveloperOptions.Click
        GetSimpleConfigurationDialog("pagDeveloperTools", "Developer Options", False).ShowDialog()
    End Sub

    Private Sub mnuDebugSaveColorScheme_Click(sender As Object, e As EventArgs)
        ' The suggested file name comes from the settings. Scheme "Blue" and variant "Dark" with
        ' an empty mode give "Blue - Dark.ini", and mode "High" gives "Blue - Dark - High.ini".
        Dim cs As String = NPSSettings.ReadSettingString("Interface", "ColorScheme", "")
        Dim sv As String = NPSSettings.ReadSettingString("Interface", "SchemeVariant", "")
        Dim sm As String = NPSSettings.ReadSetting(Of String)("Interface.SchemeMode", "")

        Dim sfd As New Microsoft.Win32.SaveFileDialog
        sfd.Filter = "Configuration files (*.ini)|*.ini|All files (*.*)|*.*"
        sfd.FileName = cs & " - " & sv & If(sm.Length > 0, " - " & sm, "") & ".ini"
        sfd.OverwritePrompt = True
        ' This dialog returns a nullable Boolean, and only True saves the file. A cancelled or
        ' unset result saves nothing.
        If sfd.ShowDialog() Then
            SaveResolvedColorScheme(sfd.FileName, NPSDarkMode.Auto)
        End If
    End Sub

    Private Sub mnuCloseNice_Click(sender As Object, e As EventArgs) Handles mnuCloseNice.Click
        CloseNPS(False)
    End Sub

    Private Sub mnuCloseForced_Click(sender As Object, e As EventArgs) Handles mnuCloseForced.Click
        CloseNPS(True)
    End Sub

    Private Sub mnuDebugRestart_Click(sender As Object, e As EventArgs)
        RestartNPS(False, False)
    End Sub

    Private Sub mnuDebugStop_Click(sender As Object, e As EventArgs) Handles mnuDebugStop.Click
        ' The message is logged only if debug mode was already on, and it is sent before the flag
        ' is cleared.
        If StartupArgs.DebugMode Then DebMsg("NPS is no longer running in Debug Mode.", NPSDebugMessageType.Information)
        StartupArgs.DebugMode = False
        HideDebugWindow()
    End Sub

    Private Sub ShowSelectionMaskToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowSelectionMaskToolStripMenuItem.Click
        If Me.Canvas.IsSelectionActive Then
            Dim dict As New Dictionary(Of String, Bitmap)
            ' The mask is shown only when it exists, while the selection base image is added in
            ' every case.
            If Me.Canvas.SelectionMaskImage IsNot Nothing Then
                dict.Add("Mask", Me.Canvas.SelectionMaskImage)
            End If
            dict.Add("Selection Base", Me.Canvas.SelectionImage)
            Dim f As New frmImageViewer
            f.ShowDialog(dict, Me)
        Else
            ShowError("ShowSelectionMask", -1, "You must make a selection before trying to retrieve the mask", "", "", False, False)
        End If
    End Sub

    Private Sub mnuDebugInvalidateNow_Click(sender As Object, e As EventArgs)
        ' Forces immediate accurate redraw
        Me.Canvas.Refresh()
    End Sub

    Private Sub ForceCrashToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Throw New Exception("NPS Debugging sample crash")
    End Sub

    Private Sub mnuDebugRandomDraw_Click(sender As Object, e As EventArgs)
        Me.Canvas.DebugRandomDraw()
    End Sub

    Private Sub mnuDebugClearClipboard_Click(sender As Object, e As EventArgs)
        NPSClipboard.Clear()
    End Sub

    Private Sub mnuDebugTest_Click(sender As Object, e As EventArgs) Handles mnuDebugTest.Click
        frmTest.Show()
    End Sub

    Private Sub mnuDebugShowMessage_Click(sender As Object, e As EventArgs)
        Dim longstr As String = "Lorem ipsum dolor sit amet, consectetur adipiscing elit. Sed aliquam dapibus mi, nec feugiat erat tincidunt in. Praesent ac dapibus arcu. Cras eu hendrerit diam. Nulla commodo scelerisque auctor. Mauris feugiat, dolor faucibus aliquam eleifend, lacus diam porta diam, imperdiet imperdiet dolor risus sed sapien. Integer commodo vitae magna sit amet scelerisque. Donec condimentum eget justo sit amet venenatis. Proin elementum tempus enim id tempus. Proin molestie metus nec mi accumsan congue. Duis sagittis urna ac urna congue, at condimentum mauris pharetra. Maecenas blandit malesuada elit vitae imperdiet.\n\nProin in risus ultricies, laoreet arcu non, eleifend augue. Etiam id adipiscing dui. Nulla ut risus tempus, posuere velit id, malesuada metus. Duis adipiscing ipsum nibh, quis dictum est condimentum eget. Fusce nec pulvinar eros. Aliquam feugiat, massa quis tristique lacinia, mi neque euismod magna, ac consectetur enim arcu vel est. Maecenas porta ullamcorper consequat.\n\nAliquam varius tempor turpis, nec tristique ante rhoncus ut. Phasellus mollis tristique eleifend. Maecenas odio metus, molestie eu diam ullamcorper, congue vehicula lacus. Pellentesque aliquam aliquam volutpat. Nullam porttitor metus vitae pulvinar ultrices. Aliquam at nulla nisl. Fusce viverra mi at purus euismod tempor. Suspendisse nec leo nibh. Duis a placerat magna. Vivamus fermentum orci eu elementum condimentum. Vestibulum sit amet vulputate augue. Nam neque nibh, imperdiet ac justo sed, congue fringilla ligula. Etiam vel consectetur ipsum, sit amet dictum nunc. Fusce faucibus metus vel purus scelerisque vulputate. THIS IS THE LAST LINE."
        ' Visual Basic strings have no escape sequences, so the literal \n markers are swapped for
        ' real line breaks here.
        longstr = Replace(longstr, "\n", Environment.NewLine)
        ' Each MsgBoxEx call below is followed by a plain MsgBox with similar content, so the two
        ' dialogs can be compared side by side.
        MsgBoxEx("", "This is a sample MsgBoxEx." & vbCrLf & "He has multiple line title which is make with a decent number of character", longstr, Me.Text, Enums.NPSDialogButtonFlags.Default, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, True, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        MsgBox(longstr, MsgBoxStyle.OkCancel + MsgBoxStyle.Information + MsgBoxStyle.MsgBoxHelp)
        MsgBoxEx("", "Short title", "Short message", "DlgTitle", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        MsgBox("Short title" & vbCrLf & vbCrLf & "Short message", MsgBoxStyle.Critical)
        ' The custom button captions are passed in the positional string arguments, with
        ' Enums.NPSDialogButtonFlags.All for the buttons.
        MsgBoxEx("", "", "All the buttons!", "", Enums.NPSDialogButtonFlags.All, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "Yes sir!", "No thanks dude", "ABBRECHTEN!", "", "", "", "", "", Nothing)
        MsgBox("Can't do all buttons in normal MsgBox but here's the Exclamation icon", MsgBoxStyle.Exclamation)
        MsgBoxEx("This message has no icon or title", MsgBoxStyle.ApplicationModal, Nothing)
        MsgBox("This message has no icon or title")
        ' A run of 1000 "a" characters with no spaces tests wrapping, and the closing "Z" marks
        ' where the text ends.
        MsgBoxEx("", "", str_repeat("a", 1000) & "Z", "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Question, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
        MsgBox(str_repeat("a", 1000) & "Z", MsgBoxStyle.Question)
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub DumpClipboardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DumpClipboardToolStripMenuItem.Click
#Enable Warning IDE1006 ' Naming Styles
        DumpClipboard()
    End Sub

    Private Sub TestFileFormatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TestFileFormatToolStripMenuItem.Click
        Dim ofd As New Microsoft.Win32.OpenFileDialog
        If ofd.ShowDialog Then
            MsgBox(GetFormatFromFile(ofd.FileName).ToString, , "File Format")
        End If
    End Sub

    Private Sub ScrollToToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScrollToToolStripMenuItem.Click
        ' The answer is split on commas, and only the first two parts are used. For example,
        ' "10,20" scrolls to (10,20) and "1,2,3" to (1,2). Input with fewer than two parts, or
        ' parts that are not integers, exits without scrolling.
        Dim p() As String = Split(InputBoxEx("Enter x,y coordinate pair of pixel to scroll to", "", "0,0", False, False, False, "&Scroll", "", Me), ",")
        Dim x, y As Integer
        If p.Length < 2 OrElse Not Integer.TryParse(p(0), x) OrElse Not Integer.TryParse(p(1), y) Then Exit Sub
        Me.Canvas.ScrollTo(New Point(x, y))
    End Sub

    Private Sub GetCurrentScrollPositionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GetCurrentScrollPositionToolStripMenuItem.Click
        MsgBox(Me.Canvas.GetScrollPosition().ToString())
    End Sub

    Private Sub frmPaint_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Any modifier key refreshes the Edit menu state.
        If e.Control Or e.Alt Or e.Shift Then UpdateEditMenu(False)
        If e.Alt Then
            ' Alt shows a hidden menu bar. A shown menu bar is hidden only when the menu-bar
            ' toolbar option is unchecked.
            If Not Me.MainMenuStrip.Visible Then
                Me.MainMenuStrip.Visible = True
            ElseIf Not Me.mnuViewToolbarsMenuBar.Checked Then
                ' This is here so the user *can* still close it with the Alt key, and it state will change the next time the menu bar is shown
                Me.MainMenuStrip.Visible = False
            End If
            ' With the clone tool active, Alt also starts picking the clone source.
            If Me.Canvas.CurrentTool = NPSDrawingTool.Clone Then Me.pnlToolsClone.CloneSourceSelecting = True
        End If
        ' The key press is left in place, so it still reaches the controls.
        e.SuppressKeyPress = False
    End Sub

End Class
