' Shows the autosaved sessions that can be recovered and lets the user recover or discard them,
' one at a time or all at once. Load shows a spinner and starts tmrLoad. Its tick fills
' DocumentList from the temp folder's session files, and UpdateUI writes an HTML page built from
' the DocRecovery resource to a temp file and opens it in the browser control. Buttons on that
' page are nps: links, which wb_Navigating cancels and turns into actions that change the files,
' DocumentList and the shown rows together. The form also rescales itself and the page zoom when
' the window's DPI changes.
Imports System.IO
Imports System.Web

Public Class frmDocRecovery2
    ''' <summary>
    ''' Recoverable sessions currently listed. LoadDocs rebuilds it, and it is trimmed as documents
    ''' are recovered or discarded, so it tracks the rows on the page.
    ''' </summary>
    Private DocumentList As List(Of NPSDocumentRecoveryInformation)

    Dim HardWidth As Integer = -1
    Private InitialScaleFactor As New SizeF(0, 0)
    ''' <summary>
    ''' Product of every factor ScaleControl has applied so far, starting at 1. WndProc divides by
    ''' it so that a DPI change scales from the unscaled layout, not from the current one.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        Me.FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        ' InitialScaleFactor records only the first cumulative factor, because its width stays 0
        ' until then.
        If InitialScaleFactor.Width = 0 Then InitialScaleFactor = Me.FormScaleFactor
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_DPICHANGED As Integer = &H2E0
        ' WParam carries the new DPI, with the X value in the low word and the Y value in the high
        ' word.
        If m.Msg = WM_DPICHANGED Then
            ' When per-monitor scaling is off, the sub returns without passing the message on to
            ' MyBase.WndProc.
            If mdlSettings.NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) = False Then Exit Sub
            Dim NewDPI = m.WParam.ToInt32 >> 16
            Dim Dpx = m.WParam.ToInt32 And &HFFFF
            Dim CurFontSize = Me.Font.Size

            Dim OSScaleFactor = New SizeF(Dpx / 96.0, NewDPI / 96.0)
            Dim AdditionalAdjustment = New SizeF(1, 1)
            ' For example, a form already scaled to 1.5 that moves to a 96 DPI screen gets 1/1.5 ×
            ' 1 ≈ 0.67, which brings it back to 1.0. A form at 1.0 moving to 144 DPI gets 1.5.
            ' Scale calls ScaleControl, which then updates FormScaleFactor.
            AdditionalAdjustment = New SizeF(AdditionalAdjustment.Width / FormScaleFactor.Width, AdditionalAdjustment.Height / FormScaleFactor.Height)
            Dim WindowScaleFactor = New SizeF(AdditionalAdjustment.Width * (Dpx / 96.0), AdditionalAdjustment.Height * (NewDPI / 96.0))

            ' The page's scroll offset is saved before scaling and zooming and restored
            ' afterwards, so the user keeps their place.
            Dim SB As Point = New Point(0, 0)
            If wb.Document IsNot Nothing Then SB = New Point(wb.Document.GetElementsByTagName("HTML")(0).ScrollLeft, wb.Document.GetElementsByTagName("HTML")(0).ScrollTop)

            MyBase.Scale(WindowScaleFactor)

            If InitialScaleFactor.Width = 0 Then InitialScaleFactor = New SizeF(1, 1)
            ' The page zoom is an absolute percentage taken from the X DPI, so 144 DPI gives 150.
            ZoomWB(CInt(OSScaleFactor.Width * 100.0))
            If wb.Document IsNot Nothing Then wb.Document.Window.ScrollTo(SB.X, SB.Y)
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Sets the browser's optical zoom to Zoom percent without a prompt. Any failure, such as
    ''' having no loaded document, is ignored.
    ''' </summary>
    Private Sub ZoomWB(Zoom As Integer)
        Const OLECMDID_OPTICAL_ZOOM As Integer = 63
        Const OLECMDEXECOPT_DONTPROMPTUSER As Integer = 2
        Try
            wb.ActiveXInstance.ExecWB(OLECMDID_OPTICAL_ZOOM, OLECMDEXECOPT_DONTPROMPTUSER, Zoom, IntPtr.Zero)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmDocRecovery2_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        CleanTemp()

        HybridInstancingNotifyClose(Me)
    End Sub

    ''' <summary>
    ''' Deletes the generated page that UpdateUI wrote. Errors such as a missing file are ignored.
    ''' </summary>
    Private Sub CleanTemp()
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(NPSDir("Temp", False, False) + "docrecovery.html")
    End Sub

    Private Sub frmDocRecovery2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        ' The browser stays hidden behind the spinner until wb_DocumentCompleted sees real
        ' content.
        wb.Visible = False
        picSpinner.Visible = True

        ' Loading runs on the timer's tick, after Load has returned, rather than inside Load.
        tmrLoad.Enabled = True
    End Sub

    Public Overloads Sub SetSkinColors()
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
    ''' Rebuilds DocumentList from every .session file in the temp folder, keeping only those that
    ''' IsDocumentRecoverable accepts. For example, abc.session is kept only if no instance abc is
    ''' open and an abc.rec folder exists.
    ''' </summary>
    Private Sub LoadDocs()
        Dim TempFolder As New IO.DirectoryInfo(NPSDir("Temp", False, False))
        Dim SessionFiles = TempFolder.GetFiles("*.session")

        DocumentList = New List(Of NPSDocumentRecoveryInformation)

        For Each f In SessionFiles
            Dim NewInfo = New NPSDocumentRecoveryInformation(f.FullName)

            If IsDocumentRecoverable(NewInfo.InstanceID) Then
                DocumentList.Add(NewInfo)
            End If
        Next
    End Sub

    Private Sub LaunchRecoveredDocument(SessionFilePath As String)
        ' The path is wrapped in quotes so that a path containing spaces reaches the new instance
        ' as one argument.
        RunNewNPSInstance("""" + SessionFilePath + """")
    End Sub

    ''' <summary>
    ''' Deletes the session file, the manager file and the .rec folder for the instance, then drops
    ''' the instance from DocumentList. A failing delete, such as one on a missing file, throws to
    ''' the caller before the later steps run, so the entry stays listed.
    ''' </summary>
    Private Sub DiscardDocument(InstanceID As String)
        My.Computer.FileSystem.DeleteFile(NPSDir("Temp", False, False) & InstanceID & ".session")
        My.Computer.FileSystem.DeleteFile(NPSDir("Temp", False, False) & InstanceID & ".manager")
        My.Computer.FileSystem.DeleteDirectory(NPSDir("Temp", False, False) & InstanceID & ".rec\", FileIO.DeleteDirectoryOption.DeleteAllContents)

        DocumentList.RemoveAll(Function(d As NPSDocumentRecoveryInformation) d.InstanceID = InstanceID)
    End Sub

    Private Sub UpdateUI()
        ' The page is written to a fixed temp file, overwriting any previous one, and the browser
        ' navigates to that file. CleanTemp removes it when the form closes.
        Dim Writer As IO.StreamWriter = New IO.StreamWriter(NPSDir("Temp", False, False) & "docrecovery.html", False)
        Dim HTML = GenerateDocument()
        HTML = ReplaceZentaviabrowserSpecialVars(HTML)
        Writer.Write(HTML)
        Writer.Close()

        DebMsg("Navigating browser", mdlDebug.NPSDebugMessageType.PlainText)
        wb.Navigate(NPSDir("Temp", False, False) & "docrecovery.html")
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        ' Stopping first makes the timer fire once. The refresh action re-enables it.
        tmrLoad.Stop()
        LoadDocs()
        UpdateUI()
    End Sub

    Private Function GenerateDocument() As String
        Dim Output = ""
        Dim BtnOutput = ""
        Dim Cnt = 0

        For Each d As NPSDocumentRecoveryInformation In DocumentList
            Output = Output & GenerateRow(d) & vbCrLf & vbCrLf
            Cnt += 1
        Next

        ' With no documents, the empty-list message replaces the rows and the Recover All and
        ' Discard All buttons are left out.
        If Cnt = 0 Then
            Output = GenerateNoDocMessage()
        End If

        If Cnt >= 1 Then
            BtnOutput = GenerateAllActionButtons()
        End If

        Dim Doc = My.Resources.DocRecovery
        ' The placeholders are HTML comments in the DocRecovery resource. The CSS variables are
        ' replaced last, across the whole page.
        Doc = Doc.Replace("<!--#dynamic name=""docRows"" -->", Output)
        Doc = Doc.Replace("<!--#dynamic name=""buttonsAll"" -->", BtnOutput)

        Doc = ReplaceCSSVars(Doc)
        Return Doc
    End Function

    ''' <summary>
    ''' RemoveRow looks up the row by its id, "row-" plus InstanceID. Text from the session file is
    ''' HTML-escaped, and the instance ID in the links is URL-encoded, which wb_Navigating decodes
    ''' again.
    ''' </summary>
    Private Function GenerateRow(docInfo As NPSDocumentRecoveryInformation) As String
        Return "<div class=""recRow"" id=""row-" + docInfo.InstanceID + """>
    <table>
        <tr>
            <td>
                <div class=""recInfo"">
                    <div class=""docTitle"">" + EscapeHTML(docInfo.DocumentName) + "</div>
                    <div class=""docPath"">" + EscapeHTML(docInfo.StartDate) + "</div>
                </div>
            </td>
            <td class=""recButtons"">
                <div>
                    <a class=""button"" href=""nps:recover?instance=" + HttpUtility.UrlEncode(docInfo.InstanceID) + """>Recover</a>
                    <a class=""button"" href=""nps:delete?instance=" + HttpUtility.UrlEncode(docInfo.InstanceID) + """>Discard</a>
                </div>
            </td>
        </tr>
    </table>
</div>
"
    End Function

    Private Function GenerateAllActionButtons() As String
        Return "
    <a class=""button"" href=""nps:recoverall"">Recover All</a>
    <a class=""button"" href=""nps:deleteall"">Discard All</a>"
    End Function

    Private Function GenerateNoDocMessage() As String
        Return "<div class=""noDocs"">
    <div class=""docTitle"">No recoverable documents found</div>
    <div>Looks like there's nothing to see here.</div>
</div>"
    End Function

    ''' <summary>
    ''' Blanks the row's markup and, once the rowCnt element has no text left, shows the empty-list
    ''' message in it. A missing element makes GetElementById return Nothing and the call throw, so
    ''' callers wrap it in Try.
    ''' </summary>
    Private Sub RemoveRow(InstanceID As String)
        wb.Document.GetElementById("row-" + InstanceID).OuterHtml = ""
        If String.IsNullOrEmpty(wb.Document.GetElementById("rowCnt").InnerText) Then
            wb.Document.GetElementById("rowCnt").InnerHtml = GenerateNoDocMessage()
        End If
    End Sub

    Private Sub wb_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wb.DocumentCompleted
        ' The refresh action loads an empty DocumentText, which also completes. This length check
        ' keeps the spinner shown until the real page arrives.
        If wb.DocumentText.Length > 0 Then
            wb.Visible = True
            picSpinner.Visible = False
        End If
        wb.Document.Body.SetAttribute("scroll", "auto")
    End Sub

    Private Sub wb_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles wb.Navigating
        ' The page's buttons are nps: links, so the navigation is cancelled and the URL is read as
        ' an action instead.
        If e.Url.ToString.StartsWith("nps:") Then
            e.Cancel = True

            Dim NPSAction As String = ""
            Dim InstanceID As String = ""

            ' For example, nps:recover?instance=abc%20d yields the action recover and the
            ' InstanceID "abc d". Links without a query, such as nps:recoverall, throw at the ?
            ' split after NPSAction has been set. That exception is swallowed and InstanceID stays
            ' empty.
            Try
                NPSAction = e.Url.ToString.Split(":")(1).Split("?")(0)
                Dim PropName = e.Url.ToString.Split({":"c}, 2)(1).Split("?")(1).Split("=")(0)
                InstanceID = HttpUtility.UrlDecode(e.Url.ToString.Split({":"c}, 2)(1).Split("?")(1).Split({"="c}, 2)(1))
            Catch ex As Exception

            End Try

            Select Case NPSAction.ToLower

                Case "recover"
                    ' The row and the entry in DocumentList are both removed.
                    LaunchRecoveredDocument(NPSDir("Temp", False, False) & InstanceID & ".session")
                    DocumentList.RemoveAll(Function(d As NPSDocumentRecoveryInformation) d.InstanceID = InstanceID)
                    Try
                        RemoveRow(InstanceID)
                    Catch
                    End Try

                Case "recoverall"
                    ' Only three or more documents trigger the warning. Cancel leaves everything
                    ' in place.
                    If DocumentList.Count > 2 Then
                        If mdlMessageBox.MsgBoxEx("RecoveryManyFiles", "Recovering a large number of documents may be slow", GetAppTitle("", True, "") & " may appear to hang while loading. The documents will eventually be recovered. Do you want to continue?", "", Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogIcon.Warning, Nothing, True, False, "", "", "Recover All", "Cancel", "", "", "", "", "", "", Nothing) <> DialogResult.Yes Then Exit Select
                    End If

                    ' A copy is iterated because DocumentList.Remove changes the original during
                    ' the loop. Each document has its own Try, so one failure does not stop the
                    ' rest.
                    Dim DLC As New List(Of NPSDocumentRecoveryInformation)(DocumentList)
                    For Each d As NPSDocumentRecoveryInformation In DLC
                        Try
                            LaunchRecoveredDocument(NPSDir("Temp", False, False) & d.InstanceID & ".session")
                            DocumentList.Remove(d)
                            RemoveRow(d.InstanceID)
                        Catch
                        End Try
                    Next

                Case "delete"
                    ' Only an explicit Yes continues. Any other result leaves the files and the
                    ' row untouched.
                    If MsgBoxEx("", "Discard this document?", "This operation cannot be undone.", "", Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Question, Nothing, False, False, "", "", "Discard", "Do&n't Discard", "", "", "", "", "", "", Nothing) <> DialogResult.Yes Then Exit Select
                    Try
                        DiscardDocument(InstanceID)
                        RemoveRow(InstanceID)
                    Catch ex As Exception
                        MsgBoxEx("", "Unable to discard the specified document", "Please try again." & vbCrLf & vbCrLf & ex.Message, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                    End Try

                Case "deleteall"
                    Dim Result = MsgBoxEx("", "Discard all documents?", "This operation cannot be undone.", "", Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.Cancel, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Question, Nothing, False, False, "", "", "Discard", "Do&n't Discard", "", "", "", "", "", "", Nothing)

                    ' Success starts as True, so the form closes after a complete discard and also
                    ' when the prompt is not answered Yes. Any failure keeps the form open with
                    ' the remaining rows.
                    Dim Success As Boolean = True

                    If Result = DialogResult.Yes Then
                        Try
                            ' The list is copied for the same reason as in recoverall, since
                            ' DiscardDocument removes entries from DocumentList.
                            Dim DLC As New List(Of NPSDocumentRecoveryInformation)(DocumentList)
                            For Each d As NPSDocumentRecoveryInformation In DLC
                                Try
                                    DiscardDocument(d.InstanceID)
                                    RemoveRow(d.InstanceID)
                                Catch ex As Exception
                                    Success = False
                                    MsgBoxEx("", "Unable to discard the specified document with instance ID " + d.InstanceID, "Please try again." & vbCrLf & vbCrLf & ex.Message, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                                End Try
                            Next
                        Catch ex As Exception
                            Success = False
                            MsgBoxEx("", "Unable to discard all documents", "Please try again." & vbCrLf & vbCrLf & ex.Message, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
                        End Try
                    End If

                    If Success Then Me.Close()

                Case "close"
                    Me.Close()

                Case "refresh"
                    ' Hides the page behind the spinner and restarts tmrLoad, whose tick rescans
                    ' the temp folder and rebuilds the page.
                    wb.Visible = False
                    wb.DocumentText = ""
                    picSpinner.Visible = True
                    tmrLoad.Enabled = True

                Case Else
                    MsgBox("Unknown command in this context: " & NPSAction, MsgBoxStyle.Exclamation, Me.Text)

            End Select
        End If
    End Sub
End Class

''' <summary>
''' Reads one session file's INI data. InstanceID is the file name without its extension, and
''' DocumentName and StartDate come from keys in the Instance section.
''' </summary>
Public Class NPSDocumentRecoveryInformation
    Public DocumentName As String
    Public InstanceFilePath As String
    Public InstanceID As String
    Public StartDate As String

    Public Sub New() : End Sub

    Public Sub New(InstanceFilePath As String)
        Dim SessionFile As INIFile = New INIFile(InstanceFilePath, True)
        SessionFile.Load(True)

        Me.InstanceFilePath = InstanceFilePath
        Me.InstanceID = Path.GetFileNameWithoutExtension(InstanceFilePath)

        DocumentName = SessionFile.GetString("Instance.DocumentName", "")
        ' A name that is blank or only whitespace is shown as <Untitled>.
        If DocumentName.Trim = "" Then DocumentName = "<Untitled>"
        StartDate = SessionFile.GetString("Instance.StartDate", "")

        SessionFile = Nothing
    End Sub
End Class
