' A COM-visible bridge that lets script in the configuration dialog's web page read persisted
' settings, fetch defaults and option lists as JSON, and stage changes on the owning dialog. Reads
' go straight to NPSSettings. Writes are only added to the dialog's SettingsQueue and are saved
' when Apply calls SaveSettingsQueue, while ClearQueue drops pending entries. The current page is
' stored on the dialog, where the CurrentPage property reads it back.
Imports System.Runtime.InteropServices

''' <summary>
''' ComVisible(True) exposes the public members to COM clients, which is how page script can call
''' them.
''' </summary>
<ComVisible(True)>
Public Class NPSWebConfigurationDialogScriptHandler

    ''' <summary>
    ''' Set once by the constructor; every queue, page and caption operation below goes through this
    ''' dialog.
    ''' </summary>
    Private dlg As NPSWebConfigurationDialog

    Public Sub New(ConfigurationDialog As NPSWebConfigurationDialog)
        dlg = ConfigurationDialog
    End Sub

    Public Function ReadSettingString(Key As String, Optional DefaultValue As String = "") As String
        ' The key is matched case-insensitively, and the color scheme value is lowercased to match
        ' the lowercase keys that GetValidOptionsForSetting builds for this setting.
        If Key.ToLower = "interface.colorscheme" Then
            Return NPSSettings.ReadSetting(Of String)(Key, DefaultValue).ToLower
        Else
            Return NPSSettings.ReadSetting(Of String)(Key, DefaultValue)
        End If
    End Function

    Public Function ReadSettingInt(Key As String, Optional DefaultValue As String = "") As Integer
        ' The default arrives as text from script and is converted with CInt before the typed
        ' read, so "10" becomes 10.
        Return NPSSettings.ReadSetting(Of Integer)(Key, CInt(DefaultValue))
    End Function

    Public Function ReadSettingBool(Key As String, Optional DefaultValue As String = "") As Boolean
        ' CBool accepts "True"/"False" or numeric text, so "0" gives False and "1" gives True.
        Return NPSSettings.ReadSetting(Of Boolean)(Key, CBool(DefaultValue))
    End Function

    ''' <summary>
    ''' Keys match case-insensitively, and any unrecognised key yields an empty string. The update
    ''' channel default is computed at call time rather than fixed.
    ''' </summary>
    Public Function GetDefaultSetting(Key As String) As String
        Select Case Key.ToLower
            Case "image.format"
                Return "png"
            Case "layers.renderer"
                Return "NPS"
            Case "drawing.defaulttool"
                Return ""
            Case "interface.colorscheme"
                Return "acrylic"
            Case "interface.titlebarmode"
                Return ScriptableTypeToText(NPSTitleBarMode.MatchNPSTheme)
            Case "help.helpfile"
                Return "Online Copy"
            Case "updater.channel"
                Return GetDefaultUpdateChannel()
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Builds a map from stored value to display label for the given key and returns it as JSON. An
    ''' unknown key serializes an empty dictionary.
    ''' </summary>
    public function GetValidOptionsForSetting(Key as string) as string

        Dim dict As New Dictionary(Of String, String)

        Select Case Key.ToLower
            Case "image.format"
                ' Description index i pairs with enum value i + 1, so i = 0 maps to NPSImageFormat
                ' 1. Each label is the description text up to the "|" separator.
                For i = 0 To NPSImageFormatDescriptions().Length - 1
                    dict.Add(ImageFormatToString(CType(i + 1, NPSImageFormat)), UpUntil(NPSImageFormatDescriptions()(i), "|"))
                Next
            Case "layers.renderer"
                dict.Add("DotNet", "Disable Blending Modes")
                dict.Add("NPS", "Enable Blending Modes")
            Case "drawing.defaulttool"
                ' The empty value matches the "" default that GetDefaultSetting returns for this
                ' key.
                dict.Add("", "Remember last - used tool")
                dict.Add("tbRectangularSelect", "Rectangular Select")
                dict.Add("tbHand", "Hand")
                dict.Add("tbFreeformSelect", "Freeform Select")
                dict.Add("tbZoom", "Zoom")
                dict.Add("tbMagicWand", "Magic Wand")
                dict.Add("tbGradient", "Gradient")
                dict.Add("tbEyedropper", "Eyedropper")
                dict.Add("tbFill", "Fill")
                dict.Add("tbPencil", "Pencil")
                dict.Add("tbEraser", "Eraser")
                dict.Add("tbAirbrush", "Airbrush")
                dict.Add("tbWarp", "Warp")
                dict.Add("tbLine", "Line")
                dict.Add("tbBezier", "Bezier")
                dict.Add("tbRectangle", "Rectangle")
                dict.Add("tbRoundedRectangle", "Rounded Rectangle")
                dict.Add("tbEllipse", "Ellipse")
                dict.Add("tbPolygon", "Polygon")
                dict.Add("tbText", "Text")
                dict.Add("tbClone", "Clone")
                dict.Add("tbBrush", "Brush")
                dict.Add("tbTextureBrush", "Texture Brush")
                dict.Add("tbCustomBrush", "Custom Brush")
                dict.Add("tbFilterTool", "Filter Tool")
            Case "interface.colorscheme"
                Dim aid As Integer = 0
                Dim SkinList As List(Of String) = SkinUtils.GetSkins()

                For Each thm In SkinList
                    aid += 1
                    ' Dictionary.Add throws ArgumentException on duplicate keys, so two skins
                    ' whose names differ only by case would raise here.
                    dict.Add(thm.ToLower, thm)
                Next
            Case "interface.schememode"
                dict.Add("auto", "Automatic")
                dict.Add("light", "Light")
                dict.Add("dark", "Dark")
            Case "interface.titlebarmode"
                dict.Add("Default", "Default")
                dict.Add("MatchNPSTheme", "Match NPS Theme")
                dict.Add("MatchAccentColor", "Match Accent Color")

                ' The three material modes are offered only when IsWin11OrNewer reports True.
                If IsWin11OrNewer() Then
                    dict.Add("AcrylicMaterial", "Acrylic Material")
                    dict.Add("MicaMaterial", "Mica Material")
                    dict.Add("TabbedMaterial", "Tabbed Material")
                End If
            Case "help.helpfile"
                Dim l As List(Of String) = GetHelpFiles()
                For Each helpfile In l
                    dict.Add(helpfile, helpfile)
                Next
            Case "updater.channel"
                dict.Add("release", "Release")
                dict.Add("beta", "Beta")
                dict.Add("nightly", "Nightly")
        End Select

        Return DictionaryToJSON(dict)

    End Function

    ''' <summary>
    ''' A null or empty scheme falls back to the stored color scheme. Any exception, including a
    ''' duplicate lowercased key, returns "" instead of JSON.
    ''' </summary>
    Public Function GetColorSchemeVariants(scheme As String)
        Dim dict As New Dictionary(Of String, String)

        If String.IsNullOrEmpty(scheme) Then
            scheme = ReadSettingString("Interface.ColorScheme")
        End If

        Try
            Dim variants As List(Of String) = SkinUtils.GetColorSchemeVariants(scheme)
            Dim aid As Integer = 0

            For Each skn In variants
                aid += 1
                dict.Add(skn.ToLower, skn)
            Next

            Return DictionaryToJSON(dict)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns False whenever the lookup throws, so a failed check reads the same as "no dark/light
    ''' modes".
    ''' </summary>
    public function SchemeVariantSupportsModes(scheme as string, vnt as string)
        try
            Return SkinUtils.SkinHasDarkLightModes(scheme, vnt)
        catch ex as exception
            Return false
        end try
    end function

    Public Function LoadTempFileInfo()
        ' CRLF pairs become <br> so multi-line text renders as line breaks in the HTML page.
        Return pagMaintenance.LoadTempFileInfo.Replace(vbCrLf, "<br>")
    End Function

    Public Sub AddToQueue(Key As String, Value As String)
        ' Nothing is persisted here; the entry waits in the queue until Apply or ClearQueue.
        dlg.SettingsQueue.Add("", Key, Value, "NPS")
    End Sub

    Public Sub ClearQueue()
        dlg.SettingsQueue.Clear()
    End Sub

    Public Sub RestartRequired()
        dlg.SettingsQueue.RequiresRestart = True
    End Sub

    Public Sub Alert(Text As String)
        ' Line feeds from script are converted to Environment.NewLine, and the dialog's title is
        ' used as the caption.
        MsgBoxEx(Text.Replace(vbLf, Environment.NewLine), MsgBoxStyle.Exclamation, dlg.Text)
    End Sub

    Public Sub Apply()
        dlg.SaveSettingsQueue()
    End Sub

    Public Sub OnPageSwitch(CurrentPage As String)
        ' Stored on the dialog so the CurrentPage property can read it back.
        dlg.CurrentPage = CurrentPage
    End Sub

    Public ReadOnly Property CurrentPage
        Get
            Return dlg.CurrentPage
        End Get
    End Property

End Class
