Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuColorSwatchPalette As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewToolbarsZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetNPSDirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFormatSmoothLines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsMessage As ToolStrip
    Friend WithEvents lblMessageText As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStripButton2 As ToolStripButton
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents cmdMessageClose As ToolStripButton
    Friend WithEvents picTBack As Panel
    Friend WithEvents ToolStripMenuItem12 As ToolStripSeparator
    Friend WithEvents mnuColorCycling As ToolStripMenuItem
    Friend WithEvents mnuColorCyclingPick As ToolStripMenuItem
    Friend WithEvents mnuColorCyclingRand As ToolStripMenuItem
    Friend WithEvents mnuBorderStyleSolid As ToolStripMenuItem
    Friend WithEvents mnuBorderStyleDot As ToolStripMenuItem
    Friend WithEvents mnuBorderStyleDash As ToolStripMenuItem
    Friend WithEvents mnuBorderStyleDashDot As ToolStripMenuItem
    Friend WithEvents mnuBorderStyleDashDotDot As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As ToolStripSeparator
    Friend WithEvents mnuBorderStyleCustom As ToolStripMenuItem
    Friend WithEvents mnuColorCount As ToolStripMenuItem
    Friend WithEvents mnuFileLockSaves As ToolStripMenuItem
    Friend WithEvents mnuFormatSelectionCompositingMode As ToolStripMenuItem
    Friend WithEvents mnuFormatSelectionCompositingModeReplace As ToolStripMenuItem
    Friend WithEvents mnuFormatSelectionCompositingModeOverlay As ToolStripMenuItem
    Friend WithEvents DumpClipboardToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuColorMatrix As ToolStripMenuItem
    Friend WithEvents mnuViewFullScreen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripSeparator
    Friend WithEvents mnuImageOffset As ToolStripMenuItem
    Friend WithEvents mnuFormatFillStyleEmpty As ToolStripMenuItem
    Friend WithEvents mnuFormatTextAlignment As ToolStripMenuItem
    Friend WithEvents mnuTextAlignLeft As ToolStripMenuItem
    Friend WithEvents mnuTextAlignCenter As ToolStripMenuItem
    Friend WithEvents mnuTextAlignRight As ToolStripMenuItem
End Class
