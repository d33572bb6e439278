' Draws WinForms buttons as flat, rounded shapes in the shared skin colors, and supplies a
' ToolStrip color table built from the same skin. SetSkinnedButton, or the recursive walk over a
' container, attaches the handlers. The mouse and Space-key handlers record the module-level
' HoveredButton and PressedButton and force a repaint. cmd_Paint then turns those fields, focus
' and accept-button status into the flags it passes to PaintSkinnedButton. Because each state is
' held in a single shared field, at most one skinned button shows hover and at most one shows
' pressed at a time. NPSAcrylicColorTable answers ToolStrip renderer color queries from a
' luminance-chosen background, the skin's subtle-hover accent or the skin table's own colors, and
' returns transparent strip colors when built as borderless.
Imports System.Drawing.Drawing2D
Public Module mdlUI

#Region "Button"
    ''' <summary>
    ''' Clears the whole surface, then draws a rounded body, a border, an optional dotted focus box
    ''' and centered text. Later checks override earlier ones: pressed beats hover, and Emphasis
    ''' replaces the normal palette entirely. The corner radius is 8 times the width scale, so a 1.5
    ''' scale gives a radius of 12.
    ''' </summary>
    Public Sub PaintSkinnedButton(btn As Button, g As Graphics, Optional Emphasis As Boolean = False, Optional Hover As Boolean = False, Optional Pressed As Boolean = False, Optional Focused As Boolean = False, Optional ScaleFactor As SizeF = Nothing, Optional NoBold As Boolean = False)
        g.Clear(SkinColorTable.WindowBase)
        ' A SizeF left at Nothing is empty (0,0), so the code falls back to PaintFormScaleFactor
        ' and then to 1x1. This keeps the radius and the focus inset from collapsing to zero.
        If ScaleFactor.IsEmpty Then ScaleFactor = PaintFormScaleFactor
        If ScaleFactor.IsEmpty Then ScaleFactor = New SizeF(1, 1)
        Dim rect As Rectangle = btn.ClientRectangle
        ' Leaves a one-pixel margin between the client edge and the rounded shape.
        rect.Inflate(-1, -1)
        Dim BackColor As Color = SkinColorTable.ModernBackground
        Dim ForeColor As Color = SkinColorTable.ModernForeground
        If Hover Then BackColor = SkinColorTable.ModernAccentSubtleHover
        If Pressed Then
            BackColor = BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernForeground, 200)
            ' The pressed background is a blend, so the text color is recomputed to stay readable
            ' against it.
            ForeColor = GetReadableTextColor(BackColor, -1)
        End If
        ' In the normal style, being disabled only dims the text. The background keeps any hover
        ' or pressed color chosen above.
        If Not btn.Enabled Then ForeColor = BlendColors(SkinColorTable.ModernForeground, SkinColorTable.ModernBackground, 128)
        Dim BorderColor As Color = BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernForeground, 200)
        ' Dark themes use a different blend weight for the border than light ones.
        If IsDarkTheme() Then BorderColor = BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernForeground, 150)
        ' Every color from the normal path is replaced here, including the disabled text color. A
        ' disabled emphasized button is dimmed through its background instead. The border is set
        ' to the fill color so no separate outline shows.
        If Emphasis Then
            BackColor = SkinColorTable.ModernAccentBackground
            ForeColor = SkinColorTable.ModernAccentForeground
            If Hover Then BackColor = SkinColorTable.ModernAccentBackgroundHover
            If Pressed Then
                BackColor = SkinColorTable.ModernAccentBackgroundPressed
                ForeColor = GetReadableTextColor(BackColor, -1)
            End If
            If Not btn.Enabled Then BackColor = BlendColors(SkinColorTable.ModernBackground, SkinColorTable.ModernAccentBackground, 128)
            BorderColor = BackColor
        End If
        Dim Font As Font = btn.Font
        ' The bold copy is created only for emphasized text. The final check compares references,
        ' so only that copy is disposed and the control's own Font is left alone.
        If Emphasis And Not NoBold Then Font = New Font(Font, FontStyle.Bold)
        Using BackBrush As New SolidBrush(BackColor)
            ' The fill uses high-speed smoothing and the outline high-quality smoothing, and the
            ' outline is drawn over the fill's edge.
            FillRoundedRectangle(g, BackBrush, rect, CInt(8 * ScaleFactor.Width), SmoothingMode.HighSpeed)
            Using BorderPen As New Pen(BorderColor)
                DrawRoundedRectangle(g, BorderPen, rect, CInt(8 * ScaleFactor.Width), SmoothingMode.HighQuality)
                If Focused Then
                    ' The focus box is inset 4 scaled pixels on both axes using only the width
                    ' factor. It reuses the border pen after recoloring it, so it must be drawn
                    ' inside the pen's Using block.
                    rect.Inflate(CInt(-4 * ScaleFactor.Width), CInt(-4 * ScaleFactor.Width))
                    BorderPen.Color = ForeColor
                    BorderPen.DashStyle = DashStyle.Dot
                    g.DrawRectangle(BorderPen, rect)
                End If
            End Using
            Dim sf As New StringFormat
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = StringAlignment.Center
            Using TextBrush As New SolidBrush(ForeColor)
                ' Ampersands are stripped because DrawString does not treat them as mnemonic
                ' prefixes. The text is centered in the full client rectangle, not the inset one.
                g.DrawString(btn.Text.Replace("&", ""), Font, TextBrush, btn.ClientRectangle, sf)
            End Using
        End Using
        If Font IsNot btn.Font Then Font.Dispose()
    End Sub

    ''' <summary>
    ''' Each call adds another set of handlers, so skinning the same button twice makes every event
    ''' paint and refresh twice.
    ''' </summary>
    Public Sub SetSkinnedButton(btn As Button)
        SetFlatAppearance(btn)
        AddHandler btn.Paint, AddressOf cmd_Paint
        AddHandler btn.MouseEnter, AddressOf cmd_MouseEnter
        AddHandler btn.MouseLeave, AddressOf cmd_MouseLeave
        AddHandler btn.MouseDown, AddressOf cmd_MouseDown
        AddHandler btn.MouseUp, AddressOf cmd_MouseUp
        AddHandler btn.KeyDown, AddressOf cmd_KeyDown
        AddHandler btn.KeyUp, AddressOf cmd_KeyUp
        AddHandler btn.GotFocus, AddressOf cmd_GotFocus
        AddHandler btn.LostFocus, AddressOf cmd_LostFocus
    End Sub

    Public Sub ClearSkinnedButton(btn As Button)
        'nothing here for now
    End Sub

    ''' <summary>
    ''' Shared by all skinned buttons in the process. A button counts as hovered or pressed only
    ''' while it is the one stored here.
    ''' </summary>
    Private HoveredButton As Button
    Private PressedButton As Button
    ''' <summary>
    ''' The walk descends into every child, including a button's own children. An exception ends
    ''' only the loop of the call it occurs in, so the siblings of a failing subtree at higher
    ''' levels are still processed.
    ''' </summary>
    Public Sub SetSkinnedButtonsRecursive(container As Control)
        Try
            For Each ctr In container.Controls
                If TypeOf ctr Is Button Then SetSkinnedButton(CType(ctr, Button))
                SetSkinnedButtonsRecursive(ctr)
            Next
        Catch ex As Exception
            'don't crash when modifying controls, if any exception occurs
        End Try
    End Sub

    ''' <summary>
    ''' Emphasis is shown only when the button is its form's AcceptButton and also contains focus.
    ''' The same focus test draws the dotted focus box.
    ''' </summary>
    Private Sub cmd_Paint(sender As Button, e As PaintEventArgs)
        Dim AcceptButton As Boolean = False
        ' A button not yet placed on a form has no form, so it is painted without emphasis.
        Dim Form As Form = sender.FindForm()
        If Form IsNot Nothing Then
            If Form.AcceptButton IsNot Nothing Then
                If sender Is Form.AcceptButton Then AcceptButton = True
            End If
        End If
        PaintSkinnedButton(sender, e.Graphics, AcceptButton And sender.ContainsFocus, sender Is HoveredButton, sender Is PressedButton, sender.ContainsFocus)
    End Sub

    Private Sub cmd_MouseEnter(sender As Button, e As EventArgs)
        HoveredButton = sender
        ' Refresh repaints at once, so the new hover state shows before the next message is
        ' processed.
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseLeave(sender As Button, e As EventArgs)
        ' Clears the field whichever button it held.
        HoveredButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseDown(sender As Button, e As EventArgs)
        PressedButton = sender
        sender.Refresh()
    End Sub

    Private Sub cmd_MouseUp(sender As Button, e As EventArgs)
        PressedButton = Nothing
        sender.Refresh()
    End Sub

    Private Sub cmd_KeyDown(sender As Button, e As KeyEventArgs)
        ' Only Space mirrors the pressed look; other keys such as Enter leave PressedButton
        ' untouched.
        If e.KeyCode = Keys.Space Then
            PressedButton = sender
            sender.Refresh()
        End If
    End Sub

    Private Sub cmd_KeyUp(sender As Button, e As KeyEventArgs)
        If e.KeyCode = Keys.Space Then
            PressedButton = Nothing
            sender.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' A focus change alters ContainsFocus, which drives both the emphasis and the focus box, so a
    ''' repaint is needed.
    ''' </summary>
    Private Sub cmd_GotFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub

    Private Sub cmd_LostFocus(sender As Button, e As EventArgs)
        sender.Refresh()
    End Sub
#End Region

End Module

''' <summary>
''' Returns colors to a ToolStrip renderer. Selection and pressed states in menus use one flat hover
''' color, so gradients render as solid fills.
''' </summary>
Public Class NPSAcrylicColorTable : Inherits ProfessionalColorTable

    ''' <summary>
    ''' Background fills drop-downs and image margins, and Hover fills selected and pressed items.
    ''' </summary>
    Dim Background, Hover As Color
    Dim SkinColorTable As NPSProfessionalColorTableEx
    Dim Borderless As Boolean

    Public Sub New(SkinColorTable As NPSProfessionalColorTableEx, Optional Borderless As Boolean = False)
        Me.SkinColorTable = SkinColorTable
        ' Skins with a background luminance of 60 or below get a dark grey drop-down background;
        ' brighter skins get a near-white one.
        If GetLuminance(SkinColorTable.ModernBackground) <= 60 Then
            Background = Color.FromArgb(64, 64, 64)
            Hover = Color.FromArgb(57, 57, 57)
        Else
            Background = Color.FromArgb(249, 249, 249)
            Hover = Color.FromArgb(242, 242, 242)
        End If

        ' Hover comes from the skin's subtle-hover accent, the same color PaintSkinnedButton uses
        ' for a hovered button.
        Hover = SkinColorTable.ModernAccentSubtleHover

        Me.Borderless = Borderless
    End Sub

    ''' <summary>
    ''' The item border matches the selection fill, so a highlighted item shows no visible outline.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Hover
        End Get
    End Property

    ''' <summary>
    ''' Pressed and checked button colors pass through unchanged from the skin table.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return SkinColorTable.ButtonPressedBorder
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return SkinColorTable.ButtonPressedGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return SkinColorTable.ButtonPressedGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return SkinColorTable.ButtonPressedGradientEnd
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return SkinColorTable.ButtonSelectedBorder
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Hover
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
        Get
            Return SkinColorTable.ButtonCheckedHighlightBorder
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
        Get
            Return SkinColorTable.ButtonCheckedHighlight
        End Get
    End Property

    ''' <summary>
    ''' The drop-down and its image margin share one color, so the margin column blends into the
    ''' menu.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Background
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return SkinColorTable.ToolStripContentPanelGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return SkinColorTable.ToolStripContentPanelGradientEnd
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return SkinColorTable.ToolStripPanelGradientBegin

        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return SkinColorTable.ToolStripPanelGradientEnd
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return SkinColorTable.GripLight
        End Get
    End Property

    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return SkinColorTable.GripDark
        End Get
    End Property

    ''' <summary>
    ''' When borderless, the strip border, the strip gradients and the overflow button become
    ''' transparent. Panel colors and grips are unaffected. Otherwise the border takes the strip's
    ''' middle gradient color.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientEnd
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientBegin
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            If Borderless Then Return Color.Transparent
            Return SkinColorTable.ToolStripGradientEnd
        End Get
    End Property
End Class
