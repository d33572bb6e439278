' Implements a script editor window that is tied to a paint form: users build script text from
' generated command menus, keep scripts in a per-user "Scripts" library, and hand lines to
' PaintForm to run. Load checks that PaintForm is set, sizes the window from stored settings,
' themes it, fills the command menus and starts a blank script. Editing the text box sets
' HasChanges through TextChanged, and PromptSave reads that flag before New, Open, load or close,
' so any code that replaces the text must clear the flag afterwards. ScriptName and ScriptCategory
' choose the library file that save and delete act on, and saving or deleting rebuilds the script
' menus in this form and in PaintForm.
Imports System.IO

Public Class frmScriptEditor
    Implements ISkinnable

    ''' <summary>
    ''' Unscaled size in pixels, used when no size is stored; ResizeWindowFromSettings multiplies it
    ''' by FormScaleFactor.
    ''' </summary>
    Public DefaultWidth As Integer = 786, DefaultHeight As Integer = 535
    Private Loaded As Boolean = False
    ''' <summary>
    ''' FormScaleFactor is the product of every factor passed to ScaleControl. A width of 0 in
    ''' InitialScaleFactor marks that no scaling has happened yet.
    ''' </summary>
    Private InitialScaleFactor As New SizeF(0, 0), FormScaleFactor As New SizeF(1, 1)
    Public PaintForm As frmPaint
    ''' <summary>
    ''' Backing field for HasChanges; set this field directly and the Save button's Enabled state
    ''' will drift out of step.
    ''' </summary>
    Private _HasChanges As Boolean = False
    ''' <summary>
    ''' An empty ScriptName means the text is not tied to a library file, so saving asks for a name
    ''' and deleting offers to clear the text. ScriptCategory is the subfolder under Scripts, and
    ''' empty means the Scripts folder itself.
    ''' </summary>
    Private ScriptName As String = "", ScriptCategory As String = ""

    ''' <summary>
    ''' Keeps the Save button enabled only while there are unsaved edits.
    ''' </summary>
    Private Property HasChanges As Boolean
        Get
            Return _HasChanges
        End Get
        Set(value As Boolean)
            _HasChanges = value
            tbSave.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Called each time WinForms rescales the form. Multiplying keeps the total factor, e.g. 1.25
    ''' and then 1.2 give 1.5. The first call also stores that value in InitialScaleFactor.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
        If InitialScaleFactor.Width = 0 Then InitialScaleFactor = FormScaleFactor
    End Sub

    ''' <summary>
    ''' Applies the current skin to the text box, toolstrips and menus, then the toolbar icons. Any
    ''' failure is shown through ShowError and not passed up, so a partial theme can remain.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        Try
            'Title bar
            SetTitleBarFromSettings(Me)

            'Set textbox colors
            txtScript.BackColor = SkinColorTable.WindowBackground
            txtScript.ForeColor = SkinColorTable.ControlText

            'Set up toolstrip
            tsMain.Renderer = NPSProRender
            StatusBar.Renderer = NPSProRender
            StatusBar.BackColor = BlendColors(SkinColorTable.StatusStripGradientBegin, SkinColorTable.StatusStripGradientEnd, 128)
            StatusBar.ForeColor = SkinColorTable.StatusStripText

            'Set up menus
            AcrylicMenuThemer.SetMenuTheme(mnuScript, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbCommands, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbExtensions, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbSet, FormScaleFactor)
            AcrylicMenuThemer.SetMenuTheme(tbValues, FormScaleFactor)

            'Set up toolbar icons
            SetThemedIcons()
        Catch ex As Exception
            ShowError("SetSkinColors", ex, "", "", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' The Legacy icon set keeps the designer images. Any other set loads 16-pixel icons scaled by
    ''' FormScaleFactor, dark or light to match the theme, and in colour only for the Colorful set.
    ''' </summary>
    Public Sub SetThemedIcons()
        Dim SelectedIconSet As IconSet = GetIconSet()
        If SelectedIconSet = IconSet.Legacy Then Exit Sub

        Dim IsDarkTheme As Boolean = mdlSkin.IsDarkTheme()
        Dim Colorful As Boolean = SelectedIconSet = IconSet.Colorful
        Dim Size As New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        tbNew.Image = GetIcon("new", Size, IsDarkTheme, Colorful)
        tbOpen.Image = GetIcon("open", Size, IsDarkTheme, Colorful)
        tbSave.Image = GetIcon("save", Size, IsDarkTheme, Colorful)
        tbExport.Image = GetIcon("script", Size, IsDarkTheme, Colorful)
        tbCopy.Image = GetIcon("copy", Size, IsDarkTheme, Colorful)
        tbDelete.Image = GetIcon("delete", Size, IsDarkTheme, Colorful)
        tbRunOne.Image = GetIcon("cursor", Size, IsDarkTheme, Colorful)
        tbRun.Image = GetIcon("play", Size, IsDarkTheme, Colorful)
        tbStop.Image = GetIcon("stop", Size, IsDarkTheme, Colorful)
        tbTransparent.Image = GetIcon("texture", Size, IsDarkTheme, Colorful)
    End Sub

    ''' <summary>
    ''' Settings hold unscaled values (FormClosed divides by the scale), so each is multiplied back
    ''' here. A missing setting reads as -1 and stays negative after scaling, which selects the
    ''' fallback.
    ''' </summary>
    Private Sub ResizeWindowFromSettings()
        'Get window dimensions from settings
        Dim WinLeft, WinTop, WinWidth, WinHeight As Integer
        Dim Monitor As Rectangle = Screen.PrimaryScreen.WorkingArea

        'Width
        WinWidth = (NPSSettings.ReadSetting(Of Integer)("ScriptEditor.Window.Width", -1) * FormScaleFactor.Width)
        ' Example: stored width 786 at scale 1.5 gives 1179. On a 1000-pixel-wide working area the
        ' check below cuts it to 984.
        If WinWidth < 0 Then WinWidth = (DefaultWidth * FormScaleFactor.Width)
        If WinWidth > Monitor.Width Then WinWidth = Monitor.Width - 16

        'Height
        WinHeight = (NPSSettings.ReadSetting(Of Integer)("ScriptEditor.Window.Height", -1) * FormScaleFactor.Height)
        If WinHeight < 0 Then WinHeight = (DefaultHeight * FormScaleFactor.Height)
        If WinHeight > Monitor.Height Then WinHeight = Monitor.Height - 16

        'Left
        WinLeft = (NPSSettings.ReadSetting(Of Integer)("ScriptEditor.Window.Left", -1) * FormScaleFactor.Width)
        ' With no stored position the window is centred on Owner, so Owner must be set before Load
        ' in that case. A stored negative coordinate also falls back to centring.
        If WinLeft < 0 Then WinLeft = Owner.Left + Owner.Width \ 2 - WinWidth \ 2

        'Top
        WinTop = (NPSSettings.ReadSetting(Of Integer)("ScriptEditor.Window.Top", -1) * FormScaleFactor.Height)
        If WinTop < 0 Then WinTop = Owner.Top + Owner.Height \ 2 - WinHeight \ 2

        'Set new size
        Location = New Point(WinLeft, WinTop)
        Size = New Size(WinWidth, WinHeight)
    End Sub

    ''' <summary>
    ''' Order matters: the window is sized before the toolbar buttons are scaled, theming runs once
    ''' the scaled sizes exist, and the command menus are built before NewScript starts a blank
    ''' script.
    ''' </summary>
    Private Sub frmScriptEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Run, Stop, save and delete all call PaintForm, so the form refuses to open without one.
        If PaintForm Is Nothing Then Throw New ArgumentException("PaintForm must be associated with ScriptEditor")

        HybridInstancingInitializeForm(Me, False)

        'Set window state and location
        ResizeWindowFromSettings()

        'Scale toolbar buttons
        Dim NewButtonSize As Size = New Size(27, 26)
        ' Example: at scale 2 the 27x26 button becomes 54x52. Only the height is passed on below.
        NewButtonSize = New Size(NewButtonSize.Width * FormScaleFactor.Width, NewButtonSize.Height * FormScaleFactor.Height)
        SetToolstripButtonSize(tsMain, -1, NewButtonSize.Height)
        tsMain.ImageScalingSize = New Size(16 * FormScaleFactor.Width, 16 * FormScaleFactor.Height)
        ScaleToolstripImages(tsMain, Nothing)
        ' Gives the script drop-down the same height as the Commands button.
        mnuScript.Height = tbCommands.Height

        SetSkinColors()

        'Set transparency
        If NPSSettings.ReadSetting(Of Boolean)("ScriptEditor.Window.Transparent", False) Then tbTransparent_Click(sender, e)

        'Load script menus and create a blank file to get the user started.
        LoadScriptCommands()
        ' No text has been typed yet, so HasChanges is False and PromptSave lets NewScript run
        ' without asking.
        NewScript()
    End Sub

    Private Sub frmScriptEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancelling the save prompt, or a save that fails or is cancelled, keeps the form open.
        If Not PromptSave() Then e.Cancel = True
    End Sub

    Private Sub frmScriptEditor_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        'Notify HybridInstancing class
        mdlStartup.HybridInstancingNotifyClose(Me)

        'Save window state and location
        NPSSettings.WriteSetting("ScriptEditor.Window.Width", CInt(Width / FormScaleFactor.Width))
        NPSSettings.WriteSetting("ScriptEditor.Window.Height", CInt(Height / FormScaleFactor.Height))
        NPSSettings.WriteSetting("ScriptEditor.Window.Left", CInt(Left / FormScaleFactor.Width))
        NPSSettings.WriteSetting("ScriptEditor.Window.Top", CInt(Top / FormScaleFactor.Height))
        NPSSettings.WriteSetting("ScriptEditor.Window.Transparent", tbTransparent.Checked)
    End Sub

#Region "Commands"
    ''' <summary>
    ''' Refreshes the script library menu, then builds the Commands categories, the Set variable
    ''' menu and one entry per loaded extension. Each leaf item carries the text to insert in its
    ''' Tag.
    ''' </summary>
    Private Sub LoadScriptCommands()
        'Clean up dropdown menus and load script commands
        LoadScriptMenus("", Nothing)
        Dim Command As ToolStripDropDownItem

        'Script control
        Command = AddCommandCategory("Script Control")
        ' Each listed value becomes a child item that inserts "Scope <value>", e.g. "Scope Layer".
        AddScriptCommandParamList(Command, "Scope", {"Selection", "Layer", "Document", "Instance"})
        AddScriptCommand(Command, "Abort", "")
        AddScriptCommand(Command, "Alert", "Alert ""Message goes here""")
        AddScriptCommand(Command, "Alert (complex)", "Alert ""Title goes here"" ""Message goes here""")
        AddScriptCommand(Command, "ExecScript", "ExecScript ""C:\Path\To\File""")
        AddScriptCommand(Command, "Log", "Log ""Message goes here""")
        AddScriptCommand(Command, "PromptAction", "")
        ' The allowed values come from the enum through GetValueList, so new enum members show up
        ' here without further edits.
        AddScriptCommandParamList(Command, "ExplainTool", GetValueList(Of NPSDrawingTool)())
        AddScriptCommand(Command, "Sleep", "Sleep 1000")

        'Simulated undo history and steps
        Command = AddCommandCategory("Undo and Steps")
        AddScriptCommand(Command, "BeginStep", "BeginStep ""My Step""")
        AddScriptCommand(Command, "EndStep", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "MarkClean", "")
        AddScriptCommand(Command, "MarkDirty", "")
        AddScriptCommand(Command, "PurgeUndo", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "Undo", "")
        AddScriptCommand(Command, "Redo", "")

        'Loops
        Command = AddCommandCategory("Loops")
        ' Block commands insert a full template with a tab-indented body line and the closing
        ' keyword.
        AddScriptCommand(Command, "Repeat", "Repeat 2" & vbCrLf & vbTab & "#Code goes here" & vbCrLf & "EndRepeat")
        AddScriptCommand(Command, "ForEach Layer", "ForEach Layer " & vbCrLf & vbTab & "#Code goes here" & vbCrLf & "EndForEach")

        'Layer commands
        Command = AddCommandCategory("Layers")
        AddScriptCommand(Command, "AddLayer", "")
        AddScriptCommand(Command, "DuplicateLayer (active)", "DuplicateLayer")
        AddScriptCommand(Command, "DuplicateLayer (specified)", "DuplicateLayer <n>")
        AddScriptCommand(Command, "DeleteLayer", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "FlattenImage", "")
        AddScriptCommand(Command, "MergeVisible", "")
        AddScriptCommand(Command, "FitToCanvas", "")
        AddCommandSeparator(Command)
        AddScriptCommandParamList(Command, "LayerLocked", {"True", "False"})
        AddScriptCommandParamList(Command, "LayerVisibility", {"True", "False"})
        AddCommandSeparator(Command)
        AddScriptCommandParamList(Command, "SetGlobalColorMode", {"True", "False"})

        'Drawing tools and methods
        Command = AddCommandCategory("Drawing")
        AddScriptCommand(Command, "BeginDraw", "BeginDraw <X> <Y>")
        AddScriptCommand(Command, "Draw (within Begin/End)", "Draw <X> <Y>")
        AddScriptCommand(Command, "Draw (single operation)", "Draw <X1> <Y1> <X2> <Y2>")
        AddScriptCommand(Command, "EndDraw", "EndDraw <X> <Y>")
        AddCommandSeparator(Command)
        AddScriptCommandParamList(Command, "ApplyFilter", GetValueList(Of mdlInternalFilters.NPSInternalFilter)())
        AddScriptCommand(Command, "ClearBezier", "")
        AddScriptCommand(Command, "ClearImage", "")

        'Animation
        Command = AddCommandCategory("Animation")
        AddScriptCommand(Command, "AnimationNextFrame", "")
        AddScriptCommand(Command, "AnimationPrevFrame", "")
        AddScriptCommand(Command, "AnimationPlay", "")
        AddScriptCommand(Command, "AnimationPlayOnceAndWait", "")
        AddScriptCommand(Command, "AnimationPause", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "SetAllFrameDelay", "")
        AddScriptCommand(Command, "SetAllFrameDisposal", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "AnimationSpin", "AnimationSpin <FrameCount> <TotalDuration> <Background> <InterpolationMode> <Reverse>")

        'Selection commands
        Command = AddCommandCategory("Selection")
        AddScriptCommand(Command, "ClearSelection", "")
        AddScriptCommand(Command, "Copy", "")
        AddScriptCommand(Command, "CopyActiveLayerToClipboard", "")
        AddScriptCommand(Command, "CropFit", "CropFit <A> <B>")
        AddScriptCommand(Command, "CropToContent", "")
        AddScriptCommand(Command, "Cut", "")
        AddScriptCommand(Command, "Delete", "")
        AddScriptCommand(Command, "Deselect", "")
        AddScriptCommand(Command, "InvertSelection", "")
        AddScriptCommandParamList(Command, "MoveObject", GetValueList(Of mdlPaintForm.NPSObjectMoveType)())
        AddScriptCommand(Command, "Paste", "")
        AddScriptCommand(Command, "PlaceBezier", "")
        AddScriptCommand(Command, "PlaceSelection", "")
        AddScriptCommand(Command, "RasterizeText", "")
        AddScriptCommandParamList(Command, "RefineSelection", GetValueList(Of mdlPaintForm.NPSSelectionRefineType)())
        AddScriptCommand(Command, "Resize", "Resize <X> <Y>")
        AddScriptCommand(Command, "Select", "Select <X> <Y> <Width> <Height>")
        AddScriptCommand(Command, "SelectCopy", "SelectCopy <X> <Y> <Width> <Height>")
        AddScriptCommand(Command, "SelectAll", "")
        AddScriptCommand(Command, "SelectAllContent", "")

        'Document tabs
        Command = AddCommandCategory("Document")
        AddScriptCommand(Command, "CloseDocument", "")
        AddScriptCommand(Command, "NewDocument", "")
        AddScriptCommand(Command, "NewDocument (template)", "NewDocument <TemplateName>")
        AddScriptCommand(Command, "OpenDocument", "OpenDocument ""C:\Path\to\file""")
        AddScriptCommand(Command, "OpenDocumentMRU", "OpenDocumentMRU <index>")
        AddScriptCommand(Command, "PasteAsNewImage", "")
        AddScriptCommand(Command, "Save", "")

        'Window control
        Command = AddCommandCategory("Window Control")
        AddScriptCommand(Command, "NewInstance", "")
        AddScriptCommand(Command, "Exit", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "CloseLayerList", "")
        AddScriptCommand(Command, "OpenLayerList", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "CloseAllMenus", "")
        AddScriptCommand(Command, "DragCancel", "")
        AddCommandSeparator(Command)
        AddScriptCommand(Command, "LoadSwatches", "LoadSwatches ""PaletteName.npl""")

        'Variables
        AddVariableSetList(tbSet)
        'Create extension entries
        tbExtensions.DropDownItems.Clear()
        For Each Extension As NPSExtension In NPSExtensions
            ' The trailing space in the inserted text leaves the caret ready for arguments after
            ' the extension's internal name.
            AddScriptCommand(tbExtensions, Extension.Name, Extension.InternalName & " ")
        Next

    End Sub

    ''' <summary>
    ''' Adds a themed submenu under Commands and returns it so commands can be added to it.
    ''' </summary>
    Private Function AddCommandCategory(CategoryName As String) As ToolStripDropDownItem
        Dim Category As New ToolStripMenuItem With {.Text = CategoryName}
        tbCommands.DropDownItems.Add(Category)
        AcrylicMenuThemer.SetMenuTheme(Category, FormScaleFactor)
        Return Category
    End Function

    ''' <summary>
    ''' An empty Code means the menu text itself is the command. The inserted text is kept in Tag,
    ''' which ScriptCommandHandler reads.
    ''' </summary>
    Private Sub AddScriptCommand(Parent As ToolStripDropDownItem, Name As String, Code As String)
        If Code = "" Then Code = Name
        Dim NewItem As New ToolStripMenuItem With {
            .Text = Name,
            .Tag = Code
        }
        AddHandler NewItem.Click, AddressOf ScriptCommandHandler
        Parent.DropDownItems.Add(NewItem)
    End Sub

    Private Sub AddCommandSeparator(Parent As ToolStripDropDownItem)
        Parent.DropDownItems.Add(New ToolStripSeparator)
    End Sub

    ''' <summary>
    ''' Builds a submenu with one item per parameter value. Values with spaces are quoted so the
    ''' script reads them as one argument, e.g. a value "A B" inserts Name followed by the quoted
    ''' value.
    ''' </summary>
    Private Sub AddScriptCommandParamList(Parent As ToolStripDropDownItem, Name As String, ParamList() As String)
        Dim Items As New ToolStripMenuItem With {
            .Text = Name
        }
        Parent.DropDownItems.Add(Items)
        AcrylicMenuThemer.SetMenuTheme(Items, FormScaleFactor)
        For Each Param As String In ParamList
            If Param.Contains(" ") Then Param = quote(Param, """"c)
            AddScriptCommand(Items, Param, Name & " " & Param)
        Next
    End Sub

    ''' <summary>
    ''' Maps each variable name to its allowed values. Nothing means free-form, which gives a single
    ''' "Set Name=&lt;value&gt;" template. A new dictionary is built on each call.
    ''' </summary>
    Private Function GetVariableList() As Dictionary(Of String, String())
        'Set variable command
        Return New Dictionary(Of String, String()) From {
            {"ActiveLayer", Nothing},
            {"AirbrushShape", GetValueList(Of mdlPaintForm.NPSAirbrushShape)()},
            {"AnimationRepeat", Nothing},
            {"BrushShape", GetValueList(Of mdlPaintForm.NPSBrushShape)()},
            {"BucketFillTransparencyAware", Nothing},
            {"ColorCompositingMode", GetValueList(Of mdlGraphics.NPSCompositingMode)()},
            {"ColorCyclingMode", Nothing},
            {"DocumentEnableAnimation", Nothing},
            {"DocumentFrameMode", Nothing},
            {"DocumentGlobalColorMode", Nothing},
            {"DrawingTool", GetValueList(Of NPSDrawingTool)()},
            {"EyedropperScope", GetValueList(Of mdlGraphics.NPSEyedropperScope)()},
            {"ForeColor", Nothing},
            {"BackColor", Nothing},
            {"LineWidth", Nothing},
            {"SelectionCompositingMode", GetValueList(Of mdlGraphics.NPSCompositingMode)()},
            {"TransparencyEditingMode", GetValueList(Of mdlGraphics.NPSTransparencyEditingMode)()},
            {"ZoomLevel", Nothing}
        }
    End Function

    ''' <summary>
    ''' Adds a placeholder entry and then one entry per variable, each inserting Prefix &amp; name
    ''' &amp; Suffix. Value lists are not used here.
    ''' </summary>
    Private Sub AddVariableList(Parent As ToolStripDropDownItem, Prefix As String, Suffix As String, Optional SetValues As Boolean = False)
        AddVariableCommand(Parent, "<VariableName>", Prefix, Suffix)
        For Each Item As KeyValuePair(Of String, String()) In GetVariableList()
            AddVariableCommand(Parent, Item.Key, Prefix, Suffix)
        Next
    End Sub

    ''' <summary>
    ''' Builds the Set menu: a generic "&lt;VariableName&gt;" template first, then each variable
    ''' with its value list where it has one.
    ''' </summary>
    Private Sub AddVariableSetList(Parent As ToolStripDropDownItem)
        AddVariableCommand(Parent, "<VariableName>", "Set ", "=<value>")
        For Each Item As KeyValuePair(Of String, String()) In GetVariableList()
            AddVariableCommand(Parent, Item.Key, "Set ", "=<value>", Item.Value)
        Next
    End Sub

    ''' <summary>
    ''' Without a value list this adds one item inserting Prefix &amp; VarName &amp; Suffix. With a
    ''' list it adds a themed submenu whose items always insert "Set VarName=value", whatever Prefix
    ''' and Suffix are.
    ''' </summary>
    Private Sub AddVariableCommand(Parent As ToolStripDropDownItem, VarName As String, Prefix As String, Suffix As String, Optional ValueList() As String = Nothing)
        If ValueList Is Nothing Then
            AddScriptCommand(Parent, VarName, Prefix & VarName & Suffix)
        Else
            Dim Items As New ToolStripMenuItem With {
                .Text = VarName
            }
            Parent.DropDownItems.Add(Items)
            AcrylicMenuThemer.SetMenuTheme(Items, FormScaleFactor)
            For Each Item As String In ValueList
                AddScriptCommand(Items, Item, "Set " & VarName & "=" & Item)
            Next
        End If
    End Sub

    Private Sub AddDrawingToolCommands(Parent As ToolStripDropDownItem)
        AddScriptCommand(Parent, "DrawingTool", "Set DrawingTool=tbPointer")
    End Sub

    ''' <summary>
    ''' Shared click handler for every generated command item.
    ''' </summary>
    Private Sub ScriptCommandHandler(sender As Object, e As EventArgs)
        Dim Command As String = CStr(DirectCast(sender, ToolStripItem).Tag)

        'Normal case. Just append the command to the end
        If txtScript.Text.Trim = "" Then
            txtScript.Text = Command
        Else
            'Write command to script window.
            txtScript.Text &= vbCrLf & Command
        End If

        'Scroll to end of file
        txtScript.Select(txtScript.Text.Length, 0)
    End Sub

#End Region

#Region "Toolbar Methods"

    ''' <summary>
    ''' Tag holds the full path set in LoadScriptMenus. LoadScriptFromFile clears the name and
    ''' category, so they are set again here only after a successful load.
    ''' </summary>
    Private Sub ScriptMenuHandler(sender As Object, e As EventArgs)
        Dim FullPath As String = DirectCast(sender, ToolStripItem).Tag

        'Load the script
        If Not LoadScriptFromFile(FullPath) Then Exit Sub

        'On successful load, set category and name
        ScriptName = Path.GetFileNameWithoutExtension(FullPath)
        ' The category is the name of the file's parent folder.
        ScriptCategory = Path.GetFileName(Path.GetDirectoryName(FullPath))
        ' When that folder name equals the last folder name taken from the Scripts path, the
        ' category is cleared, so a later save writes straight into Scripts.
        If ScriptCategory = Path.GetFileName(Path.GetDirectoryName(NPSDir("Scripts", False, False))) Then ScriptCategory = ""
    End Sub

    ''' <summary>
    ''' Returns False without loading if the user cancels the save prompt or the save fails. A read
    ''' error from File.ReadAllLines is not caught here.
    ''' </summary>
    Public Function LoadScriptFromFile(pth As String)
        If Not PromptSave() Then
            Return False
        End If
        txtScript.Lines = File.ReadAllLines(pth)
        mnuScript.Text = Path.GetFileNameWithoutExtension(pth)
        ' Must come after the Lines assignment: that assignment fires TextChanged, which would
        ' mark the freshly loaded file as modified.
        HasChanges = False
        ScriptName = ""
        ScriptCategory = ""
        Return True
    End Function

    ''' <summary>
    ''' Replaces the text with the given lines. If HasChanges is still True after NewScript, the
    ''' prompt was cancelled or the save failed, so the unsaved text is kept. The assigned lines
    ''' fire TextChanged, so they count as unsaved edits.
    ''' </summary>
    Public Sub LoadScriptLines(Lines() As String)
        NewScript()
        If HasChanges Then Exit Sub
        txtScript.Lines = Lines
    End Sub

    ''' <summary>
    ''' Does nothing if PromptSave returns False. Otherwise HasChanges is cleared after Clear so
    ''' that Clear's TextChanged does not leave the blank script marked as changed.
    ''' </summary>
    Public Sub NewScript()
        If PromptSave() Then
            mnuScript.Text = "New Script"
            txtScript.Clear()
            HasChanges = False
            ScriptName = ""
            ScriptCategory = ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the file was written. Cancelling the name dialog returns False, which
    ''' also makes PromptSave return False and stops the close or load that called it.
    ''' </summary>
    Private Function SaveCurrentScript() As Boolean
        'Save current script. Prompt if name and category is not set.
        If ScriptName = "" Then
            ' The dialog starts with the current title and category so that Save on a new script
            ' suggests "New Script".
            Dim NameForm As New frmScriptNamePrompt With {
                .ScriptName = mnuScript.Text,
                .ScriptCategory = ScriptCategory
            }
            If NameForm.ShowDialog = DialogResult.OK Then
                ScriptName = NameForm.ScriptName
                ScriptCategory = NameForm.ScriptCategory
                Return PerformSave()
            End If
        Else
            Return PerformSave()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes to Scripts\&lt;category&gt;\&lt;name&gt;.npss in the user folder, then rebuilds the
    ''' script menus here and in PaintForm so the new file shows up at once. On failure the message
    ''' is shown and False is returned, but ScriptName and ScriptCategory keep their new values.
    ''' </summary>
    Private Function PerformSave() As Boolean
        Try
            File.WriteAllLines(GetUserFilePath("Scripts\" & ScriptCategory, ScriptName & ".npss", False, False, True), txtScript.Lines)
            mnuScript.Text = ScriptName
            HasChanges = False
            LoadScriptMenus("", Nothing)
            PaintForm.LoadScriptMenus("", Nothing)
            Return True
        Catch ex As Exception
            MsgBoxEx("", "An error occurred while saving the script", ex.Message, "Save Script", Enums.NPSDialogButtonFlags.Okay, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes a copy to any chosen path. The library name, category and HasChanges stay as they
    ''' are, so the script still counts as unsaved if it had edits.
    ''' </summary>
    Private Sub ExportCurrentScript()
        Using dlg As New SaveFileDialog()
            dlg.Filter = "NPS Image Editor Script (*.npss)|*.npss"
            dlg.FileName = mnuScript.Text & ".npss"
            If dlg.ShowDialog = DialogResult.OK Then
                Try
                    IO.File.WriteAllLines(dlg.FileName, txtScript.Lines)
                Catch ex As Exception
                    MsgBoxEx("", "An error occurred while saving the script", ex.Message, "Save Script", Enums.NPSDialogButtonFlags.Okay, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Returns True when the caller may discard the current text: nothing changed, the user chose
    ''' Don't Save, or the save succeeded. Cancel, closing the dialog or a failed save returns
    ''' False.
    ''' </summary>
    Private Function PromptSave() As Boolean
        'Prompt the user if the script has unsaved changes
        If HasChanges Then
            Select Case MsgBoxEx("ScriptSave", "The script has been modified.", "Do you want to save your changes?", GetAppTitle("", False, ""), Enums.NPSDialogButtonFlags.Cancel Or Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No, Enums.NPSDialogButtonFlags.No, Enums.NPSDialogIcon.Question, Nothing, False, False, "", "", "&Save", "Do&n't Save", "&Cancel", "", "", "", "", "", Owner)
                Case DialogResult.Yes
                    Return SaveCurrentScript()
                Case DialogResult.No
                    Return True
                Case Else
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A library script is deleted after confirmation. A script outside the library can only be
    ''' cleared. Declining either prompt, or a failed delete, exits with the text and the name kept.
    ''' </summary>
    Private Sub DeleteCurrentScript()
        If ScriptName <> "" Then
            If MsgBoxEx("", "Are you sure you want to delete """ & mnuScript.Text & """?", "This action cannot be undone.", "Delete Script", Enums.NPSDialogButtonFlags.No Or Enums.NPSDialogButtonFlags.Yes, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) <> DialogResult.Yes Then Exit Sub
            Try
                DeleteUserFile("Scripts\" & ScriptCategory, ScriptName & ".npss", True)
                LoadScriptMenus("", Nothing)
                PaintForm.LoadScriptMenus("", Nothing)
            Catch ex As Exception
                MsgBoxEx("", "An error occurred while deleting the script", ex.Message, "Delete Script", Enums.NPSDialogButtonFlags.Okay, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Error, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me)
                Exit Sub
            End Try
        Else
            If MsgBoxEx("", "This script is not part of the script library", "Please delete it manually from the file system. Would you like to clear all lines instead?", "Delete Script", Enums.NPSDialogButtonFlags.No Or Enums.NPSDialogButtonFlags.Yes, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Me) <> DialogResult.Yes Then Exit Sub
        End If
        ' The name is cleared and HasChanges set to False before NewScript, so NewScript clears
        ' the text without asking to save what is being thrown away.
        ScriptName = ""
        ScriptCategory = ""
        HasChanges = False
        NewScript()
    End Sub

#End Region

    ''' <summary>
    ''' Refresh repaints the status bar at once, so the new text shows even while the UI thread is
    ''' busy running a script.
    ''' </summary>
    Public Sub UpdateStatus(Optional Text As String = "Ready")
        sbStatus.Text = Text
        StatusBar.Refresh()
    End Sub

    Private Sub tbRun_Click(sender As Object, e As EventArgs) Handles tbRun.Click
        ' Passes all lines, including empty and comment lines, to PaintForm, which does the
        ' parsing and running.
        PaintForm.ExecScript(txtScript.Lines, "")
    End Sub

    Private Sub tbRunOne_Click(sender As Object, e As EventArgs) Handles tbRunOne.Click
        'Run a line or subset of lines based on the current selection
        Dim Line As String = txtScript.SelectedText

        'If no text is selected, choose the line containing the cursor.
        If Line = "" Then
            Try
                ' The caret's line is the number of line breaks before it (GetLineFromCharIndex
                ' counts from 1 on Mono). With an empty box there is no line to index, so the
                ' lookup throws. Line then stays empty and is passed on as a single action.
                Line = txtScript.Lines(CountCharacter(Strings.Left(txtScript.Text, txtScript.SelectionStart), vbLf))
            Catch ex As Exception
                'Do nothing
            End Try
        End If

        'Run
        Dim Lines() As String = Line.Split(New String() {vbCrLf}, StringSplitOptions.None)
        If Lines.Count = 1 Then
            PaintForm.ExecAction(Line, "")
        Else
            PaintForm.ExecScript(Lines, "")
        End If
    End Sub

    Private Sub tbStop_Click(sender As Object, e As EventArgs) Handles tbStop.Click
        ' Asks PaintForm to stop the running script, passing True.
        PaintForm.AbortScript(True)
    End Sub

    ''' <summary>
    ''' Walks Scripts\DirName in the user folder and adds a submenu for each subfolder and an item
    ''' for each script file. Only the top-level call, where DirName is empty, clears the existing
    ''' menu. Errors are swallowed, so a missing folder just leaves the menu empty.
    ''' </summary>
    Public Sub LoadScriptMenus(Optional DirName As String = "", Optional ParentMenu As ToolStripItem = Nothing)
        'Load script menus recursively.
        Try
            'If we are at the top of the recursion level, clear the existing menu before proceeding.
            If DirName = "" Then
                mnuScript.DropDownItems.Clear()
            End If

            'Get files and subdirectories.
            Dim subDirs As List(Of DirectoryInfo) = GetSubdirs("Scripts\" & DirName)
            Dim scriptFiles As List(Of FileInfo) = GetFiles("Scripts\" & DirName, False)

            'Set the default parent node on the first call
            If ParentMenu Is Nothing Then ParentMenu = mnuScript

            'Create menu nodes and recursively call this subroutine for each subdirectory.
            For Each subDir As DirectoryInfo In subDirs
                Try
                    ' A subfolder gets a menu only when it holds .npss files directly, so a folder
                    ' whose scripts sit only in deeper folders is left out.
                    If subDir.GetFiles("*.npss").Count > 0 Then
                        Dim NewMenu As New ToolStripMenuItem With {
                            .Text = subDir.Name
                        }
                        If TypeOf ParentMenu Is ToolStripDropDownButton Then
                            DirectCast(ParentMenu, ToolStripDropDownButton).DropDownItems.Add(NewMenu)
                        ElseIf TypeOf ParentMenu Is ToolStripMenuItem Then
                            DirectCast(ParentMenu, ToolStripMenuItem).DropDownItems.Add(NewMenu)
                        End If
                        ' Recurses with the relative path, e.g. "Effects\Blur", so GetSubdirs and
                        ' GetFiles resolve it under Scripts.
                        LoadScriptMenus(Path.Combine(DirName, subDir.Name), NewMenu)
                        ' Theming comes after the recursive call, once the submenu has its
                        ' children.
                        AcrylicMenuThemer.SetMenuTheme(NewMenu, FormScaleFactor)
                    End If
                Catch ex As Exception
                    'Do nothing
                End Try
            Next

            'Create file nodes.
            For Each scriptFile As FileInfo In scriptFiles
                Try
                    ' The item text is the file name without its extension, and the Tag keeps the
                    ' full path that ScriptMenuHandler loads.
                    Dim NewMenu As New ToolStripMenuItem With {
                        .Text = Strings.Left(scriptFile.Name, Len(scriptFile.Name) - Len(scriptFile.Extension)),
                        .Tag = scriptFile.FullName
                    }
                    AddHandler NewMenu.Click, AddressOf ScriptMenuHandler
                    If TypeOf ParentMenu Is ToolStripDropDownButton Then
                        DirectCast(ParentMenu, ToolStripDropDownButton).DropDownItems.Add(NewMenu)
                    ElseIf TypeOf ParentMenu Is ToolStripMenuItem Then
                        DirectCast(ParentMenu, ToolStripMenuItem).DropDownItems.Add(NewMenu)
                    End If
                Catch ex As Exception
                    'Some files may not be valid script files. Skip these.
                End Try
            Next
        Catch ex As Exception
            'Unexpected error, probably due to missing subdirectory. Gracefully exit.
        End Try
    End Sub


    Private Sub tbNew_Click(sender As Object, e As EventArgs) Handles tbNew.Click
        NewScript()
    End Sub

    Private Sub tbSave_Click(sender As Object, e As EventArgs) Handles tbSave.Click
        SaveCurrentScript()
    End Sub

    ''' <summary>
    ''' The Export button saves outside the library through ExportCurrentScript.
    ''' </summary>
    Private Sub tbSaveAs_Click(sender As Object, e As EventArgs) Handles tbExport.Click
        ExportCurrentScript()
    End Sub

    ''' <summary>
    ''' Saves under a name and category from the dialog and points the editor at the copy. The
    ''' result of PerformSave is not checked, and the old library file stays where it was.
    ''' </summary>
    Private Sub tbCopy_Click(sender As Object, e As EventArgs) Handles tbCopy.Click
        'Save copy with a new name or category.
        Dim NameForm As New frmScriptNamePrompt With {
            .ScriptName = mnuScript.Text,
            .ScriptCategory = ScriptCategory,
            .Text = "Save Copy"
        }
        If NameForm.ShowDialog = DialogResult.OK Then
            ScriptName = NameForm.ScriptName
            ScriptCategory = NameForm.ScriptCategory
            PerformSave()
        End If
    End Sub

    Private Sub tbDelete_Click(sender As Object, e As EventArgs) Handles tbDelete.Click
        DeleteCurrentScript()
    End Sub

    ''' <summary>
    ''' Switches between full opacity and 0.9. The Checked state mirrors the setting and is saved in
    ''' FormClosed.
    ''' </summary>
    Private Sub tbTransparent_Click(sender As Object, e As EventArgs) Handles tbTransparent.Click
        If Opacity < 1 Then
            Opacity = 1
            tbTransparent.Checked = False
        Else
            Opacity = 0.9
            tbTransparent.Checked = True
        End If
    End Sub

    Private Sub tbValuesColor_Click(sender As Object, e As EventArgs) Handles tbValuesColor.Click
        Try
            ' The color dialog result replaces the selection at the caret. A cancel ends as
            ' DialogCanceledException and inserts nothing.
            Dim NewVal As String = mdlColorPicker.ShowColorDialog("Black", Me, mdlColorPicker.NPSColorDialogType.Default, False, True, mdlColor.NPSColorMode.TrueColor, Nothing, True)
            txtScript.SelectedText = NewVal
        Catch ex As DialogCanceledException
            'Do nothing
        End Try
    End Sub

    Private Sub tbValuesFile_Click(sender As Object, e As EventArgs) Handles tbValuesFile.Click
        Using dlg As New OpenFileDialog
            If dlg.ShowDialog = DialogResult.OK Then
                ' The chosen path is quoted so spaces do not split it into several arguments.
                txtScript.SelectedText = quote(dlg.FileName, """"c)
            End If
        End Using
    End Sub

    Private Sub tbOpen_Click(sender As Object, e As EventArgs) Handles tbOpen.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "NPS Image Editor Script (*.npss)|*.npss|Text (*.txt)|*.txt|All files (*.*)|*"
            dlg.InitialDirectory = NPSDir("Scripts", False, False)
            dlg.Multiselect = False
            ' The save prompt appears only after a file is picked, so cancelling the file dialog
            ' never asks. Cancelling the prompt keeps the current text.
            If dlg.ShowDialog = DialogResult.OK AndAlso PromptSave() Then
                mnuScript.Text = Path.GetFileNameWithoutExtension(dlg.FileName)
                ' HasChanges is not reset, so when the text differs the TextChanged event marks
                ' the opened file as modified. Clearing ScriptName makes the next Save ask for a
                ' library name.
                txtScript.Text = File.ReadAllText(dlg.FileName)
                ScriptName = ""
                ScriptCategory = ""
            End If
        End Using
    End Sub

    Private Sub txtScript_TextChanged(sender As Object, e As EventArgs) Handles txtScript.TextChanged
        ' Any edit, including text set from code, marks the script as unsaved and enables Save.
        HasChanges = True
    End Sub
End Class
