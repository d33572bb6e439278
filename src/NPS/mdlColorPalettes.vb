Imports System.IO

''' <summary>
''' Builds the palette menu from palette files and keeps one item checked, which is "(None)" by
''' default.
''' </summary>
Module mdlColorPalettes
    Public ColorPalettesMenu As New ToolStripMenuItem

    Public Structure NPSColorPalette
        Public Name As String
        Public FileName As String
        Public Type As NPSColorPaletteType
    End Structure

    Public Enum NPSColorPaletteType
        LegacySwatch 'SWATCH files prior to NPS4; must be converted to a standard Swatch
        Swatch 'Standard format color palette, used by many color pickers, image editors, etc.
        MSPaint 'MS Paint colors (.ACT) (named MSPaint to avoid confusion with Paint.Net (PDN))
    End Enum

    Public NPSPalettes As New List(Of NPSColorPalette)

    Public Sub LoadColorPalettes()
        '"Reload" the Color Palettes menu
        ColorPalettesMenu.DropDownItems.Clear()
        NPSPalettes.Clear()

        Dim NewPalette As NPSColorPalette

        Dim mnuColorPalette As New ToolStripMenuItem
        mnuColorPalette.Text = "(None)"
        mnuColorPalette.Name = "mnuPaletteEmpty"
        mnuColorPalette.Checked = True
        ' This one font is shared by every palette item, so they all match the "(None)" entry.
        Dim MenuFont As New Font(mnuColorPalette.Font, mnuColorPalette.Font.Style)
        mnuColorPalette.Font = MenuFont
        AddHandler mnuColorPalette.Click, AddressOf SOGlobalColorPaletteClickHandler
        ColorPalettesMenu.DropDownItems.Add(mnuColorPalette)

        UpdateSplashProgressLarge("Loading color palettes", False)
        DebMsg("Loading color palettes...", NPSDebugMessageType.PlainText)

        Dim LegacySwatchPalettes As List(Of FileInfo) = GetFiles("Colors", False)

        Dim FI As FileInfo

        Dim colorPal As String = NPSSettings.ReadSettingString("Colors", "SwatchPalette", "")
        ' Incremented before use, so items are named from mnuColorPalette1 upward.
        Dim CurrentIndex As Integer = 0

        For Each FI In LegacySwatchPalettes

            CurrentIndex += 1
            NewPalette = Nothing
            NewPalette.FileName = FI.Name
            ' Strips the extension: "Warm.swatch" (11 characters, extension 7) becomes "Warm".
            NewPalette.Name = Left(FI.Name, Len(FI.Name) - Len(FI.Extension)) ' Remove file extension
            NewPalette.Type = NPSColorPaletteType.LegacySwatch ' For now, we only support legacy swatches in NPS
            UpdateSplashProgressSmall(NewPalette.Name)
            NPSPalettes.Add(NewPalette)

            mnuColorPalette = New ToolStripMenuItem
            mnuColorPalette.Name = "mnuColorPalette" & CurrentIndex
            ' The click handler matches items by this Tag, so it holds the file name.
            mnuColorPalette.Tag = NewPalette.FileName
            mnuColorPalette.Text = NewPalette.Name
            mnuColorPalette.Font = MenuFont
            mnuColorPalette.Visible = True
            AddHandler mnuColorPalette.Click, AddressOf SOGlobalColorPaletteClickHandler
            ColorPalettesMenu.DropDownItems.Add(mnuColorPalette)

            'If settings indicate this palette was last used when NPS was closed, enable it now
            If NewPalette.FileName = colorPal Then
                ' Looked up by name because the local variable now holds the newest item.
                DirectCast(ColorPalettesMenu.DropDownItems("mnuPaletteEmpty"), ToolStripMenuItem).Checked = False
                mnuColorPalette.Checked = True
            End If
        Next

    End Sub

    Public Sub SOGlobalColorPaletteClickHandler(sender As Object, e As EventArgs)
        Dim CurrentItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Every menu item must be a ToolStripMenuItem, or this loop's cast fails.
        For Each mnuColorPalette As ToolStripMenuItem In ColorPalettesMenu.DropDownItems
            If CurrentItem.Tag = mnuColorPalette.Tag Then
                mnuColorPalette.Checked = True
            Else
                mnuColorPalette.Checked = False
            End If
        Next
        ' Check marks are set before the active window handles the choice.
        CurrentSOForm.SOColorPaletteClickHandler(sender, e)
    End Sub

End Module
