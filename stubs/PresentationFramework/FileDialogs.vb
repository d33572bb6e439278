' Stand-in for WPF's PresentationFramework file dialogs (Microsoft.Win32.OpenFileDialog and
' SaveFileDialog), which Mono lacks. Only the members NPS.exe calls (frmPaint.ScriptRunnerAndLoad.vb, frmPaint.ValidationAndDebug.vb);
' they show the Windows Forms dialogs and return a nullable Boolean as WPF does.
Namespace Microsoft.Win32
    Public MustInherit Class FileDialog
        Public Property FileName As String = ""
        ''' <summary>
        ''' Filter is not checked when set, unlike in WPF, whose setter throws ArgumentException on
        ''' a malformed filter; here the Windows Forms dialog throws only once ShowDialog passes it
        ''' on.
        ''' </summary>
        Public Property Filter As String = ""
        Public Property Title As String = ""
        Public Property InitialDirectory As String = ""
        Public Property CheckFileExists As Boolean = True

        Protected MustOverride Function CreateDialog() As System.Windows.Forms.FileDialog

        Public Function ShowDialog() As Boolean?
            Using dlg As System.Windows.Forms.FileDialog = CreateDialog()
                dlg.FileName = FileName
                dlg.Filter = Filter
                dlg.Title = Title
                dlg.InitialDirectory = InitialDirectory
                dlg.CheckFileExists = CheckFileExists
                If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    FileName = dlg.FileName
                    Return True
                End If
                Return False
            End Using
        End Function
    End Class

    Public NotInheritable Class OpenFileDialog
        Inherits FileDialog
        Protected Overrides Function CreateDialog() As System.Windows.Forms.FileDialog
            Return New System.Windows.Forms.OpenFileDialog
        End Function
    End Class

    Public NotInheritable Class SaveFileDialog
        Inherits FileDialog
        Public Property OverwritePrompt As Boolean = True
        Public Sub New()
            CheckFileExists = False
        End Sub
        Protected Overrides Function CreateDialog() As System.Windows.Forms.FileDialog
            Return New System.Windows.Forms.SaveFileDialog With {.OverwritePrompt = OverwritePrompt}
        End Function
    End Class
End Namespace
