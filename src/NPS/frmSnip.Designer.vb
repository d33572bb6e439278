<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSnip
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        mnuContext = New ContextMenuStrip(components)
        ClipThisScreenToolStripMenuItem = New ToolStripMenuItem()
        ToolStripMenuItem1 = New ToolStripSeparator()
        ExitToolStripMenuItem = New ToolStripMenuItem()
        tmrFocus = New Timer(components)
        mnuContext.SuspendLayout()
        SuspendLayout()
        ' 
        ' mnuContext
        ' 
        mnuContext.Items.AddRange(New ToolStripItem() {ClipThisScreenToolStripMenuItem, ToolStripMenuItem1, ExitToolStripMenuItem})
        mnuContext.Name = "mnuContext"
        mnuContext.Size = New Size(159, 54)
        ' 
        ' ClipThisScreenToolStripMenuItem
        ' 
        ClipThisScreenToolStripMenuItem.Name = "ClipThisScreenToolStripMenuItem"
        ClipThisScreenToolStripMenuItem.Size = New Size(158, 22)
        ClipThisScreenToolStripMenuItem.Text = "Clip This Screen"
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New Size(155, 6)
        ' 
        ' ExitToolStripMenuItem
        ' 
        ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        ExitToolStripMenuItem.ShortcutKeyDisplayString = "Esc"
        ExitToolStripMenuItem.Size = New Size(158, 22)
        ExitToolStripMenuItem.Text = "Exit"
        ' 
        ' tmrFocus
        ' 
        tmrFocus.Enabled = True
        tmrFocus.Interval = 500
        ' 
        ' frmSnip
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(800, 450)
        ContextMenuStrip = mnuContext
        Cursor = Cursors.Cross
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.None
        Name = "frmSnip"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Text = "NPS Quick Snip"
        mnuContext.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents mnuContext As ContextMenuStrip
    Friend WithEvents ClipThisScreenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tmrFocus As Timer
End Class
