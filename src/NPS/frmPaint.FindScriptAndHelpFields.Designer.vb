Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpFacebook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditInsertScreenClipping As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUpdateTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCSelectionMoveCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveCenterHoriz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveCenterVert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClassicPalette As ClassicPalette
    Friend WithEvents pnlDragon As System.Windows.Forms.Panel
    Friend WithEvents cmdFileDropNewLayer As Button
    Friend WithEvents cmdFileDropSelection As Button
    Friend WithEvents cmdFileDropNewWindow As Button
    Friend WithEvents cmdFileDropCurrentWindow As Button
    Friend WithEvents mnuCColorPickerWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCToolbarsLayoutSelector As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpReleaseNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDebugTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScriptAbort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sbStop As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuCSelectionCrop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCSelectionMoveOriginCanvas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveOriginLayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSelectionMoveOriginViewport As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefine As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillWidth As ToolStripMenuItem
    Friend WithEvents mnuCSelectionRefineFillHeight As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents mnuCSelectionRefineExpand As ToolStripMenuItem
End Class
