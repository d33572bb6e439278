''' <summary>
''' Edits a DocumentTemplate's name, size and background color in a dialog, writing each change
''' straight into the Template field. Load fills the controls from Template while IsLoading is set,
''' so the change handlers that fire during filling do not write back. Size and name edits go
''' through UpdateControls, which also decides whether OK is enabled. Color changes go through
''' SetTemplateColor, which stores the color string and checks the matching preset option. The
''' option handlers skip colors already in place, so the option they cause to be checked does not
''' set the color again.
''' </summary>
Public Class frmBasicTemplate : Implements ISkinnable
	Public Template As New DocumentTemplate
	Public ShowName As Boolean = False
	Public RequireName As Boolean = False

	Public Sub SetSkinColors() Implements ISkinnable.SetSkinColors
		BackColor = SkinColorTable.WindowBase
		ForeColor = SkinColorTable.ControlText

		pnlDialogBody.BackColor = SkinColorTable.PanelGradientMiddle
		pnlControls.BackColor = SkinColorTable.DialogControls

		PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
	End Sub

	''' <summary>
	''' True only during Load, so that control events raised while filling the form leave Template
	''' unchanged.
	''' </summary>
	Private IsLoading As Boolean = False

	Private Sub frmBasicTemplate_Load(sender As Object, e As EventArgs) Handles Me.Load
		SetSkinColors()
		SetSkinnedButtonsRecursive(Me)

		' Runs after skinning, so a missing template fails before any control is read from it.
		If Template Is Nothing Then Throw New ArgumentException("Template must contain a value")

		IsLoading = True
		If ShowName = False Then
			txtName.Enabled = False
			txtName.Text = "Untitled"
		End If
		txtName.Text = Template.Name

		txtWidth.Value = Template.Size.Width
		txtHeight.Value = Template.Size.Height

		SetTemplateColor(Template.BackColor)

		cboSizeUnits.SelectedIndex = 0
		cboSizeUnits2.SelectedIndex = 0

		' Fits the form width to the controls panel and keeps the current height.
		ClientSize = New Size(pnlControls.Width, ClientSize.Height)
		IsLoading = False
	End Sub

	Private Sub txtWidth_ValueChanged(sender As Object, e As EventArgs) Handles txtWidth.ValueChanged
		UpdateControls()
	End Sub

	Private Sub txtHeight_ValueChanged(sender As Object, e As EventArgs) Handles txtHeight.ValueChanged
		UpdateControls()
	End Sub

	Private Sub UpdateControls()
	    If IsLoading = False Then
	        ' CInt rounds the numeric values, so a width of 10.5 is stored as 10, using
	        ' round-half-to-even.
	        Template.Size = New Size(CInt(txtWidth.Value), CInt(txtHeight.Value))
	    End If
	    
	    Dim AllowOK As Boolean = True
	    ' A zero in either dimension disables OK. The name is checked only when it is both shown
	    ' and required.
	    If txtWidth.Value = 0 Or txtHeight.Value = 0 Then AllowOK = False
	    If ShowName AndAlso RequireName AndAlso txtName.Text = "" Then AllowOK = False

	    ' Update dependent controls: OK button
	    cmdOK.Enabled = AllowOK
	End Sub

	Private Sub picColor_Load(sender As Object, e As EventArgs) Handles picColor.Load

	End Sub

	Private Sub picColor_ColorDialogRequested(sender As Object, e As EventArgs) Handles picColor.ColorDialogRequested
		' The dialog opens at the template's current color, and its result goes straight to
		' SetTemplateColor.
		SetTemplateColor(ShowColorDialog(Template.BackColor, Me, CType(-1, mdlColorPicker.NPSColorDialogType), False, True, mdlColor.NPSColorMode.TrueColor, Nothing, False))
	End Sub

	Private Sub picColor_ColorChanged(sender As Object, e As EventArgs) Handles picColor.ColorChanged

	End Sub


	Private Sub SetTemplateColor(col As String)
		Template.BackColor = col
		picColor.Color = ResolveColor(col)

        ' Transparency is tested first, so any color with zero alpha selects Transparent whatever
        ' its RGB. White and black must match fully opaque ARGB.
        If picColor.Color.A = 0 Then
            optColorTransparent.Checked = True
        ElseIf picColor.Color.ToArgb = Drawing.Color.White.ToArgb Then
            optColorWhite.Checked = True
        ElseIf picColor.Color.ToArgb = Drawing.Color.Black.ToArgb Then
            optColorBlack.Checked = True
        Else
            optColorCustomn.Checked = True
        End If
	End Sub

	Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
		If IsLoading = False Then 
			Template.Name = txtName.Text
		End If 
		UpdateControls()
	End Sub


    Private Sub optColorWhite_CheckedChanged(sender As Object, e As EventArgs) Handles optColorWhite.CheckedChanged
        If optColorWhite.Checked Then
            ' Checking the option from SetTemplateColor raises this event again. The comparison
            ' stops that from resetting a color that is already white.
            If picColor.Color.ToArgb <> Drawing.Color.White.ToArgb Then
                SetTemplateColor("white")
            End If
        End If
    End Sub

    Private Sub optColorTransparent_CheckedChanged(sender As Object, e As EventArgs) Handles optColorTransparent.CheckedChanged
        If optColorTransparent.Checked Then
            If picColor.Color.A <> 0 Then
                SetTemplateColor("transparent")
            End If
        End If
    End Sub

    Private Sub optColorBlack_CheckedChanged(sender As Object, e As EventArgs) Handles optColorBlack.CheckedChanged
        If optColorBlack.Checked Then
            If picColor.Color.ToArgb <> Drawing.Color.Black.ToArgb Then
                SetTemplateColor("black")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so checking this option from SetTemplateColor does
    ''' not open the color dialog.
    ''' </summary>
    Private Sub optColorCustomn_Click(sender As Object, e As EventArgs) Handles optColorCustomn.Click
        If optColorCustomn.Checked Then
            SetTemplateColor(ShowColorDialog(Template.BackColor, Me, CType(-1, mdlColorPicker.NPSColorDialogType), False, True, mdlColor.NPSColorMode.TrueColor, Nothing, False))
        End If
    End Sub
End Class
