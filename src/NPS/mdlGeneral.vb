' General helpers for the WinForms side of the program: sort comparers for directories and list
' views, blocking waits and opacity fades, a colour flash for labels, show and hide wrappers for a
' small splash form, and routines that resize toolstrips and nested controls by a scale factor.
' The toolstrip sizing routines store each item's first-seen size, margin and padding in
' RetrieveIdempotent's static dictionary, so repeated rescaling starts from those stored values.
' Wait, FadeInForm, FadeOutForm and AnimateLabelOnCopy busy-loop on the UI thread, and only the
' first three pump messages while they loop.
Imports System.IO
Imports NPSShared

Public Module mdlGeneral

    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Long) As Long

    Public Class DirectoryInfoNumericComparer : Implements IComparer(Of DirectoryInfo)

        Public Function Compare(ByVal x As DirectoryInfo, ByVal y As DirectoryInfo) As Integer Implements IComparer(Of DirectoryInfo).Compare
            ' Names that both parse as numbers compare by value, so "9" sorts before "10". If
            ' either name is not numeric, both fall back to String.Compare, so "9" against "abc"
            ' is a plain text comparison.
            If IsNumeric(x.Name) AndAlso IsNumeric(y.Name) Then
                If CDbl(x.Name) < CDbl(y.Name) Then
                    Return -1
                ElseIf CDbl(x.Name) > CDbl(y.Name) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                Return String.Compare(x.Name, y.Name)
            End If
        End Function

    End Class

    ''' <summary>
    ''' Sorts ListView rows by the text of one column. A row with fewer subitems than the column
    ''' index counts as an empty string.
    ''' </summary>
    Public Class ListViewComparer : Implements IComparer

        Private m_ColumnNumber As Integer
        Private m_SortOrder As SortOrder

        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ''' <summary>
        ''' Tries number, then date, then text. Both values must parse the same way for the typed
        ''' comparison to apply, so "10" and "9" compare as 10 &gt; 9, but "10" and "n/a" compare as
        ''' text. Descending order swaps the operands and does not negate the result.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim item_x As ListViewItem = CType(x,
                                               ListViewItem)
            Dim item_y As ListViewItem = CType(y,
                                               ListViewItem)

            Dim string_x As String
            If item_x.SubItems.Count <= m_ColumnNumber Then
                string_x = ""
            Else
                string_x = item_x.SubItems(m_ColumnNumber).Text
            End If

            Dim string_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
                string_y = ""
            Else
                string_y = item_y.SubItems(m_ColumnNumber).Text
            End If

            If m_SortOrder = SortOrder.Ascending Then
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return CDbl(string_x).CompareTo(CDbl(string_y))
                Else
                    If IsDate(string_x) And IsDate(string_y) Then
                        Return Date.Parse(string_x).CompareTo(Date.Parse(string_y))
                    Else
                        Return String.Compare(string_x, string_y)
                    End If
                End If
            Else
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return CDbl(string_y).CompareTo(CDbl(string_x))
                Else
                    If IsDate(string_x) And IsDate(string_y) Then
                        Return Date.Parse(string_y).CompareTo(Date.Parse(string_x))
                    Else
                        Return String.Compare(string_y, string_x)
                    End If
                End If
            End If
        End Function

    End Class

    Public Enum NPSStatusPanel
        Main = 0
        ObjectSize = 1
        ObjectPosition = 2
        DocumentSize = 3
        ZoomLevel = 4
    End Enum

    Public Structure MessageBarActionButton
        Dim Text As String
        Dim Icon As Image
    End Structure

    ''' <summary>
    ''' Busy-waits by converting the OLE date difference (in days) to milliseconds with the factor
    ''' 86400000. For example, Wait(250) loops until about 250 ms have passed. With DoEvents False,
    ''' the UI does not repaint or respond during the wait.
    ''' </summary>
    Public Sub Wait(ByVal Milliseconds As Long, Optional ByVal DoEvents As Boolean = True)
        If Milliseconds = 0 Then Return
        Dim TargetTime As Double = Now.ToOADate

        Do
            If DoEvents Then
                Application.DoEvents()
            End If
        Loop Until Math.Round((Now.ToOADate - TargetTime) * 86400000) >= Milliseconds
    End Sub

    ''' <summary>
    ''' DateTime ticks are 100 ns each, so dividing by 10000 gives milliseconds since the start of
    ''' year 1. The value only suits differences between two calls.
    ''' </summary>
    Public Function microtime() As Long
        Return (Now.Ticks \ 10000)
    End Function

    ''' <summary>
    ''' Finds the smallest left and top edges over all monitors, starting from 0, and puts the form
    ''' 10 px beyond them. With a monitor at X -1920 and a 400 px wide form, Left becomes -2330.
    ''' </summary>
    Public Sub MoveOffScreen(ByVal Form As Form)
        Dim MinX As Integer = 0
        Dim MinY As Integer = 0
        For Each screen As Screen In System.Windows.Forms.Screen.AllScreens
            If screen.Bounds.Left < MinX Then
                MinX = screen.Bounds.Left
            End If
            If screen.Bounds.Top < MinY Then
                MinY = screen.Bounds.Top
            End If
        Next

        Form.Left = MinX - Form.Width - 10
        Form.Top = MinY - Form.Height - 10
    End Sub

#Region "Splashes (Mini/Top/Bottom)"
    ''' <summary>
    ''' Centres the splash on the owner, or on the monitor under the cursor, before showing it. An
    ''' empty Text keeps the label's current text. Refresh paints the form at once instead of
    ''' waiting for the message loop.
    ''' </summary>
    Public Sub ShowMiniSplash(ByVal Text As String, Optional ByVal Owner As IWin32Window = Nothing)
        CenterForm(frmSplashN, Owner)
        If Not Text = "" Then
            frmSplashN.lblLoadingItem.Text = Text
        End If
        frmSplashN.AllowClose = False
        frmSplashN.Show()
        frmSplashN.Refresh()
    End Sub
    Public Sub UpdateMiniSplash(ByVal Text As String)
        If frmSplashN.Visible Then
            frmSplashN.lblLoadingItem.Text = Text
            frmSplashN.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' AllowClose is set back to True before Close, undoing the False that ShowMiniSplash sets.
    ''' </summary>
    Public Sub HideMiniSplash()
        If frmSplashN.Visible Then
            frmSplashN.AllowClose = True
            frmSplashN.Close()
        End If
    End Sub

    Public Function MiniSplashVisible() As Boolean
        Return frmSplashN.Visible
    End Function
#End Region

    Public Enum GenericVerType
        MajorMinorBuildRevision = 1
        MajorMinorRevision = 2
        MajorMinorRevisionBuild = 3
    End Enum

#Region "Compatibility Shortcuts"

    ''' <summary>
    ''' When Modal is True, the call blocks until the About form is closed.
    ''' </summary>
    Public Sub ShowAboutBox(Optional ByVal owner As IWin32Window = Nothing, Optional ByVal Modal As Boolean = True)
        If Modal Then
            frmAbout2.ShowDialog(owner)
        Else
            frmAbout2.Show(owner)
        End If
        Exit Sub
    End Sub

    Public Sub InitializeForm(ByVal Form As Form)

    End Sub

    ''' <summary>
    ''' Passed is elapsed milliseconds divided by Duration, and it is used directly as the opacity.
    ''' With Duration 500 and FadeAmount 50, the loop ends once Passed reaches 0.5, at about 250 ms,
    ''' leaving opacity near 0.5. A Duration of 0 jumps straight to fully opaque.
    ''' </summary>
    Public Sub FadeInForm(ByVal frm As Form, Optional ByVal Duration As Single = 500, Optional ByVal FadeAmount As Integer = 100)
        If Duration = 0 Then
            frm.Opacity = 1
            Exit Sub
        End If
        frm.Opacity = 0
        Dim TargetTime As Double = Now.ToOADate
        Dim Passed As Single

        Do
            Passed = Math.Round((Now.ToOADate - TargetTime) * 86400000) / Duration 'Zero to One
            frm.Opacity = CDbl(Passed)
            Application.DoEvents()
        Loop Until Passed >= (FadeAmount / 100)
    End Sub

    ''' <summary>
    ''' Opacity starts at FadeAmount/100 and falls by Passed until Passed reaches that same value.
    ''' With the defaults, it goes from 1 to 0 over 500 ms. A Duration of 0 hides the form
    ''' instantly.
    ''' </summary>
    Public Sub FadeOutForm(ByVal frm As Form, Optional ByVal Duration As Single = 500, Optional ByVal FadeAmount As Integer = 100)
        If Duration = 0 Then
            frm.Opacity = 0
            Exit Sub
        End If
        Dim TargetTime As Double = Now.ToOADate
        Dim Passed As Single

        Do
            Passed = Math.Round((Now.ToOADate - TargetTime) * 86400000) / Duration 'Zero to One
            frm.Opacity = (FadeAmount / 100) - Passed
            Application.DoEvents()
        Loop Until Passed >= (FadeAmount / 100)
    End Sub

