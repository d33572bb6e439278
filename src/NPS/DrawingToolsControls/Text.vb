' A toolbar user control for the text drawing tool that turns button clicks into events for its
' host. It also keeps one drop-down of effect and background choices in step with two properties.
' On load it sets the renderer, hides the place button, builds the drop-down through
' LoadTextEffects, then assigns defaults through the property setters. Each setter stores the
' value and calls its Update...UI method, which ticks the matching item and raises
' TextEffectChanged. Menu clicks feed each item's Tag back into those setters, so clicks, code
' assignments and the initial load all take the same path.
Imports System.Windows.Forms

Namespace DrawingToolsControls
Public Class Text
    Public Property TextControlsEnabled() As Boolean
        Get
            Return tbTextEdit.Enabled
        End Get
        Set(ByVal Value As Boolean)
            tbTextEdit.Enabled = Value
            tbTextPlace.Enabled = Value
        End Set
    End Property

#Disable Warning BC42301
    Private _TextEffect As mdlTextTool.NPSTextEffect = mdlTextTool.NPSTextEffect.None
    Public Property TextEffect() As mdlTextTool.NPSTextEffect
        Get
            Return _TextEffect
        End Get
        Set(ByVal Value As mdlTextTool.NPSTextEffect)
            _TextEffect = Value
            ' UpdateTextEffectUI raises TextEffectChanged, so every assignment notifies the host,
            ' even one that repeats the current value.
            UpdateTextEffectUI(Value)
        End Set
    End Property

    Private _TextBackground As mdlTextTool.NPSTextBackground = mdlTextTool.NPSTextBackground.Transparent
    Public Property TextBackground() As mdlTextTool.NPSTextBackground
        Get
            Return _TextBackground
        End Get
        Set(ByVal Value As mdlTextTool.NPSTextBackground)
            _TextBackground = Value
            ' A background change raises the same TextEffectChanged event as an effect change;
            ' there is no separate background event.
            UpdateTextBackgroundUI(Value)
        End Set
    End Property

    Public Event TextPromptRequested(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TextFontChangeRequested(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TextEffectChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TextPlaced(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub tbTextEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbTextEdit.Click
        RaiseEvent TextPromptRequested(Me, New EventArgs())
    End Sub

    Private Sub tbTextFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbTextFont.Click
        RaiseEvent TextFontChangeRequested(Me, New EventArgs())
    End Sub

    Private Sub tbTextPlace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tbTextPlace.Click
        RaiseEvent TextPlaced(Me, New EventArgs())
    End Sub

    Private Sub pnlToolsText_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlToolsText.Paint
        Using p As New Pen(mdlSkin.SkinColorTable.PanelLogicalBorder)
            ' The border is inset 4 px from the left and 2 px from the top. For a 200x40 panel,
            ' the width is 200-10-1 = 189 and the height is 40-5-1 = 34, so the rectangle spans x
            ' 4..193 and y 2..36, leaving 6 px free at the right and 3 px at the bottom.
            e.Graphics.DrawRectangle(p, 4, 2, CType(sender, Panel).Width - 10 - 1, CType(sender, Panel).Height - 5 - 1)
        End Using
    End Sub

    Private Sub Text_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        tsSText.Renderer = mdlSkin.NPSProRenderBorderless
        ' TextControlsEnabled changes only Enabled, so this button stays hidden until something
        ' sets Visible.
        tbTextPlace.Visible = False
        LoadTextEffects()
        ' The defaults are assigned through the properties after the list is built so the setters
        ' can check the matching items. The field initializers alone leave nothing checked. These
        ' two lines raise TextEffectChanged twice during load.
        TextEffect = mdlTextTool.NPSTextEffect.None
        TextBackground = mdlTextTool.NPSTextBackground.Transparent
    End Sub

    Public Sub LoadTextEffects()
        ' Clearing first keeps a repeat call from duplicating items. Effects and backgrounds share
        ' one drop-down, and the separator is not a ToolStripMenuItem, so the update loops skip
        ' it.
        tbTextEffect.DropDownItems.Clear()
        AddTextEffect("None", mdlTextTool.NPSTextEffect.None)
        AddTextEffect("Outline", mdlTextTool.NPSTextEffect.Outline)
        AddTextEffect("Shadow", mdlTextTool.NPSTextEffect.Shadow)
        AddTextEffect("Glow", mdlTextTool.NPSTextEffect.Glow)
        AddTextEffect("Sponge", mdlTextTool.NPSTextEffect.Sponge)
        AddTextEffect("Gradient Horizontal", mdlTextTool.NPSTextEffect.GradientH)
        AddTextEffect("Gradient Vertical", mdlTextTool.NPSTextEffect.GradientV)
        tbTextEffect.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator()) ' Add Separator
        AddTextBackground("Transparent", mdlTextTool.NPSTextBackground.Transparent)
        AddTextBackground("Solid", mdlTextTool.NPSTextBackground.Solid)
        AddTextBackground("Rounded", mdlTextTool.NPSTextBackground.Rounded)
        AddTextBackground("Average Color", mdlTextTool.NPSTextBackground.AverageColor)
        AddTextBackground("Blur", mdlTextTool.NPSTextBackground.Blur)
    End Sub

    Private Sub AddTextEffect(Name As String, Tag As mdlTextTool.NPSTextEffect)
        Dim mnuTextEffect As New ToolStripMenuItem()
        mnuTextEffect.Text = Name
        mnuTextEffect.Tag = Tag
        ' The name is the prefix plus the enum name, for example mnuTextEffectGlow.
        ' UpdateTextEffectUI relies on this prefix and on the Tag's type to pick out effect items.
        mnuTextEffect.Name = "mnuTextEffect" + Tag.ToString()
        AddHandler mnuTextEffect.Click, AddressOf Me.mnuTextEffect_Click
        tbTextEffect.DropDownItems.Add(mnuTextEffect)
    End Sub

    Private Sub mnuTextEffect_Click(sender As Object, e As EventArgs)
        ' sender.tag is resolved at run time; it holds the NPSTextEffect stored by AddTextEffect,
        ' which is converted back to the enum and passed through the TextEffect setter.
        TextEffect = sender.tag ' Set the effect
    End Sub

    Private Sub AddTextBackground(Name As String, Tag As mdlTextTool.NPSTextBackground)
        Dim mnuTextBackground As New ToolStripMenuItem()
        mnuTextBackground.Text = Name
        mnuTextBackground.Tag = Tag
        mnuTextBackground.Name = "mnuTextBackground" + Tag.ToString()
        AddHandler mnuTextBackground.Click, AddressOf Me.mnuTextBackground_Click
        tbTextEffect.DropDownItems.Add(mnuTextBackground)
    End Sub

    Private Sub mnuTextBackground_Click(sender As Object, e As EventArgs)
        TextBackground = sender.tag ' Set the background
    End Sub

    Public Sub UpdateTextEffectUI(Effect As mdlTextTool.NPSTextEffect)
        For Each ToolItem As ToolStripItem In tbTextEffect.DropDownItems
            If TypeOf ToolItem Is ToolStripMenuItem Then
                Dim tsItem As ToolStripMenuItem = CType(ToolItem, ToolStripMenuItem)
                ' Check if the item is a text effect tool item (starts with mnuTextEffect)
                If tsItem.Name.StartsWith("mnuTextEffect") AndAlso TypeOf (tsItem.Tag) Is mdlTextTool.NPSTextEffect Then
                    ' Only the item whose Tag equals Effect stays checked, and the rest of the
                    ' effect group is cleared. A value that has no item clears the whole group.
                    If CType(tsItem.Tag, mdlTextTool.NPSTextEffect) = Effect Then
                        tsItem.Checked = True
                    Else
                        tsItem.Checked = False
                    End If
                End If
            End If
        Next
        RaiseEvent TextEffectChanged(Me, New EventArgs())
    End Sub

    Public Sub UpdateTextBackgroundUI(Background As mdlTextTool.NPSTextBackground)
        For Each ToolItem As ToolStripItem In tbTextEffect.DropDownItems
            If TypeOf ToolItem Is ToolStripMenuItem Then
                Dim tsItem As ToolStripMenuItem = CType(ToolItem, ToolStripMenuItem)
                ' Check if the item is a text background tool item (starts with mnuTextBackground)
                If tsItem.Name.StartsWith("mnuTextBackground") AndAlso TypeOf (tsItem.Tag) Is mdlTextTool.NPSTextBackground Then
                    ' The same single-check rule applies to background items, found by their
                    ' mnuTextBackground prefix, leaving effect items untouched.
                    If CType(tsItem.Tag, mdlTextTool.NPSTextBackground) = Background Then
                        tsItem.Checked = True
                    Else
                        tsItem.Checked = False
                    End If
                End If
            End If
        Next
        RaiseEvent TextEffectChanged(Me, New EventArgs())
    End Sub
#Enable Warning BC42301
End Class
End Namespace
