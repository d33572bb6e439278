' Shows a progress window while a filter runs, driven by the filter's progress notifier. On load
' it takes that notifier, centres itself, applies skin colours and starts with the bar hidden and
' Cancel disabled. Notifier events then update the bar, the status label and Cancel, and each
' update pumps pending messages so the window repaints during the work. Closing is refused unless
' it goes through the shadowed Close, which Cancel also uses after flagging both the filter and
' the notifier.
Imports System.ComponentModel

Public Class frmExtensionProcessing
    Implements ISkinnable

    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads its notifier straight away.
    ''' </summary>
    Public Filter As ExtensionModel.INPSFilter
    Private WithEvents ProgressNotifier As ProgressNotifier

    Private CanClose As Boolean = False

    Private Sub frmExtensionProcessing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A filter without a notifier cannot drive this window, so loading fails at once.
        ProgressNotifier = Filter.ProgressNotifier
        If ProgressNotifier Is Nothing Then
            Throw New ArgumentException("Missing ProgressNotifier")
        End If


        Me.Text = Filter.DisplayName
        Me.lblStatus.Text = ""

        If Me.Owner Is Nothing Then
            Dim scrParent As Screen = Screen.FromPoint(Cursor.Position)
            ' Centres on the screen under the cursor, e.g. top 0, height 1080 and form height 200
            ' give 0 + 540 - 100 = 440.
            Top = scrParent.Bounds.Top + (scrParent.Bounds.Height \ 2) - (Height \ 2)
            Left = scrParent.Bounds.Left + (scrParent.Bounds.Width \ 2) - (Width \ 2)
        Else
            Top = Owner.Top + (Owner.Height \ 2) - (Height \ 2)
            Left = Owner.Left + (Owner.Width \ 2) - (Width \ 2)
        End If

        Me.SetSkinColors()
        mdlUI.SetSkinnedButtonsRecursive(Me)

        cmdCancel.Enabled = False
        prgBar.Visible = False

    End Sub

    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        Me.BackColor = mdlSkin.SkinColorTable.PanelGradientMiddle
        Me.ForeColor = mdlSkin.SkinColorTable.ControlText
    End Sub

    ''' <summary>
    ''' Blocks the title-bar close and Alt+F4 while work is running; only Close below sets the flag
    ''' first.
    ''' </summary>
    Private Sub frmExtensionProcessing_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not CanClose Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ProgressChanged(sender As ProgressNotifier, e As EventArgs) Handles ProgressNotifier.ProgressChanged
        If sender.ShowProgress <> prgBar.Visible Then
            SetShowProgress(sender.ShowProgress)
        End If
        SetProgress(sender.Progress)
    End Sub

    Private Sub StatusMessageChanged(sender As ProgressNotifier, e As EventArgs) Handles ProgressNotifier.StatusMessageChanged
        SetStatus(sender.StatusMessage)
    End Sub

    Private Sub TaskCompleted(sender As ProgressNotifier, e As EventArgs) Handles ProgressNotifier.TaskCompleted
        SetProgress(100)
        SetShowProgress(False)
    End Sub

    Public Shadows Sub Close()
        CanClose = True
        MyBase.Close()
    End Sub

    Public Sub SetProgress(ByVal Value As Integer)
        If Value < 0 Then
            Value = 0
        End If
        If Value > 100 Then
            Value = 100
        End If

        ' Jumping to the maximum before the real value makes the bar draw the new value at once
        ' instead of animating toward it.
        prgBar.Value = prgBar.Maximum
        prgBar.Value = Value

        prgBar.Refresh()

        ' Cancel is off at 0 and 100; at 50 it turns on only if the notifier allows cancellation.
        If Value = 0 Or Value = 100 Then
            cmdCancel.Enabled = False
            cmdCancel.Refresh()
        Else
            If Not cmdCancel.Enabled Then
                cmdCancel.Enabled = Me.ProgressNotifier.AllowCancellation
                cmdCancel.Refresh()
            End If
        End If

        Application.DoEvents()
    End Sub

    Public Sub SetStatus(ByVal Text As String)
        ' A status of exactly "%1" leaves the label as it was, but messages are still pumped.
        If Text <> "%1" Then
            Me.lblStatus.Text = Text
            Me.lblStatus.Refresh()
        End If

        Application.DoEvents()
    End Sub

    Public Sub SetShowProgress(ByVal ShowProgress As Boolean)
        If ShowProgress = True Then
            prgBar.Visible = True
            prgBar.Refresh()
        ElseIf ShowProgress = False Then
            prgBar.Visible = False
            Me.Refresh()
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        lblStatus.Text = "Canceling..."
        lblStatus.Refresh()
        Filter.CancelFilter = True
        ProgressNotifier.IsCanceled = True
        ' Calls the shadowed Close, so the CanClose guard lets this close through.
        Me.Close()
    End Sub

End Class
