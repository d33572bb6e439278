Public Class frmSplashN
    Dim FormScaleFactor As New SizeF(1, 1)
    Public AllowClose As Boolean ' Value indicating if the form may be closed. Otherwise cancels the FormClosing event

    ''' <summary>
    ''' In .NET 4,5 dpi auto-resarch is off by default. When set to on Scalecontrol() is called, which can be used to scale all the controls AFTER
    ''' the initial fonts and sizes are set.
    ''' <param name="factor">Automatically calculated proportion of change between current dpi and the dpi at which the form was created.</param>
    ''' </summary>
    Protected Overrides Sub ScaleControl(
            factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Factors are relative to the previous scale, so they are multiplied into a running total;
        ' 1.25 then 1.2 gives 1.5.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width,
                                    FormScaleFactor.Height * factor.Height)
    End Sub

    Private Sub frmSplashN_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmSplashN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Leaves 32 design pixels after the label, scaled by the running factor, with 300 as the
        ' floor; at 1.5 that margin is 48.
        Me.Width = Math.Max(lblLoadingItem.Left + lblLoadingItem.Width + 32 * FormScaleFactor.Width, 300)
    End Sub


    ''' <summary>
    ''' Stops the form from being closed. Serves like a nice warning marquee, since we will be allowing the form
    ''' to be closed by the MainFrame when it is finished loading; this means users won't be able to simply alt-F4 the form and end up with
    ''' a "crash" (form loading successfully, but app crashing immediately at runtime).
    ''' </summary>
    Private Sub frmSplashN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancels every close, Alt+F4 included, until AllowClose is set True.
        If AllowClose = False Then e.Cancel = True
    End Sub

    Private Sub tmrIcon_Tick(sender As Object, e As EventArgs) Handles tmrIcon.Tick
        tmrIcon.Stop()
        Me.ShowIcon = False
    End Sub
End Class
