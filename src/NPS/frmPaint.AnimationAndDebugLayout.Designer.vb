Partial Class frmPaint
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsAnimationNextFrame As ToolStripButton
    Friend WithEvents tsAnimationPlay As ToolStripButton
    Friend WithEvents tsAnimationPause As ToolStripButton
    Friend WithEvents tsAnimationRepeat As ToolStripButton
    Friend WithEvents ToolStripSeparator27 As ToolStripSeparator
    Friend WithEvents ScrollToToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GetCurrentScrollPositionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GetScaleFactorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PaletteGeneratorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As ToolStripSeparator
    Friend WithEvents ShowSelectionMaskToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TestFileFormatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents WelcomeTooltip As ToolTip
    Friend WithEvents tmrPostLoad As Timer
    Friend WithEvents tmrStatusTime As Timer
    Friend WithEvents dlgPrint As PrintDialog
    Private WithEvents pnlScrollHandler As Panel
    Friend WithEvents mnuFilterToolList As ContextMenuStrip
    Friend WithEvents BlackAndWhiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BlurToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HighlightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DarkenToolStripMenuItem As ToolStripMenuItem
    Private WithEvents tsFullscreen As ToolStrip
    Private WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Private WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Private WithEvents tmrAutosave As Timer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmPaint))
        tsAnimationNextFrame.ImageTransparentColor = Color.Magenta
        tsAnimationNextFrame.Name = "tsAnimationNextFrame"
        tsAnimationNextFrame.Size = New Size(23, 22)
        tsAnimationNextFrame.Text = "Next Frame"
        tsAnimationNextFrame.ToolTipText = "Next Frame (Ctrl+PgUp)"
        tsAnimationPlay.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationPlay.Image = CType(resources.GetObject("tsAnimationPlay.Image"), Image)
        tsAnimationPlay.ImageTransparentColor = Color.Magenta
        tsAnimationPlay.Name = "tsAnimationPlay"
        tsAnimationPlay.Size = New Size(23, 22)
        tsAnimationPlay.Text = "Play"
        tsAnimationPlay.ToolTipText = "Play (Ctrl+Space)"
        tsAnimationPause.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationPause.Image = CType(resources.GetObject("tsAnimationPause.Image"), Image)
        tsAnimationPause.ImageTransparentColor = Color.Magenta
        tsAnimationPause.Name = "tsAnimationPause"
        tsAnimationPause.Size = New Size(23, 22)
        tsAnimationPause.Text = "Pause"
        tsAnimationPause.ToolTipText = "Pause (Ctrl+Space)"
        tsAnimationRepeat.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsAnimationRepeat.Image = CType(resources.GetObject("tsAnimationRepeat.Image"), Image)
        tsAnimationRepeat.ImageTransparentColor = Color.Magenta
        tsAnimationRepeat.Name = "tsAnimationRepeat"
        tsAnimationRepeat.Size = New Size(23, 22)
        tsAnimationRepeat.Text = "Repeat"
        ToolStripSeparator27.Name = "ToolStripSeparator27"
        ToolStripSeparator27.Size = New Size(6, 6)
        ScrollToToolStripMenuItem.Name = "ScrollToToolStripMenuItem"
        ScrollToToolStripMenuItem.Size = New Size(32, 19)
        GetCurrentScrollPositionToolStripMenuItem.Name = "GetCurrentScrollPositionToolStripMenuItem"
        GetCurrentScrollPositionToolStripMenuItem.Size = New Size(32, 19)
        GetScaleFactorToolStripMenuItem.Name = "GetScaleFactorToolStripMenuItem"
        GetScaleFactorToolStripMenuItem.Size = New Size(32, 19)
        PaletteGeneratorToolStripMenuItem.Name = "PaletteGeneratorToolStripMenuItem"
        PaletteGeneratorToolStripMenuItem.Size = New Size(32, 19)
        ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        ToolStripMenuItem18.Size = New Size(6, 6)
        ShowSelectionMaskToolStripMenuItem.Name = "ShowSelectionMaskToolStripMenuItem"
        ShowSelectionMaskToolStripMenuItem.Size = New Size(32, 19)
        TestFileFormatToolStripMenuItem.Name = "TestFileFormatToolStripMenuItem"
        TestFileFormatToolStripMenuItem.Size = New Size(459, 22)
        TestFileFormatToolStripMenuItem.Text = "Test file format"
        NotifyIcon1.Text = "NotifyIcon1"
        NotifyIcon1.Visible = True
        WelcomeTooltip.IsBalloon = True
        tmrPostLoad.Interval = 1
        tmrStatusTime.Enabled = True
        tmrStatusTime.Interval = 1000
        dlgPrint.UseEXDialog = True


        pnlScrollHandler.BackColor = Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        pnlScrollHandler.Location = New Point(-30, 0)
        pnlScrollHandler.Name = "pnlScrollHandler"
        pnlScrollHandler.Size = New Size(24, 24)
        pnlScrollHandler.TabIndex = 2
        mnuFilterToolList.Items.AddRange(New ToolStripItem() {BlackAndWhiteToolStripMenuItem, BlurToolStripMenuItem, HighlightToolStripMenuItem, DarkenToolStripMenuItem})
        mnuFilterToolList.Name = "mnuFilterToolList"
        mnuFilterToolList.Size = New Size(160, 92)
        BlackAndWhiteToolStripMenuItem.Name = "BlackAndWhiteToolStripMenuItem"
        BlackAndWhiteToolStripMenuItem.Size = New Size(159, 22)
        BlackAndWhiteToolStripMenuItem.Text = "Black and White"
        BlurToolStripMenuItem.Name = "BlurToolStripMenuItem"
        BlurToolStripMenuItem.Size = New Size(159, 22)
        BlurToolStripMenuItem.Text = "Blur"
        HighlightToolStripMenuItem.Name = "HighlightToolStripMenuItem"
        HighlightToolStripMenuItem.Size = New Size(159, 22)
        HighlightToolStripMenuItem.Text = "Highlight"
        DarkenToolStripMenuItem.Name = "DarkenToolStripMenuItem"
        DarkenToolStripMenuItem.Size = New Size(159, 22)
        DarkenToolStripMenuItem.Text = "Darken"
        tsFullscreen.Dock = DockStyle.None
        tsFullscreen.Items.AddRange(New ToolStripItem() {ToolStripDropDownButton1})
        tsFullscreen.Location = New Point(512, 64)
        tsFullscreen.Name = "tsFullscreen"
        tsFullscreen.Size = New Size(85, 25)
        tsFullscreen.TabIndex = 5
        tsFullscreen.Visible = False


        ToolStripDropDownButton1.DisplayStyle = ToolStripItemDisplayStyle.Text
        ToolStripDropDownButton1.DropDownItems.AddRange(New ToolStripItem() {ExitToolStripMenuItem})
        ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), Image)
        ToolStripDropDownButton1.ImageTransparentColor = Color.Magenta
        ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        ToolStripDropDownButton1.Size = New Size(73, 22)
        ToolStripDropDownButton1.Text = "Fullscreen"
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.Size = New Size(92, 22)
        ExitToolStripMenuItem.Text = "Exit"
        tmrAutosave.Enabled = True
        tmrAutosave.Interval = 5000


        AllowDrop = True
        AutoScaleDimensions = New SizeF(96.0!, 96.0!)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(828, 684)
        Controls.Add(tsFullscreen)
        Controls.Add(pnlScrollHandler)
        Controls.Add(ToolstripContainer)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        KeyPreview = True
        MainMenuStrip = tsMainMenu
        MinimumSize = New Size(600, 450)
        Name = "frmPaint"
        StartPosition = FormStartPosition.Manual
        Text = "NPS"
        ToolstripContainer.BottomToolStripPanel.ResumeLayout(False)
        ToolstripContainer.BottomToolStripPanel.PerformLayout()
        ToolstripContainer.ContentPanel.ResumeLayout(False)
        ToolstripContainer.TopToolStripPanel.ResumeLayout(False)
        ToolstripContainer.TopToolStripPanel.PerformLayout()
        ToolstripContainer.ResumeLayout(False)
        ToolstripContainer.PerformLayout()
        StatusBar.ResumeLayout(False)
        StatusBar.PerformLayout()
        BottomPanel.ResumeLayout(False)
        CType(BottomPanelTopLine, ComponentModel.ISupportInitialize).EndInit()
        CType(PaintFormTopLine, ComponentModel.ISupportInitialize).EndInit()
        PaintAreaPanel.ResumeLayout(False)
        pnlDragon.ResumeLayout(False)
        mnuCSelection.ResumeLayout(False)
        RightPanel.ResumeLayout(False)
        CType(RightPanelLeftLine, ComponentModel.ISupportInitialize).EndInit()
        pnlSwatchEditor.ResumeLayout(False)
        pnlPaletteControls.ResumeLayout(False)
        tsSPalette.ResumeLayout(False)
        tsSPalette.PerformLayout()
        picTBack.ResumeLayout(False)
        CType(picForeColor, ComponentModel.ISupportInitialize).EndInit()
        mnuCColorPicker.ResumeLayout(False)
        CType(picFillColor, ComponentModel.ISupportInitialize).EndInit()
        CType(ShiftColors, ComponentModel.ISupportInitialize).EndInit()
        CType(RestoreColors, ComponentModel.ISupportInitialize).EndInit()
        tsSSidebar.ResumeLayout(False)
        tsSSidebar.PerformLayout()
        CType(picPGradient, ComponentModel.ISupportInitialize).EndInit()
        CType(RightPanelTopLine, ComponentModel.ISupportInitialize).EndInit()
        tsSPaletteHdr.ResumeLayout(False)
        tsSPaletteHdr.PerformLayout()
        LeftPanel.ResumeLayout(False)
        CType(LeftPanelRightLine, ComponentModel.ISupportInitialize).EndInit()
        CType(LeftPanelTopLine, ComponentModel.ISupportInitialize).EndInit()
        ToolboxPanel.ResumeLayout(False)
        ToolboxPanel.PerformLayout()
        tsToolbox.ResumeLayout(False)
        tsToolbox.PerformLayout()
        mnuCToolbars.ResumeLayout(False)
        tsMainMenu.ResumeLayout(False)
        tsMainMenu.PerformLayout()
        tsStandard.ResumeLayout(False)
        tsStandard.PerformLayout()
        tsLayoutSelector.ResumeLayout(False)
        tsLayoutSelector.PerformLayout()
        tsDialog.ResumeLayout(False)
        tsDialog.PerformLayout()
        tsMessage.ResumeLayout(False)
        tsMessage.PerformLayout()
        tsZoom.ResumeLayout(False)
        tsZoom.PerformLayout()
        tsAnimation.ResumeLayout(False)
        tsAnimation.PerformLayout()
        mnuFilterToolList.ResumeLayout(False)
        tsFullscreen.ResumeLayout(False)
        tsFullscreen.PerformLayout()
        ResumeLayout(False)
        PerformLayout()

    End Sub

End Class
