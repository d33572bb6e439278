Public Class frmGeneratePalette

    ''' <summary>
    ''' Holds a list of fixed elements allowed within the palette
    ''' </summary>
    Public Palette As List(Of Color)

    ''' <summary>
    ''' Specifies that the dialog should only generate the palette, not save it to file
    ''' </summary>
    Public GenerateOnly As Boolean

    ''' <summary>
    ''' Specifies that semitransparent colors are allowed within the palette
    ''' </summary>
    Public AllowSemitransparentColors As Boolean

    ''' <summary>
    ''' Holds a set of additional palettes to offer as fixed choices within the palette generator
    ''' </summary>
    Public AdditionalPalettes As Dictionary(Of String, List(Of Color))
    ''' <summary>
    ''' Values are either List(Of Color) or NPSColorPalette, and the handler branches on which type
    ''' it finds.
    ''' </summary>
    Private PredefinedPalettes As Dictionary(Of String, Object)  'Holds a combined dictionary of both default palettes and those added via AdditionalPalettes

    ''' <summary>
    ''' Specifies the mode used to make the first Palette (generate via method, fixed palette, or custom entered)
    ''' </summary>
    Private Enum PaletteMode
        [Generate]
        [Fixed]
        [Manual]
    End Enum

    ''' <summary>
    ''' Initializes the form
    ''' </summary>
    Private Sub frmGeneratePalette_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Perform one-time initialization
        mdlStartup.HybridInstancingInitializeForm(Me, False)

        'Set skin colors
        Me.SetSkinColors()
        mdlUI.SetSkinnedButtonsRecursive(Me)

        'Set the client width to match the controls panel width
        Me.ClientSize = New Drawing.Size(Me.pnlControls.Width, Me.ClientSize.Height)

        'Set default palette selections
        Me.cboGenerateMethod.SelectedIndex = 0
        ' Setting the index fires cboFixedPalette_SelectedIndexChanged, so Palette already holds
        ' Halftone before any saved choice is applied.
        Me.cboFixedPalette.SelectedIndex = 0
        Me.EnableControls(PaletteMode.Generate)

        'Load fixed palettes
        Me.LoadFixedPalettes()

        'Load any saved settings from a previous run of the program
        Me.cboGenerateMethod.SelectedIndex = mdlSettings.NPSSettings.ReadSetting(Of Integer)("PaletteGenerator.GenerateMethod", 0)
        Dim fixedPalette As Integer = mdlSettings.NPSSettings.ReadSetting(Of Integer)("PaletteGenerator.FixedPalette", 0)
        ' Indices 0 to 6 are the seven built-in palettes. Later entries come from
        ' AdditionalPalettes and swatches, which can differ between runs, so a saved index there
        ' could point at another palette or none; negative values, saved after an import, fall
        ' back to Halftone.
        If fixedPalette < 7 AndAlso fixedPalette >= 0 Then 'dont select a dynamically added palette
            Me.cboFixedPalette.SelectedIndex = fixedPalette
        Else
            Me.cboFixedPalette.SelectedIndex = 0
        End If
        Me.chkAllowTransparency.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("PaletteGenerator.AllowTransparency", False)
        Me.chkEditAfterCreating.Checked = mdlSettings.NPSSettings.ReadSetting(Of Boolean)("PaletteGenerator.EditAfterCreating", False)
        Try
            Dim modeValue As Integer = mdlSettings.NPSSettings.ReadSetting(Of Integer)("PaletteGenerator.Mode", 0)
            ' These three positions must match the argument order of BoolsToInt in FormClosed:
            ' Generate, Fixed, Manual.
            Dim b0 As Boolean = Me.optGenerate.Checked,
                b1 As Boolean = Me.optFixed.Checked,
                b2 As Boolean = Me.optManual.Checked,
                b3 As Boolean = False, b4 As Boolean = False, b5 As Boolean = False, b6 As Boolean = False,
                b7 As Boolean = False, b8 As Boolean = False, b9 As Boolean = False

            mdlMath.IntToBools(modeValue, b0, b1, b2, b3, b4, b5, b6, b7, b8, b9)

            ' Setting a radio button clears its siblings. If all three values are False, none
            ' stays checked and the controls keep the Generate state set during load.
            Me.optManual.Checked = b2
            Me.optFixed.Checked = b1
            Me.optGenerate.Checked = b0
        Catch ex As Exception
            ' Unreadable saved mode falls back to Generate.
            Me.optGenerate.Checked = True
        End Try

    End Sub

    ''' <summary>
    ''' Settings are saved on every close, Cancel included.
    ''' </summary>
    Private Sub frmGeneratePalette_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        mdlSettings.NPSSettings.WriteSetting(Of Integer)("PaletteGenerator.GenerateMethod", Me.cboGenerateMethod.SelectedIndex)
        mdlSettings.NPSSettings.WriteSetting(Of Integer)("PaletteGenerator.FixedPalette", Me.cboFixedPalette.SelectedIndex)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("PaletteGenerator.AllowTransparency", Me.chkAllowTransparency.Checked)
        mdlSettings.NPSSettings.WriteSetting(Of Boolean)("PaletteGenerator.EditAfterCreating", Me.chkEditAfterCreating.Checked)
        ' The argument order must match the b0, b1, b2 order read back in the Load handler.
        mdlSettings.NPSSettings.WriteSetting(Of Integer)("PaletteGenerator.Mode",
                                                         mdlMath.BoolsToInt(Me.optGenerate.Checked, Me.optFixed.Checked, Me.optManual.Checked))
    End Sub

    Sub SetSkinColors()
        Me.pnlControls.BackColor = mdlSkin.SkinColorTable.DialogControls
        Me.PanelBottomBorder.BackColor = mdlSkin.SkinColorTable.PanelBorder
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
        mdlSkin.DrawPanelGradient(CType(sender, Panel), e.Graphics, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
    End Sub

    Private Sub optGenerate_CheckedChanged(sender As Object, e As EventArgs) Handles optGenerate.CheckedChanged
        If optGenerate.Checked Then EnableControls(PaletteMode.Generate)
    End Sub

    Private Sub optFixed_CheckedChanged(sender As Object, e As EventArgs) Handles optFixed.CheckedChanged
        If optFixed.Checked Then EnableControls(PaletteMode.Fixed)
    End Sub
    Private Sub optManual_CheckedChanged(sender As Object, e As EventArgs) Handles optManual.CheckedChanged
        If optManual.Checked Then EnableControls(PaletteMode.Manual)
    End Sub

    ''' <summary>
    ''' Enables or disables the controls in the main parts of the dialog
    ''' </summary>
    Private Sub EnableControls(Mode As PaletteMode)

        'Disable all
        Me.lblGenerateMethod.Enabled = False
        Me.cboGenerateMethod.Enabled = False
        Me.lblNumColors.Enabled = False
        Me.txtNumColors.Enabled = False
        Me.chkAllowTransparency.Enabled = False
        Me.lblFixedPalette.Enabled = False
        Me.cboFixedPalette.Enabled = False
        Me.cmdImport.Enabled = False
        Me.chkEditAfterCreating.Enabled = False

        Select Case Mode
            Case PaletteMode.Generate
                Me.lblGenerateMethod.Enabled = True
                Me.cboGenerateMethod.Enabled = True
                Me.lblNumColors.Enabled = True
                Me.txtNumColors.Enabled = True
                Me.chkAllowTransparency.Enabled = True
                Me.chkEditAfterCreating.Enabled = True

                ' Re-run the method rule so the color count stays disabled for the uniform
                ' methods.
                cboGenerateMethod_SelectedIndexChanged(Me.cboGenerateMethod, New EventArgs())

            Case PaletteMode.Fixed
                Me.lblFixedPalette.Enabled = True
                Me.cboFixedPalette.Enabled = True
                ' Rebuilds Palette and the preview for the current selection. The handler ignores
                ' its arguments, so passing Nothing is fine.
                cboFixedPalette_SelectedIndexChanged(Nothing, Nothing)
                Me.chkEditAfterCreating.Enabled = True
                Me.cmdImport.Enabled = True

            ' Manual mode leaves every option disabled, including editing after creating.
            Case PaletteMode.Manual
                Me.chkEditAfterCreating.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Loads a listing of available pre-defined palettes
    ''' </summary>
    Private Sub LoadFixedPalettes()
        'Add standard palettes
        Me.cboFixedPalette.Items.Clear()
        Me.cboFixedPalette.Items.Add("Halftone (256 colors)")
        Me.cboFixedPalette.Items.Add("VGA (16 colors)")
        Me.cboFixedPalette.Items.Add("Windows system (20 colors)")
        Me.cboFixedPalette.Items.Add("Macintosh system (16 colors)")
        Me.cboFixedPalette.Items.Add("Web Safe (216 colors + transparent)")
        Me.cboFixedPalette.Items.Add("Grayscale (256 shades)")
        Me.cboFixedPalette.Items.Add("Monochrome")

        'Add any additional palettes
        Try
            ' A key that is already present, such as an additional palette named like a swatch
            ' entry, is skipped so the remaining dynamic palettes are still listed.
            PredefinedPalettes = New Dictionary(Of String, Object)()
            If Me.AdditionalPalettes IsNot Nothing Then
                For Each item As KeyValuePair(Of String, List(Of Color)) In Me.AdditionalPalettes
                    If Not PredefinedPalettes.ContainsKey(item.Key) Then PredefinedPalettes.Add(item.Key, item.Value)
                Next
            End If

            For Each item As mdlColorPalettes.NPSColorPalette In mdlColorPalettes.NPSPalettes
                ' Keys double as combo text, and the selection is looked up by its displayed text.
                Dim Key As String = "Swatch: " & item.Name
                If Not PredefinedPalettes.ContainsKey(Key) Then PredefinedPalettes.Add(Key, item)
            Next

            For Each item As KeyValuePair(Of String, Object) In PredefinedPalettes
                cboFixedPalette.Items.Add(item.Key)
            Next

        Catch ex As Exception
            If Debugger.IsAttached Then Debugger.Break()
        End Try

    End Sub


    ''' <summary>
    ''' Generates a specified fixed palette via the built-in list
    ''' of available fixed palettes
    ''' </summary>
    Private Sub cboFixedPalette_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFixedPalette.SelectedIndexChanged
        If cboFixedPalette.SelectedIndex >= 0 Then
            ' Indices below 7 are cast to NPSFixedPalette, so the built-in items must stay in that
            ' enum's order.
            If cboFixedPalette.SelectedIndex >= 7 Then
                'Added via AdditionalPalettes
                Dim pal As Object = PredefinedPalettes(cboFixedPalette.Text)
                ' A Nothing entry leaves the previous Palette in place.
                If pal Is Nothing Then
                    Debugger.Break()
                ElseIf TypeOf pal Is List(Of Color) Then
                    Palette = CType(pal, List(Of Color))
                ElseIf TypeOf pal Is mdlColorPalettes.NPSColorPalette Then
                    ' Swatch palettes are read from file again on each selection.
                    Palette = mdlPaletteLoader.LoadResolvedColorsFromFile(mdlAppCore.GetUserFilePath("Colors", CType(pal, mdlColorPalettes.NPSColorPalette).FileName, True, False, False))
                End If
            Else
                'Standard built-in palettes
                GenerateFixedPalette(CType(cboFixedPalette.SelectedIndex, NPSFixedPalette))
            End If
            GeneratePalettePreview()
        End If
    End Sub

    ''' <summary>
    ''' Given the built-in palette index, generates it in the palette object
    ''' </summary>
    Private Sub GenerateFixedPalette(index As NPSFixedPalette)
        ' An index no case handles leaves Palette empty, and the preview stays blank.
        Palette = New List(Of Color)

        Select Case index
            Case NPSFixedPalette.Halftone
                Palette = PaletteUtils.GenerateFixedPaletteHalftone()
            Case NPSFixedPalette.VGA
                Palette = PaletteUtils.GenerateFixedPaletteVGA()
            Case NPSFixedPalette.WinSystem
                Palette = PaletteUtils.GenerateFixedPaletteWinSystem()
            Case NPSFixedPalette.MacSystem
                Palette = PaletteUtils.GenerateFixedPaletteMacSystem()
            Case NPSFixedPalette.WebSafe
                Palette = PaletteUtils.GenerateFixedPaletteWebSafe()
            Case NPSFixedPalette.Grayscale
                Palette = PaletteUtils.GenerateFixedPaletteGrayscale()
            Case NPSFixedPalette.Monochrome
                Palette = PaletteUtils.GenerateFixedPaletteMonochrome()
        End Select
    End Sub

    ''' <summary>
    ''' Generates a visual preview for a fixed palette
    ''' </summary>
    Private Sub GeneratePalettePreview()
        ' Only Fixed mode shows a preview, so it is skipped while Palette is built in the other
        ' modes.
        If Me.optFixed.Checked Then
            ' Create bitmap
            Dim img As New Bitmap(Me.picPalettePreview.ClientSize.Width, Me.picPalettePreview.ClientSize.Height)
            Using g As Graphics = Graphics.FromImage(img)
                ' The transparent fill shows through wherever the divided widths do not cover the
                ' strip.
                g.Clear(Color.Transparent)

                ' If bitmap created okay
                If Palette.Count > 0 Then
                    ' Divide bitmap into parts
                    Dim w As Integer = img.Width \ Palette.Count
                    ' Integer division: on a 256-pixel strip, 16 colors get 16 px each and 20
                    ' colors get 12 px each, leaving 16 px clear. Past 256 colors the width is
                    ' forced to 1, so the extra colors fall off the right edge.
                    If w = 0 Then w = 1

                    ' Fill parts with colors
                    For i As Integer = 0 To Palette.Count - 1
                        Dim c As Color = Palette(i)
                        Using br As New SolidBrush(c)
                            g.FillRectangle(br, New Rectangle(i * w, 0, w, img.Height))
                        End Using
                    Next
                End If

                ' Put bitmap on screen
                Dim oldImg As Image = Me.picPalettePreview.Image
                Me.picPalettePreview.Image = img
                If oldImg IsNot Nothing Then oldImg.Dispose()
                Me.picPalettePreview.Refresh()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Sets how many colors can be used when generating palettes that
    ''' support a fixed number of colors
    ''' </summary>
    Private Sub cboGenerateMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboGenerateMethod.SelectedIndexChanged
        ' Cases follow the design-time item order of cboGenerateMethod. A new item without a case
        ' throws below.
        Select Case cboGenerateMethod.SelectedIndex
            Case 0 'median-cut
                Me.lblNumColors.Enabled = True
                Me.txtNumColors.Enabled = True
            Case 1, 2, 3 'uniform
                Me.lblNumColors.Enabled = False
                Me.txtNumColors.Enabled = False
            Case 4 'most common
                Me.lblNumColors.Enabled = True
                Me.txtNumColors.Enabled = True
            Case 5 'first x
                Me.lblNumColors.Enabled = True
                Me.txtNumColors.Enabled = True
            Case -1
                'do nothing
            Case Else
                Throw New ArgumentException("Palette generate mode not implemented: " & CStr(cboGenerateMethod.SelectedIndex))
        End Select
    End Sub

    ''' <summary>
    ''' Imports a palette from file
    ''' </summary>
    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Try
            Dim pal As List(Of Color) = mdlLayerHelpers.PromptImportPalette()
            If pal IsNot Nothing Then
                ' No list entry describes the imported palette. The handler ignores -1, so it does
                ' not overwrite Palette, and the saved -1 falls back to Halftone on the next load.
                Me.cboFixedPalette.SelectedIndex = -1
                ' Only the first 256 imported colors are kept.
                Palette = pal.Take(256).ToList()
                GeneratePalettePreview()
            End If
        Catch ex As Exception
            mdlAppCore.ShowError("cmdImport_Click", ex, "", "", False, False)
        End Try
    End Sub
End Class
