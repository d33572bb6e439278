Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows.Forms
Imports Zentavia.NPS

Namespace ExtensionsTests

''' <summary>
''' NPS started as a user starts it (mdlStartup.SecondMain) with an image open and the output's
''' Extensions folder, for the tests of plug-ins, internal filters and scripts.
''' </summary>
Friend Class RunningNPS
    Implements IDisposable

    ''' <summary>
    ''' paths.ini is written into the folder of the assembly that holds frmPaint, and Dispose
    ''' deletes it from there.
    ''' </summary>
    Friend ReadOnly BinDir As String = Path.GetDirectoryName(GetType(frmPaint).Assembly.Location)
    ''' <summary>
    ''' A unique temp folder serves as both the App and the Bin path.
    ''' </summary>
    Friend ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), "nps-ext-" & Guid.NewGuid().ToString("N"))
    Friend ReadOnly Form As frmPaint
    Private ReadOnly tmr As New Timer With {.Interval = 50}

    Friend Sub New(Optional ExtensionsDir As String = Nothing, Optional Width As Integer = 8, Optional Height As Integer = 6)
        Directory.CreateDirectory(Path.Combine(DataDir, "Temp"))
        ' Empty files carrying the program's file names are created in that folder. Only their
        ' presence is supplied.
        File.WriteAllText(Path.Combine(DataDir, "ZentaviaNPS.dll"), "")
        File.WriteAllText(Path.Combine(DataDir, "NPSConfig.exe"), "")
        If ExtensionsDir Is Nothing Then ExtensionsDir = Path.Combine(OutDir, "Extensions")
        ' paths.ini sets App, Bin and Temp to DataDir, and Extensions to the given folder. The
        ' output's Extensions folder is used when none is given.
        File.WriteAllText(Path.Combine(BinDir, "paths.ini"), "[Paths]" & vbCrLf & "App=" & DataDir & vbCrLf & "Bin=" & DataDir & vbCrLf &
                          "Extensions=" & ExtensionsDir & vbCrLf & "Temp=" & Path.Combine(DataDir, "Temp") & vbCrLf)
        Dim image As String = Path.Combine(DataDir, "start.png")
        Using bm As New Drawing.Bitmap(Width, Height)
            For y = 0 To Height - 1
                For x = 0 To Width - 1
                    ' Each pixel is (40x mod 256, 30y mod 256, 128). For example, (3, 2) is (120,
                    ' 60, 128), and x = 7 gives 280 mod 256 = 24.
                    bm.SetPixel(x, y, Drawing.Color.FromArgb(255, 40 * x Mod 256, 30 * y Mod 256, 128))
                Next
            Next
            bm.Save(image, Drawing.Imaging.ImageFormat.Png)
        End Using
        ' The startup arguments are reset and the extension list is emptied, so no state from an
        ' earlier instance carries over into this start.
        mdlStartup.StartupArgs = New mdlStartup.NPSStartupArgs
        NPSExtensions.Clear()
        ' The timer accepts the EULA the first time it is visible, then stops.
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     If TypeOf f Is frmEULA AndAlso f.Visible Then
                                         tmr.Stop()
                                         Dim e = CType(f, frmEULA)
                                         e.chkAccept.Checked = True
                                         e.cmdContinue.PerformClick()
                                         Return
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        ' The image path is the only argument, so NPS starts with that image open.
        mdlStartup.SecondMain(New ReadOnlyCollection(Of String)({image}))
        Form = mdlStartup.NPSInstances(0)
        ' Messages are pumped for up to 20 seconds until a document is open. If that time runs
        ' out, the constructor still returns, and the tests' assertions on the canvas fail.
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Form.Canvas.IsDocumentOpen OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Friend Shared ReadOnly Property OutDir As String
        Get
            ' The out folder is three levels above the test binaries' base directory.
            Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out"))
        End Get
    End Property

    Friend Function Pixel(x As Integer, y As Integer) As Drawing.Color
        Return Form.Canvas.ActiveLayer.ImageData.GetPixel(x, y)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
        ' ToArray loops over a copy, so the loop is unaffected if closing a window changes
        ' NPSInstances.
        For Each frm In mdlStartup.NPSInstances.ToArray()
            frm.Canvas.IsImageModified = False
            frm.Close()
        Next
        mdlStartup.NPSInstances.Clear()
        mdlStartup.StartupArgs = New mdlStartup.NPSStartupArgs
        File.Delete(Path.Combine(BinDir, "paths.ini"))
        ' A failure to delete the temp folder is ignored.
        Try
            Directory.Delete(DataDir, True)
        Catch
        End Try
    End Sub
End Class
End Namespace
