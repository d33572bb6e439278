' Loads icon bitmaps from the embedded resources by a naming scheme, falls back through less
' specific variants, and resizes the result to a requested size; it also reads the user's icon-set
' choice and builds resized system icons for dialogs. GetIcon builds resource names from a prefix,
' the icon name and optional color and dark suffixes, and never returns Nothing: a missing icon
' becomes a generated placeholder, with a warning dialog in debug builds.
Option Explicit On
Option Infer Off
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

Friend Module mdlIcons
    Public Enum IconSet
        Monochromatic
        Colorful
        Legacy
    End Enum

    ''' <summary>
    ''' For Name "save" with DarkMode and Color both set, lookups go icon_save_color_dark, then
    ''' icon_save_dark, then icon_save with its colors inverted; without DarkMode they go
    ''' icon_save_color, then icon_save. The color suffix is dropped in every fallback.
    ''' </summary>
    Public Function GetIcon(Name As String, size As Size, Optional DarkMode As Boolean = False, Optional Color As Boolean = False) As Bitmap
        Dim namePrefix As String = "icon_"
        Dim nameSuffixColor As String = ""
        Dim nameSuffixDarkMode As String = ""
        If Color Then nameSuffixColor = "_color"
        If DarkMode Then nameSuffixDarkMode = "_dark"

        Dim iRet As Bitmap = Nothing
        Dim DebugStage As String = ""
        Try
            ' GetObject returns Object; a resource entry that is not a Bitmap fails the implicit
            ' conversion here, the exception is swallowed, and iRet stays Nothing.
            iRet = My.Resources.ResourceManager.GetObject(namePrefix & Name & nameSuffixColor & nameSuffixDarkMode)
        Catch ex As Exception
        End Try
        ' Reached when the exact variant is missing; DebugStage records the last fallback step for
        ' the debug report.
        If iRet Is Nothing Then
            DebMsg("Failed to load icon npsres://" & namePrefix & Name & nameSuffixColor & nameSuffixDarkMode & ", trying less-specific variant", NPSDebugMessageType.Warning)
            DebugStage = "Trying less-specific variant"

            If DarkMode Then
                Try
                    iRet = My.Resources.ResourceManager.GetObject(namePrefix & Name & nameSuffixDarkMode)
                Catch ex As Exception
                    DebMsg("Failed to load icon npsres://" & namePrefix & Name & nameSuffixDarkMode & ", trying less-specific variant", NPSDebugMessageType.Warning)
                    DebugStage = "Dark non-color"
                End Try
                If iRet Is Nothing Then
                    Try
                        iRet = My.Resources.ResourceManager.GetObject(namePrefix & Name)
                        If iRet Is Nothing Then
                            DebugStage = "Base icon (did not attempt dark manual inversion)"
                        Else
                            ' Only the plain base icon is inverted; a dark variant found above is
                            ' returned as is.
                            iRet = InvertColors(iRet)
                        End If
                    Catch ex As Exception
                        DebMsg("Failed to load icon npsres://" & namePrefix & Name & ", attempting dark conversion, unable to find any more variants", NPSDebugMessageType.Warning)
                        DebugStage = "Dark manual inversion"
                    End Try
                End If
            Else
                Try
                    iRet = My.Resources.ResourceManager.GetObject(namePrefix & Name)
                Catch ex As Exception
                    DebMsg("Failed to load icon npsres://" & namePrefix & Name & ", unable to find any more variants", NPSDebugMessageType.Warning)
                    DebugStage = "Base icon"
                End Try
            End If
        End If
        If iRet Is Nothing Then
            If IsDebugBuild(False) Then
                MsgBoxEx("", "Failed to load icon npsres://" & namePrefix & Name & nameSuffixColor & nameSuffixDarkMode, "Please report this as a bug with the exact icon string above." & vbCrLf & vbCrLf & "Last step: " & DebugStage, "", Enums.NPSDialogButtonFlags.OK, Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning, Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            End If
            ' An empty size means no preference, so the placeholder falls back to 16 by 16 pixels.
            If size = Size.Empty Then Return GenerateXPlaceholderImage(16, 16)
            Return GenerateXPlaceholderImage(size.Width, size.Height)
        End If
        ' Size.Empty keeps the resource's own size; otherwise a 16 by 16 icon requested at 32 by
        ' 32 is rescaled with high-quality bicubic sampling, and a size that already matches skips
        ' resizing.
        If Not size = Size.Empty Then
            If Not iRet.Size = size Then
                iRet = ResizeImage(iRet, size.Width, size.Height, InterpolationMode.HighQualityBicubic)
            End If
        End If
        Return iRet
    End Function
    Public Function GetIconSet() As IconSet
        ' Matching is case-insensitive through ToLower; a missing setting defaults to
        ' "monochromatic", and any unrecognized value also maps to Monochromatic.
        Select Case NPSSettings.ReadSettingString("Interface", "IconSet", "monochromatic").ToLower
            Case "colorful"
                Return IconSet.Colorful
            Case "legacy"
                Return IconSet.Legacy
            Case Else
                Return IconSet.Monochromatic
        End Select
    End Function

    ''' <summary>
    ''' Maps the dialog icon kind to a stock Windows system icon, with Warning using the exclamation
    ''' icon. Any kind outside the four listed returns Nothing before resizing is reached.
    ''' </summary>
    Public Function GetDialogIcon(Icon As Enums.NPSDialogIcon, Size As Size) As Bitmap
        Dim iRet As Bitmap
        Select Case Icon
            Case Enums.NPSDialogIcon.Information
                Try
                    iRet = SystemIcons.Information.ToBitmap
                Catch ex As Exception
                    iRet = SystemIcons.Information.ToBitmap
                End Try
            Case Enums.NPSDialogIcon.Question
                Try
                    iRet = SystemIcons.Question.ToBitmap
                Catch ex As Exception
                    iRet = SystemIcons.Question.ToBitmap
                End Try
            Case Enums.NPSDialogIcon.Warning
                Try
                    iRet = SystemIcons.Exclamation.ToBitmap
                Catch ex As Exception
                    iRet = SystemIcons.Exclamation.ToBitmap
                End Try
            Case Enums.NPSDialogIcon.Error
                Try
                    iRet = SystemIcons.Error.ToBitmap
                Catch ex As Exception
                    iRet = SystemIcons.Error.ToBitmap
                End Try
            Case Else
                Return Nothing
        End Select

        ' Resizes only when the stock bitmap's size differs from the requested one, using default
        ' interpolation.
        If Not iRet.Size = Size Then
            iRet = ResizeImage(iRet, Size.Width, Size.Height, InterpolationMode.Default)
        End If
        Return iRet
    End Function
End Module
