' Lets the user pick one monitor from a whole-desktop image held in SourceImage, which must be set
' before the form loads. On load, the image is scaled to fit pnlMonitors, and one button per
' screen is placed at that screen's scaled position. Each button paints its own slice of the
' scaled preview, greyed unless hovered. Clicking a button crops that screen's region out of the
' full-size SourceImage into ClippedImage and closes the dialog with OK. ScaleFactor,
' FullDesktopBounds and ScaledPreviewImage are shared between loading and painting.
Imports System.Runtime.CompilerServices

Public Class frmMonitorSelect
    Public SourceImage As Bitmap
    Public ClippedImage As Bitmap

    ''' <summary>
    ''' Product of every factor passed to ScaleControl, multiplied in as each call arrives.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)
    Private LastScaleFactor As New SizeF(1, 1)

    Private ScaledPreviewImage As Bitmap
    Private offset As Point
    ''' <summary>
    ''' Ratio of panel pixels to desktop pixels, used for the preview, button placement and
    ''' painting.
    ''' </summary>
    Private ScaleFactor As Double = 1


    Private FullDesktopBounds As Rectangle

    ''' <summary>
    ''' Hover state keyed by button name, which is the screen's device name; a missing entry counts
    ''' as not hovered.
    ''' </summary>
    Private HoverTracker As New Dictionary(Of String, Boolean)
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)

        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub frmMonitorSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadMonitors()
    End Sub

    Private Sub LoadMonitors()
        FullDesktopBounds = GetFullDesktopBounds()
        ' Fits the desktop inside the panel. It first fits by width and centers vertically; if the
        ' desktop is relatively taller than the panel, it fits by height and centers horizontally.
        ' Example: a 3840x1080 desktop in a 400x300 panel gives a scale of about 0.104, a height
        ' of 112.5 and a top offset of about 94.
        ScaleFactor = pnlMonitors.Width / FullDesktopBounds.Width

        offset = New Point(0, (pnlMonitors.Height - (FullDesktopBounds.Height * ScaleFactor)) / 2)
        If FullDesktopBounds.Width / FullDesktopBounds.Height < pnlMonitors.Width / pnlMonitors.Height Then
            ScaleFactor = pnlMonitors.Height / FullDesktopBounds.Height
            offset = New Point((pnlMonitors.Width - (FullDesktopBounds.Width * ScaleFactor)) / 2, 0)
        End If

        ' Scaled desktop origin. Subtracting it puts the leftmost and topmost screen at panel zero
        ' even when monitors have negative coordinates.
        Dim TopLeft As New Point(FullDesktopBounds.X * ScaleFactor, FullDesktopBounds.Y * ScaleFactor)
        ScaledPreviewImage = New Bitmap(CInt(FullDesktopBounds.Width * ScaleFactor), CInt(FullDesktopBounds.Height * ScaleFactor))
        Using g As Graphics = Graphics.FromImage(ScaledPreviewImage)
            ' Reads from pixel 0,0 of SourceImage, treating the image's origin as the desktop's
            ' top-left corner.
            g.DrawImage(SourceImage,
            New Rectangle(0, 0, ScaledPreviewImage.Width, ScaledPreviewImage.Height),
            New Rectangle(0, 0, FullDesktopBounds.Width, FullDesktopBounds.Height),
            GraphicsUnit.Pixel
            )
        End Using

        ' Cleared first so a repeated load does not stack duplicate buttons.
        pnlMonitors.Controls.Clear()
        For Each monitorScreen As Screen In Screen.AllScreens
            Dim monitor As New Button

            monitor.Width = monitorScreen.Bounds.Width * ScaleFactor
            monitor.Height = monitorScreen.Bounds.Height * ScaleFactor

            monitor.Left = monitorScreen.Bounds.X * ScaleFactor - TopLeft.X + offset.X
            monitor.Top = monitorScreen.Bounds.Y * ScaleFactor - TopLeft.Y + offset.Y

            monitor.Cursor = Cursors.Hand

            ' DeviceName also keys HoverTracker, so each button's hover state follows its screen.
            monitor.Name = monitorScreen.DeviceName
            monitor.Text = monitorScreen.DeviceName

            monitor.Tag = monitorScreen

            AddHandler monitor.Click, AddressOf MonitorSelectHandler
            AddHandler monitor.Paint, AddressOf Me.cmdMonitor_Paint

            AddHandler monitor.MouseEnter, AddressOf Me.cmdMonitor_MouseEnter
            AddHandler monitor.MouseLeave, AddressOf Me.cmdMonitor_MouseLeave

            pnlMonitors.Controls.Add(monitor)
        Next
    End Sub

    ''' <summary>
    ''' Crops from the full-size image rather than the preview, so the clip keeps its native
    ''' resolution. Offsetting by the negative desktop origin maps screen coordinates to image
    ''' pixels: a screen at X=-1920, on a desktop starting at -1920, crops from image X=0.
    ''' </summary>
    Private Sub MonitorSelectHandler(sender As Button, e As EventArgs)
        Dim DesktopRect As Rectangle = GetFullDesktopBounds()

        Dim clickedScreen As Screen = CType(sender.Tag, Screen)

        ' The dialog closes only when the Tag holds a Screen; setting DialogResult ends the modal
        ' form.
        If clickedScreen IsNot Nothing Then
            ClippedImage = New Bitmap(clickedScreen.Bounds.Width, clickedScreen.Bounds.Height)
            Using g As Graphics = Graphics.FromImage(ClippedImage)
                Dim cropBounds As Rectangle = clickedScreen.Bounds
                cropBounds.Offset(New Point(0 - DesktopRect.Location.X, 0 - DesktopRect.Location.Y))
                g.DrawImage(SourceImage, New Rectangle(0, 0, clickedScreen.Bounds.Width, clickedScreen.Bounds.Height), cropBounds, GraphicsUnit.Pixel)
            End Using

            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmdMonitor_MouseEnter(sender As Button, e As EventArgs)
        HoverTracker(sender.Name) = True
        sender.Refresh()
    End Sub

    Private Sub cmdMonitor_MouseLeave(sender As Button, e As EventArgs)
        HoverTracker(sender.Name) = False
        sender.Refresh()
    End Sub

    Private Sub cmdMonitor_Paint(sender As Object, e As PaintEventArgs)
        Dim thisbutton As Button = CType(sender, Button)
        Dim size As SizeF = e.Graphics.MeasureString(thisbutton.Text, thisbutton.Font)

        Dim ct As NPSProfessionalColorTableEx = SkinColorTable

        Dim dx As Integer = 2
        ' Insets the drawing by 2 pixels on every side, leaving a border of the form's BackColor
        ' around the preview.
        Dim ClientRect As Rectangle = New Rectangle(dx, dx, thisbutton.Width - dx * 2, thisbutton.Height - dx * 2)

        e.Graphics.Clear(BackColor)
        If TypeOf thisbutton.Tag Is Screen Then
            Dim thisScreen As Screen = CType(thisbutton.Tag, Screen)

            ' The source rectangle is the screen's desktop-relative bounds times ScaleFactor,
            ' which is the same region this screen occupies in ScaledPreviewImage.
            e.Graphics.DrawImage(ScaledPreviewImage, ClientRect, New Rectangle(
                ((thisScreen.Bounds.Left - FullDesktopBounds.Left) * ScaleFactor),
                ((thisScreen.Bounds.Top - FullDesktopBounds.Top) * ScaleFactor),
                (thisScreen.Bounds.Width * ScaleFactor),
                (thisScreen.Bounds.Height * ScaleFactor)
            ), GraphicsUnit.Pixel)
        End If
        ' A button that is not hovered, or has never been hovered, gets a half-transparent grey
        ' wash, so the hovered screen stands out.
        If Not HoverTracker.ContainsKey(thisbutton.Name) OrElse Not (HoverTracker(thisbutton.Name)) Then
            Using overlayBrush As New SolidBrush(Color.FromArgb(128, 128, 128, 128))
                e.Graphics.FillRectangle(overlayBrush, ClientRect)
            End Using
        End If
    End Sub

    Private Sub pnlMonitors_Paint(sender As Object, e As PaintEventArgs) Handles pnlMonitors.Paint

    End Sub
End Class
