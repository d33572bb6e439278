Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ColourTests
''' <summary>The colour box of the template dialog and of filter dialogs (WinForms.Controls.ColorPicker).</summary>
Public Class ColorPickerControlTests
    Implements IDisposable

    ''' <summary>
    ''' PickBlue's timers collect here for Dispose to release.
    ''' </summary>
    Private ReadOnly Timers As New List(Of Timer)

    Public Sub New()
        ' A new instance runs per test, so each test starts on temporary settings.
        NPSTestSettings.UseTempSettings()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t In Timers
            t.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Runs on each tick and waits until the colour dialog is open and its pages are built, then
    ''' picks blue and confirms.
    ''' </summary>
    Private Shared Sub PickBlue(tmr As Timer)
        Dim f = Application.OpenForms.OfType(Of frmColor).FirstOrDefault
        If f Is Nothing OrElse f.pnlLoading.Visible OrElse f.tsSColorTabs.Items.Count = 0 Then Return
        ' Stops first, so no later tick acts on the dialog again while it closes.
        tmr.Stop()
        f.CurColor = Color.FromArgb(255, 0, 0, 255)
        ' Refreshes the display from CurColor before OK.
        Call GetType(frmColor).GetMethod("UpdateColorDisplay", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
        f.cmdOK2.PerformClick()
    End Sub

    <Fact>
    Public Sub TemplateColourBoxOpensTheColourDialog()
        ' A tick every 50 ms keeps polling for the dialog.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub(sender, e) PickBlue(tmr)
        Timers.Add(tmr)
        ' The template starts on "White", which the box must show.
        Using dlg As New frmBasicTemplate With {.Template = New DocumentTemplate("t", New Size(64, 48), "White")}
            dlg.Show()
            ' The box shows the template's colour from the start.
            Assert.Equal(Color.White.ToArgb, dlg.picColor.Color.ToArgb)
            Dim changed As Integer = 0
            AddHandler dlg.picColor.ColorChanged, Sub(s, e) changed += 1
            ' Started just before the click that opens the dialog; its ticks then answer the
            ' dialog.
            tmr.Start()
            Call GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dlg.picColor, {EventArgs.Empty})
            Assert.Equal(Color.Blue.ToArgb, dlg.picColor.Color.ToArgb)
            ' The template's BackColor is text, so it is resolved before comparing.
            Assert.Equal(Color.Blue.ToArgb, mdlColor.ResolveColor(dlg.Template.BackColor).ToArgb)
            ' One pick raises ColorChanged once.
            Assert.Equal(1, changed)
        End Using
    End Sub

    <Fact>
    Public Sub TemplateDialogShowsTheTemplatesColourChoiceAndNeedsTheName()
        ' Black must check the matching option, and a name is required.
        Using dlg As New frmBasicTemplate With {.Template = New DocumentTemplate("t", New Size(64, 48), "Black"), .ShowName = True, .RequireName = True}
            dlg.Show()
            Assert.True(dlg.optColorBlack.Checked)
            ' An empty name must disable OK.
            dlg.txtName.Text = ""
            Assert.False(dlg.cmdOK.Enabled)
        End Using
    End Sub
End Class
End Namespace
