''' <summary>
''' Shows an image as a click-through layered window whose client area is sized to the image and
''' whose whole-window opacity comes from a 0-255 value; on load it reapplies its own background
''' image fully opaque.
''' </summary>
Public Class frmShadow

    Private Sub frmShadow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetBitmap(BackgroundImage, 255)
    End Sub

    ''' <summary>Shows Bitmap as the shadow at Opacity (0-255).</summary>
    Public Sub SetBitmap(Bitmap As Image, Opacity As Integer)
        BackgroundImage = Bitmap
        ' A null image is still assigned, but the client size stays unchanged.
        If Bitmap IsNot Nothing Then ClientSize = Bitmap.Size
        ' Maps 0-255 onto the 0.0-1.0 form opacity, so 128 gives about 0.50.
        Me.Opacity = Opacity / 255.0
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Required to allow regions to pass through
            Const WS_EX_TRANSPARENT As Integer = &H20
            Const WS_EX_LAYERED As Integer = &H80000

            Dim ret As CreateParams = MyBase.CreateParams
            ' The layered plus transparent extended styles let mouse input fall through to windows
            ' beneath.
            ret.ExStyle = ret.ExStyle Or WS_EX_LAYERED Or WS_EX_TRANSPARENT

            Return ret
        End Get
    End Property

End Class
