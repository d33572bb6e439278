''' <summary>
''' Shows one named settings page inside a skinned dialog: the constructor caches and loads the
''' page, puts it in the settings pane and sizes the window to fit it, and OK saves the queued
''' settings before closing.
''' </summary>
Public Class NPSSimpleConfigurationDialog
    Inherits NPSConfigurationDialog

    Public Sub New(PageName As String, DialogTitle As String)

        InitializeComponent()
        Me.Text = DialogTitle

        AddPageToCache(PageName)
        LoadPage(PageName)
        SettingsPane.Controls.Add(CurPage)
        Dim NewSize As New Size
        NewSize.Width = CurPage.Width
        ' Client height is the page height plus the button panel's height, so the whole page and
        ' the buttons fit.
        NewSize.Height = CurPage.Height + pnlControls.Height
        Me.ClientSize = NewSize
        SetSkinColors()
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = mdlSkin.SkinColorTable.DialogControls
        Me.SettingsPane.ForeColor = mdlSkin.SkinColorTable.ControlText

        mdlUI.SetSkinnedButton(cmdOK)
        mdlUI.SetSkinnedButton(cmdCancel)
    End Sub

    Private Sub cmdLegacyOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Settings are saved before DialogResult is set, because setting it closes a modal dialog.
        SaveSettingsQueue()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdLegacyCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub


    Private Sub pnlControls_Paint(sender As Object, e As PaintEventArgs) Handles pnlControls.Paint
        Using BorderPen As New Pen(mdlSkin.SkinColorTable.PanelBorder)
            ' Draws a one-pixel separator line along the panel's top edge.
            e.Graphics.DrawLine(BorderPen,
                                New Point(0, 0),
                                New Point(pnlControls.Width, 0))
        End Using

    End Sub

    Private Sub SettingsPane_Paint(sender As Object, e As PaintEventArgs) Handles SettingsPane.Paint
        mdlSkin.DrawPanelGradient(SettingsPane, e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub NPSSimpleConfigurationDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
