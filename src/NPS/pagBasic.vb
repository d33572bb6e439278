' A color-picker page that offers a grid of fixed swatch labels. The caller seeds it with
' InitializeWithColor, which stores the color in CurColor. A click on a swatch takes that label's
' background color as the new current color and raises ColorChanged for subscribers.
Option Strict On
Option Explicit On

Public Class pagBasic
    Implements IColorPicker

    ''' <summary>
    ''' Required by IColorPicker; the shown code stores Host but never reads it.
    ''' </summary>
    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Private Sub pagBasic_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub pagBasic_Unload(sender As Object, e As EventArgs) Handles MyBase.Unload


    End Sub

    Private CurColor As Color
    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor

        ' Me is required because the parameter shares the field's name; without it the field would
        ' keep its old value.
        Me.CurColor = CurColor

        ColorChangedInternal()


    End Sub

    Private Sub ColorChangedInternal()

    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged

    ''' <summary>
    ''' One handler serves every label in this list, and the clicked swatch arrives as sender.
    ''' </summary>
    Private Sub picBasicColor_Click(sender As Object, e As EventArgs) Handles _
   picBasicColor0.Click, picBasicColor1.Click, picBasicColor2.Click, picBasicColor3.Click, picBasicColor4.Click, picBasicColor5.Click, picBasicColor6.Click, picBasicColor7.Click, picBasicColor8.Click, picBasicColor9.Click, picBasicColor10.Click, picBasicColor11.Click, picBasicColor12.Click, picBasicColor13.Click, picBasicColor14.Click, picBasicColor15.Click, picBasicColor16.Click, picBasicColor17.Click, picBasicColor18.Click, picBasicColor19.Click, picBasicColor20.Click, picBasicColor21.Click, picBasicColor22.Click, picBasicColor23.Click, picBasicColor24.Click, picBasicColor25.Click, picBasicColor26.Click, picBasicColor27.Click, picBasicColor28.Click, picBasicColor29.Click, picBasicColor30.Click, picBasicColor31.Click, picBasicColor32.Click, picBasicColor33.Click, picBasicColor34.Click, picBasicColor35.Click, picBasicColor36.Click, picBasicColor37.Click, picBasicColor38.Click, picBasicColor39.Click, picBasicColor40.Click, picBasicColor41.Click, picBasicColor42.Click, picBasicColor43.Click, picBasicColor44.Click, picBasicColor45.Click, picBasicColor46.Click, picBasicColor74.Click, picBasicColor75.Click, picBasicColor76.Click, picBasicColor77.Click, picBasicColor78.Click, picBasicColor80.Click, picBasicColor79.Click

        ' DirectCast throws InvalidCastException unless each handled control is a Label.
        Dim Pic As Label = DirectCast(sender, Label)
        CurColor = Pic.BackColor

        ' Only swatch clicks raise ColorChanged; InitializeWithColor updates CurColor silently.
        RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))

    End Sub

End Class
