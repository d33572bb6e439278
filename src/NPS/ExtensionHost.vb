Imports KGySoft.Drawing
Imports Zentavia.NPS.ExtensionModel
Imports Zentavia.NPS.Enums

''' <summary>
''' Host services for add-ons. Colours, actions and dialogs are forwarded to the paint form and the
''' shared NPS helpers.
''' </summary>
Public Class ExtensionHost
    Implements INPSExtensionHost

    ''' <summary>
    ''' The paint form passed to the constructor. The canvas colour properties and ExecAction go
    ''' through it, so it must be set before an add-on reads a colour or runs an action.
    ''' </summary>
    Private frmPaint As frmPaint

    ''' <summary>
    ''' This stays Nothing until SetSkinColorTable is called, so readers of SkinColorTable must
    ''' allow for Nothing.
    ''' </summary>
    Private _SkinColorTable As ISkinColorTable = Nothing

    ''' <summary>
    ''' The constructor only stores the form reference and reads nothing from it yet, so the canvas
    ''' is queried later, when each member is used.
    ''' </summary>
    Public Sub New(frmPaint As frmPaint)
        Me.frmPaint = frmPaint
    End Sub

    ''' <summary>
    ''' The canvas is read on every access, so an add-on always gets the foreground colour the user
    ''' has selected at that moment, not one captured when the host was built.
    ''' </summary>
    Public ReadOnly Property PaintForegroundColor As System.Drawing.Color Implements ExtensionModel.INPSExtensionHost.PaintForegroundColor
        Get
            Return frmPaint.Canvas.PaintForegroundColor
        End Get
    End Property

    ''' <summary>
    ''' Like PaintForegroundColor, this is read from the canvas on every access and is never cached.
    ''' </summary>
    Public ReadOnly Property PaintBackgroundColor As System.Drawing.Color Implements ExtensionModel.INPSExtensionHost.PaintBackgroundColor
        Get
            Return frmPaint.Canvas.PaintBackgroundColor
        End Get
    End Property

    Public ReadOnly Property HostName As String Implements ExtensionModel.INPSExtensionHost.HostName
        Get
            ' GetAppTitle builds the title on each read with fixed arguments; no copy is kept in
            ' this class.
            Return GetAppTitle("", True, "")
        End Get
    End Property

    Public ReadOnly Property HostVersion As Version Implements ExtensionModel.INPSExtensionHost.HostVersion
        Get
            ' This is the version of the running application from its assembly information, so it
            ' changes only when the application itself is rebuilt.
            Return My.Application.Info.Version
        End Get
    End Property

    Public ReadOnly Property SkinColorTable As ISkinColorTable Implements ExtensionModel.INPSExtensionHost.SkinColorTable
        Get
            Return _SkinColorTable
        End Get
    End Property

    Public Sub SetSkinColorTable(Source As NPSProfessionalColorTableEx)
        ' The colour table is wrapped so that add-ons see only ISkinColorTable. Each call replaces
        ' the previous table.
        _SkinColorTable = New ExtensionSkinColorTable(Source)
    End Sub

    Public Function ShowColorDialog(Current As System.Drawing.Color, Optional Owner As System.Windows.Forms.IWin32Window = Nothing) As System.Drawing.Color Implements ExtensionModel.INPSExtensionHost.ShowColorDialog
        ' Both ShowColorDialog overloads hand NPS.ShowColorDialog the same fixed options with
        ' NPSColorMode.TrueColor. The string overload also passes one extra Boolean argument, set
        ' to False, before the True.
        Return NPS.ShowColorDialog(Current, Owner, -1, True, NPSColorMode.TrueColor, Nothing, False)
    End Function

    ''' <summary>
    ''' This overload takes and returns colour text rather than a Color. An add-on can turn the
    ''' result into a Color by passing it to ResolveColor.
    ''' </summary>
    Public Function ShowColorDialog(Current As String, Optional Owner As System.Windows.Forms.IWin32Window = Nothing) As String Implements ExtensionModel.INPSExtensionHost.ShowColorDialog
        Return NPS.ShowColorDialog(Current, Owner, -1, False, True, NPSColorMode.TrueColor, Nothing, False)
    End Function

    Public Function ResolveColor(Expression As String) As System.Drawing.Color Implements ExtensionModel.INPSExtensionHost.ResolveColor
        ' The expression is passed through unchanged, so parsing and any failure follow the rules
        ' of NPS.ResolveColor.
        Return NPS.ResolveColor(Expression)
    End Function

    ''' <summary>
    ''' For example, Color.FromArgb(128, 255, 0, 0) has A = 128 and takes the CSS3_RGBA branch.
    ''' Color.FromArgb(255, 0, 0) has A = 255 and takes the HTML branch.
    ''' </summary>
    Public Function ColorToString(Color As System.Drawing.Color) As String Implements ExtensionModel.INPSExtensionHost.ColorToString
        ' Opaque colours use the HTML form. Any alpha below 255 uses CSS3 rgba so the transparency
        ' survives the round trip.
        If Color.A = 255 Then
            Return NPS.ConvertColor(Color, NPSColorFormat.HTML)
        Else
            Return NPS.ConvertColor(Color, NPSColorFormat.CSS3_RGBA)
        End If
    End Function

    Public Function StrToBool(Value As String) As Boolean Implements ExtensionModel.INPSExtensionHost.StrToBool
        ' Which strings count as True is decided entirely by NPS.StringToBool.
        Return NPS.StringToBool(Value)
    End Function

    ''' <summary>
    ''' The Integer result is whatever frmPaint.ExecAction returns, passed back unchanged.
    ''' </summary>
    Public Function ExecAction(Action As String) As Integer Implements INPSExtensionHost.ExecAction
        ' The action always runs with an empty second argument.
        Return frmPaint.ExecAction(Action, "")
    End Function

    Public Function InputBoxEx(Prompt As String, Optional DialogTitle As String = "", Optional DefaultText As String = "", Optional AllowExpand As Boolean = False, Optional MultiLine As Boolean = False, Optional AllowBlankText As Boolean = False, Optional AcceptButtonText As String = "", Optional CancelButtonText As String = "") As String Implements INPSExtensionHost.InputBoxEx
        ' All eight arguments are passed on in the same order. The defaults declared here are the
        ' values an add-on gets when it leaves an argument out.
        Return NPS.InputBoxEx(Prompt, DialogTitle, DefaultText, AllowExpand, MultiLine, AllowBlankText, AcceptButtonText, CancelButtonText)
    End Function

    ''' <summary>
    ''' When an add-on leaves arguments out, it gets an OK button only, no default button, no icon
    ''' and no option to disable the dialog.
    ''' </summary>
    Public Function MsgBoxEx(DialogIdentifier As String, MessageTitle As String, MessageText As String, Optional DialogTitle As String = "", Optional Buttons As NPSDialogButtonFlags = NPSDialogButtonFlags.OK, Optional DefaultButton As NPSDialogButtonFlags = NPSDialogButtonFlags.None, Optional IconIndex As NPSDialogIcon = NPSDialogIcon.NoIcon, Optional CustomIcon As Object = Nothing, Optional CanDisable As Boolean = False, Optional DisableDefaultState As Boolean = False, Optional HelpTopic As String = "", Optional DoNotShowText As String = "", Optional YesText As String = "", Optional NoText As String = "", Optional CancelText As String = "", Optional OKText As String = "", Optional AbortText As String = "", Optional RetryText As String = "", Optional IgnoreText As String = "", Optional HelpText As String = "", Optional Owner As System.Windows.Forms.IWin32Window = Nothing) As System.Windows.Forms.DialogResult Implements INPSExtensionHost.MsgBoxEx
        ' Every argument is passed on unchanged and in the same order. Keep this order in step
        ' with NPS.MsgBoxEx.
        Return NPS.MsgBoxEx(DialogIdentifier, MessageTitle, MessageText, DialogTitle, Buttons, DefaultButton, IconIndex, CustomIcon, CanDisable, DisableDefaultState, HelpTopic, DoNotShowText, YesText, NoText, CancelText, OKText, AbortText, RetryText, IgnoreText, HelpText, Owner)
    End Function

End Class
