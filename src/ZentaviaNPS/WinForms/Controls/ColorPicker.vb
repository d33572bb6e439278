Imports System.Drawing
Imports System.Windows.Forms

Namespace WinForms.Controls
''' <summary>
''' A colour box: shows Color over a checkerboard (so transparency can be seen) and asks its owner
''' for a colour dialog when clicked (ColorDialogRequested); the owner sets Color, which raises
''' ColorChanged.
''' </summary>
<System.ComponentModel.DefaultEvent("ColorChanged")>
Public Class ColorPicker
    Inherits UserControl

    Public Event ColorChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ColorDialogRequested(ByVal sender As Object, ByVal e As EventArgs)

    Private _Color As Color = Color.Black
    Private _AllowAlpha As Boolean = True

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        Cursor = Cursors.Hand
        Size = New Size(56, 40)
    End Sub

    ''' <summary>
    ''' The colour shown. Without AllowAlpha a colour set here becomes opaque.
    ''' </summary>
    Public Property Color As Color
        Get
            Return _Color
        End Get
        Set(value As Color)
            If Not _AllowAlpha AndAlso value.A <> 255 AndAlso value.A <> 0 Then value = Color.FromArgb(255, value)
            If value.ToArgb = _Color.ToArgb AndAlso value = _Color Then Return
            _Color = value
            Invalidate()
            RaiseEvent ColorChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The box's background is its colour: setting either sets both.</summary>
    Public Overrides Property BackColor As Color
        Get
            Return _Color
        End Get
        Set(value As Color)
            Me.Color = value
        End Set
    End Property

    ''' <summary>Whether the colour dialog this box asks for may give a semi-transparent colour.</summary>
    Public Property AllowAlpha As Boolean
        Get
            Return _AllowAlpha
        End Get
        Set(value As Boolean)
            _AllowAlpha = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent ColorDialogRequested(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Space Then RaiseEvent ColorDialogRequested(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r As New Rectangle(0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        ' Checkerboard behind the colour, so transparency shows.
        Const cell As Integer = 6
        For y = 0 To r.Height Step cell
            For x = 0 To r.Width Step cell
                Dim light As Boolean = ((x \ cell) + (y \ cell)) Mod 2 = 0
                e.Graphics.FillRectangle(If(light, Brushes.White, Brushes.LightGray), x, y, cell, cell)
            Next
        Next
        Using b As New SolidBrush(_Color)
            e.Graphics.FillRectangle(b, r)
        End Using
        e.Graphics.DrawRectangle(If(Focused, Pens.DodgerBlue, SystemPens.ControlDark), r)
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub
End Class
End Namespace
