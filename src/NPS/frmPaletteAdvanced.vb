''' <summary>
''' Converts a swatch palette file between the NPS palette format 2.0 ("[NPS Palette]" header,
''' "color=name" lines) and the legacy format ("color name" lines), keeping every swatch and
''' its name. Opened by "Convert..." in the palette manager (pagColorPalettes).
''' </summary>
Public Class frmPaletteAdvanced
    Inherits Form

    Private ReadOnly opt2 As New RadioButton With {.Text = "NPS Palette 2.0 (with properties)", .AutoSize = True, .Location = New Point(16, 40), .Checked = True}
    Private ReadOnly optLegacy As New RadioButton With {.Text = "Legacy palette (colors and names only)", .AutoSize = True, .Location = New Point(16, 64)}
    Private ReadOnly lblInfo As New Label With {.AutoSize = False, .Location = New Point(12, 10), .Size = New Size(330, 24)}
    ''' <summary>
    ''' The button's DialogResult is None so a click does not close the dialog by itself;
    ''' cmdOK_Click sets OK only after the conversion succeeds, so a failed conversion leaves the
    ''' dialog open.
    ''' </summary>
    Private ReadOnly cmdOK As New Button With {.Text = "Convert", .DialogResult = DialogResult.None, .Location = New Point(186, 100), .Size = New Size(75, 25)}
    Private ReadOnly cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(267, 100), .Size = New Size(75, 25)}
    Private FileName As String

    Public Sub New()
        Text = "Convert Palette"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(354, 136)
        Controls.AddRange(New Control() {lblInfo, opt2, optLegacy, cmdOK, cmdCancel})
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        AddHandler cmdOK.Click, AddressOf cmdOK_Click
    End Sub

    ''' <summary>Returns OK once FileName has been rewritten in the chosen format.</summary>
    Public Overloads Function ShowDialog(FileName As String, Optional Owner As IWin32Window = Nothing) As DialogResult
        ' The path is kept in a field because the Convert button reads it later, after the dialog
        ' is already showing.
        Me.FileName = FileName
        lblInfo.Text = "Convert """ & IO.Path.GetFileNameWithoutExtension(FileName) & """ to:"
        ' A file counts as version 2 if any line, trimmed and compared without regard to case, is
        ' "[nps palette]". A missing or unreadable file throws here, before the dialog appears.
        Dim isV2 As Boolean = IO.File.ReadAllLines(FileName).Any(Function(l) l.Trim.ToLower = "[nps palette]")
        ' The option for the format the file is not already in is selected first, so a version 2
        ' file defaults to legacy and a legacy file defaults to version 2.
        optLegacy.Checked = isV2
        opt2.Checked = Not isV2
        Return MyBase.ShowDialog(Owner)
    End Function

    Private Sub cmdOK_Click(sender As Object, e As EventArgs)
        Try
            ConvertPalette(FileName, opt2.Checked)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            ' The dialog stays open with its DialogResult still None, so the user can pick the
            ' other format or cancel.
            MsgBox("The palette could not be converted: " & ex.Message, MsgBoxStyle.Exclamation, Text)
        End Try
    End Sub

    ''' <summary>Rewrites FileName as a version 2 (ToVersion2) or a legacy palette.</summary>
    Public Shared Sub ConvertPalette(FileName As String, ToVersion2 As Boolean)
        ' All swatches are read before the writer is opened, because opening a StreamWriter with
        ' append False empties the file.
        Dim swatches = LoadNamedColorsFromFile(FileName)
        Using sw As New IO.StreamWriter(FileName, False)
            If ToVersion2 Then
                ' The header and its property lines are always written with these fixed values,
                ' whatever the source file held.
                sw.WriteLine("[NPS Palette]")
                sw.WriteLine("FileVersion=2.0")
                sw.WriteLine("Columns=6")
                sw.WriteLine("TileHeight=16")
                sw.WriteLine("Border=True")
                sw.WriteLine("Description=")
                sw.WriteLine()
                sw.WriteLine("[Colors]")
                For Each s In swatches
                    ' A swatch whose value equals its key is written as the key alone; otherwise
                    ' it is written as "key=value".
                    sw.WriteLine(s.Key & If(s.Value <> s.Key, "=" & s.Value, ""))
                Next
            Else
                For Each s In swatches
                    ' The legacy form always writes both parts separated by one space, even when
                    ' they are equal.
                    sw.WriteLine(s.Key & " " & s.Value)
                Next
            End If
        End Using
    End Sub
End Class
