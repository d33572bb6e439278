Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Zentavia.NPS

Namespace ShellTests
''' <summary>
''' The tests send mouse events straight to frmSnip's protected handlers, so no real desktop capture
''' or pointer is needed.
''' </summary>
Public Class SnipTests
    ''' <summary>Quick snip: the rectangle dragged over the captured desktop becomes the new image; a tiny drag takes nothing.</summary>
    <Fact>
    Public Sub SnipCropsTheDraggedRectangle()
        ' A white 100x80 source has a red 30x30 square at (20,10).
        Dim src As New Bitmap(100, 80)
        Using g = Graphics.FromImage(src)
            g.Clear(Color.White)
            g.FillRectangle(Brushes.Red, 20, 10, 30, 30)
        End Using
        Using f As New frmSnip With {.SourceImage = src, .SourceBounds = New Rectangle(0, 0, 100, 80), .ShowInTaskbar = False}
            f.Show()
            ' The protected Control mouse handlers are invoked by reflection with left-button
            ' events, standing in for a drag.
            Dim Mouse = Sub(Name As String, X As Integer, Y As Integer)
                            GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
                        End Sub
            ' A 3x2 drag is too small, so no image is taken.
            Mouse("OnMouseDown", 20, 10)
            Mouse("OnMouseMove", 23, 12)
            Mouse("OnMouseUp", 23, 12)
            Assert.Null(f.ClippedImage)
            ' The 30x30 result shows that the drag still runs from the first press at (20,10):
            ' 50-20 is 30 wide and 40-10 is 30 high.
            Mouse("OnMouseMove", 50, 40)
            Mouse("OnMouseUp", 50, 40)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(New Size(30, 30), f.ClippedImage.Size)
            ' Both corners are red, so the crop matches the red square exactly.
            Assert.Equal(Color.Red.ToArgb(), f.ClippedImage.GetPixel(0, 0).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), f.ClippedImage.GetPixel(29, 29).ToArgb())
        End Using
    End Sub

    ''' <summary>A straight horizontal drag selects no rows, so the snip is cancelled instead of failing.</summary>
    <Fact>
    Public Sub SnipOfNoHeightCancels()
        Using f As New frmSnip With {.SourceImage = New Bitmap(100, 80), .SourceBounds = New Rectangle(0, 0, 100, 80), .ShowInTaskbar = False}
            f.Show()
            Dim Mouse = Sub(Name As String, X As Integer, Y As Integer)
                            GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
                        End Sub
            ' This drag stays on y=10, which gives 0 rows; the form cancels and leaves
            ' ClippedImage as Nothing.
            Mouse("OnMouseDown", 20, 10)
            Mouse("OnMouseMove", 50, 10)
            Mouse("OnMouseUp", 50, 10)
            Assert.Equal(DialogResult.Cancel, f.DialogResult)
            Assert.Null(f.ClippedImage)
        End Using
    End Sub
End Class
End Namespace
