Partial Class frmColor
    Inherits System.Windows.Forms.Form

    Friend WithEvents sb As StatusStrip
    Friend WithEvents sbStatus As ToolStripStatusLabel
    Friend WithEvents mnuMode As ToolStripMenuItem
    Friend WithEvents mnuModeWheel As ToolStripMenuItem
    Friend WithEvents mnuModePlane As ToolStripMenuItem
    Friend WithEvents mnuModeBasic As ToolStripMenuItem
    Friend WithEvents mnuModeRGBMixer As ToolStripMenuItem
    Friend WithEvents mnuModeAlpha As ToolStripMenuItem
    Friend WithEvents mnuModeCMYK As ToolStripMenuItem
    Friend WithEvents mnuModeHSVMixer As ToolStripMenuItem
    Friend WithEvents mnuModeGHSV As ToolStripMenuItem
    Friend WithEvents mnuModeGray As ToolStripMenuItem
    Friend WithEvents mnuModeWater As ToolStripMenuItem
    Friend WithEvents mnuModeCustom As ToolStripMenuItem
    Friend WithEvents mnuModeTones As ToolStripMenuItem
    Friend WithEvents mnuModeScreen As ToolStripMenuItem
    Friend WithEvents mnuSettings As ToolStripMenuItem
    Friend WithEvents mnuSettingsUseNPSColorPicker As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuSettingsManageColorSelectors As ToolStripMenuItem
    Friend WithEvents mnuSettingsOptions As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents mnuViewRefresh As ToolStripMenuItem
    Friend WithEvents mnuSettingsSaveSettingsOnExit As ToolStripMenuItem
    Friend WithEvents mnuColorWebSafe As ToolStripMenuItem
    Friend WithEvents pnlLoading As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Label1 As Label
    Friend WithEvents tmrLoad As Timer
    Friend WithEvents mnuViewToolbarsMenuBar As ToolStripMenuItem
    Friend WithEvents mnuCToolbars As ContextMenuStrip
    Friend WithEvents mnuCToolbarsDialogViews As ToolStripMenuItem
    Friend WithEvents pnlColorSelectors As Panel
    Friend WithEvents mnuModeWeb As ToolStripMenuItem
    Friend WithEvents mnuModeVariations As ToolStripMenuItem
    Friend WithEvents mnuModeSystem As ToolStripMenuItem
    Friend WithEvents mnuCToolbarsMenuBar As ToolStripMenuItem
    Friend WithEvents mnuViewDialog As ToolStripMenuItem
    Friend WithEvents mnuViewDialogSimple As ToolStripMenuItem
    Friend WithEvents mnuViewDialogAdvanced As ToolStripMenuItem
End Class
