''' <summary>
''' Lets the user choose how NPSD files are loaded, with the DotNetZip or 7zip loader, and set a
''' 7-Zip executable path. Both values are read from NPSExtensionsConfig when the form loads and
''' written back when OK is clicked. The panel holding the path appears only while the 7zip entry is
''' selected.
''' </summary>
Public Class frmFileFormatNPSD

    Private Sub frmFileFormatNPSD_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strLoader As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.Loader", "DotNetZip")
        Dim str7zPath As String = NPSExtensionsConfig.GetString("FileFormat.NPSD.7zPath", "")

        ' Matching ignores case, so a stored "7Zip" selects index 1; any other stored value leaves
        ' the combo selection as it was.
        If strLoader.ToLower = "dotnetzip" Then
            cboNPSDLoader.SelectedIndex = 0
        ElseIf strLoader.ToLower = "7zip" Then
            cboNPSDLoader.SelectedIndex = 1
        End If
        txt7z.Text = str7zPath
    End Sub

    Private Sub cboNPSDLoader_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNPSDLoader.SelectedIndexChanged
        ' Index 1 is the 7zip entry. Setting SelectedIndex in Load also raises this handler, so
        ' the panel's visibility matches the stored loader.
        If cboNPSDLoader.SelectedIndex = 1 Then
            pnl7z.Visible = True
        Else
            pnl7z.Visible = False
        End If
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Dim opd As New OpenFileDialog
        opd.CheckFileExists = True
        opd.CheckPathExists = True
        opd.ShowReadOnly = False
        opd.DefaultExt = "exe"
        opd.Filter = "7-Zip Command Line Executable (7z.exe)|7z.exe|All executables (*.exe)|*.exe|All files (*.*)|*.*"

        ' Cancelling the dialog leaves the current path in the text box.
        If Not opd.ShowDialog() = DialogResult.OK Then
            Exit Sub
        End If

        txt7z.Text = opd.FileName
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If cboNPSDLoader.SelectedIndex = 0 Then
            NPSExtensionsConfig.WriteString("FileFormat.NPSD", "Loader", "DotNetZip")
        ElseIf cboNPSDLoader.SelectedIndex = 1 Then
            NPSExtensionsConfig.WriteString("FileFormat.NPSD", "Loader", "7zip")
        End If
        ' The path is saved even when DotNetZip is chosen, so a path entered earlier is kept when
        ' the user switches loaders.
        NPSExtensionsConfig.WriteString("FileFormat.NPSD", "7zPath", txt7z.Text)
    End Sub

End Class
