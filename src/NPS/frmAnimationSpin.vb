Imports System.Drawing.Drawing2D

Public Class frmAnimationSpin
    Implements ISkinnable

#Region "Public Properties"
    ''' <summary>
    ''' Gets or sets the total duration of the animation, in milliseconds.
    ''' </summary>
    Public Property Duration As Integer
        Get
            ' Value is a Decimal and is narrowed to Integer here.
            Return txtDuration.Value
        End Get
        Set(value As Integer)
            ' Unlike FrameCount, this is not clamped, so the value must lie within 1..131072.
            txtDuration.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the total number of frames that make up the animation.
    ''' </summary>
    Public Property FrameCount As Integer
        Get
            Return txtFrames.Value
        End Get
        Set(value As Integer)
            ' Clamps to the control's 2..360 range instead of throwing, so a stored 500 becomes
            ' 360 and 0 becomes 2.
            If value > txtFrames.Maximum Then
                txtFrames.Value = txtFrames.Maximum
            ElseIf value < txtFrames.Minimum Then
                txtFrames.Value = txtFrames.Minimum
            Else
                txtFrames.Value = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets reverse mode (counterclockwise rotation). If 
    ''' this property is <see langword="True" />, then the animation
    ''' will be rendered in reverse. Otherwise, it will play like normal.
    ''' </summary>
    Public Property Reverse As Boolean
        Get
            Return optCounterclockwise.Checked
        End Get
        Set(value As Boolean)
            ' Both radio buttons share one container, so checking one unchecks the other.
            If value Then
                optCounterclockwise.Checked = True
            Else
                optClockwise.Checked = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the interpolation mode to use when rendering
    ''' this animation.
    ''' </summary>
    Public Property InterpolationMode As Drawing2D.InterpolationMode
        Get
            ' These indices must follow the item order of cboInterpolationMode in the designer.
            Select Case cboInterpolationMode.SelectedIndex
                Case 0
                    Return Drawing2D.InterpolationMode.NearestNeighbor
                Case 1
                    Return Drawing2D.InterpolationMode.Bilinear
                Case 2
                    Return Drawing2D.InterpolationMode.Bicubic
                Case 3
                    Return Drawing2D.InterpolationMode.HighQualityBilinear
                Case 4
                    Return Drawing2D.InterpolationMode.HighQualityBicubic
                Case 5
                    Return Drawing2D.InterpolationMode.High
                Case Else
                    Return Drawing2D.InterpolationMode.Default
            End Select
        End Get
        Set(value As Drawing2D.InterpolationMode)
            Select Case value
                Case Drawing2D.InterpolationMode.NearestNeighbor
                    cboInterpolationMode.SelectedIndex = 0
                Case Drawing2D.InterpolationMode.Bilinear
                    cboInterpolationMode.SelectedIndex = 1
                Case Drawing2D.InterpolationMode.Bicubic
                    cboInterpolationMode.SelectedIndex = 2
                Case Drawing2D.InterpolationMode.HighQualityBilinear
                    cboInterpolationMode.SelectedIndex = 3
                Case Drawing2D.InterpolationMode.HighQualityBicubic
                    cboInterpolationMode.SelectedIndex = 4
                Case Drawing2D.InterpolationMode.High
                    cboInterpolationMode.SelectedIndex = 5
                Case Else
                    ' Only the six listed modes are accepted. A stored setting holding any other
                    ' mode makes Load throw here.
                    Throw New ArgumentOutOfRangeException("value", "Invalid interpolation mode")
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the background color that will be used to
    ''' fill the edges.
    ''' </summary>
    Public Property Background As Color
        Get
            ' With no item selected, no Case matches and the getter returns the default Color
            ' (Color.Empty).
            Select Case cboFillWith.SelectedIndex
                Case 0
                    Return Color.Transparent
                Case 1
                    ' When an owner is set, it must be a frmPaint or the cast throws. Without an
                    ' owner, this falls back to white.
                    If Owner IsNot Nothing Then
                        Return CType(Me.Owner, frmPaint).Canvas.PaintBackgroundColor
                    Else
                        Return Color.White
                    End If
                Case 2
                    Return Color.White
            End Select
        End Get
        Set(value As Color)
            ' Any alpha below 255 counts as transparency, so a half-transparent colour (A = 128)
            ' selects "Transparency". White is compared by ARGB value because Color equality also
            ' compares the colour's name.
            If value.A < 255 Then
                cboFillWith.SelectedIndex = 0
            ElseIf value.ToArgb() = Color.White.ToArgb() Then
                cboFillWith.SelectedIndex = 2
            Else
                ' Every other opaque colour maps to "Background color", so the exact colour is not
                ' kept; the getter returns the owner's current background instead.
                cboFillWith.SelectedIndex = 1
            End If
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        ' Skin colors
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder

        ' Make the child controls conform
        SetSkinnedButtonsRecursive(Me)
    End Sub
#End Region

#Region "Private Methods"
    ' For HybridInstancing. Allows the options to be reused, but
    ' not block the main MDI form.
    Private Sub frmAnimationSpin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        HybridInstancingInitializeForm(Me, False)
        SetSkinColors()
        Duration = NPSSettings.ReadSetting("Spin.Duration", 1000)
        FrameCount = NPSSettings.ReadSetting("Spin.FrameCount", 10)
        Reverse = NPSSettings.ReadSetting("Spin.Reverse", False)
        InterpolationMode = NPSSettings.ReadSetting("Spin.InterpolationMode", Drawing2D.InterpolationMode.Bicubic)
        ' The colour is stored as text, written by ConvertColor and read back by ResolveColor.
        Background = ResolveColor(NPSSettings.ReadSetting("Spin.Background", "Transparent"))
    End Sub
    ' We need to notify Startup that we're gone on FormClosed, since otherwise the main
    ' MDI form won't appear. Similarly we need to save options here as well.
    Private Sub frmAnimationSpin_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        HybridInstancingNotifyClose(Nothing)
        ' FormClosed runs on both OK and Cancel, so cancelled choices are saved as well.
        NPSSettings.WriteSetting("Spin.Duration", Duration)
        NPSSettings.WriteSetting("Spin.FrameCount", FrameCount)
        NPSSettings.WriteSetting("Spin.Reverse", Reverse)
        NPSSettings.WriteSetting("Spin.InterpolationMode", InterpolationMode)
        NPSSettings.WriteSetting("Spin.Background", ConvertColor(Background, 
                                                                 NPSColorFormat.Smart))
    End Sub
    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        DrawPanelGradient(sender, e.Graphics, LinearGradientMode.Vertical)
    End Sub
#End Region
End Class