#End Region

#Region "Animations"

    ''' <summary>
    ''' Takes Object and uses late binding, so it can handle both Label, a Control, and
    ''' ToolStripLabel, which is not one. Any other type is rejected before late-bound member
    ''' access.
    ''' </summary>
    Public Sub AnimateLabelOnCopy(ByVal lbl As Object, Optional ByVal IsError As Boolean = False)
        If Not TypeOf lbl Is Label AndAlso Not TypeOf lbl Is ToolStripLabel Then
            Throw New Exception("Wrong data type")
        End If
        Dim target As Color
        Dim source As Color
        ' Non-empty text that is not an error flashes green and settles to the skin's text colour.
        ' Empty text or an error flashes red and settles to the panel colour.
        If lbl.Text <> "" And Not IsError Then
            target = Color.LimeGreen
            source = SkinColorTable.ControlText
        Else
            target = Color.Red
            source = SkinColorTable.PanelGradientMiddle
        End If
        Dim r As Integer, g As Integer, b As Integer
        Dim pc As Double
        Dim elapsed_time As Long
        ' elapsed_time is in milliseconds, from ticks divided by 10000, and is clamped to 500 so
        ' the last frame lands exactly on the source colour.
        Dim begin_time As Long = Now.Ticks
        Dim max_time As Integer = 500
        While elapsed_time < max_time
            elapsed_time = (Now.Ticks - begin_time) / 10000
            If elapsed_time > max_time Then elapsed_time = max_time
            pc = elapsed_time / max_time
            ' A linear blend where pc runs from 0 to 1, so the colour starts at target and ends at
            ' source. At 250 ms, pc is 0.5 and each channel is the average of the two colours.
            r = CInt((source.R * pc) + (target.R * (1 - pc)))
            g = CInt((source.G * pc) + (target.G * (1 - pc)))
            b = CInt((source.B * pc) + (target.B * (1 - pc)))
            ' Labels with text animate the foreground colour. Empty labels animate the background
            ' instead, since there is no text to colour.
            If lbl.Text <> "" Then
                lbl.ForeColor = Color.FromArgb(r, g, b)
                lbl.BackColor = Color.Transparent
            Else
                lbl.BackColor = Color.FromArgb(r, g, b)
                lbl.ForeColor = SystemColors.ControlText
            End If
            ' The loop never pumps messages, so each frame must be painted synchronously. A
            ' ToolStripLabel is not a control, so it is invalidated and its owning strip is told
            ' to update.
            If TypeOf lbl Is Label Then
                CType(lbl, Label).Refresh()
            ElseIf TypeOf lbl Is ToolStripLabel Then
                CType(lbl, ToolStripLabel).Invalidate()
                CType(lbl, ToolStripLabel).Owner.Update()
            End If
        End While
        lbl.BackColor = Color.Transparent
    End Sub

#End Region

    ''' <summary>
    ''' Matching is case-insensitive. Only "0", "false", "no" and the empty string give False, and
    ''' any unrecognised text such as "maybe" gives True.
    ''' </summary>
    Public Function StringToBool(ByVal Text As String) As Boolean
        Select Case LCase(Text)
            Case "0", "false", "no", ""
                Return False
            Case "1", "true", "yes"
                Return True
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Version.Build and Version.Revision are -1 when not given, and the &gt;= 0 checks leave those
    ''' parts out. For Version(2,5,3,7) with MajorMinorRevisionBuild, the result is "2.5." followed
    ''' by As2Digit("7") and ".3". MajorMinorRevision appends the revision even when it is -1. Any
    ''' other enum value returns "".
    ''' </summary>
    Public Function VersionToString(ByVal Ver As Version, ByVal VersionType As GenericVerType) As String
        Dim Result As String = ""
        Select Case VersionType
            Case GenericVerType.MajorMinorBuildRevision
                Result = Ver.Major & "." & Ver.Minor & If(Ver.Build >= 0, "." & Ver.Build, "") & If(Ver.Revision >= 0, "." & As2Digit(CStr(Ver.Revision)), "")
            Case GenericVerType.MajorMinorRevision
                Result = Ver.Major & "." & Ver.Minor & "." & As2Digit(CStr(Ver.Revision))
            Case GenericVerType.MajorMinorRevisionBuild
                Result = Ver.Major & "." & Ver.Minor & If(Ver.Revision >= 0, "." & As2Digit(CStr(Ver.Revision)), "") & If(Ver.Build >= 0, "." & Ver.Build, "")
        End Select
        Return Result
    End Function

    Private Function RetrieveIdempotent(ByVal key As String,
                                        ByVal DefaultValue As Double,
                                        ByVal Overwrite As Boolean) As Double
        ' Static, so the stored values live for the whole process. The first value seen for a key
        ' is kept and later calls get that value back, unless Overwrite stores the new value. This lets repeated rescaling multiply the
        ' original size, not the size from the last scaling.
        Static Dictionary As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
        ' Also returns DefaultValue on the first request for a key. For example, the first call
        ' for "tb.Width" with 24 stores 24, and a later call with 36 still returns 24 unless
        ' Overwrite is True.
        If Dictionary.ContainsKey(key) AndAlso Not Overwrite Then
            RetrieveIdempotent = Dictionary.Item(key)
        Else
            Dictionary.Item(key) = DefaultValue
            RetrieveIdempotent = DefaultValue
        End If
    End Function

#Region "Toolstrip Resizing"

    ''' <summary>
    ''' Switches the strip to flow layout and gives every resizable item the same scaled size,
    ''' margin and padding. It then sizes the strip itself to fit ButtonsPerRow columns. Items(0) is
    ''' read for the default size and margins, so the strip needs at least one item.
    ''' </summary>
    Public Sub SetToolstripFlow(ByVal ToolStrip As ToolStrip,
                                ByVal ButtonsPerRow As Integer,
                                Optional ByVal ButtonWidth As Integer = -1,
                                Optional ByVal ButtonHeight As Integer = -1,
                                Optional ByVal ScaleX As Single = 1,
                                Optional ByVal ScaleY As Single = 1,
                                Optional ByVal ScaleImages As TriState = TriState.UseDefault,
                                Optional ByVal ScaleMargin As TriState = TriState.UseDefault,
                                Optional ByVal ForceRescale As Boolean = False,
                                Optional ByVal ExcludeHidden As Boolean = False)

        Dim VisibleButtonCount As Integer = 0
        ToolStrip.LayoutStyle = ToolStripLayoutStyle.Flow
        ToolStrip.AutoSize = False
        ' Without an explicit size, the first item's size as first recorded is used. Keys are
        ' built from control names, so items with the same name share stored values.
        If ButtonWidth = -1 Then ButtonWidth = RetrieveIdempotent(ToolStrip.Name & ".Width", ToolStrip.Items.Item(0).Width, ForceRescale)
        If ButtonHeight = -1 Then ButtonHeight = RetrieveIdempotent(ToolStrip.Name & ".Height", ToolStrip.Items.Item(0).Height, ForceRescale)
        Dim i As Integer = 0
        For Each itm As ToolStripItem In ToolStrip.Items
            If TypeOf itm Is ToolStripItem Then
                ' Items whose Tag contains "noresize" are skipped entirely: they are not resized
                ' and not counted for the height.
                If itm.Tag Is Nothing Or (Not itm.Tag Is Nothing AndAlso Not itm.Tag.ToString.Contains("noresize")) Then
                    DebMsg("Setting button " & itm.Name & "...", NPSDebugMessageType.PlainText)
                    itm.AutoSize = False
                    itm.Width = ButtonWidth * ScaleX
                    itm.Height = ButtonHeight * ScaleY
                    If ScaleImages = TriState.True Then
                        itm.ImageScaling = ToolStripItemImageScaling.SizeToFit
                    ElseIf ScaleImages = TriState.False Then
                        itm.ImageScaling = ToolStripItemImageScaling.None
                    End If
                    If ScaleMargin = TriState.True Or ScaleMargin = TriState.UseDefault Then
                        ' Margins and padding are scaled from the originally recorded values, not
                        ' the current ones, so calling twice with ScaleX 1.5 stays at 1.5× and
                        ' does not become 2.25×.
                        itm.Margin = New Padding(RetrieveIdempotent(itm.Name & ".MarginLeft", itm.Margin.Left, ForceRescale) * ScaleX, RetrieveIdempotent(itm.Name & ".MarginTop", itm.Margin.Top, ForceRescale) * ScaleY, RetrieveIdempotent(itm.Name & ".MarginRight", itm.Margin.Right, ForceRescale) * ScaleX, RetrieveIdempotent(itm.Name & ".MarginBottom", itm.Margin.Bottom, ForceRescale) * ScaleY)
                        itm.Padding = New Padding(RetrieveIdempotent(itm.Name & ".PaddingLeft", itm.Padding.Left, ForceRescale) * ScaleX, RetrieveIdempotent(itm.Name & ".PaddingTop", itm.Padding.Top, ForceRescale) * ScaleY, RetrieveIdempotent(itm.Name & ".PaddingRight", itm.Padding.Right, ForceRescale) * ScaleX, RetrieveIdempotent(itm.Name & ".PaddingBottom", itm.Padding.Bottom, ForceRescale) * ScaleY)
                    End If
                    If TypeOf itm Is ToolStripSplitButton Then
                        CType(itm, ToolStripSplitButton).DropDownButtonWidth = RetrieveIdempotent(itm.Name & ".SplitWidth", CType(itm, ToolStripSplitButton).DropDownButtonWidth, ForceRescale) * ScaleX
                    End If
                    ' With ExcludeHidden, only visible items add to the row count used for the
                    ' strip height.
                    If ExcludeHidden = False Or (ExcludeHidden = True AndAlso itm.Visible = True) Then VisibleButtonCount += 1

                    i += 1
                End If
            End If
        Next
        ' The first item's margin is read after the loop, so it is already scaled. Example: 3 per
        ' row, width 24, ScaleX 1.5, scaled margins 1+1 and zero strip padding gives 3 × (36 + 2)
        ' + 0 + 2 = 116.
        ToolStrip.Width = (ButtonsPerRow * (ButtonWidth * ScaleX + ToolStrip.Items(0).Margin.Left + ToolStrip.Items(0).Margin.Right)) + (ToolStrip.Padding.Left + ToolStrip.Padding.Right) * ScaleX + Math.Ceiling(ScaleX)
        ' The row count is rounded up. Seven counted items at 3 per row make 3 rows.
        ToolStrip.Height = Math.Ceiling(VisibleButtonCount / ButtonsPerRow) * (ButtonHeight * ScaleY + ToolStrip.Items(0).Margin.Top + ToolStrip.Items(0).Margin.Bottom) + (ToolStrip.Padding.Top + ToolStrip.Padding.Bottom) * ScaleY + Math.Ceiling(ScaleY)
        ' A strip holding only one combo box is sized to that item, not to the button grid.
        If ToolStrip.Items.Count = 1 AndAlso TypeOf ToolStrip.Items.Item(0) Is ToolStripComboBox Then
            ToolStrip.Width = ToolStrip.Items(0).Width + (ToolStrip.Items(0).Margin.Left + ToolStrip.Items(0).Margin.Right + ToolStrip.Padding.Left + ToolStrip.Padding.Right) * ScaleX
            ToolStrip.Height = ToolStrip.Items(0).Height + (ToolStrip.Items(0).Margin.Top + ToolStrip.Items(0).Margin.Bottom + ToolStrip.Padding.Top + ToolStrip.Padding.Bottom) * ScaleY
        End If
    End Sub

    ''' <summary>
    ''' The product is converted from Single to Integer, which rounds each dimension. For example,
    ''' 24 × 1.25 = 30.
    ''' </summary>
    Public Sub ScaleOneToolstripButton(ByVal btn As ToolStripButton, ByVal NormalSize As Size, ByVal ScaleFactor As SizeF)
        btn.AutoSize = False
        btn.Size = New Size(NormalSize.Width * ScaleFactor.Width,
                            NormalSize.Height * ScaleFactor.Height)
    End Sub

