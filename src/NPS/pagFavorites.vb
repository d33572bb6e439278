' Shows the color picker's favorites page, which holds two string-based color lists: a Quick
' Palette and a Recently Used list. Both are loaded from palette files in the ColorPicker settings
' folder on first load and written back when the page unloads. SwitchPalette sets CurrentPalette,
' which UpdatePaletteDisplay reads to pick the list it turns into clickable swatch labels inside
' pnlTempColors. AddColorRecent and AddColorQuick may be called before the page has loaded, in
' which case they run LoadMe first. Clicking a swatch stores its color in CurColor and raises
' ColorChanged.
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports Zentavia.ColorPages
Imports Zentavia.ColorPages.My
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class pagFavorites
    Inherits DialogPage
    Implements IColorPicker

    Dim _Host As IColorPickerHost
    ''' <summary>
    ''' Combined scale from every ScaleControl call, used to size the swatches; it starts at 1, so
    ''' unscaled swatches are 28 pixels.
    ''' </summary>
    Dim FormScaleFactor As New SizeF(1, 1)
    Dim OpacityIsDown As Boolean
    Dim IsUpdating As Boolean
    Dim IsLoaded As Boolean
    Dim CurColor As Color
    ''' <summary>
    ''' Holds the marker "*QUICK*" or "*RECENT*"; any other stored setting text selects an empty
    ''' list.
    ''' </summary>
    Dim CurrentPalette As String

    Dim QuickPalette As List(Of String)
    Dim RecentPalette As List(Of String)
    ''' <summary>
    ''' Set only when a palette file exists but could not be read, so the unload handler skips
    ''' saving and the unreadable file is not overwritten by an empty list.
    ''' </summary>
    Dim QuickLoadFailed As Boolean
    Dim RecentLoadFailed As Boolean

    Public Property Host As IColorPickerHost Implements IColorPicker.Host
        Get
            Return _Host
        End Get
        Set(value As IColorPickerHost)
            _Host = value
        End Set
    End Property

    Private Sub pagFavorites_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadMe()
    End Sub

    Private Sub LoadMe()
        ' LoadMe runs from the Load event and from the Add methods, so this guard keeps the lists
        ' from being recreated and losing colors added earlier.
        If IsLoaded = True Then Exit Sub
        ' The lists are created before loading, so they stay empty rather than Nothing if a load
        ' throws.
        QuickPalette = New List(Of String)
        RecentPalette = New List(Of String)

        pnlMain.HorizontalScroll.Maximum = 0
        pnlMain.AutoScroll = False
        pnlMain.VerticalScroll.Visible = False
        pnlMain.AutoScroll = True

        tsPalette.Renderer = NPSProRenderBorderless

        Try
            QuickPalette = mdlPaletteLoader.LoadColorsFromFile(NPSDir("ColorPicker", False, False) & "QuickPalette.npl", Integer.MaxValue)
        Catch
            QuickLoadFailed = IO.File.Exists(NPSDir("ColorPicker", False, False) & "QuickPalette.npl")
        End Try
        Try
            RecentPalette = mdlPaletteLoader.LoadColorsFromFile(NPSDir("ColorPicker", False, False) & "RecentlyUsed.npl", Integer.MaxValue)
        Catch
            RecentLoadFailed = IO.File.Exists(NPSDir("ColorPicker", False, False) & "RecentlyUsed.npl")
        End Try


        SwitchPalette(NPSSettings.ReadSettingString("ColorPicker", "Favorites_Palette", "*QUICK*"))
        ' An empty stored setting leaves CurrentPalette empty, so the page falls back to the Quick
        ' Palette.
        If CurrentPalette = "" Then SwitchPalette("*QUICK*")

        SetSkinColors()


        IsLoaded = True
    End Sub

    Private Sub SetSkinColors()
        SetDropdownSkin(tbPalette)

    End Sub

    Private Sub pagFavorites_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        If CurrentPalette <> "" Then NPSSettings.WriteSetting("ColorPicker", "Favorites_Palette", CurrentPalette)
        Try
            ' The folder may not exist on first use, and any failure while saving is swallowed
            ' below, so unloading does not throw.
            IO.Directory.CreateDirectory(NPSDir("ColorPicker", False, False))
            If QuickPalette IsNot Nothing AndAlso Not QuickLoadFailed Then
                SaveColorsToFile(NPSDir("ColorPicker", False, False) & "QuickPalette.npl", QuickPalette)
            End If
            If RecentPalette IsNot Nothing AndAlso Not RecentLoadFailed Then
                SaveColorsToFile(NPSDir("ColorPicker", False, False) & "RecentlyUsed.npl", RecentPalette)
            End If
        Catch ex As Exception
        End Try
    End Sub


    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorChangedInternal()
    End Sub

    Private Sub ColorChangedInternal()
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' The factors multiply, so scaling by 1.25 and then by 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub SwitchPalette(pal As String)

        CurrentPalette = pal
        ' Both buttons are cleared first, so an unrecognized name leaves neither checked and keeps
        ' the previous dropdown text.
        tbPaletteQuick.Checked = False
        tbPaletteRecent.Checked = False

        Select Case pal
            Case "*QUICK*"
                tbPaletteQuick.Checked = True
                tbPalette.Text = "Quick Palette"
            Case "*RECENT*"
                tbPaletteRecent.Checked = True
                tbPalette.Text = "Recently Used"
        End Select


        UpdatePaletteDisplay()
    End Sub

    Public Sub AddColorRecent(col As String)
        If RecentPalette Is Nothing Then LoadMe()

        ' The newest color goes first, then the list is trimmed to 80 entries by dropping the
        ' oldest ones from the end.
        RecentPalette.Insert(0, col)

        Do While RecentPalette.Count > 80
            RecentPalette.RemoveAt(RecentPalette.Count - 1)
        Loop

        ' When Recent is shown, the front insert shifts every swatch, so the whole display is
        ' rebuilt. Otherwise AddOnly only refreshes the empty-state label, because the count check
        ' in UpdatePaletteDisplay does not match.
        UpdatePaletteDisplay(CurrentPalette <> "*RECENT*")
    End Sub

    Public Sub AddColorQuick(col As String)
        If QuickPalette Is Nothing Then LoadMe()
        QuickPalette.Add(col)

        ' Appending lets AddOnly add a single swatch when the Quick Palette is shown: 5 labels and
        ' 6 colors adds the sixth. When any other palette is shown, the count check fails.
        UpdatePaletteDisplay(True)
    End Sub

    Private Sub SaveColorsToFile(Filename As String, Colors As List(Of String))
        Dim swFile As New IO.StreamWriter(Filename)
        swFile.WriteLine("[NPS Palette]")
        swFile.WriteLine("FileVersion = 2.0")
        swFile.WriteLine("Columns = 6")
        swFile.WriteLine("Border = True")
        swFile.WriteLine("")
        swFile.WriteLine("[Colors]")

        For Each color In Colors
            ' Each entry is written with the color string as both key and value.
            swFile.WriteLine(color & " = " & color)
        Next

        swFile.Close()


    End Sub


    Private Sub UpdatePaletteDisplay(Optional AddOnly As Boolean = False)
        Dim ActivePalette As List(Of String)

        Select Case CurrentPalette
            Case "*QUICK*"
                ActivePalette = QuickPalette
            Case "*RECENT*"
                ActivePalette = RecentPalette
            Case Else
                ActivePalette = New List(Of String)
        End Select

        If AddOnly Then
            ' Adds a label only when exactly one color is new compared with the displayed labels,
            ' taking the last list item.
            If ActivePalette.Count = pnlTempColors.Controls.Count + 1 Then
                CreateColorLabel(ActivePalette.Item(ActivePalette.Count - 1), pnlTempColors)
            End If
        Else
            SuspendLayoutProperly(pnlTempColors.Handle)
            ' Disposing a child removes it from the collection, so index 0 points to the next
            ' remaining label and the loop ends when none are left.
            Do While pnlTempColors.Controls.Count > 0
                pnlTempColors.Controls(0).Dispose()
            Loop
            pnlTempColors.Controls.Clear()
            For Each iColor In ActivePalette
                CreateColorLabel(iColor, pnlTempColors)
            Next
            ResumeLayoutProperly(pnlTempColors.Handle)
            pnlMain.Refresh()
        End If
        UpdateNoColorState()
    End Sub

    Private Sub UpdateNoColorState()
        lblNoColors.Visible = pnlTempColors.Controls.Count <= 0
        If lblNoColors.Visible Then
            Select Case CurrentPalette
                Case "*QUICK*"
                    lblNoColors.Text = "You don't have any colors in your Quick Palette." & vbNewLine & vbNewLine & "Add colors by clicking ""Add to Quick Palette"" when using any color picker. Or load a saved palette by clicking the selector above."
                Case "*RECENT*"
                    lblNoColors.Text = "You don't have any recently-used colors." & vbNewLine & vbNewLine & "Colors will automatically appear here whenever you use or copy them."
                Case Else
                    lblNoColors.Text = "The palette you selected does not contain any colors." & vbNewLine & vbNewLine & "Add colors from another palette (such as the Quick Palette) or select a different palette using the selector above."
            End Select
            ' Keeps the message in front of the swatch panel.
            lblNoColors.BringToFront()
        End If
    End Sub

    Private Sub CreateColorLabel(col As String, Parent As Control)
        Dim NewLabel As New Label()
        NewLabel.BorderStyle = BorderStyle.FixedSingle
        NewLabel.BackColor = ResolveColor(col)
        ' At a scale factor of 1.5 the swatch is 42 by 42, and the margin CInt(4.5) rounds to
        ' even, giving 4.
        NewLabel.Size = New Size(CInt(28 * FormScaleFactor.Width), CInt(28 * FormScaleFactor.Height))
        NewLabel.Margin = New Padding(CInt(3 * FormScaleFactor.Width))
        ' Every swatch shares the page's context menu.
        NewLabel.ContextMenuStrip = mnuContext

        Parent.Controls.Add(NewLabel)

        ' MouseUp fires for any button, so a right-click that opens the context menu also selects
        ' the color.
        AddHandler NewLabel.MouseUp, AddressOf PaletteColorClick
        AddHandler NewLabel.Paint, AddressOf PaletteColorPaint
    End Sub

    Private Sub PaletteColorClick(sender As System.Windows.Forms.Control, e As System.EventArgs)
        ' The swatch's BackColor holds the color resolved when the label was created.
        CurColor = sender.BackColor
        ColorChangedInternal()
    End Sub

    Private Sub PaletteColorPaint(sender As System.Windows.Forms.Control, e As System.Windows.Forms.PaintEventArgs)
        Using backBmp As Bitmap = My.Resources.transparency_back, backBrush As New TextureBrush(backBmp, WrapMode.Tile)
            ' The tiled bitmap is drawn first, so a semitransparent BackColor filled over it shows
            ' blended with that background.
            e.Graphics.FillRectangle(backBrush, sender.ClientRectangle)
        End Using
        Using colorBrush As New SolidBrush(sender.BackColor)
            e.Graphics.FillRectangle(colorBrush, sender.ClientRectangle)
        End Using
    End Sub

    Private Sub pnlMain_Paint(sender As Object, e As PaintEventArgs) Handles pnlMain.Paint
    End Sub

    Private Sub tbClear_Click(sender As Object, e As EventArgs) Handles tbClear.Click
        Dim LocName As String
        ' Any palette other than the two built-in ones is named generically in the confirmation
        ' text.
        Select Case Me.CurrentPalette
            Case "*QUICK*"
                LocName = "the Quick Palette"
            Case "*RECENT*"
                LocName = "the Recently Used palette"
            Case Else
                LocName = "a saved palette"

        End Select

        If MsgBoxEx("",
                        "Are you sure you want to clear " & LocName & "?",
                        "Clearing " & LocName & " cannot be undone.",
                        "Clear Palette",
                        Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No,
                        Enums.NPSDialogButtonFlags.None,
                        Enums.NPSDialogIcon.Warning,
                        Nothing,
                        False,
                        False,
                        "",
                        "",
                        "Clear Palette",
                        "Do&n't Clear",
                        "",
                        "",
                        "",
                        "",
                        "",
                        "",
                        Nothing) = DialogResult.Yes Then
            ' Only the two built-in lists are cleared; for any other palette the display is just
            ' rebuilt. The cleared lists are written to disk when the page unloads.
            Select Case Me.CurrentPalette
                Case "*QUICK*"
                    QuickPalette.Clear()
                Case "*RECENT*"
                    RecentPalette.Clear()
            End Select

            UpdatePaletteDisplay()
        End If
    End Sub

    Private Sub tbPaletteRecent_Click(sender As Object, e As EventArgs) Handles tbPaletteRecent.Click
        SwitchPalette("*RECENT*")
    End Sub

    Private Sub tbPaletteQuick_Click(sender As Object, e As EventArgs) Handles tbPaletteQuick.Click
        SwitchPalette("*QUICK*")
    End Sub

    Private Sub tbSaveAs_Click(sender As Object, e As EventArgs) Handles tbSaveAs.Click
        InputBoxEx("Enter a name for the new palette.", "", "", False, False, False, "", "", Nothing)
    End Sub
End Class
