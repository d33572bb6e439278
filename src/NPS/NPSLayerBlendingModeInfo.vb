''' <summary>
''' Bundles a display title, a layer blending mode and its category into one value; the constructor
''' sets all three public fields.
''' </summary>
Public Structure NPSLayerBlendingModeInfo

    Public Title As String
    Public BlendingMode As NPSLayerBlendingMode
    Public Category As NPSLayerBlendingModeCategory


    Public Sub New(Title As String, BlendingMode As NPSLayerBlendingMode, Category As NPSLayerBlendingModeCategory)
        Me.Title = Title
        Me.BlendingMode = BlendingMode
        Me.Category = Category
    End Sub

End Structure
