Partial Class frmColor
    Inherits Form

    Public WithEvents pnlSafe As Panel
    Public WithEvents _Label19_1 As Label
    Public WithEvents lblSafe2 As Label
    Public WithEvents lblSafe1 As Label
    Friend WithEvents cmdOSDialog As Button
    Friend WithEvents colSafeBlack As Label
    Friend WithEvents colSafeDarkMagenta As Label
    Friend WithEvents colSafeMagenta As Label
    Friend WithEvents colSafeDarkBlue As Label
    Friend WithEvents colSafeBlue As Label
    Friend WithEvents colSafeDarkCyan As Label
    Friend WithEvents colSafeCyan As Label
    Friend WithEvents colSafeDarkGreen As Label
    Friend WithEvents colSafeGreen As Label
    Friend WithEvents colSafeDarkYellow As Label
    Friend WithEvents colSafeYellow As Label
    Friend WithEvents colSafeDarkRed As Label
    Friend WithEvents colSafeRed As Label
    Friend WithEvents colSafeLightGray As Label
    Friend WithEvents colSafeGray As Label
    Friend WithEvents colSafeWhite As Label
    Friend WithEvents dlgColor As ColorDialog
    Friend WithEvents ToolStripContainer As ToolStripContainer
    Friend WithEvents MainMenu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents lblColorSelectorName As Label
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuHelpContents As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuHelpAbout As ToolStripMenuItem
    Friend WithEvents mnuFileSelect As ToolStripMenuItem
    Friend WithEvents mnuFileCancel As ToolStripMenuItem
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuViewToolbars As ToolStripMenuItem
    Friend WithEvents mnuViewToolbarsDialogViews As ToolStripMenuItem
    Friend WithEvents mnuViewStatusBar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuColor As ToolStripMenuItem
    Friend WithEvents mnuColorFull As ToolStripMenuItem
    Friend WithEvents mnuColorGrayscale As ToolStripMenuItem
    Friend WithEvents mnuColorIndexed256 As ToolStripMenuItem
    Friend WithEvents mnuColorMonochrome As ToolStripMenuItem
    Friend WithEvents mnuViewShowSolid As ToolStripMenuItem
End Class