#End Region

    Public Sub SetToolstripButtonSize(ByVal ToolStrip As ToolStrip, ByVal ButtonSize As Size)
        SetToolstripButtonSize(ToolStrip, ButtonSize.Width, ButtonSize.Height)
    End Sub

    ''' <summary>
    ''' Only ToolStripButton items are touched, and -1 leaves that dimension unchanged. Image
    ''' scaling is switched on only for buttons that have a Tag without "noscale", so untagged
    ''' buttons keep their current scaling.
    ''' </summary>
    Public Sub SetToolstripButtonSize(ByVal ToolStrip As ToolStrip,
                                      Optional ByVal ButtonWidth As Integer = -1,
                                      Optional ByVal ButtonHeight As Integer = -1
                                     )
        Dim DoScale As Boolean = NPSSettings.ReadSetting(Of Boolean)("Interface.ScaleToolbarImages", True)

        For Each itm As ToolStripItem In ToolStrip.Items
            If TypeOf itm Is ToolStripButton Then
                itm.AutoSize = False
                If ButtonWidth <> -1 Then itm.Width = ButtonWidth
                If ButtonHeight <> -1 Then itm.Height = ButtonHeight
                If DoScale AndAlso Not itm.Tag Is Nothing AndAlso Not itm.Tag.ToString.Contains("noscale") Then
                    itm.ImageScaling = ToolStripItemImageScaling.SizeToFit
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resamples each button image to the strip's ImageScalingSize, then turns off runtime scaling
    ''' so the prepared bitmap is drawn at its own size. A zero ImageScalingSize leaves images
    ''' unresized.
    ''' </summary>
    Public Sub ScaleToolstripImages(ByVal ToolStrip As ToolStrip,
                                    Optional ByVal OverrideSize As SizeF = Nothing)
        Dim btn As ToolStripButton
        For Each itm As ToolStripItem In ToolStrip.Items
            If TypeOf itm Is ToolStripButton Then
                btn = itm
                If Not btn.Image Is Nothing Then
                    If Not btn.Image.Size = ToolStrip.ImageScalingSize AndAlso Not ToolStrip.ImageScalingSize = Nothing Then
                        btn.Image = New Bitmap(btn.Image, ToolStrip.ImageScalingSize)
                    End If
                    btn.ImageScaling = ToolStripItemImageScaling.None
                End If
            End If
        Next
    End Sub

