''' <summary>
''' Form that passes its background image to SetBitmap on load and is created with layered,
''' click-through extended window styles.
''' </summary>
Public Class frmShadow

    Private Sub frmShadow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetBitmap(DirectCast(BackgroundImage, Bitmap), 255)
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            ' Adding to the base parameters keeps the standard window styles intact.
            Dim baseParams As CreateParams = MyBase.CreateParams
            'WS_EX_LAYERED, WS_EX_TRANSPARENT
            baseParams.ExStyle = baseParams.ExStyle Or &H80000 Or &H20
            Return baseParams
        End Get
    End Property

End Class
