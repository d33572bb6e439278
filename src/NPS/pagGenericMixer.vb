' Lets the user pick a color in a three-channel color model, where each derived page supplies the
' channel names, ranges and the conversion between a color and three positions in 0..1. PosA, PosB
' and PosC hold the selection. Each mouse drag, numeric-box edit or InitializeWithColor updates
' them, recomputes CurColor through PosToColor and redraws the affected gradients. The user-driven
' paths then raise ColorChanged with the color quantized by the host. Base picks the layout:
' Base_A/B/C shows a vertical strip for that channel beside a plane of the other two, while Static
' and Dynamic show three horizontal sliders with numeric boxes. LoadSelector must run first,
' because it creates the bitmaps that the drawing routines check for and restores the saved mode,
' which is written back on unload.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public MustInherit Class pagGenericMixer
    Inherits DialogPage
    Implements IColorPicker, ISkinnable

    ''' <summary>
    ''' Shared by the sliders, the strip and the plane. It is set by a left press and cleared by a
    ''' release on any of them, so their move handlers only change positions while a drag is in
    ''' progress.
    ''' </summary>
    Friend IsDown As Boolean
    ''' <summary>
    ''' Normalized positions in 0..1. Channel values are derived as Min + Pos * (Max - Min), so Min
    ''' 0, Max 360 and Pos 0.5 give 180.
    ''' </summary>
    Friend PosA, PosB, PosC As Double
    ''' <summary>
    ''' Current layout mode, persisted per PageIdentifier between loads.
    ''' </summary>
    Friend Base As SelectorBase
    Private Const SelectorWidth As Integer = 8
    ''' <summary>
    ''' True while UpdateSliderValues writes the numeric boxes, so txtChannelValue_ValueChanged
    ''' ignores those writes instead of feeding them back into the positions.
    ''' </summary>
    Private IsUpdating As Boolean
    ''' <summary>
    ''' Lets unload write the mode only after LoadSelector has read it, so an unloaded page does not
    ''' overwrite the saved setting.
    ''' </summary>
    Private WasLoaded As Boolean
    ''' <summary>
    ''' Last color produced by PosToColor or passed to InitializeWithColor. It is stored
    ''' unquantized, and quantization happens only when the event is raised.
    ''' </summary>
    Private CurColor As Color

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    ''' <summary>
    ''' Mode used when no saved setting exists for this page.
    ''' </summary>
    Friend Overridable Property DefaultBase As SelectorBase = SelectorBase.Base_A
    ''' <summary>
    ''' The Invert flags flip which end of the vertical strip holds a channel's 0. The Swap flags
    ''' exchange which of the named pair runs along X and which along Y on the plane.
    ''' </summary>
    Friend Overridable Property ChannelAPlaneInvert As Boolean = False
    Friend Overridable Property ChannelBPlaneInvert As Boolean = False
    Friend Overridable Property ChannelCPlaneInvert As Boolean = False
    Friend Overridable Property ChannelABPlaneSwap As Boolean = False
    Friend Overridable Property ChannelBCPlaneSwap As Boolean = False
    Friend Overridable Property ChannelCAPlaneSwap As Boolean = False

    ''' <summary>
    ''' Prefix of the settings key, which is formed as PageIdentifier followed by "_Base".
    ''' </summary>
    Friend MustOverride Property PageIdentifier As String
    Friend MustOverride Property ChannelAMin As Double
    Friend MustOverride Property ChannelBMin As Double
    Friend MustOverride Property ChannelCMin As Double
    Friend MustOverride Property ChannelAMax As Double
    Friend MustOverride Property ChannelBMax As Double
    Friend MustOverride Property ChannelCMax As Double
    ''' <summary>
    ''' Normalized positions used for channels held constant in the Static sliders, and by the
    ''' AlwaysFixed rules below.
    ''' </summary>
    Friend MustOverride Property ChannelAFixedValue As Double
    Friend MustOverride Property ChannelBFixedValue As Double
    Friend MustOverride Property ChannelCFixedValue As Double
    ''' <summary>
    ''' When a channel is AlwaysFixed, Static mode draws it at its current position while the other
    ''' two sit at their fixed values. The strip and plane modes pin the other two channels to their
    ''' fixed values.
    ''' </summary>
    Friend MustOverride Property ChannelAAlwaysFixed As Boolean
    Friend MustOverride Property ChannelBAlwaysFixed As Boolean
    Friend MustOverride Property ChannelCAlwaysFixed As Boolean
    Friend MustOverride Property ChannelAName As String
    Friend MustOverride Property ChannelBName As String
    Friend MustOverride Property ChannelCName As String

    ''' <summary>
    ''' Both conversions work on normalized positions; ColorToPos is the inverse and writes its
    ''' results through the ByRef arguments.
    ''' </summary>
    Friend MustOverride Function PosToColor(A As Double, B As Double, C As Double) As Color
    Friend MustOverride Sub ColorToPos(Color As Color, ByRef A As Double, ByRef B As Double, ByRef C As Double)

    ''' <summary>
    ''' Base_A, Base_B and Base_C choose the channel shown on the vertical strip. Static and Dynamic
    ''' both use the sliders and differ only in how Draw1DGradient picks the held channels.
    ''' </summary>
    Friend Enum SelectorBase
        Base_A
        Base_B
        Base_C
        [Static]
        Dynamic
    End Enum

    Private Sub pagGeneric_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSelector()
    End Sub

    ''' <summary>
    ''' Bitmaps are sized to each control's client area at this moment. Numeric ranges are set
    ''' before SetBase and UpdateView, which may write values into those boxes.
    ''' </summary>
    Public Sub LoadSelector()
        tsBase.Renderer = NPSProRenderBorderless
        tsBase.LayoutStyle = ToolStripLayoutStyle.Flow

        ' These images must exist before SetBase runs, because every draw routine exits early
        ' while its image is Nothing.
        picSliderA.Image = New Bitmap(picSliderA.ClientSize.Width, picSliderA.ClientSize.Height)
        picSliderB.Image = New Bitmap(picSliderB.ClientSize.Width, picSliderB.ClientSize.Height)
        picSliderC.Image = New Bitmap(picSliderC.ClientSize.Width, picSliderC.ClientSize.Height)

        picBase.Image = New Bitmap(picBase.ClientSize.Width, picBase.ClientSize.Height)
        picGradient.Image = New Bitmap(picGradient.ClientSize.Width, picGradient.ClientSize.Height)

        txtChannelAValue.Minimum = ChannelAMin
        txtChannelAValue.Maximum = ChannelAMax

        txtChannelBValue.Minimum = ChannelBMin
        txtChannelBValue.Maximum = ChannelBMax

        txtChannelCValue.Minimum = ChannelCMin
        txtChannelCValue.Maximum = ChannelCMax

        tbBaseA.Text = ChannelAName
        tbBaseB.Text = ChannelBName
        tbBaseC.Text = ChannelCName

        lblChannelAValue.Text = ChannelAName
        lblChannelBValue.Text = ChannelBName
        lblChannelCValue.Text = ChannelCName

        ' The one-letter slider labels take the first character of each name, so every channel
        ' name must be non-empty or Substring throws.
        lblChannelASlider.Text = ChannelAName.Substring(0, 1)
        lblChannelBSlider.Text = ChannelBName.Substring(0, 1)
        lblChannelCSlider.Text = ChannelCName.Substring(0, 1)

        ' Restores the mode saved under this page's key, falling back to DefaultBase. SetBase then
        ' checks the matching button, shows the matching panel and draws it.
        Base = CType(NPSSettings.ReadSettingInt("ColorPicker", PageIdentifier & "_Base", DefaultBase), SelectorBase)
        SetBase(Base)

        SetSkinColors()

        ' Set before UpdateView so that a later unload persists the mode just restored.
        WasLoaded = True
        UpdateView()
    End Sub

    ''' <summary>
    ''' Under a dark theme the arrow resources are drawn inverted so they stay visible; otherwise
    ''' the plain resources are used.
    ''' </summary>
    Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
        Call SetDropdownSkin(mnuContext)

        If IsDarkTheme() Then
            'Invert these icons
            picBaseArrow1.Image = InvertColors(My.Resources.arrowr)
            picBaseArrow2.Image = InvertColors(My.Resources.arrowl)
            picChannelAArrow.Image = InvertColors(My.Resources.arrowu)
            picChannelBArrow.Image = InvertColors(My.Resources.arrowu)
            picChannelCArrow.Image = InvertColors(My.Resources.arrowu)
        Else
            picBaseArrow1.Image = My.Resources.arrowr
            picBaseArrow2.Image = My.Resources.arrowl
            picChannelAArrow.Image = My.Resources.arrowu
            picChannelBArrow.Image = My.Resources.arrowu
            picChannelCArrow.Image = My.Resources.arrowu
        End If
    End Sub

    ''' <summary>
    ''' Writes the mode as an integer under the same key that LoadSelector reads.
    ''' </summary>
    Private Sub pagGenericMixer_Unload(sender As Object, e As EventArgs) Handles Me.Unload
        If WasLoaded Then
            NPSSettings.WriteSetting("ColorPicker", PageIdentifier & "_Base", CInt(Base))
        End If
    End Sub

    ''' <summary>
    ''' Converts the incoming color to positions and redraws for the current mode. It does not raise
    ''' ColorChanged, so setting the initial color does not notify the host.
    ''' </summary>
    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor
        ColorToPos(CurColor, PosA, PosB, PosC)
        UpdateView()
    End Sub

    Private Sub ColorChangedInternal()
        ' The host quantizes the color before it leaves the page, so listeners only see colors the
        ' current mode can represent.
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(Host.QuantizeToCurrentMode(CurColor), False, False, False))
    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

