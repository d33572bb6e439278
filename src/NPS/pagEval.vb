' Lets the user type a color as text, resolves it with ResolveColor on every edit, and shows an OK
' or error icon plus a hint guessing what is wrong. Only text that resolves is stored as the
' current color and reported to the host through ColorChanged. ScaleControl accumulates the
' scaling so the icons match the form's size. InitializeWithColor stores the color but leaves the
' text box unchanged.
Imports System.Text.RegularExpressions

Public Class pagEval
    Implements IColorPicker

    Public Property Host As IColorPickerHost Implements IColorPicker.Host

    Dim CurColor As Color

    Dim FormScaleFactor As New SizeF(1, 1)
    ''' <summary>
    ''' The factor compounds across calls, so scalings of 1.25 and then 1.2 leave FormScaleFactor at
    ''' 1.5.
    ''' </summary>
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub
    Private Sub pagEval_Load(sender As Object, e As EventArgs) Handles Me.Load
        ColorChangedInternal()
    End Sub
    Private Sub pagEval_Unload(sender As Object, e As EventArgs) Handles Me.Unload

    End Sub

    Public Sub InitializeWithColor(CurColor As Color) Implements IColorPicker.InitializeWithColor
        Me.CurColor = CurColor

        ColorChangedInternal()
    End Sub
    Private Sub ColorChangedInternal()

    End Sub

    Public Event ColorChanged As IColorPicker.ColorChangedEventHandler Implements IColorPicker.ColorChanged
    ''' <summary>
    ''' Setting the text fires TextChanged, which does the evaluation, and selecting it all lets the
    ''' next keystroke replace it.
    ''' </summary>
    Public Sub EvalString(Text As String)
        txtEvalColor.Text = Text
        txtEvalColor.SelectAll()
    End Sub

    Private Sub txtEvalColor_TextChanged(sender As Object, e As EventArgs) Handles txtEvalColor.TextChanged
        Dim ArgsMin As Integer, ArgsMax As Integer
        Dim EvalColor As Color = Color.Empty

        EvalColor = ResolveColor(txtEvalColor.Text)

        ' Color.Empty serves as the failure result, so any resolved color must differ from it.
        Dim UseColor As Boolean = EvalColor <> Color.Empty

        Dim OldStatusImage As Image = picEvalStatus.Image

        ' Blank or whitespace-only input clears the icon and hint rather than showing an error.
        If Trim(txtEvalColor.Text) = "" Then
            picEvalStatus.Image = Nothing
            lblEvalHint.Visible = False
        Else
            If Not UseColor Then
                picEvalStatus.Image = ResizeImage(My.Resources.Critical, FormScaleFactor)
                lblEvalHint.Text = "Type a valid named color, number, or expression."

                ' The hint checks overwrite each other in order, so the last matching one wins;
                ' "#1(" ends with the HTML hint, not the parentheses one.
                If Regex.IsMatch(txtEvalColor.Text, "^[A-Za-z]*$") Then
                    lblEvalHint.Text = "Enter a valid named color."
                End If

                If CountCharacter(txtEvalColor.Text, "(") > CountCharacter(txtEvalColor.Text, ")") Then
                    lblEvalHint.Text = "Close all open parentheses."
                ElseIf CountCharacter(txtEvalColor.Text, "(") < CountCharacter(txtEvalColor.Text, ")") Then
                    lblEvalHint.Text = "Make sure you have the correct number of parentheses."
                End If

                If IsNumeric(txtEvalColor.Text) AndAlso ResolveColor(txtEvalColor.Text) = Color.Empty Then
                    lblEvalHint.Text = "Please enter a valid Win32 or OLE color."
                End If

                ' The text before the first "(" picks the expected argument count; an unknown name
                ' leaves both bounds at 0, which skips the count check.
                Select Case UpUntil(txtEvalColor.Text, "(", 0).ToLowerInvariant
                    Case "blend" : ArgsMin = 2 : ArgsMax = 3
                    Case "xphover" : ArgsMin = 1 : ArgsMax = 2
                    Case "match_hue", "hue_shift", "lighten", "alpha" : ArgsMin = 2 : ArgsMax = 2
                    Case "argb" : ArgsMin = 4 : ArgsMax = 4
                    Case "rgb" : ArgsMin = 3 : ArgsMax = 3
                    Case "rgba" : ArgsMin = 4 : ArgsMax = 4
                    Case "hsl" : ArgsMin = 3 : ArgsMax = 3
                    Case "hsla" : ArgsMin = 4 : ArgsMax = 4
                    Case "hsv" : ArgsMin = 3 : ArgsMax = 3
                    Case "yuv" : ArgsMin = 3 : ArgsMax = 3
                End Select

                ' Commas equal arguments minus one, so "rgb(1,2)" has one comma, fewer than the
                ' two needed.
                If (CountCharacter(txtEvalColor.Text, ",") < ArgsMin - 1 Or
                    CountCharacter(txtEvalColor.Text, ",") > ArgsMax - 1) And
                    ArgsMin <> 0 And ArgsMax <> 0 Then lblEvalHint.Text = "Provide the correct number of arguments."

                If Strings.Left(txtEvalColor.Text, 1) = "#" Then lblEvalHint.Text = "Enter a valid HTML color in #RGB or #RRGGBB format."

                lblEvalHint.Visible = (lblEvalHint.Text <> "")
            Else
                picEvalStatus.Image = ResizeImage(My.Resources.OK, FormScaleFactor)

                lblEvalHint.Visible = False
            End If
        End If

        ' The previous icon is disposed once it has been replaced or cleared.
        If OldStatusImage IsNot Nothing AndAlso OldStatusImage IsNot picEvalStatus.Image Then OldStatusImage.Dispose()

        ' Invalid text keeps the last good color and raises no event.
        If UseColor Then
            CurColor = EvalColor
            RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(CurColor, False, False, False))
        End If
    End Sub
End Class
