' A navigator-style settings dialog. A tree lists section title nodes and settings pages, and
' selecting a node shows the matching page in the settings pane. On Load the form sizes itself by
' the accumulated scale factor and shows a loading panel. LoadSettings then caches the pages and
' has each IConfigurationEditor page read its values into the shared SettingsQueue. Changes
' reported by the queue enable Apply, and Apply or OK saves the queue. A section's AddTitlePage
' call must come before any AddControlPage that names it, because child pages find their parent by
' its "pagTitle:" key.
#Region "Option Statements and Imports"
Option Explicit On

Imports System.Drawing.Drawing2D
Imports ns = Zentavia.NPS
Imports mdlCore = Zentavia.NPS.mdlAppCore
#End Region


Public Class NPSNavigatorConfigurationDialog
    Inherits NPSConfigurationDialog
    Implements ns.ISkinnable

    ''' <summary>
    ''' Determines whether the commands should be moved to the right edge when not docked.
    ''' </summary>
    Dim MoveCommandsRight As Boolean

    ''' <summary>
    ''' Multiplies each scaling factor into FormScaleFactor, which later sizes the form, toolstrip
    ''' buttons, splitter and icons. For example, a factor of 1.5 turns a FormScaleFactor of (1, 1)
    ''' into (1.5, 1.5). After the first call, the base scaling is skipped but later factors still
    ''' multiply in.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As System.Drawing.SizeF, specified As System.Windows.Forms.BoundsSpecified)
        If Not DidScale Then
            MyBase.ScaleControl(factor, specified)
            ' If the base call re-entered this method, that nested call already applied the factor
            ' and set DidScale, so returning here keeps the factor from being applied twice.
            If DidScale Then Exit Sub 'hack to prevent nested scaling
            DidScale = True
        End If
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width,
                                    FormScaleFactor.Height * factor.Height)
        DidScale = True
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Removes any nodes created by InitializeComponent, so the tree holds only pages
        ' registered through AddTitlePage and AddControlPage.
        tv.Nodes.Clear()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub SetSkinColors() Implements ns.ISkinnable.SetSkinColors

        mdlSkin.SetTitleBarFromSettings(Me)

        ' With the setting on (its default is True), the menu takes the title bar colour.
        ' Otherwise Color.Empty leaves the default back colour, and the text colour is chosen to
        ' be readable against it.
        If NPSSettings.ReadSettingBool("Interface", "SystemColorMenu", True) Then
            tsMainMenu.BackColor = mdlSkin.GetSystemMatchTitleBarColor(False)
            tsMainMenu.ForeColor = mdlColor.GetReadableTextColor(mdlSkin.GetSystemMatchTitleBarColor(False), -1)
            tsMainMenu.GripStyle = ToolStripGripStyle.Hidden
        Else
            tsMainMenu.BackColor = Color.Empty
            tsMainMenu.ForeColor = mdlColor.GetReadableTextColor(tsMainMenu.BackColor, -1)
            tsMainMenu.GripStyle = ToolStripGripStyle.Hidden
        End If

        Dim iconSetting = mdlIcons.GetIconSet()
        If iconSetting <> mdlIcons.IconSet.Legacy Then
            Dim dark = mdlSkin.IsDarkTheme()
            Dim colorful = iconSetting = mdlIcons.IconSet.Colorful
            ' The 16-pixel icon is scaled by the form factor; at a factor of 1.5 it becomes 24x24.
            Dim iconSize16 = New Size(CInt(16 * FormScaleFactor.Width), CInt(16 * FormScaleFactor.Height))
            mnuFileOpenPage.Image = mdlIcons.GetIcon("open", iconSize16,
                                                    dark, colorful)
        End If
    End Sub

    Private Sub NPSNavigatorConfigurationDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)

        ' Base design size of 717x573 multiplied by the accumulated scale factor.
        Size = New Size(CInt(717 * FormScaleFactor.Width), CInt(573 * FormScaleFactor.Height))
        SetToolstripButtonSize(tsCommands, CInt(cmdOK.Width * FormScaleFactor.Width), CInt(cmdOK.Height * FormScaleFactor.Height))
        SplitContainer.SplitterDistance = CInt(208 * FormScaleFactor.Width)

        Dim c As New Control
        c.Controls.Add(sb)

        ToolStripContainer.BottomToolStripPanel.Controls.Add(sb)

        ' Growing and shrinking the width by the same amount forces a resize pass after the status
        ' bar has moved into the bottom panel.
        Width += 20
        Width -= 20
        SetSkinColors()

        ' Right-aligns the command strip inside the bottom panel.
        tsCommands.Left = (ToolStripContainer.BottomToolStripPanel.Width - tsCommands.Width)

        ' With no requested page, the first top-level node becomes the default.
        If DefaultPage = "" And tv.Nodes.Count > 0 Then DefaultPage = tv.Nodes(0).Name

        SplitContainer.BackColor = mdlSkin.SkinColorTable.PanelGradientMiddle
        SettingsPane.BackColor = Color.Transparent

        tsCategory.Renderer = mdlSkin.NPSProRenderBorderless

        'Help Menu
        mnuHelpAbout.Text = "About " & Text & "..."

        lblWelcome1.Text = "Welcome to the " & Text & "!"
        lblCategory.Text = ""
        lblDescription.Text = ""

        ApplyExplorerTheme(tv.Handle)

        ' The loading panel covers the content while pages load. tv_AfterSelect ignores selections
        ' while it is visible, so ExpandAll and any selection changes in this period do not load
        ' pages.
        ToolStripContainer.ContentPanel.Controls.Add(pnlLoading)
        pnlLoading.Dock = DockStyle.Fill
        pnlLoading.Visible = True
        pnlLoading.BringToFront()
        UseWaitCursor = True
        tv.Visible = False
        tv.ExpandAll()


        ' Showing and repainting the form here lets the loading panel appear before LoadSettings
        ' blocks the UI thread.
        Visible = True
        Refresh()

        LoadSettings()
    End Sub

    Private Sub LoadSettings()

        sbStatus.Text = "Loading " & Text & "..."

        ' Only the top two tree levels are walked, and every node name at those levels is passed
        ' to AddPageToCache, title nodes included.
        For Each n As TreeNode In tv.Nodes
            AddPageToCache(n.Name)
            For Each sub_n As TreeNode In n.Nodes
                AddPageToCache(sub_n.Name)
            Next
        Next

        ' IsLoading is true only while the pages read their settings into the queue.
        SettingsQueue.IsLoading = True

        For Each p In PageList
            If TypeOf p.Value Is IConfigurationEditor Then
                CurConfig = CType(p.Value, IConfigurationEditor)
                Try
                    CurConfig.SettingsQueue = SettingsQueue
                    CurConfig.LoadSettings()
                Catch ex As Exception
                    ' A page that throws is recorded under its key, and loading continues with the
                    ' remaining pages.
                    PageErrorList.Add(p.Key, ex)
                End Try
            End If
        Next

        SettingsQueue.IsLoading = False
        CurConfig = Nothing

        ' Clears any restart or new-instance flags raised while the pages were merely loading
        ' their current values.
        SettingsQueue.RequiresNewInstance = False
        SettingsQueue.RequiresRestart = False

        'Loading complete
        If Not IsCompact Then
            ' In compact mode the loading panel, wait cursor and hidden tree are all left in
            ' place.
            sbStatus.Text = Text
            pnlLoading.Visible = False
            UseWaitCursor = False
            tv.Visible = True
            Try
                tv.Nodes(0).EnsureVisible()
                ' Find searches every level for the default page; if none matches, the first
                ' top-level node is selected. The empty Catch also absorbs an empty tree, where
                ' tv.Nodes(0) throws.
                Dim found As TreeNode() = tv.Nodes.Find(DefaultPage, True)
                Dim n As TreeNode = Nothing
                If found.Length > 0 Then n = found(0)
                If n Is Nothing Then n = tv.Nodes(0)
                tv.SelectedNode = n
                tv.SelectedNode.EnsureVisible()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub NPSNavigatorConfigurationDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If tv.SelectedNode IsNot Nothing Then
            ' Stores the selected page's name under this form's Name with ".LastPage" appended.
            NPSSettings.WriteSetting(Name & ".LastPage", tv.SelectedNode.Name)
        End If
        HybridInstancingNotifyClose(Me)
    End Sub

    Public Property WelcomeDescription As String
        Get
            Return lblWelcome2.Text
        End Get
        Set(value As String)
            lblWelcome2.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The node's Name is the page class name, and LoadPage later uses it to find the page. The
    ''' parent is looked up among top-level nodes only, by the key "pagTitle:" plus SectionTitle.
    ''' For example, ("Scrolling", "pagScrolling", "Interface") lands under the "pagTitle:Interface"
    ''' node. If no such node exists, a message is shown and the page goes to the top level.
    ''' </summary>
    Public Sub AddControlPage(PageTitle As String,
                               PageClassName As String,
                               Optional SectionTitle As String = "")

        Dim node As New TreeNode
        node.Text = PageTitle
        node.Name = PageClassName

        If SectionTitle = "" Then
            tv.Nodes.Add(node)
        Else
            Dim Parent As TreeNode = tv.Nodes.Item("pagTitle:" & SectionTitle)
            If Parent IsNot Nothing Then
                Parent.Nodes.Add(node)
            Else
                MsgBox("Bad parent: " & SectionTitle)
                tv.Nodes.Add(node)
            End If
        End If
        ' Each control page also gets a tab keyed by its class name.
        tsTabs.TabPages.Add(PageClassName, PageTitle)
    End Sub

    Public Sub AddTitlePage(SectionTitle As String, Optional SectionDescription As String = "")
        Dim node As New TreeNode
        node.Text = SectionTitle
        ' The "pagTitle:" prefix is what LoadPage checks to show the section panel instead of a
        ' page control.
        node.Name = "pagTitle:" & SectionTitle

        tv.Nodes.Add(node)
    End Sub


    Friend Overrides Sub LoadPage(PageName As String)
        sbStatus.Text = "Loading " & PageName & "..."

        ' The previous page control is taken out of the pane before any new panel or page is
        ' shown.
        If CurPage IsNot Nothing Then
            SettingsPane.Controls.Remove(CurPage)
            CurPage = Nothing
        End If
        pnlWelcome.Visible = False
        pnlTitle.Visible = False
        pnlLoadError.Visible = False
        lblLoadError.Text = ""

        If tv.SelectedNode IsNot Nothing Then
            lblCategory.Text = tv.SelectedNode.FullPath
        Else
            lblCategory.Text = PageName
        End If
        lblDescription.Text = ""

        ' Nine characters is the length of "pagTitle:", so this matches every title node name.
        If Strings.Left(PageName, 9) = "pagTitle:" Then
            pnlTitle.Left = 0
            pnlTitle.Top = 0
            pnlTitle.Visible = True

            lblDescription.Text = "Please select a sub-item."

            tsCategory.Items.Clear()

            ' Adds one button per child of the selected section. Each button's Tag holds its node,
            ' and clicking it selects that node, which loads the page through tv_AfterSelect.
            For Each setting As TreeNode In tv.SelectedNode.Nodes
                Dim btn As New ToolStripButton
                btn.Text = setting.Text
                btn.BackColor = Color.Transparent
                btn.Padding = New Padding(12)
                btn.Tag = setting
                tsCategory.Items.Add(btn)
                AddHandler btn.Click, AddressOf PageLaunchButtonHandler
            Next
        ElseIf PageName = "pagWelcome" Then
            pnlWelcome.Left = 0
            pnlWelcome.Top = 0
            pnlWelcome.Visible = True
        Else
            Try
                'If the page control is not in the list of pages, add it.
                If Not PageList.ContainsKey(PageName) Then
                    ' A name that is not yet known is cached and given its own top-level node,
                    ' whose key and text are both the page name.
                    AddPageToCache(PageName)
                    tv.Nodes.Add(PageName, PageName)
                End If

                ' Success is judged only by CurPage being set afterwards. Clearing CurPage and
                ' CurConfig on an exception makes the error panel appear below.
                MyBase.LoadPage(PageName)
            Catch ex As Exception
                lblLoadError.Text = "The page """ & PageName & """ could not be loaded." & vbCrLf & vbCrLf & ex.Message
                CurPage = Nothing
                CurConfig = Nothing
            End Try

            'If the page was able to be loaded, add it to the control list.
            If CurPage IsNot Nothing Then
                SettingsPane.Controls.Add(CurPage)
                CurPage.BringToFront()
            Else
                'If there was an error loading the control, 
                'but no error message was set, show a default error message in its place.
                If lblLoadError.Text = "" Then lblLoadError.Text = "The page """ & PageName & """ could not be loaded."

                'Show an icon and set the panel to visible to display the error to the user.
                picIcon.Image = SystemIcons.Exclamation.ToBitmap
                pnlLoadError.Left = 0
                pnlLoadError.Top = 0
                pnlLoadError.Visible = True
            End If
        End If

        sbStatus.Text = Text
    End Sub

    ''' <summary>
    ''' Selecting the node raises tv_AfterSelect, which performs the actual page load.
    ''' </summary>
    Private Sub PageLaunchButtonHandler(sender As ToolStripItem, e As EventArgs)
        tv.SelectedNode = DirectCast(sender.Tag, TreeNode)
    End Sub

    Private Sub SettingChanged(sender As Object, e As SettingChangedEventArgs) Handles SettingsQueue.SettingChanged
        cmdApply.Enabled = True
    End Sub

    Private Sub NPSConfigurationDialog_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        ' Cancelling stops the default help-button behaviour so the caption button opens the same
        ' help as the menu.
        e.Cancel = True
        mnuHelpContents_Click(sender, e)
    End Sub

    Private Sub cmdHelp_Click(sender As System.Object, e As System.EventArgs) Handles cmdHelp.Click
        mnuHelpContents_Click(sender, e)
    End Sub

    Private Sub cmdApply_Click(sender As System.Object, e As System.EventArgs) Handles cmdApply.Click
        ' Moving focus to the form makes any control being edited lose focus before the queue is
        ' saved.
        Focus()
        SaveSettingsQueue()
        ' Apply stays disabled until SettingsQueue raises SettingChanged again.
        cmdApply.Enabled = False
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        ' OK saves exactly as Apply does before closing.
        cmdApply_Click(sender, e)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub mnuApply_Click(sender As System.Object, e As System.EventArgs) Handles mnuApply.Click
        cmdApply_Click(sender, e)
    End Sub

    Private Sub mnuExitSave_Click(sender As System.Object, e As System.EventArgs) Handles mnuExitSave.Click
        cmdOK_Click(sender, e)
    End Sub

    Private Sub mnuExitCancel_Click(sender As System.Object, e As System.EventArgs) Handles mnuExitCancel.Click
        cmdCancel_Click(sender, e)
    End Sub

    Private Sub mnuHelpContents_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpContents.Click
        Dim FileName As String = ""
        ' Title, welcome and failed pages leave CurPage as Nothing, so they open the general
        ' configuration topic.
        If CurPage Is Nothing Then
            FileName = "ConfigurationPanel.htm"
        Else
            Select Case CurPage.Name
                Case "pagFileOpenSave" : FileName = "Cfg_FileOpenSave.htm"
                Case "pagUndoRedo" : FileName = "Cfg_UndoRedo.htm"
                Case "pagScrolling" : FileName = "Cfg_Scrolling.htm"
                Case "pagWelcomeScreen" : FileName = "Cfg_WelcomeScreen.htm"
                Case "pagWindowSettings" : FileName = "Cfg_WindowSettings.htm"
                Case "pagColorScheme" : FileName = "Cfg_ColorScheme.htm"
                Case "pagSchemeEditor" : FileName = "Cfg_SchemeEditor.htm"
                Case "pagInterface" : FileName = "Cfg_Interface.htm"
                Case "pagBrowser" : FileName = "Cfg_Browser.htm"
                Case "pagColorPicker" : FileName = "Cfg_ColorPicker.htm"
                Case "pagCRE" : FileName = "Cfg_ColorResolutionEngine.htm"
                Case "pagStartup" : FileName = "Cfg_Startup.htm"
                Case "pagTempFiles" : FileName = "Cfg_TempFiles.htm"
                Case "pagAdvancedOptions" : FileName = "Cfg_AdvancedOptions.htm"
                Case "pagTools" : FileName = "Cfg_Tools.htm"
                Case "pagDeveloperTools" : FileName = "Cfg_DeveloperTools.htm"
                Case "pagHelpConfiguration" : FileName = "Cfg_HelpSystemConfiguration.htm"
                ' A page control named "pagTitle" gets an empty topic name; unlisted pages fall
                ' back to the general topic.
                Case "pagTitle" : FileName = ""
                Case Else : FileName = "ConfigurationPanel.htm"
            End Select
        End If

        mdlHelpSystem.ShowHelp(FileName, HelpNavigator.Topic, Me, False, False)
    End Sub


    Private Sub mnuHelpAbout_Click(sender As System.Object, e As System.EventArgs) Handles mnuHelpAbout.Click
        Using dlg As New frmConfigurationDialogAbout
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuProperties_Click(sender As System.Object, e As System.EventArgs) Handles mnuEditProperties.Click
        MsgBoxEx("There are no properties available for this item.", MsgBoxStyle.Information, Nothing)
    End Sub

    Private Sub mnuPRFeedback_Click(sender As Object, e As EventArgs) Handles mnuPRFeedback.Click
        mdlPrerelease.ShowFeedbackDialog("", "", "")
    End Sub

    Private Sub NavigationPane_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) _
 Handles NavigationPane.Paint
    End Sub

    Private Sub TitlePane_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles TitlePane.Paint
    End Sub

    Private Sub MainContainer_ContentPanel_Paint(sender As Object, e As PaintEventArgs) Handles ToolStripContainer.ContentPanel.Paint
        ' Paint errors are ignored so a skin drawing failure cannot break painting of the content
        ' panel.
        On Error Resume Next
        If Not IsCompact Then
            mdlSkin.DrawPanelGradient(ToolStripContainer.ContentPanel, e.Graphics, LinearGradientMode.Vertical)
        End If
    End Sub

    ''' <summary>
    ''' Draws the content panel's gradient onto the sender's surface, then a border line along the
    ''' sender's last pixel row. For example, a 40-pixel-high sender gets the line at y = 39. Height
    ''' and Width are read late-bound from the Object sender.
    ''' </summary>
    Private Sub GenericPanelGradientPaintHandler(sender As Object, e As PaintEventArgs)
        On Error Resume Next
        mdlSkin.DrawPanelGradient(ToolStripContainer.ContentPanel, e.Graphics, LinearGradientMode.Vertical)
        Using p As New Pen(mdlSkin.SkinColorTable.PanelBorder)
            e.Graphics.DrawLine(p, 0, sender.height - 1, sender.width, sender.height - 1)
        End Using
    End Sub

    Private Sub tv_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        ' Selections made while the loading panel is showing are ignored.
        If Not pnlLoading.Visible Then LoadPage(e.Node.Name)
    End Sub

    Private Sub cmdLegacyOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdLegacyOK.Click
        cmdOK_Click(sender, e)
    End Sub

    Private Sub cmdLegacyCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdLegacyCancel.Click
        cmdCancel_Click(sender, e)
    End Sub

    Private Sub NPSNavigatorConfigurationDialog_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the command strip right-aligned during the resize when ResizeBegin found it
        ' pinned.
        If MoveCommandsRight Then _
            tsCommands.Left = ToolStripContainer.BottomToolStripPanel.Width - tsCommands.Width
        ' Keeps the section title panel filling its parent.
        pnlTitle.Size = pnlTitle.Parent.ClientSize

    End Sub

    Private Sub NPSConfigurationDialog_ResizeBegin(sender As Object, e As EventArgs) Handles MyBase.ResizeBegin
        'Determine if the commands should be moved on resize
        MoveCommandsRight = Math.Abs(tsCommands.Left - (ToolStripContainer.BottomToolStripPanel.Width - tsCommands.Width)) < 16
    End Sub

    Private Sub lblWelcome2_Click(sender As Object, e As EventArgs) Handles lblWelcome2.Click
        ' A Static local keeps the highlight state between clicks, so each click toggles the label
        ' between highlighted and normal colours.
        Static h As Boolean = False
        h = Not h
        If h Then
            lblWelcome2.BackColor = SystemColors.Highlight
            lblWelcome2.ForeColor = SystemColors.HighlightText
        Else
            lblWelcome2.BackColor = Color.Transparent
            lblWelcome2.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub mnuFileOpenPage_Click(sender As Object, e As EventArgs) Handles mnuFileOpenPage.Click
        Dim page = InputBoxEx("Enter the page name to load:", Text, "", False, False, False, "", "", Me)
        ' An empty entry does nothing.
        If page <> "" Then
            Try
                LoadPage(page)
                ' Only a top-level node with this key is selected. Otherwise the tree selection is
                ' cleared, and the header shows the raw name that LoadPage was given.
                If tv.Nodes.ContainsKey(page) Then
                    tv.SelectedNode = tv.Nodes.Item(page)
                Else
                    tv.SelectedNode = Nothing
                    lblCategory.Text = page
                    lblDescription.Text = ""
                End If

            Catch ex As Exception
                ' Errors thrown while loading or selecting the typed page are reported rather than
                ' left unhandled.
                mdlCore.ShowError("mnuFileOpenPage_Click", ex, "", "", False, False)
            End Try
        End If

    End Sub

    Private Sub lblPagTitleDescription_Click(sender As Object, e As EventArgs)

    End Sub
End Class
