' Hosts an image filter extension in a dialog and shows a live preview of its effect. The
' extension's parameter controls come either from a JSON definition or from a control the
' extension supplies. The caller fills the public fields before the form loads: Filter,
' MainBitmap, cfgf, the layout flags, and SimpleUIDefinition or FormsUIControl. DoLoad builds the
' controls, sizes the form, resets and restores the saved parameters with IsLoading set, and then
' prepares the preview thumbnails. Each control change writes to Filter.Parameters, runs any
' conditional property handlers and requests a preview. OK runs the filter on MainBitmap and saves
' the settings; LoadSilent followed by ProcessAndFinish applies a filter without showing the form.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Text.Json
Imports System.Text.Json.Nodes
Imports System.Windows.Forms

Imports Zentavia.NPS.WinForms.Controls

Public Class frmPyriteFilter
    Implements ISkinnable

    ''' <summary>
    ''' Copies len bytes from one unmanaged address to another through a managed array: the first
    ''' Marshal.Copy reads from src and the second writes to dest. len is narrowed with CInt, so it
    ''' must fit in an Integer. A len of zero allocates an empty array and copies nothing.
    ''' </summary>
    Private Shared Sub CopyMemory(
        ByVal dest As System.IntPtr,
        ByVal src As System.IntPtr,
        ByVal len As Long)
        Dim buffer(CInt(len) - 1) As Byte
        System.Runtime.InteropServices.Marshal.Copy(src, buffer, 0, CInt(len))
        System.Runtime.InteropServices.Marshal.Copy(buffer, 0, dest, CInt(len))
    End Sub

    ''' <summary>
    ''' The extension being configured. Every parameter control writes into its Parameters
    ''' dictionary, and PyriteExtensionRunner.ApplyFilter runs it. It must be set before Load, which
    ''' reads its DisplayName straight away.
    ''' </summary>
    Public Filter As ExtensionModel.INPSFilter
    ''' <summary>
    ''' A JSON array of control descriptions. When it is non-empty, CreateControls uses it and
    ''' ignores FormsUIControl.
    ''' </summary>
    Public SimpleUIDefinition As String
    ''' <summary>
    ''' A control supplied by the extension. CreateControls and LoadSilent cast it to
    ''' INPSHostedExtension without checking, so it must implement that interface.
    ''' </summary>
    Public FormsUIControl As Control
    ''' <summary>
    ''' These layout flags are read only by DoLoad and ResizeForm, so changing them after the form
    ''' has loaded has no effect on the layout.
    ''' </summary>
    Public HideChannelPicker As Boolean
    Public DisableAlphaChannelPicker As Boolean
    Public HideResetButton As Boolean
    ''' <summary>
    ''' Hides the fit-to-frame box, the auto-preview box and the preview button, so the preview mode
    ''' stays whatever the saved global settings restored.
    ''' </summary>
    Public FixedPreview As Boolean
    Public HidePreview As Boolean

    ''' <summary>
    ''' True while controls are filled in by code. AutoPreviewFilter and the checkbox handlers test
    ''' it so that these programmatic changes do not start previews.
    ''' </summary>
    Dim IsLoading As Boolean
    ''' <summary>
    ''' Set only around the nested SetValue in ProcessConditional, so that a value forced by a
    ''' condition does not start a second preview.
    ''' </summary>
    Dim IsSettingConditional As Boolean
    ''' <summary>
    ''' Keeps PreviewFilter from running again while a preview is already being computed.
    ''' </summary>
    Dim IsBusy As Boolean
    ''' <summary>
    ''' Drag state for panning the preview. PreviewRelX and PreviewRelY hold the mouse position
    ''' inside the picture box at the moment of the press and serve as the anchor for the drag.
    ''' </summary>
    Dim PreviewIsDown As Boolean
    Dim PreviewRelX As Integer
    Dim PreviewRelY As Integer
    ''' <summary>
    ''' Settings store. Preview options go under the "Global" section, and parameters go under
    ''' "Extension:" plus the filter's InternalName.
    ''' </summary>
    Public cfgf As INIFile
    ''' <summary>
    ''' The full-size image being filtered. ProcessAndFinish replaces it with the result only when
    ''' the filter succeeds.
    ''' </summary>
    Public MainBitmap As Bitmap
    Public MainBitmapFilename As String
    ''' <summary>
    ''' ThumbnailBitmap is MainBitmap scaled to fit the preview box. CurThumbnail is the source for
    ''' the current preview: it is ThumbnailBitmap in fit-to-frame mode, and otherwise an unscaled
    ''' crop of MainBitmap.
    ''' </summary>
    Public ThumbnailBitmap As Bitmap
    Public CurThumbnail As Bitmap
    ''' <summary>
    ''' SilentMode skips the processing window and all settings writes. NoUIMode skips only the
    ''' global preview settings.
    ''' </summary>
    Public SilentMode As Boolean
    Public NoUIMode As Boolean
    ''' <summary>
    ''' Accumulates every DPI scaling factor applied through ScaleControl. The hard-coded pixel gaps
    ''' in the layout code are multiplied by it, so spacing scales with the form; for example,
    ''' factors of 1.25 and then 1.2 give 1.5.
    ''' </summary>
    Dim FormScaleFactor As SizeF = New SizeF(1, 1)
    ''' <summary>
    ''' Lets a caller run DoLoad before showing the form without Load running it a second time.
    ''' </summary>
    Dim DidLoad As Boolean = False
    ''' <summary>
    ''' The control most recently placed by PositionNewControl. The next control is stacked below
    ''' it.
    ''' </summary>
    Dim _LastAddedControl As Control = Nothing
    ''' <summary>
    ''' Keys have the form "parent:child:action", where action is label, min, max or value. Each
    ''' value maps a lowercased parent value to the property text to apply; for example,
    ''' "mode:radius:max" mapped to {"0":"10","1":"50"} sets the radius slider's maximum to 50 when
    ''' mode becomes 1.
    ''' </summary>
    Dim ConditionalPropertyHandlers As New Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Multiplies the new factor into the running total, because scaling can happen more than once,
    ''' for instance when the form moves between monitors with different DPI.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub
    ''' <summary>
    ''' Runs DoLoad only if the caller has not already done so, then centres the form. For example,
    ''' a screen with top 0 and height 1080 and a form 400 high gives a Top of 0 + 540 - 200 = 340.
    ''' </summary>
    Private Sub frmPyriteFilter_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = Filter.DisplayName
        If Not DidLoad Then
            DoLoad()
        End If
        ' The context menu for exporting the thumbnail is attached only when debugging is enabled.
        If ShowDebugMenu OrElse DebugExtensionPath <> "" Then picFilterPreview.ContextMenuStrip = mnuContext

        'Center this window over NPS
        If Me.Owner Is Nothing Then
            'Center using the screen
            Dim CenterScreen As Screen = Screen.FromPoint(Cursor.Position)
            Me.Top = CenterScreen.Bounds.Top + CenterScreen.Bounds.Height \ 2 - Me.Height \ 2
            Me.Left = CenterScreen.Bounds.Left + CenterScreen.Bounds.Width \ 2 - Me.Width \ 2
        Else
            'Center using the owner
            Me.Top = Me.Owner.Top + Me.Owner.Height \ 2 - Me.Height \ 2
            Me.Left = Me.Owner.Left + Me.Owner.Width \ 2 - Me.Width \ 2
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Controls must exist before ResizeForm reads the panel height and before
    ''' ResetExtension and LoadFilterSettings push values into them. Thumbnails are built only after
    ''' IsLoading is cleared, so the first preview uses the restored fit-to-frame setting.
    ''' </summary>
    Public Sub DoLoad()
        IsLoading = True

        If HideChannelPicker Then pnlChannels.Visible = False
        If DisableAlphaChannelPicker Then chkChannelAlpha.Enabled = False
        If HideResetButton Then cmdReset.Visible = False
        If FixedPreview Then
            chkFitToFrame.Visible = False
            chkAutoPreview.Visible = False
            cmdPreview.Visible = False
        End If
        If HidePreview Then pnlPreview.Visible = False

        ' PositionNewControl grows pnlCustomControls while controls are added, and ResizeForm lays
        ' out the form from that final height.
        CreateControls()
        ResizeForm()

        ' IsLoading is still True here, so the control change events raised by the defaults skip
        ' previewing.
        ResetExtension()

        'Transfer the background image to the extension preview
        picFilterPreview.BackgroundImage = pnlPreviewBox.BackgroundImage
        picFilterPreview.BackgroundImageLayout = ImageLayout.Tile
        picFilterPreviewL.BackgroundImage = pnlPreviewBox.BackgroundImage
        picFilterPreview.BackgroundImageLayout = ImageLayout.Tile

        Me.BackColor = SkinColorTable.WindowBase
        Me.ForeColor = SkinColorTable.ControlText
        pnlControls.BackColor = SkinColorTable.WindowBase

        SetSkinnedButton(cmdOK)
        SetSkinnedButton(cmdCancel)
        SetSkinnedButton(cmdReset)
        SetSkinnedButton(cmdPreview)

        ' Global settings are loaded first so the preview mode is known. The filter settings then
        ' overwrite the defaults that ResetExtension applied.
        LoadGlobalSettings()
        LoadFilterSettings()

        IsLoading = False

        'Set the background
        ThumbnailBitmap = GetThumbnail(MainBitmap, pnlPreviewBox.ClientRectangle.Width, pnlPreviewBox.ClientRectangle.Height)
        picFilterPreviewL.Image = MainBitmap
        UpdatePreviewThumbnail()
        picFilterPreview.Image = CurThumbnail

        'Center the preview thumbnail
        CenterPreviewThumbnail()


        'Show the right controls
        chkFitToFrame_CheckedChanged(Nothing, Nothing)

        DidLoad = True
    End Sub

    Private Sub frmPyriteFilter_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    ''' <summary>
    ''' Prepares the filter without building any UI. Its SetValue calls find no generated controls,
    ''' but they still store every value in Filter.Parameters. When LoadSettings is False, the
    ''' defaults from ResetExtension stay in place.
    ''' </summary>
    Public Sub LoadSilent(LoadSettings As Boolean)
        IsLoading = True
        If FormsUIControl IsNot Nothing Then
            ' A supplied forms control needs the extension host even when it is never shown.
            CType(FormsUIControl, ExtensionModel.INPSHostedExtension).ExtensionHost = CType(Filter, ExtensionModel.INPSHostedExtension).ExtensionHost
        End If
        ResetExtension()
        LoadGlobalSettings()
        If LoadSettings Then LoadFilterSettings()
        IsLoading = False
    End Sub
    Private Sub LoadGlobalSettings()
        chkFitToFrame.Checked = cfgf.GetBoolean("Global", "FitToFrame", True)
        chkAutoPreview.Checked = cfgf.GetBoolean("Global", "AutoPreview", True)
    End Sub
    ''' <summary>
    ''' Uses VB's non-short-circuit And; the result is the same as AndAlso here, so nothing is
    ''' written in either quiet mode.
    ''' </summary>
    Private Sub SaveGlobalSettings()
        If Not NoUIMode And Not SilentMode Then
            cfgf.WriteBoolean("Global", "FitToFrame", chkFitToFrame.Checked)
            cfgf.WriteBoolean("Global", "AutoPreview", chkAutoPreview.Checked)
        End If
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ProcessAndFinish()
    End Sub
    ''' <summary>
    ''' Runs the filter on the full MainBitmap. On success, it saves settings and closes with OK, or
    ''' with Cancel if the filter set CancelFilter. Cancellation closes through cmdCancel_Click
    ''' without saving, and any other exception shows a message and closes with Cancel.
    ''' </summary>
    Public Sub ProcessAndFinish()
        If Not SilentMode Then
            Me.Visible = False
            frmExtensionProcessing.Filter = Filter
            frmExtensionProcessing.Show(Me.Owner)
            frmExtensionProcessing.Refresh()
        End If
        ' Takes the preview images out of the picture boxes and drops the thumbnails before the
        ' full-size run, since MainBitmap is about to be replaced.
        picFilterPreviewL.Image = Nothing
        picFilterPreview.Image = Nothing
        CurThumbnail = Nothing
        ThumbnailBitmap = Nothing

        'Apply the filter
        Try
            Filter.ProgressNotifier.ShowProgress = True
            Filter.ProgressNotifier.Progress = 0
            Filter.ProgressNotifier.StatusMessage = "Applying filter..."
            Dim Canceled As Boolean
            Dim NewBitmap = PyriteExtensionRunner.ApplyFilter(Filter, MainBitmap, Canceled, Nothing, Nothing)
            ' A Nothing result is treated the same as a cancellation, so MainBitmap is never set
            ' to Nothing.
            If Canceled OrElse NewBitmap Is Nothing Then Throw New ExtensionModel.FilterCanceledException
            MainBitmap = NewBitmap
            Filter.ProgressNotifier.CompleteTask()
        Catch canceledEx As ExtensionModel.FilterCanceledException
            'The extension canceled
            Filter.ProgressNotifier.ShowProgress = False
            Filter.ProgressNotifier.StatusMessage = "Canceling..."
            ' Closes with Cancel, and no settings are saved on this path.
            cmdCancel_Click(Nothing, Nothing)
            Exit Sub
        Catch outofmemoryEx As OutOfMemoryException
            MsgBox("Out of memory. Please close any open programs to free up memory, and try again.", MsgBoxStyle.Critical, Filter.DisplayName)
            GoTo CancelOnErr
        Catch ex As Exception
            MsgBox("An unspecified error has occurred. Please make sure that the provided image is in a valid format, and that enough memory is available to hold it." & vbCrLf & vbCrLf &
                   "Additional details:" & vbCrLf & ex.Message & vbCrLf & vbCrLf &
                   "Please contact the developer of the extension for assistance. To obtain this information, open the NPS Component Manager, select the appropriate extension, and click ""About"", or run the extension with the ""/about"" switch.", MsgBoxStyle.Critical, Filter.DisplayName)
            GoTo CancelOnErr
        End Try

        'Save settings
        SaveGlobalSettings()
        SaveFilterSettings()

        If frmExtensionProcessing.Visible Then frmExtensionProcessing.Close()

        ' The filter can report a cancellation through CancelFilter even when it returned a
        ' bitmap, and the dialog result follows that flag.
        If Filter.CancelFilter Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.DialogResult = DialogResult.OK
        End If
        Me.Close()
        Exit Sub

