''' <summary>
''' A dialog that lets the user choose a crop/fit target and then a source for it, leaving the
''' choices in the public CropFitTarget and CropFitSource fields for the caller to read. The
''' constructor stores the selection and layer state, and that state decides which targets and
''' sources are offered and which warning appears. On Load, target buttons are built into the
''' toolstrip and the first one is clicked in code. That click builds the source radio buttons,
''' which checks the first source and refreshes the warning label.
''' </summary>
Public Class frmCropFit
    Inherits Form

    ''' <summary>
    ''' Running product of every scale factor passed to ScaleControl, starting at 1 by 1. It sizes
    ''' the source radio buttons in AddSourceControl.
    ''' </summary>
    Private FormScaleFactor As New SizeF(1, 1)

    Private SelectionActive As Boolean
    Private ActiveLayerIndex As Integer
    Private LayerCount As Integer
    Private ContainsHiddenLayer As Boolean
    Private ContainsUneditableLayer As Boolean

    Public CropFitTarget As CropFitTarget
    Public CropFitSource As CropFitSource

    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ' Multiplies rather than replaces because scaling can happen more than once. For example,
        ' factors of 1.25 and then 1.2 give a height of 1.5, so a 24-pixel radio becomes 36.
        FormScaleFactor = New SizeF(FormScaleFactor.Width * factor.Width, FormScaleFactor.Height * factor.Height)
    End Sub

    Public Sub New(SelectionActive As Boolean, ActiveLayerIndex As Integer, LayerCount As Integer, ContainsHiddenLayer As Boolean, ContainsUneditableLayer As Boolean)

        Me.InitializeComponent()
        Me.SelectionActive = SelectionActive
        Me.ActiveLayerIndex = ActiveLayerIndex
        Me.LayerCount = LayerCount
        Me.ContainsHiddenLayer = ContainsHiddenLayer
        Me.ContainsUneditableLayer = ContainsUneditableLayer

    End Sub

    Private Sub frmCropFit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set the meta data
        HybridInstancingInitializeForm(Me, False)

        ' Setthe skinned colors
        SetSkinColors()

        ' Set the skinned style buttons
        SetSkinnedButtonsRecursive(Me)

        Me.GenerateTargetControls()

    End Sub

    Private Sub AddTargetControl(Target As CropFitTarget)
        Dim targetDropDownButton As New ToolStripButton With {
            .Text = GetCropFitTargetDisplayName(Target, False),
            .DisplayStyle = ToolStripItemDisplayStyle.Text,
            .Tag = Target
        }
        AddHandler targetDropDownButton.Click, AddressOf TargetControl_Click
        tsCropFitTarget.Items.Add(targetDropDownButton)
    End Sub

    Private Sub AddSourceControl(Source As CropFitSource)
        Dim sourceRadio = New RadioButton() With {
            .Text = GetCropFitFullActionDisplayName(Me.CropFitTarget, Source, Me.LayerCount = 1),
            .Width = pnlSource.ClientRectangle.Width,
            .Height = 24 * FormScaleFactor.Height,
            .Tag = Source
        }
        AddHandler sourceRadio.Click, AddressOf SourceControl_Click
        pnlSource.Controls.Add(sourceRadio)
    End Sub

    Private Sub TargetControl_Click(sender As ToolStripItem, e As EventArgs)
        Me.CropFitTarget = CType(sender.Tag, CropFitTarget)
        For Each item In tsCropFitTarget.Items
            If TypeOf item Is ToolStripButton Then
                ' Checks only the clicked button, so the toolstrip acts as a single-choice group.
                ' Items that are not ToolStripButtons are left alone.
                CType(item, ToolStripButton).Checked = item Is sender
            End If
        Next
        Me.GenerateSourceControls(CType(sender.Tag, CropFitTarget))
    End Sub

    Private Sub SourceControl_Click(sender As Control, e As EventArgs)
        Me.CropFitSource = CType(sender.Tag, CropFitSource)

        ' The branches are tested in order, so at most one warning shows and the
        ' selection-placement warning wins over the layer warnings.
        If SelectionActive And ActionWillPlaceSelection(CropFitTarget, CropFitSource) Then
            SetWarning("The current selection will be placed before performing this action.")
        ElseIf ContainsHiddenLayer And CropFitTarget = CropFitTarget.Canvas Then
            SetWarning("Hidden layers will not be used for determining canvas size.")
        ElseIf (ContainsHiddenLayer Or ContainsUneditableLayer) And CropFitTarget = CropFitTarget.AllLayers Then
            SetWarning("Hidden or locked layers will not be resized.")
        Else
            SetWarning("")
        End If
    End Sub

    Private Sub SetWarning(Text As String)

        ' An empty string hides the label instead of showing a blank one.
        If Text = "" Then
            lblWarning.Visible = False
        Else
            lblWarning.Text = Text
            lblWarning.Visible = True
        End If

    End Sub

    Private Sub GenerateTargetControls()

        ' Removes every item after index 0, so the first toolstrip item survives each rebuild.
        While tsCropFitTarget.Items.Count > 1
            tsCropFitTarget.Items.RemoveAt(1)
        End While

        Dim AllowedTargets = GetAllowedCropFitTarget(SelectionActive, ActiveLayerIndex, LayerCount)
        For Each Target As CropFitTarget In AllowedTargets
            AddTargetControl(Target)
        Next

        ' A count above 1 means at least one target was added. Clicking the first one sets
        ' CropFitTarget and fills the source panel. With no targets, both stay unset and the panel
        ' stays empty.
        If tsCropFitTarget.Items.Count > 1 Then
            TargetControl_Click(tsCropFitTarget.Items.Item(1), New EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Populates the allowed CropFitSource controls withint he dialog for a given CropFitTarget
    ''' </summary>
    ''' <param name="Target">The target being selected</param>
    ''' <remarks></remarks>
    Private Sub GenerateSourceControls(Target As CropFitTarget)

        ' Disposing a control removes it from the panel's collection, so this loop ends once the
        ' panel is empty.
        While pnlSource.Controls.Count > 0
            pnlSource.Controls(0).Dispose()
        End While
        pnlSource.Controls.Clear()

        Dim Sources = GetAvailableCropFitActions(Target, SelectionActive, ActiveLayerIndex, LayerCount)

        For Each Source As CropFitSource In Sources
            AddSourceControl(Source)
        Next

        Try
            ' Checking the first radio and running its click handler means CropFitSource and the
            ' warning always match the visible choice whenever any source exists.
            If pnlSource.Controls.Count > 0 Then
                CType(pnlSource.Controls(0), RadioButton).Checked = True
                SourceControl_Click(pnlSource.Controls(0), New EventArgs())
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetSkinColors()
        pnlControls.BackColor = SkinColorTable.DialogControls
        PanelBottomBorder.BackColor = SkinColorTable.PanelBorder
        tsCropFitTarget.Renderer = NPSProRenderBorderless
    End Sub

    Private Sub pnlDialogBody_Paint(sender As Object, e As PaintEventArgs) Handles pnlDialogBody.Paint
        ' Paints the dialog body with a horizontal gradient.
        DrawPanelGradient(sender, e.Graphics, Drawing2D.LinearGradientMode.Horizontal)
    End Sub

End Class