#Region "1D Sliders"
    ''' <summary>
    ''' Calling the move handler immediately makes a single click select a value without any drag.
    ''' </summary>
    Private Sub picSlider_MouseDown(sender As Object, e As MouseEventArgs) Handles picSliderA.MouseDown, picSliderB.MouseDown, picSliderC.MouseDown
        If e.Button = MouseButtons.Left Then
            IsDown = True
            picSlider_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picSlider_MouseMove(sender As Object, e As MouseEventArgs) Handles picSliderA.MouseMove, picSliderB.MouseMove, picSliderC.MouseMove
        If IsDown Then
            Dim p As Double

            ' Maps X across the slider to 0..1 and clamps it, so dragging past either edge pins
            ' the channel to its end. For example, X = 50 on a 200-pixel slider gives 0.25.
            p = e.X / picSliderA.ClientSize.Width
            If p < 0 Then p = 0
            If p > 1 Then p = 1

            If sender Is picSliderA Then
                PosA = p
            ElseIf sender Is picSliderB Then
                PosB = p
            ElseIf sender Is picSliderC Then
                PosC = p
            End If

            ' All three slider gradients are redrawn because, in Dynamic mode, each slider's
            ' colors depend on the other two positions. Then the arrows and numeric boxes are
            ' synced before listeners are told.
            CurColor = PosToColor(PosA, PosB, PosC)

            DrawSliderGradient()
            sender.Refresh()
            UpdateSliderArrows()

            UpdateSliderValues()

            ColorChangedInternal()
        End If
    End Sub

    Private Sub picSlider_MouseUp(sender As Object, e As MouseEventArgs) Handles picSliderA.MouseUp, picSliderB.MouseUp, picSliderC.MouseUp
        IsDown = False
    End Sub

    Private Sub UpdateSliderArrows()
        Dim ArrowLeftA, ArrowLeftB, ArrowLeftC As Integer

        ' The pixel offset PosA * width is passed through ToBounds with limits 0 and width. Half
        ' the arrow width is subtracted so the arrow's center sits over the position, and one
        ' pixel is added.
        ArrowLeftA = 1 + picSliderA.Left + ToBounds(PosA * picSliderA.ClientSize.Width, 0, picSliderA.ClientSize.Width) - (picChannelAArrow.Width / 2)
        ArrowLeftB = 1 + picSliderB.Left + ToBounds(PosB * picSliderB.ClientSize.Width, 0, picSliderB.ClientSize.Width) - (picChannelBArrow.Width / 2)
        ArrowLeftC = 1 + picSliderC.Left + ToBounds(PosC * picSliderC.ClientSize.Width, 0, picSliderC.ClientSize.Width) - (picChannelCArrow.Width / 2)

        ' An arrow is only moved and repainted when its left edge actually changes, which avoids
        ' redundant repaints during a drag.
        If Not ArrowLeftA = picChannelAArrow.Left Then
            picChannelAArrow.Left = ArrowLeftA
            picChannelAArrow.Refresh()
        End If

        If Not ArrowLeftB = picChannelBArrow.Left Then
            picChannelBArrow.Left = ArrowLeftB
            picChannelBArrow.Refresh()
        End If

        If Not ArrowLeftC = picChannelCArrow.Left Then
            picChannelCArrow.Left = ArrowLeftC
            picChannelCArrow.Refresh()
        End If
    End Sub
#End Region

#Region "2D Base"
    Private Sub picBase_MouseDown(sender As Object, e As MouseEventArgs) Handles picBase.MouseDown
        If e.Button = MouseButtons.Left Then
            IsDown = True
            picBase_MouseMove(sender, e)
        End If
    End Sub

    Private Sub picBase_MouseMove(sender As Object, e As MouseEventArgs) Handles picBase.MouseMove
        If IsDown Then
            Dim p As Double

            ' Y is inverted so the top maps to 1 and the bottom to 0. On a 256-pixel strip, Y = 64
            ' gives 0.75, and an inverted channel stores 0.25 instead.
            p = 1 - (e.Y / picBase.ClientSize.Height)
            If p < 0 Then p = 0
            If p > 1 Then p = 1

            Select Case Base
                Case SelectorBase.Base_A
                    PosA = p
                    If ChannelAPlaneInvert Then PosA = 1 - PosA
                Case SelectorBase.Base_B
                    PosB = p
                    If ChannelBPlaneInvert Then PosB = 1 - PosB
                Case SelectorBase.Base_C
                    PosC = p
                    If ChannelCPlaneInvert Then PosC = 1 - PosC
            End Select

            ' Only the plane is regenerated, because the strip varies only the base channel while
            ' the other two, which it depends on, have not moved.
            CurColor = PosToColor(PosA, PosB, PosC)
            DrawPlaneGradient()
            picBase.Refresh()

            UpdateBaseArrows()

            ColorChangedInternal()

        End If
    End Sub

    Private Sub picBase_MouseUp(sender As Object, e As MouseEventArgs) Handles picBase.MouseUp
        IsDown = False
    End Sub

    ''' <summary>
    ''' Reapplies the same inversion as picBase_MouseMove, so the arrows land where the user clicked
    ''' rather than at the raw stored position.
    ''' </summary>
    Private Sub UpdateBaseArrows()
        Dim Pos As Double

        Select Case Base
            Case SelectorBase.Base_A
                Pos = PosA
                If ChannelAPlaneInvert Then Pos = 1 - Pos
            Case SelectorBase.Base_B
                Pos = PosB
                If ChannelBPlaneInvert Then Pos = 1 - Pos
            Case SelectorBase.Base_C
                Pos = PosC
                If ChannelCPlaneInvert Then Pos = 1 - Pos
        End Select

        ' With a strip height of 256, a position of 0.75 and a 10-pixel arrow, the offset is (1 -
        ' 0.75) * 256 = 64, and the arrow top becomes strip top + 1 + ToBounds(64, 0, 256) - 5.
        Dim ArrowTop As Integer = 1 + picBase.Top + ToBounds((1 - Pos) * picBase.ClientSize.Height, 0, picBase.ClientSize.Height) - (picBaseArrow1.Height / 2)
        picBaseArrow1.Top = ArrowTop
        picBaseArrow2.Top = ArrowTop
        picBaseArrow1.Refresh()
        picBaseArrow2.Refresh()
    End Sub

#End Region

#Region "2D Gradient"
    Private Sub picGradient_MouseDown(sender As Object, e As MouseEventArgs) Handles picGradient.MouseDown
        If e.Button = MouseButtons.Left Then
            IsDown = True
            picGradient_MouseMove(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' X maps to P1 from left to right and Y maps to P2 from bottom to top, each clamped to 0..1.
    ''' </summary>
    Private Sub picGradient_MouseMove(sender As Object, e As MouseEventArgs) Handles picGradient.MouseMove
        If picGradient.Image Is Nothing Then Exit Sub
        If Not IsDown Then Exit Sub

        Dim P1, P2 As Double

        P1 = e.X / picGradient.ClientSize.Width
        P2 = 1 - (e.Y / picGradient.ClientSize.Height)

        If P1 < 0 Then P1 = 0
        If P1 > 1 Then P1 = 1
        If P2 < 0 Then P2 = 0
        If P2 > 1 Then P2 = 1

        ' The pair set is always the two channels other than the base one. The Swap flag decides
        ' which of them follows X.
        Select Case Base
            Case SelectorBase.Base_A
                If Not ChannelBCPlaneSwap Then
                    PosB = P1
                    PosC = P2
                Else
                    PosB = P2
                    PosC = P1
                End If
            Case SelectorBase.Base_B
                If Not ChannelCAPlaneSwap Then
                    PosA = P1
                    PosC = P2
                Else
                    PosA = P2
                    PosC = P1
                End If
            Case SelectorBase.Base_C
                If Not ChannelABPlaneSwap Then
                    PosA = P1
                    PosB = P2
                Else
                    PosA = P2
                    PosB = P1
                End If
        End Select

        CurColor = PosToColor(PosA, PosB, PosC)
        ' The strip is redrawn because it shows the base channel across the new values of the
        ' other two. The plane does not depend on the picked pair, and Refresh repaints the marker
        ' through the Paint handler.
        DrawBaseGradient()
        picGradient.Refresh()

        ColorChangedInternal()
    End Sub

    Private Sub picGradient_MouseUp(sender As Object, e As MouseEventArgs) Handles picGradient.MouseUp
        IsDown = False
    End Sub

