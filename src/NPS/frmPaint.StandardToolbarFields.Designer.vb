Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuHelpSendFeedback As ToolStripMenuItem
    Friend WithEvents mnuHelpUpdateNPS As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents NotImplementedToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents tsStandardNew As ToolStripButton
    Friend WithEvents tsStandardOpen As ToolStripButton
    Friend WithEvents tsStandardSave As ToolStripButton
    Friend WithEvents tsStandardPrint As ToolStripButton
    Friend WithEvents toolStripSeparator As ToolStripSeparator
    Friend WithEvents tsStandardCut As ToolStripButton
    Friend WithEvents tsStandardCopy As ToolStripButton
    Friend WithEvents tsStandardPaste As ToolStripButton
    Friend WithEvents toolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tsStandardHelp As ToolStripButton
    Friend WithEvents mnuZoomIn As ToolStripMenuItem
    Friend WithEvents mnuZoomOut As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents mnuZoomReset As ToolStripMenuItem
    Friend WithEvents mnuDebug As ToolStripMenuItem
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents sbProgress As ToolStripProgressBar
    Friend WithEvents sbStatus As ToolStripStatusLabel
    Friend WithEvents sbCursorPosition As ToolStripStatusLabel
    Friend WithEvents sbObjectSize As ToolStripStatusLabel
    Friend WithEvents sbColor As ToolStripStatusLabel
    Friend WithEvents sbZoom As ToolStripDropDownButton
    Friend WithEvents sbTime As ToolStripStatusLabel
    Friend WithEvents mnuColorForeground As ToolStripMenuItem
    Friend WithEvents mnuColorBackground As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents mnuColorColorMode As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents mnuColorsInvert As ToolStripMenuItem
    Friend WithEvents tsToolbox As ToolStrip
    Friend WithEvents tbRectangularSelect As ToolStripButton
    Friend WithEvents tbFreeformSelect As ToolStripButton
    Friend WithEvents tbHand As ToolStripButton
    Friend WithEvents tbZoom As ToolStripButton
    Friend WithEvents tbEyedropper As ToolStripButton
    Friend WithEvents tbFill As ToolStripButton
End Class
