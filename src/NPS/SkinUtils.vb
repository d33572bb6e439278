''' <summary>
''' Finds skins and their color variants as subfolders and .ini files under the Skins directory, and
''' picks a light or dark variant file by reading the Windows personalization registry values.
''' GetSkinFilePath chooses a mode-specific file when one exists and falls back to the plain .ini
''' file. UpdateCurrentSkin reloads the skin settings and then pushes the new colors, renderers and
''' document theme into every open form.
''' </summary>
Module SkinUtils
	Public Function IsTaskbarDarkTheme() As Boolean
		Dim ThemesKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize")
		If ThemesKey IsNot Nothing Then
			' A value of 0 means dark. A missing value name reads as the default "1", which means
			' light. When the key itself is absent the taskbar counts as dark, whereas
			' IsAppDarkTheme treats the same case as light.
			Dim i As Integer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes\Personalize", "SystemUsesLightTheme", "1")
			If i = 0 Then
				Return True
			Else
				Return False
			End If
		End If
		Return True
	End Function
	Public Function IsAppDarkTheme() As Boolean
		Dim ThemesKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Themes\Personalize")
		If ThemesKey IsNot Nothing Then
			Dim i As Integer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", "1")
			If i = 0 Then
				Return True
			Else
				Return False
			End If
		End If
		Return False
	End Function
	Public Function GetSkins() As List(Of String)
		Dim Schemes As New List(Of String)
		Dim a As New IO.DirectoryInfo(NPSDir("Skins", False, False))
		Dim n As Integer = 0
		' Every subfolder name counts as a skin, whatever files it contains.
		For Each fi As IO.DirectoryInfo In a.GetDirectories
			n += 1
			Schemes.Add(fi.Name)
		Next
		Return Schemes
	End Function
	Public Function GetColorSchemeVariants(scheme As String) As List(Of String)
		Dim L As New List(Of String)
		If String.IsNullOrEmpty(scheme) Then
			Return L
		Else
			Try
				Dim SchemeDir As New IO.DirectoryInfo(NPSDir("Skins", False, False) & scheme)
				Dim n As Integer = 0
				For Each f As IO.FileInfo In SchemeDir.GetFiles()
					If LCase(f.Extension) = ".ini" Then
						n += 1
						' Strips ".ini" and then one ".light" or ".dark" suffix, matched without
						' regard to case. "Blue.ini", "Blue.light.ini" and "Blue.dark.ini" all
						' give "Blue", which is added once.
						Dim s = f.Name.Substring(0, f.Name.Length - ".ini".Length)

						If s.ToLower.EndsWith(".light") Then
							s = s.Substring(0, s.Length - ".light".Length)
						End If
						If s.ToLower.EndsWith(".dark") Then
							s = s.Substring(0, s.Length - ".dark".Length)
						End If

						If Not L.Contains(s) Then
							L.Add(s)
						End If
					End If
				Next
				' If listing the folder fails, the exception is swallowed and the names gathered
				' so far are returned. A null or empty scheme gives an empty list.
				Return L
			Catch ex As Exception
			End Try
		End If
		Return L
	End Function
	Public Function SkinHasDarkLightModes(scheme As String, var As String) As Boolean
		Dim file As String = NPSDir("Skins", False, False) & IO.Path.Combine(scheme, var)
		' Returns True only when both the light and the dark file exist.
		If IO.File.Exists(file & ".light.ini") And IO.File.Exists(file & ".dark.ini") Then
			Return True
		Else
			Return False
		End If
	End Function

	Public Function GetSkinFilePath(scheme As String, var As String, mode As NPSDarkMode) As String
		Dim file As String = NPSDir("Skins", False, False) & IO.Path.Combine(scheme, var)
		' Auto follows the app theme. For example, with Dark requested and only Blue.ini present,
		' the result is Blue.ini. If neither file exists, the result is "".
		If mode = NPSDarkMode.Auto Then
			If IsAppDarkTheme() Then
				mode = NPSDarkMode.Dark
			Else
				mode = NPSDarkMode.Light
			End If
		End If
		Dim modeStr As String = ""
		If mode = NPSDarkMode.Dark Then modeStr = ".dark" Else modeStr = ".light"
		If IO.File.Exists(file & modeStr & ".ini") Then
			file = file & modeStr & ".ini"
		Else
			file = file & ".ini"
		End If
		If Not IO.File.Exists(file) Then
			Return ""
		End If
		Return file
	End Function
	Public Sub UpdateCurrentSkin()
		' Settings are reloaded before any form is touched, so each form reads the new colors.
		LoadSkinSettings()
		Try
			For Each F As Form In My.Application.OpenForms
				Dim frm As Form = F
				If TypeOf frm Is ISkinnable Then
					CType(frm, ISkinnable).SetSkinColors()
				End If
				If TypeOf frm Is frmPaint Then
					CType(frm, frmPaint).SetToolstripRenderers()
				End If
				If TypeOf frm Is NPSWebConfigurationDialog Then
					CType(frm, NPSWebConfigurationDialog).SetDocumentTheme()
				End If
				' The (hidden) splash screen is passed over, and any exception ends the update
				' silently.
				If TypeOf frm Is frmSplash Then Continue For
				Dim ctl As Control = frm
				SetControlSkinColors(ctl, True)
				frm = CType(ctl, Form)
				frm.Refresh()
			Next
		Catch
		End Try
	End Sub
End Module
