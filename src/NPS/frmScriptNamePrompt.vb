''' <summary>
''' A dialog that asks for a script name and category: the caller fills ScriptName and
''' ScriptCategory before showing it and reads them back afterwards. On load, the category list is
''' filled from the Scripts subfolders, and the current category is added if it has no folder. OK
''' stays disabled while the name is empty.
''' </summary>
Public Class frmScriptNamePrompt
    Implements ISkinnable

    Public ScriptName As String
    Public ScriptCategory As String

    Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        Me.BackColor = SkinColorTable.WindowBase
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBorder.BackColor = SkinColorTable.PanelBorder
        SetSkinnedButtonsRecursive(Me)
    End Sub

    Private Sub frmScriptNamePrompt_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        SetSkinColors()
        For Each fi As System.IO.DirectoryInfo In GetSubdirs("Scripts")
            cboCategory.Items.Add(fi.Name)
        Next

        ' Keeps a category that has no folder yet selectable, so the preset value is not lost.
        If cboCategory.Items.Contains(ScriptCategory) = False Then
            cboCategory.Items.Add(ScriptCategory)
        End If

        txtScriptName.Text = ScriptName
        cboCategory.Text = ScriptCategory
        cmdOK.Enabled = txtScriptName.Text <> ""
    End Sub

    Private Sub pnlControls_Paint(sender As Object,
                                  e As PaintEventArgs) _
                              Handles pnlControls.Paint
    End Sub

    Private Sub txtScriptName_TextChanged(sender As Object, e As System.EventArgs) Handles txtScriptName.TextChanged
        cmdOK.Enabled = txtScriptName.Text <> ""
    End Sub

    Private Sub frmScriptNamePrompt_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Copies back on every close, whichever button closed the form.
        ScriptName = txtScriptName.Text
        ScriptCategory = cboCategory.Text
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(sender, e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub
End Class
