' Declares the menu items and state fields of a color picker form that also implements skinning,
' color picker host and warning display interfaces. The fields hold the picker's current and
' initial colors, each kept both as a Color and as a string, plus the copy and display formats,
' alpha permission, color mode, a palette quantizer, named selectors and the form's scale factor.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text.Json
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmColor
    Inherits Form
    Implements ISkinnable
    Implements IColorPickerHost
    Implements IWarningDisplay

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods with Handles clauses attach to these menu items, and
    ''' assigning a new item moves those handlers to it.
    ''' </summary>
    Friend WithEvents mnuDebugColorSweepB As ToolStripMenuItem
    Friend WithEvents mnuDebugColorSweepAll As ToolStripMenuItem
    Friend WithEvents mnuDebugUnlockColorModes As ToolStripMenuItem
    Friend WithEvents mnuDebugLutGen As ToolStripMenuItem
    Friend WithEvents mnuCToolbarsCommands As ToolStripMenuItem
    Friend WithEvents mnuViewToolbarsCommands As ToolStripMenuItem
    Friend WithEvents mnuCToolbarsStatusBar As ToolStripMenuItem
    Friend WithEvents mnuEditAutoCopy As ToolStripMenuItem
    Friend WithEvents RerenderCurrentSelectorUIToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DumpPaletteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents mnuColorAllowTransparency As ToolStripMenuItem
    Friend WithEvents mnuDebugClearNamedColor As ToolStripMenuItem
    Friend WithEvents mnuDebugResetTimeQuantizer As ToolStripMenuItem
    Friend WithEvents mnuDebugImportLUT As ToolStripMenuItem
    Friend WithEvents mnuDebugExportLUT As ToolStripMenuItem
    Friend WithEvents mnuColorLoadPalette As ToolStripMenuItem
    Friend WithEvents IdempotentRescaleControlsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuHelpSendFeedback As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As ToolStripSeparator
    Friend WithEvents mnuSystemWarning As ToolStripMenuItem

    ''' <summary>
    ''' Starts at 1 by 1, the identity scale, until another factor is assigned.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Private InitialControlSizes As New Dictionary(Of String, Drawing.Rectangle)

    Private Const StatusReady As String = "NPS Color Picker"
    Private MyClientSize As System.Drawing.Size
    Private DialogView As String = "Advanced" 'Current View (Simple or Advanced)
    ''' <summary>
    ''' Not created here, so it stays Nothing until a dictionary is assigned.
    ''' </summary>
    Private Selectors As Dictionary(Of String, ColorPickerInfo)
    Private ColorSelectorName As String
    Private PrevColorSelectorName As String
    Private CurrentSelectorPage As DialogPage

    ''' <summary>
    ''' These flags start False, so the form begins neither loading nor setting a color.
    ''' </summary>
    Private IsSettingColor As Boolean
    Private IsLoading As Boolean
    Private IsStringColor As Boolean
    Public CurColor As Drawing.Color
    Public CurColorA As String
    Public CurColorActual As Drawing.Color
    Public AlwaysTrueColor As Boolean ' if true, CurColor will always be in True RGBA format instead of self.ColorMode
    Private InitialColor As Drawing.Color
    Private InitialColorA As String 'Initial color (have to set it again in case of Keep Changes)
    ''' <summary>
    ''' Both formats are declared on one line and both start as Nothing.
    ''' </summary>
    Private CopyColorFormat, DisplayColorFormat As String 'Current Color Formats
    Private StandaloneMode As Boolean 'If true, colorpicker is running alone (not already in other program , like front end EXCEPT nps)

    Public AllowAlpha As Boolean
    Private ColorMode As NPSColorMode
    Private _IndexedQuantizer As PaletteQuantizer
    Public InitialColorMode As NPSColorMode

    Private LoadedOnce As Boolean
    ''' <summary>
    ''' Declared WithEvents so handlers can subscribe to the notifier's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents UpdateNotifier As NPSUpdateNotifier
End Class
