Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents Canvas As NPSCanvas
    Friend WithEvents mnuClose As ToolStripMenuItem
    Friend WithEvents pnlSwatchEditor As Panel
    Friend WithEvents SwatchPalette As NPSSwatchPalette
    Friend WithEvents pnlPaletteControls As Panel
    Friend WithEvents tsSPalette As ToolStrip
    Friend WithEvents tbPaletteAdd As ToolStripSplitButton
    Friend WithEvents tbPaletteAddQuick As ToolStripMenuItem
    Friend WithEvents tbPaletteAddNewSwatch As ToolStripMenuItem
    Friend WithEvents tbPaletteEdit As ToolStripDropDownButton
    Friend WithEvents tbPaletteEditNew As ToolStripMenuItem
    Friend WithEvents tbPaletteEditCopy As ToolStripMenuItem
    Friend WithEvents tbPaletteEditRename As ToolStripMenuItem
    Friend WithEvents tbPaletteEditDelete As ToolStripMenuItem
    Friend WithEvents tbPaletteEditProperties As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem23 As ToolStripSeparator
    Friend WithEvents tbPaletteEditManage As ToolStripMenuItem
    Friend WithEvents tbPaletteSave As ToolStripButton
    Friend WithEvents lblPaletteDelete As Label
    Friend WithEvents mnuCSelectionPlaceSelection As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents mnuCSelectionCut As ToolStripMenuItem
    Friend WithEvents mnuCSelectionCopy As ToolStripMenuItem
    Friend WithEvents mnuCSelectionPaste As ToolStripMenuItem
    Friend WithEvents mnuCSelectionDelete As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents mnuCSelectionSelectAll As ToolStripMenuItem
    Friend WithEvents mnuCSelectionDeselect As ToolStripMenuItem
    Friend WithEvents mnuCSelection As ContextMenuStrip
    Friend WithEvents mnuCSelectionInvert As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem27 As ToolStripSeparator
    Friend WithEvents mnuCSelectionCompositingMode As ToolStripMenuItem
End Class
