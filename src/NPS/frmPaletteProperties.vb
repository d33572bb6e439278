''' <summary>
''' Modal dialog for creating or editing a swatch palette's properties. ShowDialog loads the
''' controls from the passed NPSPaletteInfo, or from defaults for a new palette, and shows the form.
''' It then copies the control values back into the shared pinf field and returns it along with the
''' dialog result. cmdOK_Click checks the name and, for new palettes only, checks for an existing
''' .npl file before closing with OK. Tile height is shown as the stored value plus 2 and has 2
''' taken away again on return.
''' </summary>
Public Class frmPaletteProperties
    Dim pinf As NPSPaletteInfo
    ''' <summary>
    ''' Set by ShowDialog before the form is shown, and read by cmdOK_Click to decide whether to
    ''' look for a file with the same name.
    ''' </summary>
    Dim NewPalette As Boolean
    Public Function ShowDialog(ByVal CurPalette As NPSPaletteInfo, ByVal owner As IWin32Window, Optional ByVal NewPalette As Boolean = False) As NPSPaletteInfo
        Me.NewPalette = NewPalette
        If NewPalette Then
            Me.Text = "New Swatch Palette"
            txtPaletteName.Text = "Untitled"
            txtPaletteName.SelectAll()
            chkBorder.Checked = True
            ' A zero value is replaced on the caller's CurPalette itself, so a blank palette gets
            ' 6 columns and a tile height of 14, which shows as 16.
            If CurPalette.ItemsPerRow = 0 Then CurPalette.ItemsPerRow = 6
            txtColumns.Value = CurPalette.ItemsPerRow
            If CurPalette.TileHeight = 0 Then CurPalette.TileHeight = 14
            txtTileHeight.Value = CurPalette.TileHeight + 2
            opt2.Checked = True
            txtDescription.Text = ""
        Else
            Me.Text = CurPalette.Name & " Properties"
            txtPaletteName.Text = CurPalette.Name
            chkBorder.Checked = CurPalette.UseBorder
            txtColumns.Value = CurPalette.ItemsPerRow
            txtTileHeight.Value = CurPalette.TileHeight + 2
            ' opt1 is checked first so that one option stays selected when the next line assigns
            ' False to opt2.
            opt1.Checked = True
            opt2.Checked = UpUntil(CurPalette.Version, ".", 0) = "2"
            txtDescription.Text = CurPalette.Description
        End If

        ' The values below are copied back whatever the result, so callers must check DialogResult
        ' to tell OK from cancel.
        pinf.DialogResult = MyBase.ShowDialog(owner)

        pinf.Name = txtPaletteName.Text
        ' The version becomes either "2" or an empty string.
        pinf.Version = IIf(opt2.Checked, "2", "")
        pinf.UseBorder = chkBorder.Checked
        pinf.ItemsPerRow = txtColumns.Value
        pinf.TileHeight = txtTileHeight.Value - 2
        pinf.Description = txtDescription.Text

        Return pinf
    End Function

    Private Sub frmPaletteProperties_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        HybridInstancingNotifyClose(Me)
    End Sub

    Private Sub frmPaletteProperties_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, False)
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
    End Sub

    Private Sub opt2_CheckedChanged(sender As Object, e As EventArgs) Handles opt2.CheckedChanged
        On Error Resume Next
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim fail As Boolean

        If Trim(txtPaletteName.Text) = "" Then fail = True
        If InStr(txtPaletteName.Text, "\", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, "/", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, "*", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, ":", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, "?", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, """", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, "<", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, ">", CompareMethod.Text) Then fail = True
        If InStr(txtPaletteName.Text, "|", CompareMethod.Text) Then fail = True
        If fail Then
            MsgBoxEx("", "Please type a valid name for the new palette.", "Make sure your palette's name does not contain illegal characters such as \ / * : ? "" < > |", Text, Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            txtPaletteName.SelectAll()
            txtPaletteName.Focus()
            Exit Sub
        ElseIf NewPalette Then
            ' Any answer other than Yes (Overwrite) returns the user to the selected name without
            ' closing the dialog.
            If My.Computer.FileSystem.FileExists(NPSDir("Colors", False, False) & txtPaletteName.Text & ".npl") Then
                If MsgBoxEx("", "A palette with the specified name already exists.", "If you choose to continue using this palette name, the existing palette will be overwritten. This cannot be undone.", Text, Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "Overwrite", "Rename", "", "", "", "", "", "", Nothing) <> DialogResult.Yes Then
                    txtPaletteName.SelectAll()
                    txtPaletteName.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' The result is set to OK before Close, so the modal ShowDialog returns OK rather than the
        ' result Close would otherwise give.
        MyBase.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub txtColumns_ValueChanged(sender As Object, e As EventArgs) Handles txtColumns.ValueChanged
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(sender, e.Graphics, Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub chkBorder_CheckedChanged(sender As Object, e As EventArgs) Handles chkBorder.CheckedChanged
        ' This updates pinf right away, but ShowDialog writes UseBorder again from the checkbox
        ' after the dialog closes.
        pinf.UseBorder = chkBorder.Checked
    End Sub
End Class
