Partial Class frmColor
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuEditQuickCopy As ToolStripMenuItem
    Friend WithEvents mnuEditQuickPaste As ToolStripMenuItem
    Friend WithEvents mnuEditQuickEvaluator As ToolStripMenuItem
    Friend WithEvents mnuEditSystemDialog As ToolStripMenuItem
    Friend WithEvents mnuFavorites As ToolStripMenuItem
    Friend WithEvents RecentColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents mnuFavoritesAdd As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripSeparator
    Friend WithEvents picColor As PictureBox
    Public WithEvents pnlLoadError As Panel
    Friend WithEvents picIcon As PictureBox
    Public WithEvents lblLoadError As Label
    Friend WithEvents tsSMain As ToolStrip
    Friend WithEvents tbOK As ToolStripButton
    Friend WithEvents tbCancel As ToolStripButton
    Friend WithEvents tbAddToFavorites As ToolStripButton
    Friend WithEvents tbChannelDisplay As ToolStripDropDownButton
    Friend WithEvents tbChannelDisplayRGB As ToolStripMenuItem
    Friend WithEvents tbCopy As ToolStripButton
    Friend WithEvents tbPaste As ToolStripButton
    Friend WithEvents mnuPRFeedback As ToolStripMenuItem
    Friend WithEvents mnuUpdate As ToolStripMenuItem
    Friend WithEvents mnuUpdateSettings As ToolStripMenuItem
    Friend WithEvents mnuHelpCheckUpdates As ToolStripMenuItem
    Friend WithEvents mnuHelpUpdateSettings As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents bwUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents tsMain As ToolStrip
    Friend WithEvents cmdCancel As ToolStripButton
    Friend WithEvents cmdOK As ToolStripButton
    Friend WithEvents pnlSidebar As Panel
    Friend WithEvents SidebarHorizontalBorder As PictureBox
    Friend WithEvents lblCopyColor As Label
    Friend WithEvents tbColorMode As ToolStripDropDownButton
    Friend WithEvents EmptyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents picError As PictureBox
    Friend WithEvents mnuColorNamedColors As ToolStripMenuItem
    Friend WithEvents mnuColorHigh As ToolStripMenuItem
    Friend WithEvents mnuDebug As ToolStripMenuItem
    Friend WithEvents mnuDebugColorSweep As ToolStripMenuItem
    Friend WithEvents mnuDebugColorSweepR As ToolStripMenuItem
    Friend WithEvents mnuDebugColorSweepG As ToolStripMenuItem
End Class
