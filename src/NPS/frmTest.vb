''' <summary>
''' Runs manual performance benchmarks from one form: configuration-file writes, once or as repeated
''' rounds, image saving in BMP, PNG and raw bitmap formats, and color-expression resolution at
''' growing nesting depths. Each button handler asks for counts through InputBoxEx and shows
''' progress or a busy marker in the title bar. It then times the shared routines with microtime and
''' restores the title from TitleText. Load and FormClosed register and release the form with the
''' hybrid instancing helpers, and the two config handlers share the times and timesR fields.
''' </summary>
Public Class frmTest
    Dim TitleText As String = "NPS Test Utility"
    Dim SuppressPromts As Boolean = False
    Private Sub frmTest_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Pairs with HybridInstancingInitializeForm in the Load handler, so the form is released
        ' from the instancing helpers whichever way it is closed.
        HybridInstancingNotifyClose(Me)
    End Sub

    ''' <summary>
    ''' Form-level fields hold the raw reply text, so the last value entered stays until the next
    ''' prompt overwrites it; an empty string means the prompt was cancelled or left blank.
    ''' </summary>
    Dim timesR As String
    Dim times As String
    Private Sub cmdTestINIWrites_Click(sender As System.Object, e As System.EventArgs) Handles cmdTestINIWrites.Click
        ' Re-prompts until the reply is empty, which cancels, or numeric; a reply such as "abc"
        ' shows the error and asks again.
        Do
            times = InputBoxEx("This test will write random settings to the NPS configuration file and time the performance." &
                vbCrLf & vbCrLf & "How many times would you like to try?", Text, 1000)
            If times <> "" And Not IsNumeric(times) Then
                MsgBox("Error: please enter a positive integer", MsgBoxStyle.Critical, Text)
            End If
        Loop Until times = "" Or IsNumeric(times)
        If times <> "" Then
            Text = TitleText & " - Busy"
            ' Disabling the form blocks further clicks while the synchronous test runs, and
            ' Refresh paints the "Busy" title before the UI thread is tied up.
            Enabled = False : Refresh()
            TestRandomConfigFileWrites(times, , False)
            Enabled = True
            Text = TitleText
        End If
    End Sub
    ''' <summary>
    ''' Asks for two counts, the number of benchmark rounds (timesR) and the writes per round
    ''' (times), each with its own validation loop.
    ''' </summary>
    Private Sub cmdTestSustainedINIWrites_Click(sender As System.Object, e As System.EventArgs) Handles cmdTestSustainedINIWrites.Click
        Do
            timesR = InputBoxEx("This benchmark will test sustained performance of configuration file writes by performing the above benchmark repeatedly." &
                vbCrLf & vbCrLf & "How many times would you like to perform the benchmark?", Text, 10)
            If timesR <> "" And Not IsNumeric(timesR) Then
                MsgBox("Error: please enter a positive integer", MsgBoxStyle.Critical, Text)
            End If
        Loop Until timesR = "" Or IsNumeric(timesR)
        Do
            times = InputBoxEx("How many times would you like to test each iteration? (This indicates how many times settings will be written for each iteration.)", Text, 1000)
            If times <> "" And Not IsNumeric(times) Then
                MsgBox("Error: please enter a positive integer", MsgBoxStyle.Critical, Text)
            End If
        Loop Until times = "" Or IsNumeric(times)
        ' Runs only when both replies are non-empty; cancelling the first prompt still shows the
        ' second one, but nothing runs.
        If times <> "" And timesR <> "" Then
            Text = TitleText & " - Busy"
            Enabled = False : Refresh()
            BenchmarkRandomConfigFileWrites(timesR, times)
            Enabled = True
            Text = TitleText
        End If
    End Sub


    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    Private Sub frmTest_Load(sender As Object, e As EventArgs) Handles Me.Load
        HybridInstancingInitializeForm(Me, True)
    End Sub

    ''' <summary>
    ''' Times three save phases over the same source image, one phase per format, each repeated for
    ''' the requested number of iterations.
    ''' </summary>
    Private Sub cmdTestFormatPerformance_Click(sender As Object, e As EventArgs) Handles cmdTestFormatPerformance.Click
        Dim oldText As String = Text
        Text = "Running test..."
        Dim t1 As Long, bm As Bitmap
        With (New OpenFileDialog)
            .Title = "Select Image to Test Benchmark Saving"
            .Filter = ".NET Supported Image Formats|*.bmp;*.jpg;*.gif;*.png;*.tif|All files (*.*)|*.*"
            If .ShowDialog = DialogResult.OK Then
                bm = BitmapFromFile(.FileName)
                Dim reply As String = InputBoxEx("Enter the number of iterations: ", cmdTestFormatPerformance.Text,
                                                   "100")
                ' A cancelled or non-numeric reply must dispose the bitmap and dialog and restore
                ' the title here, because leaving early skips the cleanup at the end.
                If Not IsNumeric(reply) Then
                    bm.Dispose() : .Dispose()
                    Text = oldText
                    Exit Sub
                End If
                Dim tests As Integer = CInt(reply)
                t1 = microtime()
                For i As Integer = 1 To tests
                    ' Each iteration saves a fresh copy and then disposes it and deletes the temp
                    ' file, so the measured time includes copying, saving and deleting.
                    Dim copy As New Bitmap(bm)
                    Dim nfi As New NPSImageInfo
                    nfi.Format = NPSImageFormat.BMP
                    Dim tempfile As String = NPSDir("Temp") & "test_bmp_" & CStr(i) & ".bmp"
                    ' The counter runs across all three phases: with tests = 100 the BMP phase
                    ' shows 1 to 100 of 300, PNG 101 to 200 and raw 201 to 300.
                    Text = "Running test " & CStr(i) & " of " & CStr(tests * 3) & "..."
                    SaveImageToFile(copy, tempfile, nfi)
                    copy.Dispose()
                    My.Computer.FileSystem.DeleteFile(tempfile)
                Next i
                ' The elapsed count is divided by 1000 and labelled seconds in the result box, so
                ' it is handled as milliseconds.
                Dim BMPTime As Integer = microtime() - t1
                ' Lets the title bar and queued messages update between phases.
                Application.DoEvents()

                t1 = microtime()
                For i As Integer = 1 To tests
                    Dim copy As New Bitmap(bm)
                    Dim nfi As New NPSImageInfo
                    nfi.Format = NPSImageFormat.PNG
                    Dim tempfile As String = NPSDir("Temp") & "test_png_" & CStr(i) & ".png"
                    Text = "Running test " & CStr(tests + i) & " of " & CStr(tests * 3) & "..."
                    SaveImageToFile(copy, tempfile, nfi)
                    copy.Dispose()
                    My.Computer.FileSystem.DeleteFile(tempfile)
                Next i
                Dim PNGTime As Integer = microtime() - t1
                Application.DoEvents()

                t1 = microtime()
                For i As Integer = 1 To tests
                    Dim copy As New Bitmap(bm)
                    Dim nfi As New NPSImageInfo
                    nfi.Format = NPSImageFormat.BitmapRaw
                    Dim tempfile As String = NPSDir("Temp") & "test_raw_" & CStr(i) & ".bitmap"
                    Text = "Running test " & CStr(tests * 2 + i) & " of " & CStr(tests * 3) & "..."
                    SaveImageToFile(copy, tempfile, nfi)
                    copy.Dispose()
                    My.Computer.FileSystem.DeleteFile(tempfile)
                Next i
                Dim RawBitmapTime As Integer = microtime() - t1
                bm.Dispose()

                ' Example: a BMPTime of 2500 is shown as "BMP: 2.5 seconds".
                MsgBox("Completed benchmark " & CStr(tests) & " iterations: " & vbCrLf & vbCrLf &
                       "BMP: " & CStr(BMPTime / 1000) & " seconds" & vbCrLf &
                       "PNG: " & CStr(PNGTime / 1000) & " seconds" & vbCrLf &
                       "Raw: " & CStr(RawBitmapTime / 1000) & " seconds")
            End If
            .Dispose()
        End With
        Text = oldText
    End Sub

    Private Sub cmdTestCRE_Click(sender As Object, e As EventArgs) Handles cmdTestCRE.Click
        ' The reply is iterations first, then nesting depth: "100 5" gives Iters = 100 and
        ' MaxNesting = 5.
        Dim result() As String = Split(InputBoxEx("Enter the number of iterations and the maximum number of nesting levels, separated by a space.",
                                                  Text, "100 5"), " ")
        ' Needs at least two space-separated parts, both numeric, and any extra parts are ignored;
        ' a reply of "100" gives UBound 0 and exits.
        If UBound(result) < 1 OrElse Not IsNumeric(result(0)) OrElse Not IsNumeric(result(1)) Then Exit Sub
        Dim MaxNesting As Integer = CInt(result(1)), Iters As Integer = CInt(result(0))
        Dim starttime As Long, timeTaken As Long, query As String
        Dim output As String = ""
        ' Inclusive bound: MaxNesting = 5 gives six rows, and x = 0 is the unnested baseline.
        For x As Integer = 0 To MaxNesting
            If x > 0 Then
                ' With x = 2 the query is "blend(blend(%COL%,%COL%),%COL%)", so each level wraps
                ' the previous expression in one more blend with a second color.
                query = str_repeat("blend(", x) & "%COL%" & str_repeat(",%COL%)", x)
            Else
                query = "%COL%"
            End If
            ' Every placeholder becomes the same gray, so only the nesting depth changes from row
            ' to row.
            query = Replace(query, "%COL%", "rgb(128,128,128)")
            Me.Text = "Testing " & x & " nesting levels. Query: " & query
            Application.DoEvents()
            starttime = microtime()
            ' The inclusive bound makes Iters + 1 calls per depth; only the elapsed time is kept.
            For c As Integer = 0 To Iters
                ResolveColor(query)
            Next c
            timeTaken = microtime() - starttime
            output &= "Nesting " & x & " levels for " & Iters & " iterations in " & timeTaken & " ms" & vbCrLf
        Next x
        Me.Text = TitleText
        MsgBox(output, , "Color Resolution Engine Performance Results")
    End Sub
    Private Sub cmdTestReadable_Click(sender As System.Object, e As System.EventArgs)
        Dim body As String = "<html><head></head><body>"
        body &= "</body></html>"
    End Sub
End Class