#Region "Font Scaling"

    ''' <summary>
    ''' Keeps the family and style. Only the size changes.
    ''' </summary>
    Public Function SetFontSize(ByVal f As Font, ByVal NewSize As Single) As Font
        Return New Font(f.FontFamily, NewSize, f.Style)
    End Function

#End Region

    ''' <summary>
    ''' Recursively scales a control tree. Size, margin and padding always scale, but position only
    ''' scales along edges the control is anchored to. Font size uses the width factor only.
    ''' </summary>
    Public Sub ScaleControls(ByVal parent As Control, ByVal factor As SizeF, Optional ByVal NoScaleParent As Boolean = False, Optional ByVal NoScaleFont As Boolean = False)
        If Not NoScaleParent Then
            parent.Width = parent.Width * factor.Width
            parent.Height = parent.Height * factor.Height

            If (parent.Anchor And AnchorStyles.Left) <> 0 Then
                parent.Left = (parent.Left * factor.Width)
            End If
            If (parent.Anchor And AnchorStyles.Top) <> 0 Then
                parent.Top = parent.Top * factor.Height
            End If

            parent.Margin = New System.Windows.Forms.Padding(parent.Margin.Left * factor.Width, parent.Margin.Top * factor.Height, parent.Margin.Right * factor.Width, parent.Margin.Bottom * factor.Height)
            parent.Padding = New System.Windows.Forms.Padding(parent.Padding.Left * factor.Width, parent.Padding.Top * factor.Height, parent.Padding.Right * factor.Width, parent.Padding.Bottom * factor.Height)

            If Not NoScaleFont Then parent.Font = SetFontSize(parent.Font, parent.Font.Size * factor.Width)

            If TypeOf parent Is ToolStrip Then
                For Each itm As ToolStripItem In CType(parent, ToolStrip).Items
                    itm.Margin = New System.Windows.Forms.Padding(CInt(itm.Margin.Left * factor.Width), CInt(itm.Margin.Top * factor.Height), CInt(itm.Margin.Right * factor.Width), CInt(itm.Margin.Bottom * factor.Height))
                    itm.Padding = New System.Windows.Forms.Padding(CInt(itm.Padding.Left * factor.Width), CInt(itm.Padding.Top * factor.Height), CInt(itm.Padding.Right * factor.Width), CInt(itm.Padding.Bottom * factor.Height))
                Next
            End If
        End If

        For Each ctl As Control In parent.Controls
            ' A child whose font size equals the parent's, compared after the parent's font has
            ' been scaled, keeps its font. This avoids scaling again a font that follows the
            ' parent.
            ScaleControls(ctl, factor, , ctl.Font.Size = parent.Font.Size)
        Next
    End Sub

    ''' <summary>
    ''' Linear insertion into a list kept in ascending order. The new item goes before the first
    ''' element that is &gt;= it, so duplicates land in front of existing equal entries. Returns the
    ''' new item's index, which is 0 for an empty list and the old Count when appended at the end.
    ''' </summary>
    Public Function InsertSorted(ByRef Arry As ArrayList, ByVal Item As String) As Object
        Dim i As Integer = 0
        If Arry.Count = 0 Then
            Arry.Add(Item)
        Else
            For i = 0 To Arry.Count - 1
                If Arry(i) >= Item Then
                    Arry.Insert(i, Item)
                    Exit For
                End If
            Next
            ' When no element is >= Item, the For loop leaves i equal to Count, which marks the
            ' append case. After an insert, Count has grown past i, so this check is false.
            If i = Arry.Count Then Arry.Add(Item)
        End If
        Return i
    End Function

    ''' <summary>
    ''' Same ordering rule as the ArrayList overload, comparing items by their Text.
    ''' </summary>
    Public Function InsertSorted(ByRef Arry As ToolStripItemCollection, ByVal Item As ToolStripItem) As Object
        Dim i As Integer = 0
        If Arry.Count = 0 Then
            Arry.Add(Item)
        Else
            For i = 0 To Arry.Count - 1
                If Arry(i).Text >= Item.Text Then
                    Arry.Insert(i, Item)
                    Exit For
                End If
            Next
            If i = Arry.Count Then Arry.Add(Item)
        End If
        Return i
    End Function

    ''' <summary>
    ''' Uses integer division for the halves. A 300 px high form on a screen with Top 0 and Height
    ''' 1080 gets Top 540 - 150 = 390. Without an owner, the monitor under the mouse cursor is used.
    ''' </summary>
    Public Sub CenterForm(ByVal frm As Form, Optional ByVal Owner As Form = Nothing)
        If Owner Is Nothing Then
            Dim s As Screen = Screen.FromPoint(Cursor.Position)
            frm.Top = s.Bounds.Top + (s.Bounds.Height \ 2) - (frm.Height \ 2)
            frm.Left = s.Bounds.Left + (s.Bounds.Width \ 2) - (frm.Width \ 2)
        Else
            frm.Top = Owner.Top + (Owner.Height \ 2) - (frm.Height \ 2)
            frm.Left = Owner.Left + (Owner.Width \ 2) - (frm.Width \ 2)
        End If
    End Sub

#Region "FileSystem"
    ''' <summary>
    ''' UseShellExecute lets the path be a document or URL opened by its associated program.
    ''' Process.Start can return Nothing when no new process is started, for example when an
    ''' existing one handles the request.
    ''' </summary>
    Public Function ShellExecute(ByVal Path As String) As Process
        Return System.Diagnostics.Process.Start(New ProcessStartInfo() With {
            .UseShellExecute = True,
            .FileName = Path
        })
    End Function

#End Region
End Module
