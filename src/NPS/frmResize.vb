' Runs a modal resize dialog for a bitmap and returns the chosen size, units and interpolation
' mode in an NPSImageResizeArgs. ShowDialog fills the controls from the bitmap and from stored
' settings while IsLoading is set, so the change handlers stay idle. It then shows the form and
' converts the entered values back to absolute sizes. The width and height handlers keep
' proportions by writing the other box, with WidthInc and HeightInc guarding against echoes.
' Toggling units or relative mode rescales the boxes between pixels, percent and offsets, and the
' settings are written back when the form closes.
Imports System.Drawing.Drawing2D

Public Class frmResize
	''' <summary>
	''' Holds the original bitmap size until the dialog closes; the handlers use it as the base for
	''' percent and relative conversions.
	''' </summary>
	Private resizeargs As mdlGraphics.NPSImageResizeArgs
	''' <summary>
	''' True from the start of ShowDialog until the Load handler finishes, so the value-change
	''' handlers ignore the programmatic setup.
	''' </summary>
	Private IsLoading As Boolean
	''' <summary>
	''' Set while a box is being written by the other box's handler, so that write does not trigger
	''' a change back.
	''' </summary>
	Private WidthInc As Boolean
	Private HeightInc As Boolean

	''' <summary>
	''' Original pixel size, used as the aspect ratio for constrained edits and as the threshold for
	''' interpolation choice 5.
	''' </summary>
	Private ConstrX As Integer
	Private ConstrY As Integer

	Public Function ShowDialog(ByVal bm As Bitmap, Optional ByVal owner As IWin32Window = Nothing) As mdlGraphics.NPSImageResizeArgs
		IsLoading = True

		resizeargs = New mdlGraphics.NPSImageResizeArgs
		resizeargs.Width = bm.Width
		resizeargs.Height = bm.Height

		ConstrX = CInt(resizeargs.Width)
		ConstrY = CInt(resizeargs.Height)

		If cboInterpolationMode.Enabled Then cboInterpolationMode.SelectedIndex = NPSSettings.ReadSettingInt("ImageResize", "InterpolationMode", 0)
		chkConstrainProportions.Checked = NPSSettings.ReadSettingBool("ImageResize", "ConstrainProportions", "False")
		chkRelative.Checked = NPSSettings.ReadSettingBool("ImageResize", "Relative", False)
		cboSizeUnits.SelectedIndex = NPSSettings.ReadSettingInt("ImageResize", "Units", 0)

		' In relative mode the boxes hold offsets, so the minimum lets the result shrink to at
		' least 1 pixel, or to 0.1 percent.
		If chkRelative.Checked Then
			If cboSizeUnits.SelectedIndex = 0 Then
				txtWidth.Minimum = CDec(-resizeargs.Width + 1.0F)
				txtHeight.Minimum = CDec(-resizeargs.Height + 1.0F)
			ElseIf cboSizeUnits.SelectedIndex = 1 Then
				txtWidth.Minimum = CDec(-99.9)
				txtHeight.Minimum = CDec(-99.9)
			End If
		Else
			txtWidth.Minimum = 1
			txtHeight.Minimum = 1
		End If

		If cboSizeUnits.SelectedIndex = 0 Then
			txtWidth.Value = CType(resizeargs.Width, Decimal)
			txtHeight.Value = CType(resizeargs.Height, Decimal)
		ElseIf cboSizeUnits.SelectedIndex = 1 Then
			txtWidth.Value = 100
			txtHeight.Value = 100
		End If

		' Relative mode replaces the start values with zero, meaning no change.
		If chkRelative.Checked = True Then
			txtWidth.Value = 0
			txtHeight.Value = 0
		End If

		' Blocks until the form closes; the code below reads the controls whatever the result,
		' which travels in DialogResult.
		resizeargs.DialogResult = MyBase.ShowDialog(owner)

		Dim relativeModX, relativeModY As Single

		' Turns offsets back into absolute values. For example, width 800 with a pixel offset of
		' -200 gives 600, and a percent offset of -25 gives 75.
		If chkRelative.Checked Then
			If cboSizeUnits.SelectedIndex = 0 Then
				relativeModX += resizeargs.Width
				relativeModY += resizeargs.Height
			ElseIf cboSizeUnits.SelectedIndex = 1 Then
				relativeModX += 100.0F
				relativeModY += 100.0F
			End If
		End If

		resizeargs.Width = Convert.ToSingle(txtWidth.Value) + relativeModX
		resizeargs.Height = Convert.ToSingle(txtHeight.Value) + relativeModY
		resizeargs.Units = CType(cboSizeUnits.SelectedIndex, mdlGraphics.NPSImageUnits)

		Select Case cboInterpolationMode.SelectedIndex
			Case 0
				resizeargs.InterpolationMode = InterpolationMode.NearestNeighbor
			Case 1
				resizeargs.InterpolationMode = InterpolationMode.Bilinear
			Case 2
				resizeargs.InterpolationMode = InterpolationMode.Bicubic
			Case 3
				resizeargs.InterpolationMode = InterpolationMode.HighQualityBilinear
			Case 4
				resizeargs.InterpolationMode = InterpolationMode.HighQualityBicubic
			Case 5
				' Choice 5 uses HighQualityBicubic only when both dimensions are below the
				' original (in pixels) or below 100 (in percent). For example, 400x300 from
				' 800x600 gets HighQualityBicubic, while 900x300 gets Bicubic.
				If resizeargs.Width < If(cboSizeUnits.SelectedIndex = 0, CSng(ConstrX), 100.0F) And resizeargs.Height < If(cboSizeUnits.SelectedIndex = 0, CSng(ConstrY), 100.0F) Then
					resizeargs.InterpolationMode = InterpolationMode.HighQualityBicubic
				Else
					resizeargs.InterpolationMode = InterpolationMode.Bicubic
				End If
		End Select

		Return resizeargs
	End Function
	Private Sub frmResize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		HybridInstancingInitializeForm(Me, False)
		SetSkinColors()
		SetSkinnedButtonsRecursive(Me)
		' Cleared only after skinning, so the handlers become active once the form is ready.
		IsLoading = False
	End Sub
	Public Sub SetSkinColors()
		pnlControls.BackColor = SkinColorTable.DialogControls
		PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
	End Sub

	''' <summary>
	''' Persists the last choices so the next ShowDialog restores them; the interpolation choice is
	''' saved only when its box is enabled, matching how it is read.
	''' </summary>
	Private Sub frmResize_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		NPSSettings.WriteSetting("ImageResize", "Units", cboSizeUnits.SelectedIndex)
		If cboInterpolationMode.Enabled Then NPSSettings.WriteSetting("ImageResize", "InterpolationMode", cboInterpolationMode.SelectedIndex)
		NPSSettings.WriteSetting("ImageResize", "ConstrainProportions", chkConstrainProportions.Checked)
		NPSSettings.WriteSetting("ImageResize", "Relative", chkRelative.Checked)
		HybridInstancingNotifyClose(Me)
	End Sub

	Private Sub pnlDialogBody_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDialogBody.Paint
		DrawPanelGradient(CType(sender, Panel), e.Graphics, LinearGradientMode.Vertical)
	End Sub

	Private Sub txtHeight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeight.GotFocus
		' Selects the whole current value so that typing replaces it.
		txtHeight.Select(0, txtHeight.Value.ToString.Length)
	End Sub

	Private Sub txtWidth_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWidth.GotFocus
		txtWidth.Select(0, txtWidth.Value.ToString.Length)
	End Sub

	''' <summary>
	''' Also handles KeyUp, so typed digits update the linked box. With constrain on and pixel
	''' units, height = original height / original width × width, clamped to the box range; for
	''' example, 800x600 with width 400 gives 300. In percent units both boxes take the same value.
	''' </summary>
	Private Sub txtWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWidth.KeyUp, txtWidth.ValueChanged
		If IsLoading = False Then
			If WidthInc = False Then
				If chkConstrainProportions.Checked Then
					HeightInc = True

					If cboSizeUnits.SelectedIndex = 0 Then
						txtHeight.Value = ToBounds(CInt((ConstrY / ConstrX) * Convert.ToDouble(txtWidth.Value)), Convert.ToInt32(txtHeight.Minimum), Convert.ToInt32(txtHeight.Maximum))
					ElseIf cboSizeUnits.SelectedIndex = 1 Then
						txtHeight.Value = txtWidth.Value
					End If

					HeightInc = False
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Mirror of the width handler, scaling width by original width / original height.
	''' </summary>
	Private Sub txtHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeight.KeyUp, txtHeight.ValueChanged
		If IsLoading = False Then
			If HeightInc = False Then
				If chkConstrainProportions.Checked Then
					WidthInc = True

					If cboSizeUnits.SelectedIndex = 0 Then
						txtWidth.Value = ToBounds(CInt((ConstrX / ConstrY) * Convert.ToDouble(txtHeight.Value)), Convert.ToInt32(txtWidth.Minimum), Convert.ToInt32(txtWidth.Maximum))
					ElseIf cboSizeUnits.SelectedIndex = 1 Then
						txtWidth.Value = txtHeight.Value
					End If

					WidthInc = False
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Converts the current entries between units, with both guards set so the proportional
	''' handlers stay quiet. For example, 50% of width 800 becomes 400, and 400 pixels of 800
	''' becomes 50%. In pixel units the relative minimum is lowered before the values are written,
	''' and the Math.Max keeps each value at or above its minimum.
	''' </summary>
	Private Sub cboSizeUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSizeUnits.SelectedIndexChanged
		cboSizeUnits2.SelectedIndex = cboSizeUnits.SelectedIndex

		If IsLoading = False Then
			HeightInc = True
			WidthInc = True
			If cboSizeUnits.SelectedIndex = 0 Then
				If chkRelative.Checked Then
					txtWidth.Minimum = CDec(-resizeargs.Width + 1.0F)
					txtHeight.Minimum = CDec(-resizeargs.Height + 1.0F)
				End If
				txtWidth.Value = Math.Max(txtWidth.Minimum, CType(Convert.ToSingle(txtWidth.Value / 100) * resizeargs.Width, Decimal))
				txtHeight.Value = Math.Max(txtHeight.Minimum, CType(Convert.ToSingle(txtHeight.Value / 100) * resizeargs.Height, Decimal))
			ElseIf cboSizeUnits.SelectedIndex = 1 Then
				txtWidth.Value = CType(Convert.ToSingle(txtWidth.Value) / resizeargs.Width * 100.0F, Decimal)
				txtHeight.Value = CType(Convert.ToSingle(txtHeight.Value) / resizeargs.Height * 100.0F, Decimal)
				If chkRelative.Checked Then
					txtWidth.Minimum = CDec(-99.9)
					txtHeight.Minimum = CDec(-99.9)
				End If
			End If
			HeightInc = False
			WidthInc = False
		End If
	End Sub

	''' <summary>
	''' Constrain and relative exclude each other: checking one clears and disables the other. After
	''' load, rerunning the width handler applies the constraint to the height at once.
	''' </summary>
	Private Sub chkConstrainProportions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkConstrainProportions.CheckedChanged
		If chkConstrainProportions.Checked Then
			chkRelative.Checked = False
			chkRelative.Enabled = False
		Else
			chkRelative.Enabled = True
		End If

		If IsLoading = False Then
			Dim modi As Boolean = chkRelative.Checked
			txtWidth_ValueChanged(sender, e)
		End If
	End Sub

	''' <summary>
	''' Switching relative on turns absolute entries into offsets (600 of 800 becomes -200, 75%
	''' becomes -25); switching it off adds the base back. The minimum is lowered before
	''' subtracting, because the box clamps its value to the minimum.
	''' </summary>
	Private Sub chkRelative_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRelative.CheckedChanged
		If chkRelative.Checked Then
			chkConstrainProportions.Checked = False
			chkConstrainProportions.Enabled = False
		Else
			chkConstrainProportions.Enabled = True
		End If

		If IsLoading = False Then
			If chkRelative.Checked Then
				If cboSizeUnits.SelectedIndex = 0 Then
					txtWidth.Minimum = CDec(-resizeargs.Width + 1.0F)
					txtHeight.Minimum = CDec(-resizeargs.Height + 1.0F)
					txtWidth.Value = CType(Convert.ToSingle(txtWidth.Value) - resizeargs.Width, Decimal)
					txtHeight.Value = CType(Convert.ToSingle(txtHeight.Value) - resizeargs.Height, Decimal)
				ElseIf cboSizeUnits.SelectedIndex = 1 Then
					txtWidth.Minimum = CDec(-99.9)
					txtHeight.Minimum = CDec(-99.9)
					txtWidth.Value = txtWidth.Value - CDec(100)
					txtHeight.Value = txtHeight.Value - CDec(100)
				End If
			Else
				' Read before the minimum is raised to 1, because raising it would clamp negative
				' offsets first.
				Dim oldx As Integer = CInt(txtWidth.Value)
				Dim oldy As Integer = CInt(txtHeight.Value)
				txtWidth.Minimum = 1
				txtHeight.Minimum = 1
				If cboSizeUnits.SelectedIndex = 0 Then
					txtWidth.Value = CType(oldx + resizeargs.Width, Decimal)
					txtHeight.Value = CType(oldy + resizeargs.Height, Decimal)
				Else
					txtWidth.Value = CType(oldx + 100, Decimal)
					txtHeight.Value = CType(oldy + 100, Decimal)
				End If
			End If
		End If
	End Sub

	Private Sub pnlControls_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlControls.Paint

	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

	End Sub
End Class
