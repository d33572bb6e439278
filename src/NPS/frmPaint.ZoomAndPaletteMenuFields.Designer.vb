Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuFileImportScanner As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuCColorPicker As ContextMenuStrip
    Friend WithEvents mnuCColorPickerNPS As ToolStripMenuItem
    Friend WithEvents mnuCColorPickerSystem As ToolStripMenuItem
    Friend WithEvents mnuCColorPickerQuickEval As ToolStripMenuItem
    Friend WithEvents mnuImageTile As ToolStripMenuItem
    Friend WithEvents mnuEditPasteAsNewImage As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As ToolStripSeparator
    Friend WithEvents sbScroll As ToolStripStatusLabel
    Friend WithEvents mnuViewAutoScroll As ToolStripMenuItem
    Friend WithEvents mnuDeveloperDeveloperOptions As ToolStripMenuItem
    Friend WithEvents mnuXFilterRepeat As ToolStripMenuItem
    Friend WithEvents tsZoom As ToolStrip
    Friend WithEvents tsZoomIn As ToolStripButton
    Friend WithEvents tsZoomOut As ToolStripButton
    Friend WithEvents tsZoomReset As ToolStripButton
    Friend WithEvents ToolStripSeparator28 As ToolStripSeparator
    Friend WithEvents tsZoomCustom As ToolStripDropDownButton
    Friend WithEvents mnuImageFlipBoth As ToolStripMenuItem
    Friend WithEvents mnuImageSkew As ToolStripMenuItem
    Friend WithEvents mnuFormatTransparencyEditingMode As ToolStripMenuItem
    Friend WithEvents mnuFormatTransparencyNone As ToolStripMenuItem
    Friend WithEvents mnuFormatTransparencyKeyed As ToolStripMenuItem
    Friend WithEvents mnuFormatTransparencyAlpha As ToolStripMenuItem
    Friend WithEvents tsSSidebar As ToolStrip
    Friend WithEvents mnuColorModeARGB As ToolStripMenuItem
    Friend WithEvents mnuColorModeRGB As ToolStripMenuItem
    Friend WithEvents mnuColorModeIndexed As ToolStripMenuItem
    Friend WithEvents mnuColorModeGrayscale As ToolStripMenuItem
    Friend WithEvents mnuColorModeMonochrome As ToolStripMenuItem
    Friend WithEvents mnuColorTransCol As ToolStripMenuItem
    Friend WithEvents mnuColorIndexedPalette As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents mnuColorModeByFeature As ToolStripMenuItem
    Friend WithEvents mnuPalette As ToolStripMenuItem
    Friend WithEvents mnuPaletteEmpty As ToolStripMenuItem
End Class