' Reached only after an error. MainBitmap still holds the input here because it is replaced only
' on success, and that bitmap is disposed. The m_frmExtensionProcessing test keeps VB's default
' form instance from being created just to check whether it is visible.
CancelOnErr:
        If MainBitmap IsNot Nothing Then MainBitmap.Dispose()
        If My.Forms.m_frmExtensionProcessing IsNot Nothing AndAlso frmExtensionProcessing.Visible Then frmExtensionProcessing.Close()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' An empty status shows only the filter name; "Working" with a filter named Blur shows "Blur
    ''' (Working)".
    ''' </summary>
    Public Sub UpdateStatus(Status As String)
        If Status = "" Then
            Me.Text = Filter.DisplayName
        Else
            Me.Text = Filter.DisplayName & " (" & Status & ")"
        End If
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        ResetExtension()
    End Sub

    Private Sub pnlDialog_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialog.Paint
        DrawPanelGradient(pnlDialog, e.Graphics, LinearGradientMode.Vertical)

        ' Draws a one-pixel border along the bottom of the panel at Height - 1, because a y of
        ' Height would fall outside the client area.
        Using BorderPen As New Pen(SkinColorTable.PanelBorder)
            e.Graphics.DrawLine(BorderPen, 0, pnlDialog.Height - 1, pnlDialog.Width, pnlDialog.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' When a forms control is supplied, the panel is stretched to cover its former left and top
    ''' margins and moved to the origin. For example, Left 8 and Width 200 become Left 0 and Width
    ''' 208. The control is then added at the top with no padding, and the panel is widened if the
    ''' control is wider.
    ''' </summary>
    Public Sub CreateControls()
        If Not String.IsNullOrEmpty(SimpleUIDefinition) Then
            CreateSimpleUIControls()
        ElseIf FormsUIControl IsNot Nothing Then
            pnlCustomControls.Controls.Clear()
            pnlCustomControls.Width += pnlCustomControls.Left
            pnlCustomControls.Height += pnlCustomControls.Top
            pnlCustomControls.Location = New Point(0, 0)
            pnlCustomControls.Controls.Add(FormsUIControl)
            PositionNewControl(FormsUIControl, 0)

            SetSkinnedButtonsRecursive(FormsUIControl)
            pnlCustomControls.Width = Math.Max(pnlCustomControls.Width, FormsUIControl.Width)
            ResizeForm()
            CType(FormsUIControl, ExtensionModel.INPSHostedExtension).ExtensionHost = CType(Filter, ExtensionModel.INPSHostedExtension).ExtensionHost
            If FormsUIControl IsNot Nothing AndAlso TypeOf FormsUIControl Is ExtensionModel.INPSFormsUI Then
                CType(FormsUIControl, ExtensionModel.INPSFormsUI).SetSkinColors()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the generated controls from SimpleUIDefinition in array order, stacking each one
    ''' below the last. Every array element must be a JSON object with a known controlType, or an
    ''' exception stops the loop. The exception is reported through ShowError, and the controls
    ''' created before it stay on the panel.
    ''' </summary>
    Public Sub CreateSimpleUIControls()
        pnlCustomControls.Controls.Clear()
        ConditionalPropertyHandlers.Clear()

        Try
            If SimpleUIDefinition <> "" Then
                Dim UIDefinition As JsonNode = JsonNode.Parse(SimpleUIDefinition)
                For Each Control As JsonObject In UIDefinition.AsArray
                    'Create control
                    Select Case GetJSONValue(Of String)(Control, "controlType", "null")
                        Case "ValueSlider"
                            ' Slider defaults: range 0 to 100, value 0, tick frequency 8, no
                            ' prefix or suffix, and no decimals.
                            AddSlider(GetJSONValue(Of String)(Control,
                                                              "paramName", ""),
                                      GetJSONValue(Of String)(Control,
                                                              "label", "ValueSlider"),
                                      GetJSONValue(Of Integer)(Control,
                                                               "defaultValue", 0),
                                      GetJSONValue(Of Integer)(Control,
                                                               "minValue", 0),
                                      GetJSONValue(Of Integer)(Control,
                                                               "maxValue", 100),
                                      GetJSONValue(Of Integer)(Control,
                                                               "ticks", 8),
                                      GetJSONValue(Of String)(Control,
                                                              "valuePrefix", ""),
                                      GetJSONValue(Of String)(Control,
                                                              "valueSuffix", ""),
                                      GetJSONValue(Of Integer)(Control,
                                                               "valueDecimals", 0))
                        Case "Label"
                            AddLabel(GetJSONValue(Of String)(Control,
                                                             "label", ""),
                                     GetJSONValue(Of Boolean)(Control,
                                                              "multiLine", False))
                        Case "DirectionPicker"
                            AddDirectionPicker(GetJSONValue(Of String)(Control,
                                                                       "paramName", ""),
                                               GetJSONValue(Of String)(Control,
                                                                       "label", "Direction"),
                                               TextToScriptableType(Of Enums.Compass)(GetJSONValue(Of String)(Control,
                                                                                                   "defaultValue", "North")))
                        Case "ColorPicker"
                            AddColorPicker(GetJSONValue(Of String)(Control,
                                                                   "paramName", ""),
                                           GetJSONValue(Of String)(Control,
                                                                   "label", ""),
                                           ResolveColor(GetJSONValue(Of String)(Control,
                                                                                "defaultValue", "")),
                                           GetJSONValue(Of Boolean)(Control,
                                                                    "allowTransparency", True))
                        Case "Dropdown"
                            AddDropdown(GetJSONValue(Of String)(Control,
                                                                "paramName", ""),
                                        GetJSONValue(Of String)(Control,
                                                                "label", "Dropdown"),
                                        GetJSONValue(Of Integer)(Control,
                                                                 "defaultValue", 0),
                                        GetJSONList(Control, "list"),
                                        GetJSONValue(Of Boolean)(Control,
                                                                 "inline", False))
                        Case "RadioButton"
                            AddRadioButtons(GetJSONValue(Of String)(Control,
                                                                    "paramName", ""),
                                     GetJSONValue(Of String)(Control,
                                                             "label", "RadioButtons"),
                                     GetJSONValue(Of Integer)(Control,
                                                              "defaultValue", 0),
                                     GetJSONList(Control, "list"))
                        Case "CheckBox"
                            AddCheckbox(GetJSONValue(Of String)(Control,
                                                                "paramName", ""),
                                        GetJSONValue(Of String)(Control,
                                                                "label", "Checkbox"),
                                        GetJSONValue(Of Boolean)(Control,
                                                                 "defaultValue", False))
                        Case "TextBox"
                            AddTextBox(GetJSONValue(Of String)(Control,
                                                               "paramName", ""),
                                       GetJSONValue(Of String)(Control,
                                                               "label", "Textbox"),
                                       GetJSONValue(Of String)(Control,
                                                               "defaultValue", ""),
                                       GetJSONValue(Of Boolean)(Control,
                                                                "inline", False))
                        Case Else
                            Throw New Exception("Invalid control type specified: " & GetJSONValue(Of String)(Control, "controlType", "null"))
                    End Select

                    'Create conditional handlers on this control (if applicable)
                    Dim ParentParam As String = GetJSONValue(Of String)(Control, "conditionalProperty", "")
                    If Not String.IsNullOrEmpty(ParentParam) Then
                        ' For example, parent "mode" and paramName "radius" give "mode:radius:",
                        ' and each action name is appended to that. Adding the same key twice,
                        ' such as for two controls with the same paramName and parent, throws. The
                        ' exception is then reported by the Catch below.
                        Dim BasePropertyName As String = ParentParam & ":" & GetJSONValue(Of String)(Control, "paramName", "") & ":"
                        ' GetJSONDictionary returns Nothing when reading fails and an empty
                        ' dictionary when the key is absent, so both cases are checked.
                        Dim cLabel = GetJSONDictionary(Control, "conditionalLabel")
                        If cLabel IsNot Nothing AndAlso cLabel.Count <> 0 Then
                            ConditionalPropertyHandlers.Add(BasePropertyName & "label", cLabel)
                            DebMsg("Added conditional property handler " & BasePropertyName & "label", NPSDebugMessageType.PlainText)

                        End If
                        Dim cMinValue = GetJSONDictionary(Control, "conditionalMinValue")
                        If cMinValue IsNot Nothing AndAlso cMinValue.Count <> 0 Then
                            ConditionalPropertyHandlers.Add(BasePropertyName & "min", cMinValue)
                            DebMsg("Added conditional property handler " & BasePropertyName & "min", NPSDebugMessageType.PlainText)
                        End If
                        Dim cMaxValue = GetJSONDictionary(Control, "conditionalMaxValue")
                        If cMaxValue IsNot Nothing AndAlso cMaxValue.Count <> 0 Then
                            ConditionalPropertyHandlers.Add(BasePropertyName & "max", cMaxValue)
                            DebMsg("Added conditional property handler " & BasePropertyName & "max", NPSDebugMessageType.PlainText)
                        End If
                        Dim cValue = GetJSONDictionary(Control, "conditionalValue")
                        If cValue IsNot Nothing AndAlso cValue.Count <> 0 Then
                            ConditionalPropertyHandlers.Add(BasePropertyName & "value", cValue)
                            DebMsg("Added conditional property handler " & BasePropertyName & "value", NPSDebugMessageType.PlainText)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ShowError("CreateControls", ex, "", "", False, False)
        End Try
    End Sub
    ''' <summary>
    ''' Returns Default when the key is missing, because Obj(Key) is then Nothing and the call
    ''' throws, or when the value cannot be read as T. With Default omitted, the result is T's
    ''' default value.
    ''' </summary>
    Private Function GetJSONValue(Of T)(Obj As JsonObject, Key As String, Optional [Default] As T = Nothing) As T
        Try
            Return Obj(Key).GetValue(Of T)()
        Catch ex As Exception
            Return [Default]
        End Try
    End Function
    ''' <summary>
    ''' Converts each array item with ToString. Anything other than an array, including a missing
    ''' key, gives an empty list.
    ''' </summary>
    Private Function GetJSONList(obj As JsonObject, Key As String) As List(Of String)
        Dim lst As New List(Of String)
        If TypeOf obj(Key) Is JsonArray Then
            For Each Item In obj(Key).AsArray
                lst.Add(Item.ToString)
            Next
        End If
        Return lst
    End Function
    ''' <summary>
    ''' Copies an object's members as key-to-text pairs. A key that is missing or not an object
    ''' gives an empty dictionary, and an exception during copying gives Nothing.
    ''' </summary>
    Private Function GetJSONDictionary(obj As JsonObject, Key As String) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)
        Try
            If TypeOf obj(Key) Is JsonObject Then
                For Each item In obj(Key).AsObject
                    dict.Add(item.key, item.value.ToString)
                Next
            End If
            Return dict
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Pushes a value into the matching control, the extension's forms UI and Filter.Parameters,
    ''' then applies conditional handlers. Setting the control raises its change event, which first
    ''' stores a typed value; the string in Value then overwrites it. The four Channels.* names
    ''' drive the channel checkboxes instead.
    ''' </summary>
    Public Sub SetValue(ParamName As String, Value As String)
        If ParamName = "" Then Throw New ArgumentException("ParamName cannot be empty")
        If ParamName = "Channels.Red" Then chkChannelRed.Checked = StringToBool(Value)
        If ParamName = "Channels.Green" Then chkChannelGreen.Checked = StringToBool(Value)
        If ParamName = "Channels.Blue" Then chkChannelBlue.Checked = StringToBool(Value)
        If ParamName = "Channels.Alpha" Then chkChannelAlpha.Checked = StringToBool(Value)
        For Each ctl In pnlCustomControls.Controls
            ' The controls are late-bound Objects here, and untagged controls such as labels are
            ' skipped.
            If ctl.tag IsNot Nothing AndAlso ctl.tag = ParamName Then
                If TypeOf ctl Is ValueSlider Then
                    ' The value is clamped to the slider's range before CInt. For example, "150"
                    ' on a 0 to 100 slider becomes 100. Non-numeric text makes CDbl throw.
                    If CDbl(Value) < CType(ctl, ValueSlider).Minimum Then Value = CType(ctl, ValueSlider).Minimum
                    If CDbl(Value) > CType(ctl, ValueSlider).Maximum Then Value = CType(ctl, ValueSlider).Maximum
                    CType(ctl, ValueSlider).Value = CInt(Value)

                ElseIf TypeOf ctl Is DirectionPicker Then
                    CType(ctl, DirectionPicker).Direction = TextToScriptableType(Of Enums.Compass)(Value)
                ElseIf TypeOf ctl Is ColorPicker Then
                    CType(ctl, ColorPicker).Color = ResolveColor(Value)
                ElseIf TypeOf ctl Is ComboBox Then
                    CType(ctl, ComboBox).SelectedIndex = CInt(Value)
                ElseIf TypeOf ctl Is RadioButton Then
                    Throw New NotImplementedException("SetValue for solo radio button")
                ElseIf TypeOf ctl Is Panel Then
                    For Each rb In CType(ctl, Panel).Controls
                        If rb.tag IsNot Nothing AndAlso rb.tag = ParamName & ";" & Value Then CType(rb, RadioButton).Checked = True
                    Next
                ElseIf TypeOf ctl Is CheckBox Then
                    CType(ctl, CheckBox).Checked = StringToBool(Value)
                ElseIf TypeOf ctl Is TextBox Then
                    CType(ctl, TextBox).Text = Value
                Else
                    Throw New NotImplementedException("SetValue not implemented for control " & TypeName(ctl))
                End If
                ' Only the first control with this tag is updated.
                Exit For
            End If
        Next
        If FormsUIControl IsNot Nothing AndAlso TypeOf FormsUIControl Is ExtensionModel.INPSFormsUI AndAlso CType(FormsUIControl, ExtensionModel.INPSFormsUI).FormsHost IsNot Nothing Then
            CType(FormsUIControl, ExtensionModel.INPSFormsUI).ParameterChanged(ParamName, Value)
        End If
        Filter.Parameters(ParamName) = Value

        ProcessConditional(ParamName, Value)
    End Sub
    ''' <summary>
    ''' Stores a value without touching any control or running conditional handlers, then asks for
    ''' an automatic preview.
    ''' </summary>
    Public Sub SetParameter(ParamName As String, Value As String)
        If ParamName = "" Then Throw New ArgumentException("ParamName cannot be empty")
        Filter.Parameters(ParamName) = Value
        AutoPreviewFilter()
    End Sub
    ''' <summary>
    ''' For each handler keyed to ParamName, finds the child controls by Tag and applies the
    ''' property mapped to the lowercased value. A checkbox passes True or False, which become
    ''' "true" and "false" keys, and a dropdown passes its index, such as "1".
    ''' </summary>
    Public Sub ProcessConditional(ParamName As String, Value As String)
        DebMsg("Attempting to set conditional " & ParamName & " : " & Value, NPSDebugMessageType.PlainText)
        For Each PropHandler In ConditionalPropertyHandlers
            ' The key is split on colons, so parameter names must not contain a colon or the parts
            ' would shift.
            Dim propertySplit() As String = PropHandler.Key.Split(":")
            Dim parentParam As String = propertySplit(0)
            Dim currentParam As String = propertySplit(1)
            Dim currentAction As String = propertySplit(2)

            If parentParam = ParamName Then
                For Each ctl As Control In pnlCustomControls.Controls
                    If ctl.Tag IsNot Nothing AndAlso ctl.Tag = currentParam Then
                        ' Only the incoming value is lowercased, so the keys in the JSON condition
                        ' maps must already be lowercase to match.
                        If PropHandler.Value.ContainsKey(Value.ToLower) Then
                            Dim propValue = PropHandler.Value.Item(Value.ToLower)

                            Select Case currentAction
                                Case "label"
                                    DebMsg("  Setting " & currentParam & ".label = " & propValue, NPSDebugMessageType.PlainText)
                                    If TypeOf ctl Is ComboBox Then
                                        'Combobox labels are stored as a separate control named ParamName.Label
                                        Dim lblField As Control = pnlCustomControls.Controls.Item(currentParam & ".Label")
                                        If lblField IsNot Nothing Then lblField.Text = propValue
                                    Else
                                        ctl.Text = propValue
                                    End If
                                Case "min"
                                    DebMsg("  Setting " & currentParam & ".min = " & propValue, NPSDebugMessageType.PlainText)
                                    If TypeOf ctl Is ValueSlider Then
                                        CType(ctl, ValueSlider).Minimum = CInt(propValue)
                                    End If
                                Case "max"
                                    DebMsg("  Setting " & currentParam & ".max = " & propValue, NPSDebugMessageType.PlainText)
                                    If TypeOf ctl Is ValueSlider Then
                                        CType(ctl, ValueSlider).Maximum = CInt(propValue)
                                    End If
                                Case "value"
                                    DebMsg("  Setting " & currentParam & ".value = " & propValue, NPSDebugMessageType.PlainText)
                                    ' The nested SetValue can set off the child's own conditional
                                    ' handlers, so conditions can chain from one control to the
                                    ' next.
                                    IsSettingConditional = True
                                    SetValue(currentParam, propValue)
                                    IsSettingConditional = False
                            End Select
                        End If
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates a slider bound to ParamName and stacks it below the previous control with 16 pixels
    ''' of padding. The default value is clamped into Min to Max; for example, 120 on a 0 to 100
    ''' slider starts at 100.
    ''' </summary>
    Public Function AddSlider(ParamName As String,
                              Text As String,
                              Value As Integer,
                              Min As Integer,
                              Max As Integer,
                              Ticks As Integer,
                              Prefix As String,
                              Suffix As String,
                              Decimals As Integer) As ValueSlider
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for Slider control """ & Text & """")
        Dim NewSlider As New ValueSlider
        NewSlider.Text = Text
        NewSlider.Minimum = Min
        NewSlider.Maximum = Max
        NewSlider.LargeChange = 5
        ' Small ranges step by 1 instead of 5; for example, a 0 to 8 slider pages by 1.
        If Max - Min <= 10 Then NewSlider.LargeChange = 1

        NewSlider.TickFrequency = Ticks
        NewSlider.ValuePrefix = Prefix
        NewSlider.ValueSuffix = Suffix
        NewSlider.ValueDecimals = Decimals
        If Value < NewSlider.Minimum Then Value = NewSlider.Minimum
        If Value > NewSlider.Maximum Then Value = NewSlider.Maximum
        NewSlider.Value = Value
        NewSlider.Tag = ParamName
        NewSlider.BackColor = SkinColorTable.PanelGradientMiddle
        NewSlider.Width = pnlCustomControls.Width - 8 * FormScaleFactor.Width
        AddHandler NewSlider.ValueChanged, AddressOf SliderValueChanged
        pnlCustomControls.Controls.Add(NewSlider)
        PositionNewControl(NewSlider)
        Return NewSlider
    End Function
    ''' <summary>
    ''' Stores the slider's Integer value under its tag, then asks for a preview. This handler does
    ''' not run conditional handlers.
    ''' </summary>
    Private Sub SliderValueChanged(sender As ValueSlider, e As EventArgs)
        If sender.Tag IsNot Nothing Then Filter.Parameters(sender.Tag) = sender.Value : AutoPreviewFilter()
    End Sub
    ''' <summary>
    ''' A literal backslash-n in the text becomes a line break. Multi-line labels get a fixed size
    ''' measured with word wrapping at the panel width less the margin, plus padding. For example, a
    ''' measured size of 180×45 with 1 pixel of top padding and 2 of bottom padding gives 180×48.
    ''' </summary>
    Public Function AddLabel(Text As String, Optional MultiLine As Boolean = False) As Label
        Dim NewLabel As New Label
        NewLabel.Padding = New Padding(0, 1, 0, 2)
        NewLabel.Text = Text.Replace("\n", vbNewLine)
        If MultiLine Then
            NewLabel.MaximumSize = New Size(pnlControls.Width - 8 * FormScaleFactor.Width, 0)
            Dim txtSize As Size = TextRenderer.MeasureText(NewLabel.Text, Me.Font, New Size(pnlCustomControls.Width - 8 * FormScaleFactor.Width, 9999), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl)
            NewLabel.Size = New Size(txtSize.Width + NewLabel.Padding.Left + NewLabel.Padding.Right, txtSize.Height + NewLabel.Padding.Top + NewLabel.Padding.Bottom)

        Else
            NewLabel.AutoSize = True
        End If
        pnlCustomControls.Controls.Add(NewLabel)
        PositionNewControl(NewLabel)
        Return NewLabel
    End Function
    ''' <summary>
    ''' Creates a compass picker bound to ParamName and stacks it below the previous control.
    ''' </summary>
    Public Function AddDirectionPicker(ParamName As String, Text As String, Value As Enums.Compass) As DirectionPicker
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for DirectionPicker control """ & Text & """")
        Dim new_picker As New DirectionPicker
        new_picker.Text = Text
        new_picker.Direction = Value
        new_picker.Tag = ParamName
        new_picker.BackColor = SkinColorTable.PanelGradientMiddle
        AddHandler new_picker.DirectionChanged, AddressOf DirectionPickerValueChanged
        pnlCustomControls.Controls.Add(new_picker)
        PositionNewControl(new_picker)
        Return new_picker
    End Function
    ''' <summary>
    ''' Stores the picked Direction, runs conditional handlers with it, then asks for a preview.
    ''' </summary>
    Private Sub DirectionPickerValueChanged(sender As DirectionPicker, e As EventArgs)
        If sender.Tag IsNot Nothing Then Filter.Parameters(sender.Tag) = sender.Direction : ProcessConditional(sender.Tag, sender.Direction) : AutoPreviewFilter()
    End Sub
    ''' <summary>
    ''' Adds a caption label first, then the picker directly below it with no padding.
    ''' </summary>
    Public Function AddColorPicker(ParamName As String, Text As String, Value As Color, AllowAlpha As Boolean) As ColorPicker
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for ColorPicker control """ & Text & """")
        AddLabel(Text)
        Dim new_picker As New ColorPicker
        new_picker.Text = Text
        new_picker.Color = Value
        new_picker.Tag = ParamName
        new_picker.AllowAlpha = AllowAlpha
        AddHandler new_picker.ColorDialogRequested, AddressOf ColorPickerDialogRequested
        AddHandler new_picker.ColorChanged, AddressOf ColorPickerValueChanged
        pnlCustomControls.Controls.Add(new_picker)
        PositionNewControl(new_picker, 0)
        Return new_picker
    End Function
    ''' <summary>
    ''' Opens the application's colour dialog on the current colour and applies whatever it returns,
    ''' which raises ColorChanged.
    ''' </summary>
    Private Sub ColorPickerDialogRequested(sender As ColorPicker, e As EventArgs)
        sender.Color = ShowColorDialog(sender.Color, Me.FindForm, , sender.AllowAlpha, NPSColorMode.TrueColor, Nothing, False)
    End Sub
    ''' <summary>
    ''' Opaque colours are stored in HTML format. Any alpha below 255 switches to CSS3 RGBA so the
    ''' transparency is kept.
    ''' </summary>
    Private Sub ColorPickerValueChanged(sender As ColorPicker, e As EventArgs)
        If sender.Tag IsNot Nothing Then
            If sender.Color.A < 255 Then
                Filter.Parameters(sender.Tag) = ConvertColor(sender.Color, NPSColorFormat.CSS3_RGBA)
            Else
                Filter.Parameters(sender.Tag) = ConvertColor(sender.Color, NPSColorFormat.HTML)
            End If
            AutoPreviewFilter()
        End If
    End Sub
    ''' <summary>
    ''' An out-of-range SelectedIndex throws when set, is swallowed, and leaves nothing selected. It
    ''' is set before the handler is attached, so the initial selection raises no parameter change.
    ''' In the inline layout, the box sits 8 pixels to the right of the label and the label drops 3
    ''' pixels to line up with the box's text.
    ''' </summary>
    Public Function AddDropdown(ParamName As String, Text As String, SelectedIndex As Integer, Values As List(Of String), HorizontalLayout As Boolean) As ComboBox
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for Dropdown control " & Text)
        Dim lbl As Label = AddLabel(Text)
        lbl.Name = ParamName & ".Label"
        Dim new_dropdown As New ComboBox
        new_dropdown.DropDownStyle = ComboBoxStyle.DropDownList
        new_dropdown.Items.AddRange(Values.ToArray)
        Try
            new_dropdown.SelectedIndex = SelectedIndex
        Catch
        End Try
        new_dropdown.Width = pnlCustomControls.Width - 8 * FormScaleFactor.Width
        new_dropdown.Tag = ParamName
        AddHandler new_dropdown.SelectedIndexChanged, AddressOf DropdownValueChanged
        pnlCustomControls.Controls.Add(new_dropdown)
        If HorizontalLayout Then
            PositionNewControl(new_dropdown, 0)
            new_dropdown.Left = lbl.Left + lbl.Width + 8
            new_dropdown.Top = lbl.Top
            lbl.Top = lbl.Top + 3
            new_dropdown.Width = pnlCustomControls.Width - lbl.Width - 16 * FormScaleFactor.Width
        Else
            PositionNewControl(new_dropdown, 2)
        End If
        Return new_dropdown
    End Function
    ''' <summary>
    ''' Stores the selected index, which is -1 when nothing is selected, runs conditional handlers
    ''' with it, then asks for a preview.
    ''' </summary>
    Private Sub DropdownValueChanged(sender As ComboBox, e As EventArgs)
        If sender.Tag IsNot Nothing Then Filter.Parameters(sender.Tag) = sender.SelectedIndex : ProcessConditional(sender.Tag, sender.SelectedIndex) : AutoPreviewFilter()
    End Sub
    ''' <summary>
    ''' Builds a panel of radio buttons, each tagged "param;index". Each button's Top is i × (button
    ''' height + 4 × scale); with a height of 24 at scale 1, that gives 0, 28 and 56, and a panel
    ''' height of 80. Buttons are checked before their handlers are attached, so creating the group
    ''' raises no parameter change.
    ''' </summary>
    Public Function AddRadioButtons(ParamName As String, Text As String, SelectedIndex As Integer, Values As List(Of String)) As Panel
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for RadioButton control """ & Text & """")
        AddLabel(Text)
        Dim new_rb_panel As New Panel
        new_rb_panel.Tag = ParamName
        new_rb_panel.Width = pnlCustomControls.Width - 8 * FormScaleFactor.Width
        For i = 0 To Values.Count - 1
            Dim new_rb As New RadioButton
            new_rb.Text = Values(i)
            If i = SelectedIndex Then new_rb.Checked = True
            new_rb.Tag = ParamName & ";" & i
            new_rb.Left = 8 * FormScaleFactor.Width : new_rb.Top = i * (new_rb.Height + 4 * FormScaleFactor.Height)
            new_rb_panel.Height = new_rb.Top + new_rb.Height
            new_rb.Width = new_rb_panel.Width
            AddHandler new_rb.CheckedChanged, AddressOf RadioButtonValueChanged
            new_rb_panel.Controls.Add(new_rb)
        Next
        pnlCustomControls.Controls.Add(new_rb_panel)
        PositionNewControl(new_rb_panel, 0)
        Return new_rb_panel
    End Function
    ''' <summary>
    ''' Splits the tag back into the parameter name and the button index, then stores the index text
    ''' and passes it to the conditional handlers.
    ''' </summary>
    Private Sub RadioButtonValueChanged(sender As RadioButton, e As EventArgs)
        If sender.Tag IsNot Nothing Then
            Dim tagItems As String() = DirectCast(sender.Tag, String).Split(";")
            Filter.Parameters(tagItems(0)) = tagItems(1) : ProcessConditional(tagItems(0), tagItems(1)) : AutoPreviewFilter()
        End If
    End Sub
    ''' <summary>
    ''' Creates a checkbox bound to ParamName and stacks it below the previous control with 4 pixels
    ''' of padding.
    ''' </summary>
    Public Function AddCheckbox(ParamName As String, Text As String, Value As Boolean) As CheckBox
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for CheckBox control """ & Text & """")
        Dim NewCheckbox As New CheckBox
        NewCheckbox.Text = Text
        NewCheckbox.TextAlign = ContentAlignment.MiddleLeft
        NewCheckbox.Checked = Value
        NewCheckbox.Tag = ParamName
        NewCheckbox.Width = pnlCustomControls.Width - 8 * FormScaleFactor.Width
        AddHandler NewCheckbox.CheckedChanged, AddressOf CheckBoxValueChanged
        pnlCustomControls.Controls.Add(NewCheckbox)
        PositionNewControl(NewCheckbox, 4)
        Return NewCheckbox
    End Function
    ''' <summary>
    ''' Stores the Boolean, runs conditional handlers with it, then asks for a preview.
    ''' </summary>
    Private Sub CheckBoxValueChanged(sender As CheckBox, e As EventArgs)
        If sender.Tag IsNot Nothing Then Filter.Parameters(sender.Tag) = sender.Checked : ProcessConditional(sender.Tag, sender.Checked) : AutoPreviewFilter()
    End Sub
    ''' <summary>
    ''' In the inline layout, the box sits beside its label without PositionNewControl.
    ''' _LastAddedControl therefore stays the label, the next control is stacked below the label,
    ''' and the panel height does not grow for the box.
    ''' </summary>
    Public Function AddTextBox(ParamName As String, Text As String, Value As String, HorizontalLayout As Boolean) As TextBox
        If ParamName = "" Then Throw New ArgumentException("Parameter name cannot be empty for TextBox control """ & Text & """")
        Dim lbl As Label = AddLabel(Text)
        Dim new_textbox As New TextBox
        new_textbox.Text = Value
        new_textbox.Tag = ParamName
        new_textbox.Width = pnlCustomControls.Width - 8 * FormScaleFactor.Width
        AddHandler new_textbox.TextChanged, AddressOf TextBoxValueChanged
        pnlCustomControls.Controls.Add(new_textbox)
        If HorizontalLayout Then
            new_textbox.Left = lbl.Width + 8 * FormScaleFactor.Width
            new_textbox.Top = lbl.Top - 3 * FormScaleFactor.Width
            new_textbox.Width = pnlCustomControls.Width - lbl.Width - 16 * FormScaleFactor.Width
        Else
            PositionNewControl(new_textbox, 0)
        End If
        Return new_textbox
    End Function
    ''' <summary>
    ''' Every keystroke stores the text and can start a preview; no conditional handlers run.
    ''' </summary>
    Private Sub TextBoxValueChanged(sender As TextBox, e As EventArgs)
        If sender.Tag IsNot Nothing Then Filter.Parameters(sender.Tag) = sender.Text : AutoPreviewFilter()
    End Sub

    ''' <summary>
    ''' Places a control at the left edge, below the previous one, with VerticalPadding × scale
    ''' between them, and grows the panel to fit. For example, after a control at Top 40 and Height
    ''' 24, with padding 16 at scale 1, the new control goes at Top 80. The panel never gets shorter
    ''' than 144 × scale. A checkbox gets 8 more pixels of padding after a dropdown or a colour
    ''' picker.
    ''' </summary>
    Private Sub PositionNewControl(ctl As Control, Optional VerticalPadding As Integer = 16, Optional Horizontal As Boolean = False)
        If Horizontal Then Throw New NotImplementedException("PositionNewControl Horizontal")

        Dim lPos As Integer = 0
        Dim tPos As Integer = 0
        If _LastAddedControl IsNot Nothing Then
            If TypeOf _LastAddedControl Is ComboBox AndAlso TypeOf ctl Is CheckBox Then VerticalPadding += 8
            If TypeOf _LastAddedControl Is ColorPicker AndAlso TypeOf ctl Is CheckBox Then VerticalPadding += 8
            tPos = _LastAddedControl.Top + _LastAddedControl.Height + VerticalPadding * FormScaleFactor.Height
        End If
        If TypeOf ctl Is CheckBox And Not Horizontal Then lPos = 5  'checkboxes seem to have the text inside them, suggesting that the control BEGINS halfway inwards and extends to the right of the textbox? doesn't make any sense to me.
        ctl.Left = lPos
        ctl.Top = tPos
        Dim ctlMargin As Integer = 8 * FormScaleFactor.Width
        Dim potentialLength As Integer = tPos + ctl.Height + ctlMargin
        ' The panel's height is set from this control each time, so it is decided by the last
        ' control placed.
        pnlCustomControls.Height = Math.Max(potentialLength, 144 * FormScaleFactor.Width)
        _LastAddedControl = ctl
    End Sub
    ''' <summary>
    ''' The channel panel goes directly under the custom controls and the preview beside them. The
    ''' height is the taller of the left column and the preview column, plus the button bar. For
    ''' example, max(16+144+64+8, 248) + 40 = 288.
    ''' </summary>
    Private Sub ResizeForm()
        pnlChannels.Top = pnlCustomControls.Top + pnlCustomControls.Height
        pnlPreview.Left = pnlCustomControls.Left + pnlCustomControls.Width
        pnlDialog.Height = pnlChannels.Top + pnlChannels.Height + 8 * FormScaleFactor.Width

        Dim newWidth As Integer = pnlCustomControls.Left + pnlCustomControls.Width +
                                   If(HidePreview, 8 * FormScaleFactor.Width, pnlPreview.Width)
        ' A hidden channel picker adds no height. A hidden preview adds no height and only an
        ' 8-pixel right margin to the width.
        Dim newHeight As Integer = Math.Max(pnlCustomControls.Top + pnlCustomControls.Height + If(HideChannelPicker, 0, pnlChannels.Height) + 8 * FormScaleFactor.Height, If(HidePreview, 0, pnlPreview.Height)) + pnlControls.Height
        Me.ClientSize = New Size(newWidth, newHeight)
    End Sub

    ''' <summary>
    ''' Rebuilds CurThumbnail. In fit-to-frame mode it simply reuses ThumbnailBitmap. Otherwise it
    ''' copies the unscaled part of MainBitmap that shows through the preview box, taking the offset
    ''' from picFilterPreviewL's negative Left and Top. For example, with a 300×200 box, an 800×600
    ''' image and a Left of -250, the copy starts at column 250 and takes 200 rows of 300 pixels
    ''' each.
    ''' </summary>
    Private Sub UpdatePreviewThumbnail()
        Dim leftBuf As Integer
        Dim rightBuf As Integer
        If MainBitmap.Width > pnlPreviewBox.ClientRectangle.Width Then
            leftBuf = -picFilterPreviewL.Left
            rightBuf = pnlPreviewBox.ClientRectangle.Width
        Else
            leftBuf = 0
            rightBuf = MainBitmap.Width
        End If
        Dim topBuf As Integer
        Dim bottomBuf As Integer
        If MainBitmap.Height > pnlPreviewBox.ClientRectangle.Height Then
            topBuf = -picFilterPreviewL.Top
            bottomBuf = pnlPreviewBox.ClientRectangle.Height
        Else
            topBuf = 0
            bottomBuf = MainBitmap.Height
        End If

        If chkFitToFrame.Checked Then
            CurThumbnail = ThumbnailBitmap
            Exit Sub
        End If
        ' Intersecting the box with the image at the origin gives the smaller of the two in each
        ' dimension; for example, a 300×200 box and a 250×400 image give a 250×200 crop.
        Dim NewThumbnailSize As Rectangle = Rectangle.Intersect(pnlPreviewBox.ClientRectangle, New Rectangle(New Point(0, 0), MainBitmap.Size))
        Dim RowBytes As Integer

        Dim NewBitmap As New Bitmap(NewThumbnailSize.Width, NewThumbnailSize.Height)

        ' Both bitmaps are locked as 32-bit ARGB, so each pixel is 4 bytes, which is why the
        ' column offset below is leftBuf * 4.
        Dim MainBMPData = MainBitmap.LockBits(New Rectangle(0, 0, MainBitmap.Width, MainBitmap.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)
        Dim NewBMPData = NewBitmap.LockBits(New Rectangle(0, 0, NewBitmap.Width, NewBitmap.Height), Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format32bppArgb)

        ' Copies the narrower of the two row widths, which is the width of the crop.
        If MainBMPData.Stride > NewBMPData.Stride Then
            RowBytes = NewBMPData.Stride
        Else
            RowBytes = MainBMPData.Stride
        End If

        Dim srcMemPtr2 As Long = MainBMPData.Scan0.ToInt64 + topBuf * MainBMPData.Stride
        Dim srcMemPtr As Long
        ' The row count equals the height of the crop rectangle. Each source row starts topBuf
        ' rows down and leftBuf pixels in.
        For Y As Integer = 0 To bottomBuf - 1
            srcMemPtr = srcMemPtr2 + Y * MainBMPData.Stride + leftBuf * 4
            CopyMemory(New IntPtr(NewBMPData.Scan0.ToInt64 + Y * RowBytes), New IntPtr(srcMemPtr), RowBytes)
        Next

        ' Both bitmaps must be unlocked before they can be drawn or locked again.
        NewBitmap.UnlockBits(NewBMPData)
        MainBitmap.UnlockBits(MainBMPData)

        CurThumbnail = NewBitmap

    End Sub
    ''' <summary>
    ''' Centres the images in the preview box; for example, an 800-pixel-wide image in a 300-pixel
    ''' box gets a Left of -250. The / operator gives a Double that is rounded when stored in Left
    ''' or Top. In crop mode the full image in picFilterPreviewL is shown behind the filtered crop.
    ''' </summary>
    Private Sub CenterPreviewThumbnail()
        If chkFitToFrame.Checked Then
            picFilterPreview.Left = -ThumbnailBitmap.Width / 2 + pnlPreviewBox.ClientRectangle.Width / 2
            picFilterPreview.Top = -ThumbnailBitmap.Height / 2 + pnlPreviewBox.ClientRectangle.Height / 2
            picFilterPreviewL.Visible = False
        Else
            picFilterPreviewL.Visible = True
            picFilterPreview.Left = -CurThumbnail.Width / 2 + pnlPreviewBox.ClientRectangle.Width / 2
            picFilterPreview.Top = -CurThumbnail.Height / 2 + pnlPreviewBox.ClientRectangle.Height / 2
            picFilterPreviewL.Left = -MainBitmap.Width / 2 + pnlPreviewBox.ClientRectangle.Width / 2
            picFilterPreviewL.Top = -MainBitmap.Height / 2 + pnlPreviewBox.ClientRectangle.Height / 2
        End If
    End Sub

    ''' <summary>
    ''' During loading, DoLoad calls this handler itself once IsLoading is cleared.
    ''' </summary>
    Private Sub chkFitToFrame_CheckedChanged(sender As Object, e As EventArgs) Handles chkFitToFrame.CheckedChanged
        If IsLoading Then Exit Sub

        CenterPreviewThumbnail()
        UpdatePreviewThumbnail()
        PreviewFilter()
    End Sub

    ''' <summary>
    ''' Both picture boxes share this handler. In crop mode the filtered overlay is hidden so the
    ''' unfiltered image can be dragged around visibly.
    ''' </summary>
    Private Sub picFilterPreview_MouseDown(sender As Object, e As MouseEventArgs) Handles picFilterPreview.MouseDown, picFilterPreviewL.MouseDown
        If e.Button = MouseButtons.Left Then
            PreviewRelX = e.X
            PreviewRelY = e.Y
            PreviewIsDown = True
            If Not chkFitToFrame.Checked Then
                picFilterPreview.Visible = False
            End If
            pnlPreviewBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Pans the full image in crop mode, and only while the left button is held. Panning is skipped
    ''' when the image is smaller than the box in both dimensions. Each axis is clamped between box
    ''' size minus image size and 0; for an 800-pixel image in a 300-pixel box, that range is -500
    ''' to 0. The overlay moves by the same amount so it keeps its offset.
    ''' </summary>
    Private Sub picFilterPreview_MouseMove(sender As Object, e As MouseEventArgs) Handles picFilterPreview.MouseMove, picFilterPreviewL.MouseMove
        If chkFitToFrame.Checked Then Exit Sub
        If (MainBitmap.Width < pnlPreviewBox.ClientRectangle.Width And MainBitmap.Height < pnlPreviewBox.ClientRectangle.Height) Then Exit Sub
        If PreviewIsDown = False Then Exit Sub
        Dim relLeft As Integer = picFilterPreview.Left - picFilterPreviewL.Left
        Dim relTop As Integer = picFilterPreview.Top - picFilterPreviewL.Top

        Dim NewL As Integer = picFilterPreviewL.Left + e.X - PreviewRelX
        Dim NewT As Integer = picFilterPreviewL.Top + e.Y - PreviewRelY
        If MainBitmap.Width > pnlPreviewBox.ClientRectangle.Width Then
            If NewL > 0 Then NewL = 0
            If NewL < pnlPreviewBox.ClientSize.Width - picFilterPreviewL.Width Then NewL = pnlPreviewBox.ClientSize.Width - picFilterPreviewL.Width
            picFilterPreview.Left = NewL + relLeft
            picFilterPreviewL.Left = NewL
        End If
        If MainBitmap.Height > pnlPreviewBox.ClientRectangle.Height Then
            If NewT > 0 Then NewT = 0
            If NewT < pnlPreviewBox.ClientSize.Height - picFilterPreviewL.Height Then NewT = pnlPreviewBox.ClientSize.Height - picFilterPreviewL.Height
            picFilterPreview.Top = NewT + relTop
            picFilterPreviewL.Top = NewT
        End If
        pnlPreviewBox.Refresh()
    End Sub

    ''' <summary>
    ''' Ends the drag. When auto-preview is on, it re-crops at the new position and re-previews,
    ''' then shows the overlay again in crop mode.
    ''' </summary>
    Private Sub picFilterPreview_MouseUp(sender As Object, e As MouseEventArgs) Handles picFilterPreview.MouseUp, picFilterPreviewL.MouseUp
        PreviewIsDown = False
        If chkAutoPreview.Checked Then UpdatePreviewThumbnail()
        If Not chkFitToFrame.Checked Then AutoPreviewFilter()
        If Not chkFitToFrame.Checked Then
            picFilterPreview.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' The manual preview button is usable only when auto-preview is off.
    ''' </summary>
    Private Sub chkAutoPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoPreview.CheckedChanged
        cmdPreview.Enabled = Not chkAutoPreview.Checked
        If IsLoading Then Exit Sub
        If chkAutoPreview.Checked = True Then PreviewFilter()
    End Sub

    ''' <summary>
    ''' The button stays disabled and repainted while the preview runs.
    ''' </summary>
    Private Sub cmdPreview_Click(sender As Object, e As EventArgs) Handles cmdPreview.Click
        cmdPreview.Enabled = False
        cmdPreview.Refresh()
        UpdatePreviewThumbnail()
        PreviewFilter()
        cmdPreview.Enabled = True
    End Sub
    ''' <summary>
    ''' Previews only when auto-preview is on, and never during loading or while a conditional value
    ''' is being forced.
    ''' </summary>
    Public Sub AutoPreviewFilter()
        If IsLoading Then Exit Sub
        If IsSettingConditional Then Exit Sub
        If chkAutoPreview.Checked Then PreviewFilter()
    End Sub
    ''' <summary>
    ''' Filters a copy of CurThumbnail and shows the result. The preview's position in MainBitmap is
    ''' passed as a viewport: the whole image when fit to frame, otherwise the crop at the pan
    ''' offset. Any runtime error shows a message and clears the busy state and the status.
    ''' </summary>
    Public Sub PreviewFilter()
        On Error GoTo MsgBoxErr

        If IsBusy Then Exit Sub
        IsBusy = True
        UpdateStatus("Working")
        Dim OldPreview As Image = picFilterPreview.Image
        If chkFitToFrame.Checked Then
            picFilterPreview.Image = CType(CurThumbnail.Clone, Bitmap)
        Else
            If picFilterPreviewL.Image Is Nothing Then picFilterPreviewL.Image = MainBitmap
            If CurThumbnail.Width > pnlPreviewBox.ClientRectangle.Width Then
                picFilterPreview.Left = 0
            Else
                picFilterPreview.Left = -CurThumbnail.Width / 2 + pnlPreviewBox.ClientRectangle.Width / 2
            End If
            If CurThumbnail.Height > pnlPreviewBox.ClientRectangle.Height Then
                picFilterPreview.Top = 0
            Else
                picFilterPreview.Top = -CurThumbnail.Height / 2 + pnlPreviewBox.ClientRectangle.Height / 2
            End If
            picFilterPreview.Image = CType(CurThumbnail.Clone, Bitmap)
        End If
        ' The previous preview is disposed only when it is not one of the shared bitmaps, which
        ' are still in use elsewhere.
        If OldPreview IsNot Nothing AndAlso OldPreview IsNot CurThumbnail AndAlso OldPreview IsNot ThumbnailBitmap AndAlso OldPreview IsNot MainBitmap Then OldPreview.Dispose()
        ' The viewport's origin is the pan offset when the image is larger than the box on that
        ' axis, and 0 otherwise.
        Dim l = CInt(IIf(MainBitmap.Width > pnlPreviewBox.ClientRectangle.Width, -picFilterPreviewL.Left, 0))
        Dim t = CInt(IIf(MainBitmap.Height > pnlPreviewBox.ClientRectangle.Height, -picFilterPreviewL.Top, 0))
        Dim viewportRect As Rectangle
        If chkFitToFrame.Checked Then
            viewportRect = New Rectangle(0, 0, MainBitmap.Width, MainBitmap.Height)
        Else
            viewportRect = New Rectangle(l, t, picFilterPreview.Image.Width, picFilterPreview.Image.Height)
        End If

        Dim PreviewClone As Image = picFilterPreview.Image
        Dim NewBuffer As Bitmap = PyriteExtensionRunner.ApplyFilter(Filter, picFilterPreview.Image, False, MainBitmap.Size, viewportRect)
        If NewBuffer IsNot Nothing Then picFilterPreview.Image = NewBuffer
        ' When the filter returns a new bitmap, the copy it was given is disposed. When the filter
        ' returns the same object or Nothing, the copy stays on display.
        If NewBuffer IsNot Nothing AndAlso NewBuffer IsNot PreviewClone Then PreviewClone.Dispose()

        picFilterPreview.Refresh()
        UpdateStatus("")
        IsBusy = False
        Exit Sub

