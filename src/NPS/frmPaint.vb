' Declares the main painting form's controls and shared state: menu items, toolbar buttons,
' dialogs, a layer list, a panel and a background worker, each held in a Friend WithEvents field,
' plus public fields for window, instance and document state. WithEvents lets this class attach
' event handlers to a control through Handles clauses rather than AddHandler calls. The class is
' Partial and carries the DesignerGenerated attribute, so the Windows Forms designer treats these
' control fields as its own. The form derives from Form and implements ISkinnable and
' IWarningDisplay, so it can be passed wherever either interface is expected.
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Visual Basic keeps Handles-clause handlers attached when a new object is assigned to a
    ''' WithEvents field like this one: it detaches each handler from the old object and attaches it
    ''' to the new one. Replacing a control at run time therefore keeps its handlers, and setting
    ''' the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents mnuEditSelectAll As ToolStripMenuItem
    Friend WithEvents mnuEditPlaceObject As ToolStripMenuItem
    Friend WithEvents mnuEditDeselect As ToolStripMenuItem
    Friend WithEvents tsStandardDelete As ToolStripButton
    Friend WithEvents tsStandardUndo As ToolStripButton
    Friend WithEvents tsStandardRedo As ToolStripButton
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    ''' <summary>
    ''' A PageSetupDialog edits the PageSettings, PrinterSettings or Document assigned to it, and
    ''' ShowDialog throws if none of these is set, so one must be assigned before the dialog is
    ''' shown.
    ''' </summary>
    Friend WithEvents dlgPageSetup As PageSetupDialog
    Friend WithEvents mnuFileAdvancedPrinting As ToolStripMenuItem
    Friend WithEvents mnuImageCanvasSize As ToolStripMenuItem
    Friend WithEvents mnuEditCopyTo As ToolStripMenuItem
    Friend WithEvents mnuEditPasteFrom As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As ToolStripSeparator
    Friend WithEvents tbClone As ToolStripButton
    Friend WithEvents tbTextureBrush As ToolStripButton
    Friend WithEvents mnuFileMRUSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator24 As ToolStripSeparator
    Friend WithEvents CustomToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents mnuImageCropToSelection As ToolStripMenuItem
    Friend WithEvents mnuImageFlipHorizontal As ToolStripMenuItem
    Friend WithEvents mnuImageFlipVertical As ToolStripMenuItem
    Friend WithEvents mnuImageRotate90 As ToolStripMenuItem
    Friend WithEvents mnuImageRotate180 As ToolStripMenuItem
    Friend WithEvents mnuImageRotate270 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As ToolStripSeparator
    Friend WithEvents mnuImageRotateCustom As ToolStripMenuItem
    Friend WithEvents mnuToolsBrushEditor As ToolStripMenuItem
    Friend WithEvents mnuToolsPaletteEditor As ToolStripMenuItem
    Friend WithEvents mnuFileBrowse As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As ToolStripSeparator
    ''' <summary>
    ''' A HelpProvider component adds help properties to other controls, and pressing F1 on a
    ''' control with a HelpString or HelpKeyword set on this provider shows that help.
    ''' </summary>
    Friend WithEvents HelpProvider As HelpProvider
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuViewZoomShowGrid As ToolStripMenuItem
    Friend WithEvents mnuDebugStop As ToolStripMenuItem
    Friend WithEvents mnuCloseNice As ToolStripMenuItem
    Friend WithEvents mnuCloseForced As ToolStripMenuItem
    Friend WithEvents mnuFileImport As ToolStripMenuItem
    Friend WithEvents mnuFileExport As ToolStripMenuItem
    Friend WithEvents mnuColorPickChannels As ToolStripMenuItem
    Friend WithEvents tsSPaletteHdr As ToolStrip
    Friend WithEvents tbPaletteLoad As ToolStripDropDownButton
    Friend WithEvents mnuSPaletteEmpty As ToolStripMenuItem
    Friend WithEvents mnuScript As ToolStripMenuItem
    Friend WithEvents mnuScriptOpen As ToolStripMenuItem
    Friend WithEvents mnuScriptManager As ToolStripMenuItem
    Friend WithEvents mnuScriptConsole As ToolStripMenuItem
    Friend WithEvents mnuScriptSepBegin As ToolStripSeparator
    Friend WithEvents mnuColorMakeOpaque As ToolStripMenuItem
    Friend WithEvents mnuFileClose As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuToolsDocumentRecovery As ToolStripMenuItem
    Friend WithEvents sbDocumentSize As ToolStripStatusLabel
    Friend WithEvents mnuCToolbarsZoom As ToolStripMenuItem
    Friend WithEvents mnuFormatColorCompositingMode As ToolStripMenuItem
    Friend WithEvents mnuFormatColorCompositingModeBlend As ToolStripMenuItem
    Friend WithEvents mnuFormatColorCompositingModeOverwrite As ToolStripMenuItem
    Friend WithEvents mnuFormat2ColorBorderFill As ToolStripMenuItem
    Friend WithEvents mnuHelpCheckUpdates As ToolStripMenuItem
    Friend WithEvents mnuHelpUpdateSettings As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents mnuColorSwapAlphaMask As ToolStripMenuItem
    Friend WithEvents tsDialog As ToolStrip
    Friend WithEvents tsDialogTitle As ToolStripLabel
    Friend WithEvents tsDialogText As ToolStripLabel
    Friend WithEvents tsDialogButton1 As ToolStripButton
    Friend WithEvents tsDialogButton2 As ToolStripButton
    Friend WithEvents tsDialogButton3 As ToolStripButton
    Friend WithEvents tsDialogClose As ToolStripButton
    ''' <summary>
    ''' BackgroundWorker runs DoWork on a thread-pool thread, so controls must not be touched there.
    ''' ProgressChanged and RunWorkerCompleted run on the thread that called RunWorkerAsync when
    ''' that thread has a synchronization context, such as the UI thread. RunWorkerAsync throws if
    ''' called while IsBusy is still true.
    ''' </summary>
    Friend WithEvents bwUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripSeparator31 As ToolStripSeparator
    Friend WithEvents mnuScriptSepEnd As ToolStripSeparator
    Friend WithEvents mnuColorCyclingGradOnce As ToolStripMenuItem
    Friend WithEvents mnuColorCyclingGradLinear As ToolStripMenuItem
    Friend WithEvents mnuColorCyclingGradWave As ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripDropDownButton like this one opens its DropDownItems list when pressed and raises
    ''' DropDownItemClicked with the item chosen. Where only one item of such a list should appear
    ''' checked, that state is kept by setting Checked on each item, because the list does not
    ''' uncheck the others by itself.
    ''' </summary>
    Friend WithEvents tbTransparencyEditingMode As ToolStripDropDownButton
    Friend WithEvents mnuEditInvertSelection As ToolStripMenuItem
    Friend WithEvents mnuColorCyclingGradVertical As ToolStripMenuItem
    Friend WithEvents tbColorCompositingMode As ToolStripDropDownButton
    Friend WithEvents tbColorCyclingMode As ToolStripDropDownButton
    Friend WithEvents NoneToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents mnuDebugStart As ToolStripMenuItem
    Friend WithEvents mnuEditUndoHistory As ToolStripMenuItem
    Friend WithEvents mnuEditUndoHistoryEmpty As ToolStripMenuItem
    Friend WithEvents mnuEditClipGallery As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem20 As ToolStripSeparator
    Friend WithEvents TestCrashDialogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHint As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHintNone As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHintGridFit As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHintAntialiased As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHintAntialiasedGridFit As ToolStripMenuItem
    Friend WithEvents mnuFormatTextHintClearType As ToolStripMenuItem
    Friend WithEvents mnuEditEditText As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem21 As ToolStripSeparator
    Friend WithEvents mnuTextAlignTop As ToolStripMenuItem
    Friend WithEvents mnuTextAlignMiddle As ToolStripMenuItem
    Friend WithEvents mnuTextAlignBottom As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem22 As ToolStripSeparator
    Friend WithEvents mnuEditRasterizeText As ToolStripMenuItem
    Friend WithEvents mnuViewTouch As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As ToolStripSeparator
    Friend WithEvents mnuZoomFit As ToolStripMenuItem
    Friend WithEvents mnuZoomFitX As ToolStripMenuItem
    Friend WithEvents mnuZoomFitY As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem26 As ToolStripSeparator
    Friend WithEvents EmptyToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents mnuViewZoomActualSize As ToolStripMenuItem
    Friend WithEvents tsLayoutSelector As ToolStrip
    Friend WithEvents mnuViewToolbarsLayoutSelector As ToolStripMenuItem
    Friend WithEvents mnuToolsViewer As ToolStripMenuItem
    Friend WithEvents PaintAreaPanel As Panel
    Friend WithEvents mnuCSelectionCompositingOverwrite As ToolStripMenuItem
    Friend WithEvents mnuCSelectionCompositingBlend As ToolStripMenuItem
    Friend WithEvents LayerList As NPSLayerList
    Friend WithEvents tbSepImageLayers As ToolStripSeparator
    Friend WithEvents mnuEditCopyMerged As ToolStripMenuItem
    Friend WithEvents mnuCSelectionCopyMerged As ToolStripMenuItem
    Friend WithEvents tbPointer As ToolStripButton
    Friend WithEvents tbMove As ToolStripButton
    Friend WithEvents tbMagicWand As ToolStripButton
    Friend WithEvents tbGradient As ToolStripButton
    Friend WithEvents mnuUpdate As ToolStripMenuItem
    Friend WithEvents lblUpdateDescription As ToolStripMenuItem
    Friend WithEvents lblUpdateVersion As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As ToolStripSeparator
    Friend WithEvents mnuUpdateDownload As ToolStripMenuItem
    Friend WithEvents mnuUpdateSkip As ToolStripMenuItem
    Friend WithEvents mnuUpdateSettings As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As ToolStripSeparator
    Friend WithEvents mnuColorEnableManagement As ToolStripMenuItem
    Friend WithEvents mnuColorOutOfGamut As ToolStripMenuItem
    Friend WithEvents mnuColorMonitorProfile As ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents UseWindowsSettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As ToolStripSeparator
    Friend WithEvents BrowseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuColorDocumentProfile As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem34 As ToolStripSeparator
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BrowseToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuImageCropToContent As ToolStripMenuItem
    Friend WithEvents mnuFileOpenURI As ToolStripMenuItem
    Friend WithEvents mnuEditSelectAllContent As ToolStripMenuItem
    Friend WithEvents cmdShowLayers As Button
    Friend WithEvents mnuImageActiveLayer As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents mnuImageAddLayer As ToolStripMenuItem
    Friend WithEvents mnuCSelectionNewLayer As ToolStripMenuItem
    Friend WithEvents mnuImageFlatten As ToolStripMenuItem
    Friend WithEvents mnuImageCropAndFit As ToolStripMenuItem
    Friend WithEvents tsTouchMenuTouchFriendly As ToolStripMenuItem
    Friend WithEvents mnuImageAnimationOperations As ToolStripMenuItem
    Friend WithEvents mnuImageAnimationOperationsSpeed As ToolStripMenuItem
    Friend WithEvents mnuImageAnimationOperationsAllFrameDelay As ToolStripMenuItem
    Friend WithEvents mnuImageAnimationOperationsAllFrameDisposal As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem24 As ToolStripSeparator
    Friend WithEvents mnuImageAnimationOperationsSpin As ToolStripMenuItem
    Friend WithEvents mnuImageAnimationOperationsFullFrames As ToolStripMenuItem
    Friend WithEvents mnuColorAverage As ToolStripMenuItem
    Friend WithEvents mnuScriptEditBeforeRunning As ToolStripMenuItem
    Friend WithEvents mnuFilterApplyToAllLayers As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperations As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsShowAll As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsHideAll As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsUnlockAll As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsMergeToAverage As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsReverseOrder As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem25 As ToolStripSeparator
    Friend WithEvents mnuImageLayerOperationsSetAllProperties As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsAlignAll As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem28 As ToolStripSeparator
    Friend WithEvents mnuImageLayerOperationsMergeVisible As ToolStripMenuItem
    Friend WithEvents mnuFileImportLayersfromFolder As ToolStripMenuItem
    Friend WithEvents mnuFileExportLayerstoFolder As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As ToolStripSeparator
    Friend WithEvents mnuImageLayerOperationsCropAllToContent As ToolStripMenuItem
    Friend WithEvents mnuImageLayerOperationsFitAllToCanvas As ToolStripMenuItem
    Friend WithEvents mnuFormatTextEffect As ToolStripMenuItem
    Friend WithEvents EmptyToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents mnuScriptEditor As ToolStripMenuItem

    'Form properties
    Public PreventClose As Boolean 'Indicates that the form should cancel the next formclose
    ''' <summary>
    ''' FormWindowState has only the values Normal, Minimized and Maximized. Normal is its zero
    ''' value, so this field reads Normal until something assigns it.
    ''' </summary>
    Public LastWindowState As FormWindowState 'Stores the last window state
    ''' <summary>
    ''' A ReadOnlyCollection wraps a list without copying it, so no entries can be added or removed
    ''' through this field, yet changes made to the wrapped list still show through. The field is
    ''' Nothing until assigned, so a reader must test for Nothing before counting or indexing it.
    ''' </summary>
    Public CommandLineArgs As ReadOnlyCollection(Of String) 'Arguments provided via command line

    'Instance handlers
    Public InstanceID As String
    ''' <summary>
    ''' Public fields start at their type defaults: InstanceID and InstanceMonitor are Nothing and
    ''' InstanceCount is 0 until some code assigns them, so no code may depend on them before that
    ''' assignment.
    ''' </summary>
    Public InstanceCount As Integer
    Public InstanceMonitor As INIFile

    'Document properties
    Public strFileName As String
    ''' <summary>
    ''' As an Integer field this starts at 0 and is public, so any code holding the form can read or
    ''' change it.
    ''' </summary>
    Public NewDocumentCount As Integer

    'Printing Settings & Page Settings

    'Keyboard shortcuts

    'Scrolling
    Private PreviousTool As NPSDrawingTool

    'Color cycling
    Private ColorCyclingMode As String

    'Update Notifier
    ''' <summary>
    ''' This field is not WithEvents, so events of the editor must be wired with AddHandler. It
    ''' stays Nothing until an editor is created.
    ''' </summary>
    Private ScriptEditor As frmScriptEditor
#Region "Fields"
#End Region

    ''' <summary>
    ''' Like any enum field, this starts at the enum value equal to zero until assigned. Unlike
    ''' ScriptEditor it is Private and not WithEvents, so only code inside frmPaint can change it.
    ''' </summary>
    Private CurrentDragDropAction As mdlPaintForm.NPSDragDropAction
#Region "LayerList UI"
#End Region
End Class
