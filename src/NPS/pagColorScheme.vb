' Lists each subfolder of the skins directory as a color scheme, lists each scheme's .ini files as
' its variants, and previews the chosen pair on sample tool strips and a gradient panel.
' LoadSettings fills the scheme list and restores saved values; assigning the scheme text selects
' the matching item, which fires the scheme handler, which rebuilds the variants, restores or
' picks one, and calls PreviewColorScheme. Every change is added to SettingsQueue rather than
' written to NPSSettings. PreviewColorScheme stores the loaded colors in PreviewSkinColorTable,
' which the gradient panel's Paint handler reads.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Public Class pagColorScheme
    Implements IConfigurationEditor

    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

    ''' <summary>
    ''' Multiplied by every ScaleControl factor, so two scalings by 1.5 leave 2.25; the Load handler
    ''' multiplies design pixel sizes by it.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    ''' <summary>
    ''' Nothing until PreviewColorScheme first runs; the Paint handler reads it under On Error
    ''' Resume Next.
    ''' </summary>
    Private PreviewSkinColorTable As NPSProfessionalColorTableEx

    Protected Overrides Sub ScaleControl(ByVal factor As System.Drawing.SizeF, ByVal specified As System.Windows.Forms.BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings
        ' Each subfolder name under this directory becomes one entry in the scheme list.
        Dim BaseDirectory As New System.IO.DirectoryInfo(NPSDir("Skins", False, False))

        DebMsg("Skin directory is " & BaseDirectory.FullName, NPSDebugMessageType.PlainText)

        ' Only logs and carries on; GetDirectories then throws and the empty Catch leaves the
        ' scheme list empty.
        If BaseDirectory.Exists = False Then
            DebMsg("error: Cannot access the specified skins directory.", NPSDebugMessageType.Error)
        End If

        Dim SkinDirCt As Integer = 0

        cboColorScheme.Items.Clear()

        Try
            For Each tdir As System.IO.DirectoryInfo In BaseDirectory.GetDirectories
                SkinDirCt += 1

                Dim SchemeStr As String = tdir.Name

                cboColorScheme.Items.Add(SchemeStr)
            Next
        Catch
        End Try

        Try
            ' Set before the variant text because selecting the scheme fires its handler, which
            ' clears and refills cboSchemeVariant.
            cboColorScheme.Text = NPSSettings.ReadSettingString("Interface", "ColorScheme", "")
            cboSchemeVariant.Text = NPSSettings.ReadSettingString("Interface", "SchemeVariant", "")
        Catch
        End Try

        chkInterfaceEnableGradient.Checked = NPSSettings.ReadSettingBool("Interface", "PanelGradient", True)
        chkSystemMenu.Checked = NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True)
    End Sub

    Private Sub cboColorScheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboColorScheme.SelectedIndexChanged
        ' Queued even when the text equals the stored value, as happens during LoadSettings.
        SettingsQueue.Add("Interface", "ColorScheme", cboColorScheme.Text, "NPS")
        cboSchemeVariant.Items.Clear()

        ' The single blank entry gives a count of one, so the variant box is disabled further
        ' down.
        If cboColorScheme.Text = "(System)" Or cboColorScheme.Text = "(Professional)" Then
            'For these two schemes there's no need for a variant.
            cboSchemeVariant.Items.Add(" ")
            SettingsQueue.Add("Interface", "SchemeVariant", "", "NPS")
        End If

        Try
            ' The scheme name is appended with no separator, so this assumes the NPSDir result
            ' ends in one; if the folder is not found, the Catch leaves the variant list as it is.
            Dim SchemeContents As New System.IO.DirectoryInfo(NPSDir("Skins", False, False) & cboColorScheme.Text)

            Dim fil As System.IO.FileInfo
            Dim VariantCt As Integer = 0

            For Each fil In SchemeContents.GetFiles
                If LCase(fil.Extension) = ".ini" Then
                    VariantCt += 1
                    ' For "Fire.dark.ini" the four-character extension is cut to give "Fire.dark",
                    ' and the pattern below then leaves "Fire".
                    Dim VariantStr As String = Strings.Left(fil.Name, Len(fil.Name) - Len(fil.Extension))
                    ' "Fire.light.ini" and "Fire.dark.ini" are the light and dark modes of one variant "Fire" (SkinUtils).
                    VariantStr = System.Text.RegularExpressions.Regex.Replace(VariantStr, "\.(light|dark)$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    ' The Contains check keeps the light and dark files of one variant as a single
                    ' entry.
                    If Not cboSchemeVariant.Items.Contains(VariantStr) Then cboSchemeVariant.Items.Add(VariantStr)
                End If
            Next
        Catch
        End Try

        ' The saved variant is restored only when the shown scheme is the saved scheme; any other
        ' scheme starts at its first variant.
        If NPSSettings.ReadSettingString("Interface", "ColorScheme", "") = cboColorScheme.Text Then
            Dim VariantSetting As String = NPSSettings.ReadSettingString("Interface", "SchemeVariant", "")

            If VariantSetting <> "" Then
                cboSchemeVariant.SelectedItem = VariantSetting
                ' Called directly so the preview and queue run even if assigning SelectedItem
                ' raises no event; when the selection did change, the preview runs twice.
                cboSchemeVariant_SelectedIndexChanged(sender, e)
            Else
                If cboSchemeVariant.Items.Count > 0 Then cboSchemeVariant.SelectedIndex = 0
            End If
        Else
            If cboSchemeVariant.Items.Count > 0 Then cboSchemeVariant.SelectedIndex = 0
        End If

        ' With zero or one entries there is nothing to choose.
        If cboSchemeVariant.Items.Count <= 1 Then
            cboSchemeVariant.Enabled = False
        Else
            cboSchemeVariant.Enabled = True
        End If

        ' Runs even when no variant is selected; PreviewColorScheme then falls back when no file
        ' is found.
        PreviewColorScheme()
    End Sub

    Private Sub cboSchemeVariant_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSchemeVariant.EnabledChanged
        lblSchemeVariant.Enabled = cboSchemeVariant.Enabled
    End Sub

    Private Sub cboSchemeVariant_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSchemeVariant.SelectedIndexChanged
        PreviewColorScheme()
        ' The preview is drawn before the choice is queued.
        SettingsQueue.Add("Interface", "SchemeVariant", cboSchemeVariant.Text, "NPS")
    End Sub

    Private Sub PreviewColorScheme()
        Dim SchemeVariant As String = cboSchemeVariant.Text
        Dim ColorScheme As String = cboColorScheme.Text


        ' The file is found as the running skin finds it: "Fire" may be "Fire.light.ini" or "Fire.dark.ini".
        Dim ColorSchemePath As String = SkinUtils.GetSkinFilePath(ColorScheme, SchemeVariant, NPSSettings.ReadSetting("Interface.SchemeMode", NPSDarkMode.Auto))

        ' If the file is missing, SchemeIni stays Nothing and the preview uses SkinColorTable
        ' instead.
        Dim SchemeIni As INIFile = Nothing

        If System.IO.File.Exists(ColorSchemePath) Then
            SchemeIni = New INIFile(ColorSchemePath, True)
        Else
            ColorScheme = ""
        End If

        Dim FlatButtons As Boolean = False
        If SchemeIni IsNot Nothing Then
            ' The default is CStr(False), i.e. "False", which CBool turns back into False.
            FlatButtons = CBool(SchemeIni.GetString("Options", "FlatButtons", CStr(False)))
        End If

        ' The third argument is True here; LoadSkinFromFile's result is only used for the preview.
        PreviewSkinColorTable = If(SchemeIni Is Nothing, SkinColorTable, LoadSkinFromFile(SchemeIni, ColorScheme, True))

        Dim SampleRenderer As New ToolStripProfessionalRenderer(New NPSProfessionalColorTable(PreviewSkinColorTable))
        ' Only SampleMinistrip gets the borderless table; the other strips share SampleRenderer.
        Dim borderlessRender As New ToolStripProfessionalRenderer(New NPSProfessionalColorTableBorderless(PreviewSkinColorTable))

        SampleToolStripContainer.TopToolStripPanel.RenderMode = ToolStripRenderMode.Professional
        SampleToolStrip.RenderMode = ToolStripRenderMode.Professional
        SampleMenuStrip.RenderMode = ToolStripRenderMode.Professional
        SampleStatusStrip.RenderMode = ToolStripRenderMode.Professional
        SampleMinistrip.RenderMode = ToolStripRenderMode.Professional

        SampleToolStripContainer.TopToolStripPanel.Renderer = SampleRenderer
        SampleToolStrip.Renderer = SampleRenderer
        SampleMenuStrip.Renderer = SampleRenderer
        SampleStatusStrip.Renderer = SampleRenderer
        SampleMinistrip.Renderer = borderlessRender

        SampleToolStripContainer.ContentPanel.BackColor = PreviewSkinColorTable.ApplicationWorkspace

        SetControlSkinColors(SampleWindowPanel, PreviewSkinColorTable, True, FlatButtons)

        ' When checked, the menu strip takes the system title-bar color and a text color chosen by
        ' GetReadableTextColor to read on it.
        If chkSystemMenu.Checked Then
            SampleMenuStrip.BackColor = GetSystemMatchTitleBarColor(False)
            SampleMenuStrip.ForeColor = GetReadableTextColor(GetSystemMatchTitleBarColor(False), -1)
            SampleMenuStrip.GripStyle = ToolStripGripStyle.Hidden
        Else
            ' Nothing becomes Color.Empty, so the menu strip's colors are no longer set on the
            ' strip itself.
            SampleMenuStrip.BackColor = Nothing
            SampleMenuStrip.ForeColor = Nothing
            SampleMenuStrip.GripStyle = ToolStripGripStyle.Visible
        End If

        ' Forces an immediate repaint so the new table shows at once.
        SampleWindowPanel.Refresh()
    End Sub

    Private Sub SampleGradientPanel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SampleGradientPanel.Paint
        Dim gp As Panel = CType(sender, Panel)
        On Error Resume Next
        Dim BeginColor As Color = PreviewSkinColorTable.PanelGradientBegin
        Dim MiddleColor As Color = PreviewSkinColorTable.PanelGradientMiddle
        Dim EndColor As Color = PreviewSkinColorTable.PanelGradientEnd

        ' Unchecked gives a solid fill of the middle color.
        If chkInterfaceEnableGradient.Checked = False Then
            BeginColor = MiddleColor
            EndColor = MiddleColor
        End If

        ' The panel is filled as two halves: Begin to Middle on top, Middle to End below.
        Dim gBrushA As New LinearGradientBrush(New RectangleF(0, 0, gp.Width, gp.Height / 2),
                BeginColor,
                MiddleColor,
                LinearGradientMode.Vertical)

        ' For a height of 100 this brush covers 49 to 100 while the fill covers 50 to 100, so
        ' every filled row lies inside the brush's range.
        Dim gBrushB As New LinearGradientBrush(New RectangleF(0, gp.Height / 2 - 1, gp.Width, gp.Height / 2 + 1),
        MiddleColor,
        EndColor,
        LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(gBrushA, New RectangleF(0, 0, gp.Width, gp.Height / 2))
        e.Graphics.FillRectangle(gBrushB, New RectangleF(0, gp.Height / 2, gp.Width, gp.Height / 2))
        gBrushA.Dispose()
        gBrushB.Dispose()

        ' Only the left and top edges get a border line.
        Dim borderPen As New Pen(PreviewSkinColorTable.ToolStripBorder)
        e.Graphics.DrawLine(borderPen, 0, 0, 0, SampleGradientPanel.Height)
        e.Graphics.DrawLine(borderPen, 0, 0, SampleGradientPanel.Width, 0)
        borderPen.Dispose()
    End Sub

    Private Sub chkInterfaceEnableGradient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInterfaceEnableGradient.CheckedChanged
        ' CStr of a Boolean gives "True" or "False", the same form that ReadSettingBool reads
        ' back.
        SettingsQueue.Add("Interface", "PanelGradient", CStr(chkInterfaceEnableGradient.Checked), "NPS")

        PreviewColorScheme()
    End Sub

    Private Sub pagColorScheme_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sized from the background image in scaled pixels, e.g. a 400-pixel-wide image at 1.25
        ' becomes 500 and is stretched to fit.
        SampleWindowPanel.Width = CInt(SampleWindowPanel.BackgroundImage.Width * FormScaleFactor.Width)
        SampleWindowPanel.Height = CInt(SampleWindowPanel.BackgroundImage.Height * FormScaleFactor.Height)
        SampleWindowPanel.BackgroundImageLayout = ImageLayout.Stretch

        ' Design offsets and sizes of 18, 47, 417 and 203 pixels are multiplied by the accumulated
        ' scale to match the stretched image.
        SampleToolStripContainer.Left = CInt(18 * FormScaleFactor.Width)
        SampleToolStripContainer.Top = CInt(47 * FormScaleFactor.Height)
        SampleToolStripContainer.Width = CInt(417 * FormScaleFactor.Width)
        SampleToolStripContainer.Height = CInt(203 * FormScaleFactor.Height)

        SetToolstripButtonSize(SampleToolStrip, New Size(CInt(23 * FormScaleFactor.Width), CInt(22 * FormScaleFactor.Height)))
        SampleToolStrip.ImageScalingSize = New Size(CInt(16 * FormScaleFactor.Width), CInt(16 * FormScaleFactor.Height))

        SetToolstripFlow(SampleMinistrip, 3, 32, 20, FormScaleFactor.Width, FormScaleFactor.Height, TriState.UseDefault, TriState.False, False, False)
        ' Places the tool strip one pixel below the menu strip after the scaling above.
        SampleToolStrip.Top = SampleMenuStrip.Top + SampleMenuStrip.Height + 1
    End Sub

    Private Sub chkSystemMenu_CheckedChanged(sender As Object, e As EventArgs) Handles chkSystemMenu.CheckedChanged
        SettingsQueue.Add("Interface", "SystemColorMenu", CStr(chkSystemMenu.Checked), "NPS")

        PreviewColorScheme()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling on the first tick makes the timer fire once per time it is enabled.
        Timer1.Enabled = False
    End Sub

End Class