MsgBoxErr:
        MsgBox("The following error occurred while attempting to display a preview: " & vbNewLine & Err.Description & " (" & Err.Number & ")", MsgBoxStyle.Critical, Me.Text)
        UpdateStatus("")
        IsBusy = False
    End Sub

    ''' <summary>
    ''' Restores the defaults, then overwrites each parameter with its saved value through SetValue
    ''' so that the controls follow. ToList takes a snapshot first, because SetValue writes to
    ''' Filter.Parameters during the loop.
    ''' </summary>
    Private Sub LoadFilterSettings()
        Dim filter_section As String = "Extension:" & Filter.InternalName
        Filter.SetDefaultParams()
        For Each param In Filter.Parameters.ToList()
            SetValue(param.Key, cfgf.GetString(filter_section, param.Key, param.Value))
        Next
        chkChannelRed.Checked = cfgf.GetBoolean(filter_section, "Channels.Red", "True")
        chkChannelGreen.Checked = cfgf.GetBoolean(filter_section, "Channels.Green", "True")
        chkChannelBlue.Checked = cfgf.GetBoolean(filter_section, "Channels.Blue", "True")
        chkChannelAlpha.Checked = cfgf.GetBoolean(filter_section, "Channels.Alpha", "False")
    End Sub
    ''' <summary>
    ''' Writes every parameter, then writes the channel keys again from the checkboxes. SilentMode
    ''' skips all writes.
    ''' </summary>
    Private Sub SaveFilterSettings()
        Dim filter_section As String = "Extension:" & Filter.InternalName
        If SilentMode Then Exit Sub
        For Each param In Filter.Parameters
            cfgf.WriteString(filter_section, param.Key, param.Value)
        Next
        cfgf.WriteString(filter_section, "Channels.Red", chkChannelRed.Checked.ToString)
        cfgf.WriteString(filter_section, "Channels.Green", chkChannelGreen.Checked.ToString)
        cfgf.WriteString(filter_section, "Channels.Blue", chkChannelBlue.Checked.ToString)
        cfgf.WriteString(filter_section, "Channels.Alpha", chkChannelAlpha.Checked.ToString)
    End Sub

    ''' <summary>
    ''' Keeps whatever IsLoading was on entry, so a call during loading does not preview. A call
    ''' from the Reset button suppresses previews while it applies the defaults and then runs one
    ''' preview at the end.
    ''' </summary>
    Public Sub ResetExtension()
        Dim IsInit As Boolean = IsLoading
        If Not IsInit Then IsLoading = True
        chkChannelRed.Checked = True
        chkChannelGreen.Checked = True
        chkChannelBlue.Checked = True
        chkChannelAlpha.Checked = False
        Filter.SetDefaultParams()
        For Each param In Filter.Parameters.ToList()
            SetValue(param.Key, param.Value)
        Next
        IsLoading = IsInit
        If Not IsLoading Then PreviewFilter()
    End Sub

    ''' <summary>
    ''' Any channel change rewrites all four channel parameters. The guard exits while no filter or
    ''' parameter dictionary is attached yet.
    ''' </summary>
    Private Sub chkChannel_CheckedChanged(sender As Object, e As EventArgs) Handles chkChannelAlpha.CheckedChanged, chkChannelBlue.CheckedChanged, chkChannelGreen.CheckedChanged, chkChannelRed.CheckedChanged
        If Filter Is Nothing OrElse Filter.Parameters Is Nothing Then Exit Sub
        Filter.Parameters("Channels.Red") = chkChannelRed.Checked
        Filter.Parameters("Channels.Green") = chkChannelGreen.Checked
        Filter.Parameters("Channels.Blue") = chkChannelBlue.Checked
        Filter.Parameters("Channels.Alpha") = chkChannelAlpha.Checked
        AutoPreviewFilter()
    End Sub

    ''' <summary>
    ''' Scales the source to fit inside Width × Height while keeping its aspect ratio. For example,
    ''' 1600×400 into 300×200 has an aspect of 4, which is above 1.5, and gives 300×75. 800×600 into
    ''' 300×200 has an aspect of 1.33 and gives 267×200.
    ''' </summary>
    Public Function GetThumbnail(ByVal source_bm As Bitmap, ByVal Width As Integer, ByVal Height As Integer) As Bitmap
        Dim ThumbWidth As Integer
        Dim ThumbHeight As Integer

        Dim SourceAspect As Double = source_bm.Width / source_bm.Height
        Dim TargetAspect As Double = Width / Height
        If SourceAspect > TargetAspect Then
            ThumbWidth = Width
            ThumbHeight = CInt(Math.Round(CDbl(Width) / SourceAspect))
        ElseIf SourceAspect < TargetAspect Then
            ThumbHeight = Height
            ThumbWidth = CInt(CDbl(Height) * SourceAspect)
        ElseIf SourceAspect = TargetAspect Then
            ThumbWidth = Width : ThumbHeight = Height
        End If

        Dim bm As Bitmap = New Bitmap(ThumbWidth, ThumbHeight)
        Dim gr As Graphics = Graphics.FromImage(bm)
        gr.DrawImage(source_bm, New Rectangle(0, 0, ThumbWidth, ThumbHeight))
        gr.Dispose()
        Return bm
    End Function

    Private Sub sldBrightness_Scroll(sender As Object, e As EventArgs)

    End Sub

    Private Sub frmPyriteFilter_Leave(sender As Object, e As EventArgs) Handles MyBase.Leave

    End Sub

    ''' <summary>
    ''' Forwards a skin change to the extension's forms UI when it supports one.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        If FormsUIControl IsNot Nothing AndAlso TypeOf FormsUIControl Is ExtensionModel.INPSFormsUI Then
            CType(FormsUIControl, ExtensionModel.INPSFormsUI).SetSkinColors()
        End If
    End Sub

    ''' <summary>
    ''' Saves the currently shown filtered preview as a PNG. The dialog starts in the extension's
    ''' folder, or in the debug path when that extension is the one being debugged.
    ''' </summary>
    Private Sub mnuContextExportThumbnail_Click(sender As Object, e As EventArgs) Handles mnuContextExportThumbnail.Click
        'Exports the current thumbnail
        Dim saveFile As New SaveFileDialog With {
            .Filter = "PNG (*.png)|*.png",
            .FileName = "thumbnail.png",
            .InitialDirectory = NPSDir("Extensions", False, False) & Filter.InternalName
        }
        If DebugExtension IsNot Nothing AndAlso DebugExtension.InternalName = Filter.InternalName Then
            saveFile.InitialDirectory = DebugExtensionPath
        End If

        If saveFile.ShowDialog = DialogResult.OK Then
            picFilterPreview.Image.Save(saveFile.FileName)
        End If
    End Sub
End Class
