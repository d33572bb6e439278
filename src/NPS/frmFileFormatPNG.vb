''' <summary>
''' Shows two PNG options from NPSExtensionsConfig: loading an alpha palette, which defaults to on,
''' and saving gama, which defaults to off.
''' </summary>
Public Class frmFileFormatPNG

    Private Sub frmFileFormatPNG_Load(sender As Object, e As EventArgs) Handles Me.Load
        chkLoadAlphaPalette.Checked = NPSExtensionsConfig.GetBoolean("FileFormat.PNG.LoadAlphaPalette", True)
        chkSaveGama.Checked = NPSExtensionsConfig.GetBoolean("FileFormat.PNG.SaveGama", False)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Both checkbox states are written on OK, whether or not they changed.
        NPSExtensionsConfig.WriteBoolean("FileFormat.PNG", "LoadAlphaPalette", chkLoadAlphaPalette.Checked)
        NPSExtensionsConfig.WriteBoolean("FileFormat.PNG", "SaveGama", chkSaveGama.Checked)
    End Sub
End Class
