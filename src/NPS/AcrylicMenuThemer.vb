' Applies one look to WinForms menus: a fixed menu font, an image size scaled from the caller's
' DPI factor, and small rounded corners on each drop-down window when running on Windows 11 or
' newer. Each public SetMenuTheme overload themes its own strip, then walks its items and recurses
' into nested menu items, so one call on a top-level strip reaches the whole tree. Overloads are
' chosen by the declared type at compile time, so a MenuStrip held in a ToolStrip variable takes
' the ToolStrip path.
Option Explicit On
Option Infer Off
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Runtime.ConstrainedExecution
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Public Module AcrylicMenuThemer
    ''' <summary>
    ''' Each read builds a new Font instance, so no two strips share one Font object.
    ''' </summary>
    Private ReadOnly Property DefaultMenuFont() As Font
        Get
            Return New Font("Segoe UI", 9)
        End Get
    End Property
    ''' <summary>
    ''' Scales the 16-pixel base image size by the factor; 1.5 gives 24 by 24, and CInt rounds any
    ''' fractional result.
    ''' </summary>
    Private Function GetMenuThemeImageScalingSize(ScaleFactor As SizeF) As Size
        Return New Size(CInt(16 * ScaleFactor.Width), CInt(16 * ScaleFactor.Height))
    End Function
    ''' <summary>
    ''' Recurses into every top-level menu item, whether or not it has children; the strip itself
    ''' gets no corner attribute.
    ''' </summary>
    <Extension()> Public Sub SetMenuTheme(mnu As MenuStrip, ScaleFactor As SizeF)
        mnu.Font = DefaultMenuFont
        mnu.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)

        For Each tDDI As ToolStripItem In mnu.Items
            If TypeOf (tDDI) Is ToolStripMenuItem Then
                CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    <Extension()> Public Sub SetMenuTheme(mnu As ToolStrip, ScaleFactor As SizeF)
        mnu.Font = DefaultMenuFont
        mnu.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)

        ' Drop-down and split buttons own drop-down windows, so they are themed along with menu
        ' items; any other item kind is skipped.
        For Each tDDI As ToolStripItem In mnu.Items
            If TypeOf (tDDI) Is ToolStripMenuItem Then
                CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            ElseIf TypeOf (tDDI) Is ToolStripDropDownButton Then
                CType(tDDI, ToolStripDropDownButton).SetMenuTheme(ScaleFactor)
            ElseIf TypeOf (tDDI) Is ToolStripSplitButton Then
                CType(tDDI, ToolStripSplitButton).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    <Extension()> Public Sub SetMenuTheme(mnu As ContextMenuStrip, ScaleFactor As SizeF)
        mnu.Font = DefaultMenuFont
        mnu.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)
        ' Reading Handle creates the native window if it does not exist yet, and the corner
        ' attribute needs that window.
        SetMenuDWMAttribs(mnu.Handle)

        For Each tDDI As ToolStripItem In mnu.Items
            If TypeOf (tDDI) Is ToolStripMenuItem Then
                ' Bold items get a fresh bold font of the same face and size, so their emphasis
                ' survives the strip's font change; other items inherit the strip font.
                If tDDI.Font.Bold Then tDDI.Font = New Font("Segoe UI", 9, FontStyle.Bold)
                If (CType(tDDI, ToolStripMenuItem).DropDownItems.Count > 0) Then CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    <Extension()> Public Sub SetMenuTheme(mnu As ToolStripMenuItem, ScaleFactor As SizeF)
        mnu.DropDown.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)
        SetMenuDWMAttribs(mnu.DropDown.Handle)

        For Each tDDI As ToolStripItem In mnu.DropDownItems
            ' Only children that have sub-items own a drop-down worth theming, so leaf items are
            ' skipped.
            If TypeOf (tDDI) Is ToolStripMenuItem AndAlso CType(tDDI, ToolStripMenuItem).DropDownItems.Count > 0 Then
                CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    <Extension()> Public Sub SetMenuTheme(mnu As ToolStripDropDownButton, ScaleFactor As SizeF)
        mnu.DropDown.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)
        SetMenuDWMAttribs(mnu.DropDown.Handle)

        For Each tDDI As ToolStripItem In mnu.DropDownItems
            If TypeOf (tDDI) Is ToolStripMenuItem AndAlso CType(tDDI, ToolStripMenuItem).DropDownItems.Count > 0 Then
                CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    <Extension()> Public Sub SetMenuTheme(mnu As ToolStripSplitButton, ScaleFactor As SizeF)
        mnu.DropDown.ImageScalingSize = GetMenuThemeImageScalingSize(ScaleFactor)
        SetMenuDWMAttribs(mnu.DropDown.Handle)

        For Each tDDI As ToolStripItem In mnu.DropDownItems
            If TypeOf (tDDI) Is ToolStripMenuItem AndAlso CType(tDDI, ToolStripMenuItem).DropDownItems.Count > 0 Then
                CType(tDDI, ToolStripMenuItem).SetMenuTheme(ScaleFactor)
            End If
        Next
    End Sub
    ''' <summary>
    ''' On earlier Windows versions this does nothing, and drop-downs keep their default corners.
    ''' </summary>
    Private Sub SetMenuDWMAttribs(hWnd As IntPtr)
        If IsWin11OrNewer() Then DWM.SetRoundedCorners(hWnd, DWM.DWM_WINDOW_CORNER_PREFERENCE.DWMWCP_ROUNDSMALL)
    End Sub
End Module
