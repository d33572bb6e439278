Imports Zentavia.NPS.mdlUpdater

''' <summary>
''' The user interface of the updater: the update window (frmUpdateWeb, also in release-notes
''' mode), the "Update" button of a window's menu bar, and the update actions of the settings page.
''' </summary>
Module mdlUpdateUIHelper

    Private UpdateForm As frmUpdateWeb

    ''' <summary>Shows the update window with the updater's current state, or brings it forward.</summary>
    Public Sub ShowUpdateUI()
        ShowUpdateForm(False)
    End Sub

    ''' <summary>Shows the release notes of this version in the update window.</summary>
    Public Sub ShowReleaseNotesUI()
        ShowUpdateForm(True)
    End Sub

    Private Sub ShowUpdateForm(ReleaseNotes As Boolean)
        ' The update window is a web page; where the WebBrowser control shows no pages (Mono), the
        ' same state and the same actions are offered in a message box.
        If IsMono() Then
            If ReleaseNotes Then
                LaunchURL(NPSURL("UpdateFormUI") & "?version=" & System.Web.HttpUtility.UrlEncode(GetAppVersion(VerType.N_Number)) & "&state=releasenotes")
            Else
                ShowUpdateMessage()
            End If
            Return
        End If
        If UpdateForm IsNot Nothing AndAlso Not UpdateForm.IsDisposed AndAlso UpdateForm.ReleaseNoteMode = ReleaseNotes Then
            UpdateForm.Show()
            UpdateForm.BringToFront()
            Return
        End If
        UpdateForm = New frmUpdateWeb With {.ReleaseNoteMode = ReleaseNotes}
        UpdateForm.Show()
    End Sub

    ''' <summary>
    ''' The update window's states (frmUpdateWeb.LoadUIPage) and commands (its nps: links) as a
    ''' message box: download or skip an available update, install a downloaded one, check again.
    ''' Returns the command that was run ("" for none).
    ''' </summary>
    Public Function ShowUpdateMessage() As String
        Dim upd As NPSUpdateData = UpdateNotifier.UpdateData
        Dim Title As String = "Update"
        Dim Info As String = ""
        If upd IsNot Nothing AndAlso upd.Version <> "" Then
            Info = upd.Description & vbCrLf & "Version " & upd.Version & " build " & upd.Build
        End If
        Try
            Select Case UpdateNotifier.GetUpdateStatus()
                Case NPSUpdateStatus.AvailableToDownload
                    Select Case MsgBoxEx("", If(upd.DescText <> "", upd.DescText, "An update is available"), Info, Title,
                                         NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.No Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Yes,
                                         NPSDialogIcon.Information, Nothing, False, False, "", "", "Download", "Skip this Version", "Close")
                        Case DialogResult.Yes
                            DownloadUpdate()
                            Return "updatedownload"
                        Case DialogResult.No
                            SkipCurrentUpdateVersion()
                            Return "updateskip"
                    End Select
                Case NPSUpdateStatus.ReadyToInstall
                    If MsgBoxEx("", "An update is ready to install", Info, Title,
                                NPSDialogButtonFlags.Yes Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Yes,
                                NPSDialogIcon.Information, Nothing, False, False, "", "", "Install Now", "", "Later") = DialogResult.Yes Then
                        InstallUpdate(True)
                        Return "updateinstallnow"
                    End If
                Case NPSUpdateStatus.DownloadInProgress
                    If MsgBoxEx("", "The update is being downloaded", Info, Title,
                                NPSDialogButtonFlags.OK Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.OK,
                                NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "Cancel Download", "Close") = DialogResult.Cancel Then
                        CancelCurrentDownload()
                        Return "canceldownload"
                    End If
                Case NPSUpdateStatus.CheckInProgress
                    MsgBoxEx("", "Checking for updates...", "The answer will show in the Update button of the menu bar.", Title)
                Case NPSUpdateStatus.CheckFailed, NPSUpdateStatus.DownloadFailed, NPSUpdateStatus.InstallFailed
                    If MsgBoxEx("", "The update could not be completed", LastUpdateFailReason, Title,
                                NPSDialogButtonFlags.Retry Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Retry,
                                NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "Close", "", "", "Check Again") = DialogResult.Retry Then
                        CheckForUpdates(True)
                        Return "updatecheck"
                    End If
                Case Else
                    If MsgBoxEx("", "NPS is up to date", "Version " & GetAppVersion(VerType.N_Number), Title,
                                NPSDialogButtonFlags.Retry Or NPSDialogButtonFlags.Cancel, NPSDialogButtonFlags.Cancel,
                                NPSDialogIcon.Information, Nothing, False, False, "", "", "", "", "Close", "", "", "Check Again") = DialogResult.Retry Then
                        CheckForUpdates(True)
                        Return "updatecheck"
                    End If
            End Select
        Catch uex As UpdateException
            MsgBoxEx("", "The update operation could not be completed.", uex.Message, Title, NPSDialogButtonFlags.OK, NPSDialogButtonFlags.None, NPSDialogIcon.Error)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Shows the menu bar's update button while the updater has something to tell (an update to
    ''' download, a download running, an update ready to install, a failure), with the update's
    ''' title as its tip; hides it otherwise.
    ''' </summary>
    Public Sub UpdateMenu(mnu As ToolStripMenuItem)
        Dim upd As NPSUpdateData = UpdateNotifier.UpdateData
        Dim Tip As String = ""
        If upd IsNot Nothing AndAlso upd.DescText <> "" Then Tip = upd.DescText
        Select Case UpdateNotifier.GetUpdateStatus()
            Case NPSUpdateStatus.AvailableToDownload
                mnu.Text = "Update"
                mnu.ToolTipText = If(Tip = "", "An update is available", Tip)
                mnu.Visible = True
            Case NPSUpdateStatus.DownloadInProgress
                mnu.Text = "Downloading update..."
                mnu.ToolTipText = "The update is being downloaded"
                mnu.Visible = True
            Case NPSUpdateStatus.ReadyToInstall
                mnu.Text = "Install update"
                mnu.ToolTipText = If(Tip = "", "An update is ready to install", Tip)
                mnu.Visible = True
            Case NPSUpdateStatus.DownloadFailed, NPSUpdateStatus.InstallFailed
                mnu.Text = "Update failed"
                mnu.ToolTipText = LastUpdateFailReason
                mnu.Visible = True
            Case Else
                mnu.Visible = False
        End Select
        If upd IsNot Nothing AndAlso upd.Version <> "" Then
            mnu.ToolTipText &= vbCrLf & "Version " & upd.Version & " build " & upd.Build
        End If
        mnu.Invalidate()
    End Sub

    ''' <summary>Draws the update button as a rounded accent-coloured label.</summary>
    Public Sub PaintUpdateButton(mnu As ToolStripMenuItem, e As PaintEventArgs, ScaleFactor As SizeF)
        If ScaleFactor.IsEmpty Then ScaleFactor = New SizeF(1, 1)
        Dim g As Graphics = e.Graphics
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim rect As New Rectangle(1, 1, mnu.Width - 3, mnu.Height - 3)
        Dim BackColor As Color = SkinColorTable.ModernAccentBackground
        If mnu.Pressed Then
            BackColor = SkinColorTable.ModernAccentBackgroundPressed
        ElseIf mnu.Selected Then
            BackColor = SkinColorTable.ModernAccentBackgroundHover
        End If
        Dim r As Integer = Math.Max(2, CInt(6 * ScaleFactor.Height))
        Using path As New Drawing2D.GraphicsPath
            path.AddArc(rect.Left, rect.Top, r, r, 180, 90)
            path.AddArc(rect.Right - r, rect.Top, r, r, 270, 90)
            path.AddArc(rect.Right - r, rect.Bottom - r, r, r, 0, 90)
            path.AddArc(rect.Left, rect.Bottom - r, r, r, 90, 90)
            path.CloseFigure()
            ' The item's own area only: the strip's items share this Graphics.
            Using ob As New SolidBrush(mnu.Owner.BackColor)
                g.FillRectangle(ob, 0, 0, mnu.Width, mnu.Height)
            End Using
            Using b As New SolidBrush(BackColor)
                g.FillPath(b, path)
            End Using
        End Using
        TextRenderer.DrawText(g, mnu.Text, mnu.Font, rect, SkinColorTable.ModernAccentForeground,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
    End Sub

    ''' <summary>Forgets the version the user chose to skip, so the next check offers it again.</summary>
    Public Sub UiResetSkippedUpdates()
        SetUpdateSkipVersion("")
    End Sub

    ''' <summary>Deletes the downloaded update and its information.</summary>
    Public Sub UiClearUpdateData()
        CleanUpUpdateFiles()
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
    End Sub
End Module
