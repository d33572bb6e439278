' Holds the color dialog's entry points and its handling of DPI changes. ShowDialog seeds the
' current and initial colors, either from a Color or from a string resolved to one, and returns
' the chosen value on OK. For scaling, ScaleControl records every named control's unscaled bounds
' on its first call and multiplies each applied factor into FormScaleFactor. On WM_DPICHANGED,
' WndProc scales by the ratio between the new DPI and the current factor, then IdempotentRescale
' rebuilds the layout from the recorded bounds times that factor.
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports KGySoft.Drawing.Shapes
#If Not NET5_0_OR_GREATER Then
Imports Bitmap = System.Drawing.Bitmap
Imports Color = System.Drawing.Color
Imports SystemIcons = System.Drawing.SystemIcons
#End If

Partial Public Class frmColor
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IColorPickerHost, IWarningDisplay

    ''' <summary>
    ''' The Indexed 256 menu item is enabled only while a quantizer is assigned, so setting Nothing
    ''' disables it.
    ''' </summary>
    Public Property IndexedQuantizer As PaletteQuantizer
        Set(value As PaletteQuantizer)
            _IndexedQuantizer = value
            mnuColorIndexed256.Enabled = value IsNot Nothing
        End Set
        Get
            Return _IndexedQuantizer
        End Get
    End Property

    ''' <summary>
    ''' Creates a new frmColor form.
    ''' </summary>
    ''' <param name="StandaloneMode">If true, hides Cancel on the OK/Cancel controls, makes the taskbar icon visible, and shows the window's minimize box.</param>
    Sub New(Optional StandaloneMode As Boolean = False)

        InitializeComponent()
        ' Mono's Windows Forms has no DpiChanged event: the handler is joined only where it exists.
        If Not IsMono() Then HookDpiChanged()

        Me.StandaloneMode = StandaloneMode

        If StandaloneMode Then
            Me.MinimizeBox = True
            Me.ShowInTaskbar = True
            cmdCancel2.Visible = False
            tbCancel.Visible = False
            cmdOK2.Text = "&Close"
            tbOK.Text = "&Close"
        End If

    End Sub

    ''' <summary>
    ''' Public method to display this dialog using the same behavior as OpenFileDialog.ShowDialog.
    ''' </summary>
    ''' <param name="InitColor">The color to use to initialize the dialog.</param>
    ''' <param name="owner">The owner of the window, or null for no owner.</param>
    ''' <param name="CancelError">If true and the DialogResult is cancel, raises DialogCanceledException</param>
    Public Overloads Function ShowDialog(InitColor As Color, Optional owner As Windows.Forms.IWin32Window = Nothing, Optional CancelError As Boolean = False) As Color

        ' Seeds CurColor and InitialColor, so a cancelled dialog can hand back the unchanged
        ' InitColor.
        Call InitializeWithColor(InitColor)

        If Me.ShowDialog(owner) = DialogResult.OK Then
            Return CurColor
        Else
            If CancelError Then Throw New DialogCanceledException
            Return InitColor
        End If

    End Function

    Public Overloads Function ShowDialog(InitColor As String, Optional owner As Windows.Forms.IWin32Window = Nothing, Optional CancelError As Boolean = False) As String
        ' Marks the session as string-based, so OK returns the text in CurColorA rather than the
        ' resolved Color.
        IsStringColor = True

        CurColorA = InitColor
        InitialColorA = CurColorA

        ' The text is resolved to a Color for display, while the original string is kept as the
        ' value to return.
        CurColor = ResolveColor(InitColor)
        InitialColor = CurColor

#Disable Warning BC42016 ' Conversion from string to type 'NPSColorMode' is not valid.
        If ColorMode <> InitialColorMode Then
