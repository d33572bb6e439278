Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuCSelectionRefineShrink As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRippleDelete As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents mnuEditRippleDelete As ToolStripMenuItem
    Friend WithEvents mnuEditMove As ToolStripMenuItem
    Friend WithEvents mnuEditMoveEmpty As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillLeft As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillRight As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillUp As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillDown As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents mnuColorTransparencyMode As ToolStripMenuItem
    Friend WithEvents AlphaChannelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuColorGlobal As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As ToolStripSeparator
    Friend WithEvents TransparentColorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuColorReduceColorDepth As ToolStripMenuItem
    Friend WithEvents mnuImageFrameMode As ToolStripMenuItem
    Friend WithEvents mnuImageEnableAnimation As ToolStripMenuItem
    Friend WithEvents mnuColorSwatchPaletteFromImage As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As ToolStripSeparator
    Friend WithEvents tbPaletteEditMode As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem17 As ToolStripSeparator
    Friend WithEvents mnuImageSprite As ToolStripMenuItem
    Friend WithEvents mnuImageSpritesheetToLayers As ToolStripMenuItem
    Friend WithEvents mnuImageLayersToSpritesheet As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem19 As ToolStripSeparator
    Friend WithEvents mnuImageGenerateIconVariants As ToolStripMenuItem
    Friend WithEvents mnuSystemWarning As ToolStripMenuItem
    Friend WithEvents mnuViewToolbarsAnimation As ToolStripMenuItem
    Friend WithEvents tsAnimation As ToolStrip
    Friend WithEvents mnuCToolbarsAnimation As ToolStripMenuItem
    Friend WithEvents tsAnimationReset As ToolStripButton
    Friend WithEvents tsAnimationPrevFrame As ToolStripButton
    Friend WithEvents tsTouchMenu As ToolStripSplitButton
    Friend WithEvents tsTouchMenuCompact As ToolStripMenuItem
End Class
