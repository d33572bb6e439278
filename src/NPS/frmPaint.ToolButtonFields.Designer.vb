Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbPencil As ToolStripButton
    Friend WithEvents tbEraser As ToolStripButton
    Friend WithEvents tbAirbrush As ToolStripButton
    Friend WithEvents tbFilterTool As ToolStripButton
    Friend WithEvents tbLine As ToolStripButton
    Friend WithEvents tbWarp As ToolStripButton
    Friend WithEvents tbBasicRectangle As ToolStripButton
    Friend WithEvents tbRoundedRectangle As ToolStripButton
    Friend WithEvents tbEllipse As ToolStripButton
    Friend WithEvents tbPolygon As ToolStripButton
    Friend WithEvents tbText As ToolStripButton
    Friend WithEvents tbBezier As ToolStripButton
    Friend WithEvents tbBrush As ToolStripButton
    Friend WithEvents tbCustomBrush As ToolStripButton
    Friend WithEvents mnuEditMarkClean As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents mnuViewToolbarsMenuBar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents mnuCToolbars As ContextMenuStrip
    Friend WithEvents mnuCToolbarsMenuBar As ToolStripMenuItem
    Friend WithEvents mnuCToolbarsStandard As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents mnuCToolbarsCustomize As ToolStripMenuItem
    Friend WithEvents mnuViewToolbarsCustomize As ToolStripMenuItem
    Friend WithEvents mnuFileCloseAll As ToolStripMenuItem
    Friend WithEvents mnuWindow As ToolStripMenuItem
    Friend WithEvents tsStandardNewInstance As ToolStripButton
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents mnuWindowSeparator As ToolStripSeparator
    Friend WithEvents mnuWindowRestoreAll As ToolStripMenuItem
    Friend WithEvents mnuWindowCloseAll As ToolStripMenuItem
    Friend WithEvents mnuXFilterGallery As ToolStripMenuItem
    Friend WithEvents mnuXFilterSepTop As ToolStripSeparator
    Friend WithEvents PaintFormTopLine As PictureBox
    Friend WithEvents mnuViewZoomCustom As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator

End Class
