Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Private Sub LoadToolPropertyControls()
        'For GUI simplicity, we add the tool property controls programatically instead of at design time.
        'We add them all to the ToolPropertiesPanel and have states swap them around.
        'Add tool property controls to ToolPropertiesPanel
        ToolPropertiesPanel.Controls.Add(pnlToolsAirbrush)
        ToolPropertiesPanel.Controls.Add(pnlToolsBlank)
        ToolPropertiesPanel.Controls.Add(pnlToolsBrushShape)
        ToolPropertiesPanel.Controls.Add(pnlToolsClone)
        ToolPropertiesPanel.Controls.Add(pnlToolsBlank)
        ToolPropertiesPanel.Controls.Add(pnlToolsCustomBrush)
        ToolPropertiesPanel.Controls.Add(pnlToolsEraser)
        ToolPropertiesPanel.Controls.Add(pnlToolsEyedropper)
        ToolPropertiesPanel.Controls.Add(pnlToolsFill)
        ToolPropertiesPanel.Controls.Add(pnlToolsFilter)
        ToolPropertiesPanel.Controls.Add(pnlToolsLineWidth)
        ToolPropertiesPanel.Controls.Add(pnlToolsSelection)
        ToolPropertiesPanel.Controls.Add(pnlToolsShapeFill)
        ToolPropertiesPanel.Controls.Add(pnlToolsText)
        ToolPropertiesPanel.Controls.Add(pnlToolsTextureBrush)
        ToolPropertiesPanel.Controls.Add(pnlToolsWarp)
        ToolPropertiesPanel.Controls.Add(pnlToolsMagicWand)
    End Sub

    Private Sub AfterLoadForm()
        'Originally this was implemented in the OnShow event, which VB.NET 2002 disliked, hence the switch to Form_Load.
        'Right now, this is used as a Post-Load startup routine.
        RepositionToolbars(True)
        RepositionToolbars()
        CheckWarnings()

        Dim anyArg As String
        Dim openAsNew As Boolean
        Dim openTemplate As Boolean

        'This part is placed here to make it so the subroutine doesn't mess with Form_Load, which is a big no-no.
        'Grab the first argument; this can be used for single-argument command lines like "NPS.exe" "C:/File.nps"
        If CommandLineArgs.Count <> 0 Then

            anyArg = CommandLineArgs(0)

            'Look for other /command arguments
            openAsNew = False
            openTemplate = False
            For Each strArg As String In CommandLineArgs
                Select Case strArg.ToLower
                    ' Any argument equal to the first one is skipped here. A switch given as the
                    ' first argument matches this case first, so it sets no flag.
                    Case anyArg
                    'Ignore the default argument
                    Case "/asnewdocument"
                        openAsNew = True
                    Case "/edittemplate"
                        openTemplate = True
                    Case Else
                        'Do nothing
                End Select
            Next

            'If the file exists, then we'll open it
            If anyArg <> "" And (Strings.Left(anyArg, 1) <> "/" OrElse IO.File.Exists(anyArg)) Then
                Try
                    ' The empty-file check comes before the script check, so an empty .npss file
                    ' opens as a new image and is not run. A path that does not exist goes on to
                    ' OpenDocument.
                    If IO.File.Exists(anyArg) AndAlso My.Computer.FileSystem.GetFileInfo(anyArg).Length = 0 Then
                        'Empty file, open as new document
                        mnuFileNew_Click(Nothing, Nothing)

                        ' With /asnewdocument the name is left unset, so saving does not write
                        ' back over the empty file.
                        If openAsNew = False Then
                            'Make it save back to the file
                            strFileName = anyArg
                        End If

                        ' The title is set after strFileName so it shows the file's name, not an
                        ' Untitled name.
                        UpdateFormTitle()

                        'Update the single-instance INI file
                        'Add the document name, so other instances can retrieve this document name
                        InstanceMonitor.WriteString("Instance", "DocumentName", GetDocumentName())
                        InstanceMonitor.Save(NPSConfigFileFormat.Default, 0)
                    ElseIf anyArg.ToLower.EndsWith(".npss") Then
                        ExecScript(anyArg)
                    Else
                        OpenDocument(anyArg, openAsNew, openTemplate, False)
                    End If
                Catch ex As Exception
                    ' A failed open is reported and startup goes on, so recovery, debugging and
                    ' the startup script still run.
                    ShowError("CommandLineOpen", ex, NameOf(frmPaint) & "." & NameOf(AfterLoadForm), "", False, False)
                    UpdateStatus("An error occurred while opening the file.", NPSStatusPanel.Main)
                End Try
            End If
        End If

        ' Recovery is offered only by the first instance. The setting is on when it is missing.
        If IsFirstInstance AndAlso NPSSettings.ReadSettingBool("General", "AttemptDocumentRecovery", True) Then
            UpdateStatus("Checking for recovered documents...", NPSStatusPanel.Main)
            Dim DocCount As Integer = RecoverableDocCount()
            If DocCount > 0 Then
                ' The strip is shown when no image is open or no strip is visible, so an open
                ' image keeps a strip it already shows.
                If Not Canvas.IsDocumentOpen OrElse Not tsDialog.Visible Then
                    ' A count of 1 gives "1 image"; a count of 3 gives "3 images".
                    ShowDialogStrip("Document Recovery", DocCount & " " & If(DocCount = 1, "image", "images") & " may be recoverable after an improper shutdown. Click View Images to recover or delete.", "View Images", "View the list of images to recover or delete", Sub() DocRecovery_ViewImages(), "", "", Nothing, "", "", Nothing, False, False)
                End If
            End If
            UpdateStatus("Ready", NPSStatusPanel.Main)
        End If

        If DebugExtension IsNot Nothing Then
            ShowDialogStrip("Extension debugging", "Currently debugging extension " & DebugExtension.Name, "Launch UI", "", AddressOf LaunchDebugExtension, "Run Silent", "", AddressOf SilentDebugExtension, "Info", "", AddressOf DebugExtensionInfo, True, False)
        End If

        Try
            ' Activation is skipped while minimized or still fading in. Any failure is ignored.
            If WindowState <> FormWindowState.Minimized AndAlso Opacity >= 1.0 Then
                Activate()
            End If
        Catch ex As Exception
            'Do nothing
        End Try

        ' The startup script runs last, after any file or script from the command line.
        If StartupScriptPath <> "" Then
            ExecScript(StartupScriptPath)
        End If
    End Sub

    Public Sub LaunchDebugExtension(sender As Object, e As EventArgs)
        ExecExtension(DebugExtension, False)
    End Sub

    Public Sub SilentDebugExtension(sender As Object, e As EventArgs)
        Dim arguments As New Dictionary(Of String, String)
        Try
            ' Each line is one parameter, split on CR+LF; "Param1=Value1" gives key Param1 and
            ' value Value1.
            Dim Parameters As String() = InputBoxEx("Enter parameters for the extension. Key=Value format, one parameter per line.", DebugExtension.Name, "Param1=Value1", True, True, True, "Run", "Cancel", Me).Split(New String() {vbCrLf}, StringSplitOptions.None)
            For Each Parameter As String In Parameters
                Try
                    ' A line without "=" fails on Pair(1) and is skipped. "a=b=c" keeps only "b"
                    ' as the value. A repeated key fails on Add, so the first one wins.
                    Dim Pair As String() = Parameter.Split(New String() {"="}, StringSplitOptions.None)
                    arguments.Add(Pair(0).Trim(), Pair(1).Trim())
                Catch
                    'Do nothing
                End Try
            Next
        Catch ex As DialogCanceledException
            ' Cancelling the input box leaves without running the extension.
            Return
        End Try
        ' The silent run is started by internal name and full path, with the parsed parameters.
        ExecExtension(DebugExtension.InternalName, True, arguments, DebugExtension.FullPath, False)
    End Sub

    Public Sub DebugExtensionInfo(sender As Object, e As EventArgs)
        Dim MessageText As String = ""
        MessageText &= "Display name: " & DebugExtension.Name & vbCrLf
        MessageText &= "Internal name: " & DebugExtension.InternalName & vbCrLf
        MessageText &= "Executable name: " & DebugExtension.ExecutableName & vbCrLf
        MessageText &= "Full path: " & DebugExtension.FullPath & vbCrLf
        MessageText &= "Config filename: " & DebugExtension.ConfigFilename & vbCrLf
        MessageText &= vbCrLf
        MessageText &= "Type: " & DebugExtension.Type.ToString & vbCrLf
        MessageText &= vbCrLf
        MessageText &= "Arguments: " & DebugExtension.Arguments & vbCrLf
        MessageText &= "Author: " & DebugExtension.Author & vbCrLf
        MessageText &= vbCrLf
        MessageText &= "Dialog mode : " & DebugExtension.DialogMode.ToString & vbCrLf
        MessageText &= vbCrLf
        MessageText &= "Menu - begins group: " & DebugExtension.Menu.BeginsGroup & vbCrLf
        MessageText &= "Menu - ends group: " & DebugExtension.Menu.EndsGroup & vbCrLf
        MessageText &= "Menu - group: " & DebugExtension.Menu.Group & vbCrLf
        MessageText &= "Menu - location: " & DebugExtension.Menu.Location & vbCrLf
        MessageText &= "Menu - parent: " & DebugExtension.Menu.Parent & vbCrLf
        MsgBoxEx("", "Debugging information for extension", MessageText, DebugExtension.Name, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
    End Sub

    ''' <summary>
    ''' Returns "" when no image is open. Otherwise it uses the canvas title, then the file name,
    ''' then an Untitled name.
    ''' </summary>
    Private Function GetDocumentName() As String
        Dim tmpDocName As String = ""
        If Canvas.CurrentDocument IsNot Nothing AndAlso Canvas.IsDocumentOpen = True Then
            tmpDocName = Canvas.GetDocumentTitle()
            If tmpDocName = "" Then
                If strFileName = "" Then
                    tmpDocName = NewImageFilename()
                Else
                    tmpDocName = My.Computer.FileSystem.GetName(strFileName)
                End If
            End If
        End If
        Return tmpDocName
    End Function

    Private Function NewImageFilename() As String
        If NewDocumentCount > 0 Then
            ' A count of 3 gives "Untitled-3". With a count of 0 the name stays empty.
            Return "Untitled-" & CStr(NewDocumentCount)
        Else
            Return ""
        End If
    End Function

    Private Sub UpdateFormTitle()
        Dim AppName As String = GetDocumentName()
        AppName = GetAppTitle(AppName, False, "")
        ' The asterisk goes in front of the whole title to mark unsaved changes.
        If Canvas.IsImageModified Then
            AppName = "*" & AppName
        End If
        Me.Text = AppName
    End Sub

    Private Sub DocRecovery_ViewImages()
        frmDocRecovery2.Show(Me)
        ' The strip is closed once the recovery window is shown, so the offer is not made twice.
        CloseDialogStrip()
    End Sub

    Private Sub tmrPostLoad_Tick(sender As Object, e As EventArgs) Handles tmrPostLoad.Tick
        ' The timer is switched off before the post-load routine runs, so that routine runs only
        ' once even if a dialog it opens keeps the message loop turning.
        tmrPostLoad.Enabled = False
        AfterLoadForm()
    End Sub

#Region "Tool Properties Controls"
    'The Brush Shape control can be represented by any tool that uses brushes
    'For any other types of brush shape tools, create a new control and add it to the list of brush shape controls
#End Region

#Region "Main Canvas"
#End Region

End Class
