''' <summary>
''' Undo action kinds numbered implicitly from zero, so inserting a member shifts every later value;
''' for example Multi, MultiBegin and MultiEnd are 28 to 30 and Nop is 31.
''' </summary>
Public Enum NPSUndoAction
    ImageData
    LayerLocation
    LayerName
    LayerVisibility
    LayerLocked
    LayerOutline
    LayerBlendingMode
    LayerTransparencyMode
    LayerColorMode
    LayerPalette
    LayerOpacity
    LayerMetadata
    LayerAnimationFrameDelay
    LayerAnimationFrameDisposal
    LayerCreate
    LayerDelete
    LayerRearrange
    LayerMergeDown
    MaskCreate
    MaskDelete
    MaskEdit
    MaskVisibility
    DocumentFrameMode
    DocumentEnableAnimation
    DocumentAnimationLoopCount
    DocumentGlobalColorMode
    DocumentMetadata
    Flatten
    Multi
    MultiBegin
    MultiEnd
    Nop
End Enum
