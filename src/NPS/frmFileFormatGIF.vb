''' <summary>
''' Lets the user pick how GIF images are read and written, and whether they always load as multiple
''' frames, using settings held in NPSExtensionsConfig. On load, each stored name is matched
''' case-insensitively to a combo index, with defaults applied when nothing is stored. OK maps the
''' selected indexes back to fixed names, so the index order in both handlers must agree.
''' </summary>
Public Class frmFileFormatGIF
    Private Sub frmFileFormatGIF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '加载GIF格式当前设置
        'GIF读取器设置
        Dim vGIFLoader = NPSExtensionsConfig.GetString("FileFormat.GIF.Loader", "GifBitmapDecoder")
        ' ToLower lets a stored "GDIPlus" match the lowercase literal.
        If vGIFLoader.ToLower = "gdiplus" Then
            cboGIFLoader.SelectedIndex = 0
        ElseIf vGIFLoader.ToLower = "gifbitmapdecoder" Then
            cboGIFLoader.SelectedIndex = 1
        Else
            ' An unrecognised name leaves nothing selected, so cmdOK writes no loader value.
            cboGIFLoader.SelectedIndex = -1
        End If
        'GIF编码器设置
        Dim vGIFEncoder = NPSExtensionsConfig.GetString("FileFormat.GIF.Encoder", "KGySoft")
        If vGIFEncoder.ToLower = "gdiplus" Then
            cboGIFEncoder.SelectedIndex = 0
        ElseIf vGIFEncoder.ToLower = "gifbitmapencoder" Then
            cboGIFEncoder.SelectedIndex = 1
        ElseIf vGIFEncoder.ToLower = "kgysoft" Then
            cboGIFEncoder.SelectedIndex = 2
        Else
            cboGIFEncoder.SelectedIndex = -1
        End If
        '是否始终以多帧方式加载GIF
        chkAlwaysLoadFrames.Checked = NPSExtensionsConfig.GetBoolean("FileFormat.GIF.AlwaysLoadFrames", False)
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        If Me.cboGIFLoader.SelectedIndex = 0 Then
            NPSExtensionsConfig.WriteString("FileFormat.GIF", "Loader", "GDIPlus")
        ElseIf Me.cboGIFLoader.SelectedIndex = 1 Then
            NPSExtensionsConfig.WriteString("FileFormat.GIF", "Loader", "GifBitmapDecoder")
        End If
        ' Index 2 exists only for the encoder, matching the three encoder cases on load.
        If Me.cboGIFEncoder.SelectedIndex = 0 Then
            NPSExtensionsConfig.WriteString("FileFormat.GIF", "Encoder", "GDIPlus")
        ElseIf Me.cboGIFEncoder.SelectedIndex = 1 Then
            NPSExtensionsConfig.WriteString("FileFormat.GIF", "Encoder", "GifBitmapEncoder")
        ElseIf Me.cboGIFEncoder.SelectedIndex = 2 Then
            NPSExtensionsConfig.WriteString("FileFormat.GIF", "Encoder", "KGySoft")
        End If
        ' Unlike the combos, the checkbox state is written every time.
        NPSExtensionsConfig.WriteBoolean("FileFormat.GIF", "AlwaysLoadFrames", Me.chkAlwaysLoadFrames.Checked)
    End Sub
End Class
