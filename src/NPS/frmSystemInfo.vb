''' <summary>
''' Help > System Information: the program's version, the operating system and runtime, the
''' hardware, the displays and the folders NPS uses, as text that can be copied for a report.
''' </summary>
Public Class frmSystemInfo
    Inherits Form

    Friend WithEvents txtInfo As TextBox
    Friend WithEvents pnlControls As Panel
    Friend WithEvents cmdCopy As Button
    Friend WithEvents cmdClose As Button

    Public Sub New()
        ' A monospaced font with word wrap turned off keeps every report line on one row for
        ' reading and copying.
        txtInfo = New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                    .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
        pnlControls = New Panel With {.Dock = DockStyle.Bottom, .Height = 46}
        cmdCopy = New Button With {.Text = "&Copy", .Size = New Size(90, 26), .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        cmdClose = New Button With {.Text = "Close", .Size = New Size(90, 26), .Anchor = AnchorStyles.Top Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}
        pnlControls.Controls.Add(cmdCopy)
        pnlControls.Controls.Add(cmdClose)
        Controls.Add(txtInfo)
        Controls.Add(pnlControls)
        Text = "System Information"
        ClientSize = New Size(560, 420)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        ShowInTaskbar = False
        CancelButton = cmdClose
        ' The buttons are placed from the panel's width with a 10-pixel right margin and a 6-pixel
        ' gap between them. Their Top and Right anchors keep that margin when the window is
        ' resized.
        cmdClose.Location = New Point(pnlControls.Width - cmdClose.Width - 10, 10)
        cmdCopy.Location = New Point(cmdClose.Left - cmdCopy.Width - 6, 10)
    End Sub

    Private Sub frmSystemInfo_Load(sender As Object, e As EventArgs) Handles Me.Load
        pnlControls.BackColor = SkinColorTable.DialogControls
        SetSkinnedButton(cmdCopy)
        SetSkinnedButton(cmdClose)
        txtInfo.Text = GetSystemInfoText()
        ' Focus starts on Close, so Enter or Esc closes the window right away.
        ActiveControl = cmdClose
    End Sub

    ''' <summary>The report shown in the window, one "Name: value" line each, in sections.</summary>
    Public Shared Function GetSystemInfoText() As String
        Dim sb As New Text.StringBuilder
        ' Add evaluates each value inside its own Try. A probe that throws writes "(unavailable:
        ' message)" on its line, and the rest of the report is still built.
        Dim Add = Sub(Name As String, Value As Func(Of Object))
                      Dim v As String
                      Try
                          ' Value returns Object, so Boolean and Integer results are boxed and
                          ' CStr turns them into text such as "True" or "8".
                          v = CStr(Value())
                      Catch ex As Exception
                          v = "(unavailable: " & ex.Message & ")"
                      End Try
                      sb.AppendLine(Name & ": " & v)
                  End Sub

        sb.AppendLine("[" & GetAppTitle(, True) & "]")
        Add("Version", Function() GetAppVersion(VerType.N_Full))
        Add("Build", Function() My.Application.Info.Version.ToString)
        Add("Executable", Function() Application.ExecutablePath)
        Add("Install variant", Function() NPSSettingsPaths.GetString("General", "InstallVariant", ""))
        Add("Safe mode", Function() StartupArgs.SafeMode)
        sb.AppendLine()
        sb.AppendLine("[System]")
        Add("Operating system", Function() GetWindowsVersion())
        Add("OS version", Function() Environment.OSVersion.VersionString)
        Add("Architecture", Function() GetSystemArchitecture())
        Add("64-bit process", Function() Environment.Is64BitProcess)
        Add("Runtime", Function() GetRuntimeName() & " " & GetRuntimeVersion())
        Add("CLR version", Function() Environment.Version.ToString)
        Add("Processors", Function() Environment.ProcessorCount)
        Add("Working set", Function() SmartDiskUnitsS(Environment.WorkingSet))
        Add("Culture", Function() Globalization.CultureInfo.CurrentCulture.Name)
        sb.AppendLine()
        sb.AppendLine("[Displays]")
        ' The Displays section gets one line per screen, labelled with its device name. Each line
        ' shows the size, the position of the top-left corner, the colour depth, and a mark on the
        ' primary screen.
        For Each s As Screen In Screen.AllScreens
            Dim scr As Screen = s
            ' Add calls the lambda immediately, so each line describes the screen of the current
            ' pass through the loop.
            Add(scr.DeviceName, Function() scr.Bounds.Width & "x" & scr.Bounds.Height & " at " & scr.Bounds.X & "," & scr.Bounds.Y & ", " & scr.BitsPerPixel & " bpp" & If(scr.Primary, " (primary)", ""))
        Next
        sb.AppendLine()
        sb.AppendLine("[Folders]")
        Add("Application", Function() AppPath)
        Add("Settings file", Function() NPSDir("INIFile", True))
        Add("Extensions", Function() NPSDir("Extensions", False, True))
        Add("Temporary files", Function() NPSDir("Temp", False, True))
        ' Sections are separated by a blank line, and each starts with a bracketed heading.
        Return sb.ToString
    End Function

    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        ' The whole report is copied, not just any selection in the text box.
        Clipboard.SetText(txtInfo.Text)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Esc reaches this button through CancelButton and also closes the form.
        Close()
    End Sub
End Class