#End Region

    ''' <summary>
    ''' Redraws whatever the current mode shows, without raising ColorChanged.
    ''' </summary>
    Public Sub UpdateView()
        If Base = SelectorBase.Base_A Or
           Base = SelectorBase.Base_B Or
           Base = SelectorBase.Base_C Then
            DrawBaseGradient()
            DrawPlaneGradient()
            UpdateBaseArrows()
        ElseIf Base = SelectorBase.Static Or
               Base = SelectorBase.Dynamic Then
            DrawSliderGradient()
            UpdateSliderArrows()
            UpdateSliderValues()
        End If
    End Sub

    Private Sub UpdateSliderValues()
        ' Assigning the Double to Integer rounds with VB conversion rules, so Min 0, Max 255 and
        ' Pos 0.5 give 127.5, which becomes 128.
        Dim A As Integer = ChannelAMin + (PosA * (ChannelAMax - ChannelAMin))
        Dim B As Integer = ChannelBMin + (PosB * (ChannelBMax - ChannelBMin))
        Dim C As Integer = ChannelCMin + (PosC * (ChannelCMax - ChannelCMin))

        ' If any channel falls outside its box's range, none of the boxes is written.
        If A < txtChannelAValue.Minimum Or A > txtChannelAValue.Maximum Then Exit Sub
        If B < txtChannelBValue.Minimum Or B > txtChannelBValue.Maximum Then Exit Sub
        If C < txtChannelCValue.Minimum Or C > txtChannelCValue.Maximum Then Exit Sub

        IsUpdating = True

        If Not txtChannelAValue.Value = A Then
            txtChannelAValue.Value = A
            txtChannelAValue.Refresh()
        End If

        If Not txtChannelBValue.Value = B Then
            txtChannelBValue.Value = B
            txtChannelBValue.Refresh()
        End If

        If Not txtChannelCValue.Value = C Then
            txtChannelCValue.Value = C
            txtChannelCValue.Refresh()
        End If

        IsUpdating = False
    End Sub

    ''' <summary>
    ''' Orientation comes from the bitmap's shape. A bitmap taller than wide is a vertical strip
    ''' filled with horizontal lines (IsHorizontal). Size is the long side, stepped one line at a
    ''' time, and Loc is the short side each line spans. The Base parameter names the channel to
    ''' vary, while Me.Base is the page mode.
    ''' </summary>
    Private Sub Draw1DGradient(bm As Bitmap, Base As SelectorBase)
        Dim IsHorizontal As Boolean
        Dim Size, Loc As Integer
        Dim RX As Integer
        Dim Temp As Color
        Dim PA As Double
        Dim SA, SB, SC As Double

        Size = Math.Max(bm.Width, bm.Height)
        Loc = Math.Min(bm.Width, bm.Height)
        IsHorizontal = bm.Height > bm.Width

        ' Static holds the other channels at their fixed values. Dynamic uses all current
        ' positions. The strip modes use current positions, except that AlwaysFixed pins the other
        ' two channels.
        If Me.Base = SelectorBase.Static Then
            SA = ChannelAFixedValue
            SB = ChannelBFixedValue
            SC = ChannelCFixedValue

            If ChannelAAlwaysFixed Then SA = PosA
            If ChannelBAlwaysFixed Then SB = PosB
            If ChannelCAlwaysFixed Then SC = PosC
        Else
            SA = PosA
            SB = PosB
            SC = PosC

            If Not Me.Base = SelectorBase.Dynamic Then
                If ChannelAAlwaysFixed Then
                    SB = ChannelBFixedValue
                    SC = ChannelCFixedValue
                End If
                If ChannelBAlwaysFixed Then
                    SA = ChannelAFixedValue
                    SC = ChannelCFixedValue
                End If
                If ChannelCAlwaysFixed Then
                    SA = ChannelAFixedValue
                    SB = ChannelBFixedValue
                End If
            End If
        End If

        Using G As Graphics = Graphics.FromImage(bm)
            For AA As Integer = 0 To Size - 1 Step 1
                RX = AA

                ' Moves the line index along to 0..1. Vertical strips flip it so the top is 1:
                ' with Size 256, row 64 gives 0.25, which becomes 0.75. A PlaneInvert channel
                ' flips it back, matching how picBase_MouseMove stores it.
                PA = RX / Size
                If IsHorizontal Then PA = 1 - PA

                Select Case Base
                    Case SelectorBase.Base_A
                        If ChannelAPlaneInvert And IsHorizontal Then
                            PA = 1 - PA
                        End If
                        Temp = PosToColor(PA, SB, SC)
                    Case SelectorBase.Base_B
                        If ChannelBPlaneInvert And IsHorizontal Then
                            PA = 1 - PA
                        End If
                        Temp = PosToColor(SA, PA, SC)
                    Case SelectorBase.Base_C
                        If ChannelCPlaneInvert And IsHorizontal Then
                            PA = 1 - PA
                        End If
                        Temp = PosToColor(SA, SB, PA)
                End Select

                ' Each line is quantized so the gradient only shows colors the host's current mode
                ' can produce.
                Temp = Host.QuantizeToCurrentMode(Temp)

                'Commence drawing!
                Using LinePen As New Pen(Temp)
                    If IsHorizontal Then
                        G.DrawLine(LinePen, 0, RX, Loc, RX)
                    Else
                        G.DrawLine(LinePen, RX, 0, RX, Loc)
                    End If
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' All three slider bitmaps are created together in LoadSelector, so only the first one is
    ''' checked.
    ''' </summary>
    Private Sub DrawSliderGradient()
        If picSliderA.Image Is Nothing Then Exit Sub

        Draw1DGradient(DirectCast(picSliderA.Image, Bitmap), SelectorBase.Base_A)
        Draw1DGradient(DirectCast(picSliderB.Image, Bitmap), SelectorBase.Base_B)
        Draw1DGradient(DirectCast(picSliderC.Image, Bitmap), SelectorBase.Base_C)

        picSliderA.Refresh()
        picSliderB.Refresh()
        picSliderC.Refresh()
    End Sub

    ''' <summary>
    ''' Varies the channel chosen by the current mode, and is only called from the strip-and-plane
    ''' paths.
    ''' </summary>
    Private Sub DrawBaseGradient()
        If picBase.Image Is Nothing Then Exit Sub

        Draw1DGradient(DirectCast(picBase.Image, Bitmap), Base)
        picBase.Refresh()
    End Sub

    ''' <summary>
    ''' Writes pixels directly instead of drawing lines. The bitmap is locked as 32bpp, copied into
    ''' a byte array, each pixel is filled, and the array is copied back before unlocking.
    ''' </summary>
    Private Sub DrawPlaneGradient()
        If picGradient.Image Is Nothing Then Exit Sub

        Dim X, Y As Integer
        Dim PixBase As Color
        Dim Pix() As Byte
        Dim bmd As BitmapData
        Dim bm As Bitmap
        Dim PS As Integer
        Dim PA, PB, PC As Double
        Dim Loc As Integer
        Dim F, F2 As Double

        bm = DirectCast(picGradient.Image, Bitmap)

        bmd = bm.LockBits(New Rectangle(0, 0, bm.Width, bm.Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppRgb)
        PS = bmd.Stride * bmd.Height
        ReDim Pix(0 To PS)
        Marshal.Copy(bmd.Scan0, Pix, 0, PS)

        ' The base channel takes its current position. The other two are overwritten for each
        ' pixel below, and the AlwaysFixed rules may replace the base channel with its fixed
        ' value.
        Select Case Base
            Case SelectorBase.Base_A
                PA = PosA
            Case SelectorBase.Base_B
                PB = PosB
            Case SelectorBase.Base_C
                PC = PosC
        End Select

        If ChannelAAlwaysFixed Then
            PB = ChannelBFixedValue
            PC = ChannelCFixedValue
        End If

        If ChannelBAlwaysFixed Then
            PA = ChannelAFixedValue
            PC = ChannelCFixedValue
        End If

        If ChannelCAlwaysFixed Then
            PA = ChannelAFixedValue
            PB = ChannelBFixedValue
        End If

        Loc = 0

        For Y = 0 To bm.Height - 1 Step 1
            For X = 0 To bm.Width - 1 Step 1
                ' F runs left to right and F2 runs bottom to top, so pixel (50,150) of a 200 by
                ' 200 plane gives F = 0.25 and F2 = 0.25.
                F = X / bm.Width
                F2 = 1 - (Y / bm.Height)

                Select Case Base
                    Case SelectorBase.Base_A
                        If Not ChannelBCPlaneSwap Then
                            PB = F
                            PC = F2
                        Else
                            PB = F2
                            PC = F
                        End If
                    Case SelectorBase.Base_B
                        If Not ChannelCAPlaneSwap Then
                            PA = F
                            PC = F2
                        Else
                            PA = F2
                            PC = F
                        End If
                    Case SelectorBase.Base_C
                        If Not ChannelABPlaneSwap Then
                            PA = F
                            PB = F2
                        Else
                            PA = F2
                            PB = F
                        End If


                End Select


                'Calculate each color for the gradient
                PixBase = Host.QuantizeToCurrentMode(PosToColor(PA, PB, PC))

                'BGR(A)
                Pix(Loc) = PixBase.B
                ' Bytes are stored in B, G, R order. The fourth byte of each 4-byte pixel keeps
                ' the copied value, and Loc steps by 4 across rows with no separate padding skip.
                Pix(Loc + 1) = PixBase.G
                Pix(Loc + 2) = PixBase.R
                Loc += 4
            Next
        Next

        'Commence drawing!
        Marshal.Copy(Pix, 0, bmd.Scan0, PS)
        bm.UnlockBits(bmd)
        Pix = Nothing
        bmd = Nothing

        ' Reassigning the image and refreshing it repaints the bitmap and triggers the Paint
        ' handler, which draws the marker.
        picGradient.Image = bm
        picGradient.Refresh()
    End Sub

    ''' <summary>
    ''' Draws the selection marker at the picked pair's positions, using the same axis and Swap
    ''' mapping as picGradient_MouseMove.
    ''' </summary>
    Private Sub picGradient_Paint(sender As Object, e As PaintEventArgs) Handles picGradient.Paint
        Dim Pos1, Pos2 As Double
        Dim RX As Integer = 8

        Select Case Base
            Case SelectorBase.Base_A
                If Not ChannelBCPlaneSwap Then
                    Pos1 = PosB
                    Pos2 = PosC
                Else
                    Pos1 = PosC
                    Pos2 = PosB
                End If
            Case SelectorBase.Base_B
                If Not ChannelCAPlaneSwap Then
                    Pos1 = PosA
                    Pos2 = PosC
                Else
                    Pos1 = PosC
                    Pos2 = PosA
                End If
            Case SelectorBase.Base_C
                If Not ChannelABPlaneSwap Then
                    Pos1 = PosA
                    Pos2 = PosB
                Else
                    Pos1 = PosB
                    Pos2 = PosA
                End If
        End Select

        ' Converts to pixels with Y flipped; on a 200 by 200 plane, positions 0.25 and 0.75 land
        ' at (50, 50).
        Pos1 *= picGradient.Width
        Pos2 = (1 - Pos2) * picGradient.Height

        ' A white 8-pixel ring inside a black 10-pixel ring keeps the marker visible on both light
        ' and dark colors.
        Using WhitePen As New Pen(Color.White)
            e.Graphics.DrawEllipse(WhitePen, New Rectangle(Pos1 - (RX / 2), Pos2 - (RX / 2), RX, RX))
        End Using
        RX += 2
        Using BlackPen As New Pen(Color.Black)
            e.Graphics.DrawEllipse(BlackPen, New Rectangle(Pos1 - (RX / 2), Pos2 - (RX / 2), RX, RX))
        End Using
    End Sub

#Region "Menu handler"
    ''' <summary>
    ''' Maps the clicked toolbar button to its mode and applies it through SetBase.
    ''' </summary>
    Private Sub tbBase_Click(sender As Object, e As EventArgs) Handles tbBaseA.Click, tbBaseB.Click, tbBaseC.Click, tbStatic.Click, tbDynamic.Click
        Dim tb As ToolStripButton = DirectCast(sender, ToolStripButton)

        Dim TempBase As SelectorBase

        If tb Is tbBaseA Then
            TempBase = SelectorBase.Base_A
        ElseIf tb Is tbBaseB Then
            TempBase = SelectorBase.Base_B
        ElseIf tb Is tbBaseC Then
            TempBase = SelectorBase.Base_C
        ElseIf tb Is tbStatic Then
            TempBase = SelectorBase.Static
        ElseIf tb Is tbDynamic Then
            TempBase = SelectorBase.Dynamic
        End If

        SetBase(TempBase)
    End Sub

    ''' <summary>
    ''' Exactly one button ends up checked. The panel for the mode is shown and redrawn immediately,
    ''' while the mode is only persisted on unload.
    ''' </summary>
    Private Sub SetBase(b As SelectorBase)
        Base = b

        tbBaseA.Checked = False
        tbBaseB.Checked = False
        tbBaseC.Checked = False
        tbStatic.Checked = False
        tbDynamic.Checked = False

        Select Case b
            Case SelectorBase.Base_A
                tbBaseA.Checked = True
            Case SelectorBase.Base_B
                tbBaseB.Checked = True
            Case SelectorBase.Base_C
                tbBaseC.Checked = True
            Case SelectorBase.Static
                tbStatic.Checked = True
            Case SelectorBase.Dynamic
                tbDynamic.Checked = True
        End Select

        If b = SelectorBase.Base_A Or
           b = SelectorBase.Base_B Or
           b = SelectorBase.Base_C Then
            pnlPlane.Visible = True
            pnlSliders.Visible = False
            DrawBaseGradient()
            DrawPlaneGradient()
            UpdateBaseArrows()
        ElseIf b = SelectorBase.Static Or
               b = SelectorBase.Dynamic Then
            pnlPlane.Visible = False
            pnlSliders.Visible = True
            UpdateSliderArrows()
            UpdateSliderValues()
            DrawSliderGradient()
        End If
    End Sub
