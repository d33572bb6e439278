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
        If UpdateForm IsNot Nothing AndAlso Not UpdateForm.IsDisposed AndAlso UpdateForm.ReleaseNoteMode = ReleaseNotes Then
            UpdateForm.Show()
            UpdateForm.BringToFront()
            Return
        End If
        UpdateForm = New frmUpdateWeb With {.ReleaseNoteMode = ReleaseNotes}
        UpdateForm.Show()
    End Sub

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
            g.Clear(mnu.Owner.BackColor)
            Using b As New SolidBrush(BackColor)
                g.FillPath(b, path)
            End Using
        End Using
        TextRenderer.DrawText(g, mnu.Text, mnu.Font, rect, SkinColorTable.ModernAccentForeground,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
    End Sub

    ''' <summary>Forgets the version the user chose to skip, so the next check offers it again.</summary>
    Public Sub UiResetSkuppedUpdates()
        SetUpdateSkipVersion("")
    End Sub

    ''' <summary>Deletes the downloaded update and its information.</summary>
    Public Sub UiClearUpdateData()
        CleanUpUpdateFiles()
        UpdateNotifier.SetUpdateStatus(NPSUpdateStatus.NoUpdate, Nothing)
    End Sub
End Module
