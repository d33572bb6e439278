' Defines what a host offers its extensions: the current paint foreground and background colors,
' the host's name and version, its skin color table, and helpers for picking, parsing and
' formatting colors, converting text to Boolean, running a named action and showing input and
' message dialogs. Every property is read-only, so extensions read host state here rather than set
' it.
Imports Zentavia.NPS.ExtensionModel.ExtensionEnums

Namespace ExtensionModel

	Public Interface INPSExtensionHost

		ReadOnly Property PaintForegroundColor() As Color

		ReadOnly Property PaintBackgroundColor() As Color

		ReadOnly Property HostName() As String

		ReadOnly Property HostVersion() As Version

		ReadOnly Property SkinColorTable() As ISkinColorTable

		''' <summary>
		''' Owner is optional and is Nothing when the caller omits it.
		''' </summary>
		Function ShowColorDialog(Current As Color, Optional Owner As IWin32Window = Nothing) As Color

		''' <summary>
		''' String overload for callers that keep colors as text; ResolveColor and ColorToString
		''' convert between the text and Color forms.
		''' </summary>
		Function ShowColorDialog(Current As String, Optional Owner As IWin32Window = Nothing) As String

		Function ResolveColor(Expression As String) As Color

		Function ColorToString(Color As Color) As String

		Function StrToBool(Value As String) As Boolean

		''' <summary>
		''' Returns an Integer whose meaning is left to the implementing host.
		''' </summary>
		Function ExecAction(Action As String) As Integer

		''' <summary>
		''' All text options default to empty strings and all flags to False, so a caller passing
		''' only Prompt gets every option off.
		''' </summary>
		Function InputBoxEx(Prompt As String, Optional DialogTitle As String = "", Optional DefaultText As String = "", Optional AllowExpand As Boolean = False, Optional MultiLine As Boolean = False, Optional AllowBlankText As Boolean = False, Optional AcceptButtonText As String = "", Optional CancelButtonText As String = "") As String

		''' <summary>
		''' DefaultButton defaults to None, so no button flag is set unless the caller passes one.
		''' </summary>
		Function MsgBoxEx(DialogIdentifier As String, MessageTitle As String, MessageText As String, Optional DialogTitle As String = "", Optional Buttons As NPSDialogButtonFlags = NPSDialogButtonFlags.OK, Optional DefaultButton As NPSDialogButtonFlags = NPSDialogButtonFlags.None, Optional IconIndex As NPSDialogIcon = NPSDialogIcon.None, Optional CustomIcon As Object = Nothing, Optional CanDisable As Boolean = False, Optional DisableDefaultState As Boolean = False, Optional HelpTopic As String = "", Optional DoNotShowText As String = "", Optional YesText As String = "", Optional NoText As String = "", Optional CancelText As String = "", Optional OKText As String = "", Optional AbortText As String = "", Optional RetryText As String = "", Optional IgnoreText As String = "", Optional HelpText As String = "", Optional Owner As IWin32Window = Nothing) As DialogResult

	End Interface

End Namespace