#End Region

    Private Sub mnuContextCopy_Click(sender As Object, e As EventArgs) Handles mnuContextCopy.Click
        Try
            ' Copies the image of whichever control opened the context menu, as stored in the Tag
            ' by mnuContext_Opening. Failures are reported through ShowError instead of
            ' propagating.
            Clipboard.SetImage(DirectCast(mnuContextCopy.Tag, PictureBox).Image)
        Catch ex As Exception
            ShowError("CopyGradient", ex, "", "", False, False)
        End Try
    End Sub

    Private Sub picGradient_Click(sender As Object, e As EventArgs) Handles picGradient.Click

    End Sub

    Private Sub mnuContext_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnuContext.Opening
        ' Records the control the menu was opened from, so the Copy item knows which picture to
        ' copy.
        mnuContextCopy.Tag = mnuContext.SourceControl
    End Sub

    Private Sub txtChannelValue_ValueChanged(sender As Object, e As EventArgs) Handles txtChannelAValue.ValueChanged, txtChannelBValue.ValueChanged, txtChannelCValue.ValueChanged
        ' Skips changes made by UpdateSliderValues, which would otherwise move the positions back
        ' onto themselves.
        If IsUpdating Then Exit Sub

        If sender Is txtChannelAValue Then
            ' Inverse of the slider mapping: a value of 64 in the range 0..255 gives a position of
            ' 64 / 255, about 0.251.
            PosA = ((Convert.ToDouble(txtChannelAValue.Value) - ChannelAMin) / (ChannelAMax - ChannelAMin))
            txtChannelAValue.Refresh()
        ElseIf sender Is txtChannelBValue Then
            PosB = ((Convert.ToDouble(txtChannelBValue.Value) - ChannelBMin) / (ChannelBMax - ChannelBMin))
            txtChannelBValue.Refresh()
        ElseIf sender Is txtChannelCValue Then
            PosC = ((Convert.ToDouble(txtChannelCValue.Value) - ChannelCMin) / (ChannelCMax - ChannelCMin))
            txtChannelCValue.Refresh()
        End If

        ' The edited value changes the other sliders' gradients and its own arrow, so both are
        ' redrawn before ColorChanged is raised.
        CurColor = PosToColor(PosA, PosB, PosC)

        DrawSliderGradient()
        UpdateSliderArrows()

        ColorChangedInternal()
    End Sub

    Private Sub picSliderA_Click(sender As Object, e As EventArgs) Handles picSliderA.Click

    End Sub
End Class
