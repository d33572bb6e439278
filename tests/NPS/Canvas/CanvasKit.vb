Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Zentavia.NPS

Namespace CanvasTests
''' <summary>A canvas with a new document, and the mouse on its paint area, as the main window has them.</summary>
Friend Module CanvasKit

    Private SettingsDir As String

    ''' <summary>NPS's settings and undo files in a folder of their own (other tests point them elsewhere).</summary>
    Private Sub UseOwnSettings()
        If SettingsDir Is Nothing Then SettingsDir = IO.Path.Combine(IO.Path.GetTempPath(), "nps-canvas-" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(SettingsDir & "Temp")
        IO.File.WriteAllLines(SettingsDir & "paths.ini", {"[Paths]", "INIFile=" & SettingsDir & "nps.ini", "Temp=" & SettingsDir & "Temp" & IO.Path.DirectorySeparatorChar})
        If Not IO.File.Exists(SettingsDir & "nps.ini") Then IO.File.WriteAllText(SettingsDir & "nps.ini", "")
        mdlSettings.NPSSettingsPaths = New INIFile(SettingsDir & "paths.ini", True)
        mdlSettings.NPSSettings.LoadConfigurationFiles()
    End Sub

    Function NewCanvas(Width As Integer, Height As Integer, Optional BackColor As String = "white") As NPSCanvas
        UseOwnSettings()
        Dim c As New NPSCanvas()
        c.UndoManager = New NPSUndoManager2("test" & Guid.NewGuid().ToString("N"))
        c.NewDocument(New DocumentTemplate("test", New Size(Width, Height), BackColor))
        c.SmoothDrawing = False
        c.PaintHatchStyle = CType(-1, Drawing2D.HatchStyle)
        c.SetPaintColor(Color.Black)
        c.SetPaintColor(Color.Red, True)
        c.LineWidth = 1
        Return c
    End Function

    Sub UseTool(c As NPSCanvas, Tool As NPSDrawingTool, Optional ToolObject As DrawingTool = Nothing)
        c.CurrentTool = Tool
        c.DrawingTool = ToolObject
    End Sub

    ''' <summary>Raises the paint area's mouse event (Down, Move, Up) at a document pixel (zoom 1).</summary>
    Sub Mouse(c As NPSCanvas, Kind As String, X As Integer, Y As Integer, Optional Button As MouseButtons = MouseButtons.Left)
        Dim pic = CType(GetType(NPSCanvas).GetProperty("picPaintArea", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), Control)
        Dim m = GetType(Control).GetMethod("OnMouse" & Kind, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing)
        m.Invoke(pic, {New MouseEventArgs(Button, 1, CInt(X * c.ZoomLevel), CInt(Y * c.ZoomLevel), 0)})
    End Sub

    Sub Drag(c As NPSCanvas, X1 As Integer, Y1 As Integer, X2 As Integer, Y2 As Integer, Optional Button As MouseButtons = MouseButtons.Left)
        Mouse(c, "Down", X1, Y1, Button)
        Mouse(c, "Move", (X1 + X2) \ 2, (Y1 + Y2) \ 2, Button)
        Mouse(c, "Move", X2, Y2, Button)
        Mouse(c, "Up", X2, Y2, Button)
    End Sub

    Function Px(c As NPSCanvas, X As Integer, Y As Integer) As Integer
        Return c.ActiveLayer.ImageDataFast.GetPixel(X, Y).ToArgb()
    End Function

    Function Argb(col As Color) As Integer
        Return col.ToArgb()
    End Function

    ''' <summary>Fills a rectangle of the active layer directly (setting up an image to work on).</summary>
    Sub Paint(c As NPSCanvas, r As Rectangle, col As Color)
        Using g = Graphics.FromImage(c.ActiveLayer.ImageData)
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            Using b As New SolidBrush(col)
                g.FillRectangle(b, r)
            End Using
        End Using
    End Sub

End Module
End Namespace