#Enable Warning BC42016 ' Conversion from string to type 'NPSColorMode' is not valid.
            Call SetColorMode(Me.InitialColorMode)
        Else
            Call UpdateColorDisplay()
        End If

        If Me.ShowDialog(owner) = DialogResult.OK Then
            Return CurColorA
        Else
            If CancelError Then Throw New DialogCanceledException
            Return InitColor
        End If

    End Function

    ''' <summary>
    ''' Stores the starting bounds before the base scaling runs, so InitialControlSizes holds the
    ''' unscaled layout the later restores multiply from.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)

        If InitialControlSizes.Count = 0 Then AddInitialControlSizes(Me)

        DebMsg("ScaleControl start: " & factor.Width, NPSDebugMessageType.Information)
        MyBase.ScaleControl(factor, specified)
        DebMsg("ScaleControl complete", NPSDebugMessageType.Information)

        ' Factors accumulate multiplicatively: a call with 1.25 and then one with 1.2 leave
        ' FormScaleFactor at 1.5.
        FormScaleFactor = New SizeF(Me.FormScaleFactor.Width * factor.Width, Me.FormScaleFactor.Height * factor.Height)
        DebMsg("New scale factor is " & Me.FormScaleFactor.ToString & " identity " & picColor.Width / 128, NPSDebugMessageType.Information)

    End Sub

    Private Sub frmColor_DpiChanged(sender As Object, e As DpiChangedEventArgs)
        DebMsg("Base: DPI changed " & e.DeviceDpiNew & " from " & e.DeviceDpiOld, NPSDebugMessageType.Information)
    End Sub

    Private Sub AddInitialControlSizes(ctl As Control)
        ' The form itself, unnamed controls and names already stored are skipped, so the first
        ' control seen under a given name keeps the entry.
        If ctl.Name <> "" AndAlso ctl.Name <> "frmColor" AndAlso Not InitialControlSizes.ContainsKey(ctl.Name) Then
            DebMsg("Adding initial bounds: " & ctl.Name & New Rectangle(ctl.Location, ctl.Size).ToString, NPSDebugMessageType.PlainText)
            InitialControlSizes.Add(ctl.Name, New Rectangle(ctl.Location, ctl.Size))
        Else
            DebMsg("Could not save initial control size: " & ctl.Name, NPSDebugMessageType.PlainText)
        End If
        ' Recursion covers nested containers, so every named descendant is recorded.
        If ctl.Controls IsNot Nothing AndAlso ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                AddInitialControlSizes(c)
            Next
        End If
    End Sub

    Private Sub RestoreInitialControlSizes(ctl As Control)
        ' Each stored rectangle is multiplied by FormScaleFactor: X=10 and Width=100 at factor 1.5
        ' become 15 and 150.
        If InitialControlSizes.ContainsKey(ctl.Name) AndAlso ctl.Name <> "frmColor" Then
            DebMsg("Restoring control bounds: " & ctl.Name & InitialControlSizes.Item(ctl.Name).ToString, NPSDebugMessageType.PlainText)
            PositionControlScaled(ctl, InitialControlSizes.Item(ctl.Name))
        End If
        If ctl.Controls IsNot Nothing AndAlso ctl.Controls.Count > 0 Then
            For Each c As Control In ctl.Controls
                RestoreInitialControlSizes(c)
            Next
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_DPICHANGED As Int32 = &H2E0
        If m.Msg = WM_DPICHANGED Then
            ' When per-monitor scaling is turned off, this message is consumed here and is not
            ' passed to the base WndProc.
            If mdlSettings.NPSSettings.ReadSettingBool("Interface", "PerMonitorScaling", True) Then
                ' The high word equals the DPI vertical scaling.
                Dim verticalDPIScaling As Int32 = m.WParam.ToInt32 >> 16
                ' The low word equals the DPI horizontal scaling.
                Dim horizontalDPIScaling As Int32 = m.WParam.ToInt32 And &HFFFF

                DebMsg("WndProc: DPI changed " & m.LParam.ToString & " x=" & horizontalDPIScaling & " y=" & verticalDPIScaling, NPSDebugMessageType.Information)

                ' f becomes the step from the present scale to the new DPI over the 96 DPI
                ' baseline. With a factor of 1.5 and a new DPI of 192, f = (1/1.5)*(192/96) ≈
                ' 1.333, and ScaleControl then brings the factor to 2.
                Dim f As New SizeF(1, 1)

                ' Reverse the current scaling factor.
                f = New SizeF(f.Width / FormScaleFactor.Width, f.Height / FormScaleFactor.Height)

                ' Get the next scaling factors
                f = New SizeF(f.Width * (horizontalDPIScaling / 96), f.Height * (verticalDPIScaling / 96))

                ' A factor of 1.5 with a new DPI of 144 gives 1, meaning no real change, so the
                ' method returns before scaling or calling the base WndProc. Only the width is
                ' checked.
                If f.Width = 1 Then
                    DebMsg("Duplicative scaling message with no change to actual size", NPSDebugMessageType.Warning)
                    Return
                End If

                DebMsg("scaling to factor " & f.Width, NPSDebugMessageType.Information)
                ' The scaling runs before the default handling of the message, and the idempotent
                ' rebuild runs after it.
                Me.Scale(f)
                MyBase.WndProc(m) ' Pass the message to default WndProc for further processing 
                IdempotentRescale()

                Return
            End If
        Else
            ' Every message other than WM_DPICHANGED goes straight to the default handling.
            MyBase.WndProc(m) ' Pass the message to default WndProc for further processing 
        End If

    End Sub

    Private Sub IdempotentRescale()

        ' このメソッドは、このフォームや現在のコントロールの状態によらず、
        ' 常に与えられたスケールファクターで再スケーリングを行う。
        ' したがって、全てのサイズに冪等である。

        DebMsg("Idempotent rescaling to factor " & FormScaleFactor.ToString, NPSDebugMessageType.PlainText)

        ' Layout is suspended so the position changes below are applied as one batch when it
        ' resumes.
        Me.SuspendLayout()
        RestoreInitialControlSizes(Me)
        ' The two nav scroll buttons are set to a fixed size with no factor applied. The tab
        ' buttons are instead multiplied by FormScaleFactor.
        cmdNavScrollUp.Size = New Size(110, 16)
        cmdNavScrollDown.Size = New Size(110, 16)
        For Each ctl As ToolStripItem In tsSColorTabs.Items
            If TypeOf ctl Is ToolStripButton Then ctl.Size = New Size(CInt(110 * FormScaleFactor.Width), CInt(23 * FormScaleFactor.Height))
        Next
        InitializeToolstripControls()
        MyScaleForm()
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' CInt rounds each scaled coordinate to the nearest integer, so repeated restores from the
    ''' same rectangle and factor always give the same bounds.
    ''' </summary>
    Private Sub PositionControlScaled(ctl As Control, bounds As Rectangle)
        ctl.Location = New Point(CInt(bounds.X * FormScaleFactor.Width), CInt(bounds.Y * FormScaleFactor.Height))
        ctl.Size = New Size(CInt(bounds.Width * FormScaleFactor.Width), CInt(bounds.Height * FormScaleFactor.Height))
    End Sub

    ''' <summary>
    ''' Applies factor to ctl and then again to every descendant in turn.
    ''' </summary>
    Private Sub RecursiveScaleControl(ctl As Control, factor As SizeF)
        ctl.Scale(factor)
        For Each c As Control In ctl.Controls
            RecursiveScaleControl(c, factor)
        Next
    End Sub

    ''' <summary>
    ''' Only ToolStrip fonts are multiplied by factor, but the walk still descends through every
    ''' control to reach nested tool strips. An exception ends the walk at that point without being
    ''' reported.
    ''' </summary>
    Private Sub RecursiveFontSize(ctl As Control, factor As Single)

        Try
            If TypeOf ctl Is ToolStrip Then
                ctl.Font = New Font(ctl.Font.FontFamily, ctl.Font.Size * factor, ctl.Font.Style)
            End If
            For Each c As Control In ctl.Controls
                RecursiveFontSize(c, factor)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the string flag, so ShowDialog(Color) returns CurColor.
    ''' </summary>
    Public Sub InitializeWithColor(InitColor As Color)

        IsStringColor = False

        CurColor = InitColor
        InitialColor = InitColor

        ' If the current mode differs from InitialColorMode, SetColorMode switches to it.
        ' Otherwise the display is refreshed directly, showing the new color in the same mode.
        If ColorMode <> InitialColorMode Then
            SetColorMode(Me.InitialColorMode)
        Else
            Call UpdateColorDisplay()
        End If

    End Sub

End Class
