''' <summary>
''' A set of developer tests and diagnostics, reached through AltStartup, which runs one colour test
''' and then ends the process. The settings test writes random values into a single section through
''' NPSSettings, reads each one straight back to check it, and returns the elapsed milliseconds. The
''' benchmark repeats that test in silent mode and reports how the timing drifts from trial to
''' trial. RandomString supplies all the random section names, keys and values. The clipboard dump
''' lists every clipboard format and shows each one as a bitmap, either decoded as an image or as
''' rendered text, in an image viewer.
''' </summary>
Module mdlTest
    Public Sub AltStartup()

        ' The End statement after this call terminates the application, so AltStartup never
        ' returns to the normal startup path.
        TestReadableTextColor()

        End

    End Sub

    Public Function TestRandomConfigFileWrites(Times As Integer, Optional SectionName As String = "", Optional ChainSilent As Boolean = False) As Long


        Dim totalStart = Now.Ticks

        Randomize()

        Dim section As String = SectionName
        Dim value As String
        Dim name As String

        ' Rnd() * 16 rounds to an Integer from 0 to 16, and RandomString turns a length of 0 into
        ' 1.
        Dim ssname As Integer = Rnd() * 16

        If section = "" Then section = RandomString(ssname)

        Dim failedCount As Integer = 0
        Dim successCount As Integer = 0
        Dim i As Integer
        Dim total As Long

        For i = 1 To Times

            ' With only two random characters, key names can repeat within a run, and a repeat
            ' simply overwrites the same key.
            Dim nl As Integer = 2
            ' Value lengths round to between 1 and 65 characters.
            Dim vl As Integer = Rnd() * 64 + 1

            name = "TESTSTRING" & RandomString(nl)
            value = RandomString(vl)

            NPSSettings.WriteSetting(section, name, value)
            If NPSSettings.ReadSettingString(section, name, "") = value Then successCount += 1 Else failedCount += 1

        Next

        ' DateTime ticks are 100 ns each, so dividing by 10000 gives milliseconds.
        total = (Now.Ticks - totalStart) / 10000

        ' ChainSilent suppresses the per-run message so the benchmark can show a single summary.
        If ChainSilent = False Then MsgBox("Wrote and verified " & Times & " settings in " & Format(total, "#,###") & " milliseconds." & vbCrLf & vbCrLf & successCount & " succeeded, " & failedCount & " failed.")
        Return total
    End Function

    Public Sub BenchmarkRandomConfigFileWrites(TimesToBench As Integer, TimesToTest As Integer)

        Dim lst As New ArrayList

        For i = 1 To TimesToBench
            Dim tm As Long = TestRandomConfigFileWrites(TimesToTest, "", True)
            lst.Add(tm)
        Next

        Dim s As String = "Tested writing and verifying " & TimesToTest & " settings for " & TimesToBench & " sustained times. Results are tabulated below:" & vbCrLf & vbCrLf

        Dim total As Integer = 0

        For i = 0 To lst.Count - 1
            Dim tm As Long = lst(i)
            Dim deltaRaw As Long
            ' The delta is the previous time minus the current time, so a positive value means the
            ' run got faster. For example, 120 then 100 gives 20, shown as a "decrease". A delta
            ' of zero is labelled as an increase.
            If i > 0 Then deltaRaw = lst(i - 1) - lst(i) Else deltaRaw = 0
            ' The deltas telescope to first minus last. For example, 120, 110 and 100 sum to 20,
            ' and the report prints -20.
            total += deltaRaw
            s &= "Trial " & i + 1 & ":" & vbTab & "Total time " & Format(tm, "#,###") & " ms; " & vbTab & Format(Math.Abs(deltaRaw), "#,###") & " ms " & IIf(deltaRaw <= 0, " increase", " decrease") & vbCrLf
        Next

        ' The average divides by every trial, including the first trial's zero delta.
        Dim totalDelta As Long = (total / lst.Count)

        s &= vbCrLf & "Total fluctuation beginning to end " & (0 - total) & " ms, average fluctuation " & (0 - totalDelta) & " ms"

        MsgBox(s)
    End Sub

    Public Function RandomString(Optional Length As Integer = -1) As String

        Dim i As Integer
        Dim iLen As Integer = Length
        Dim c As Char
        Dim s As String

        ' A length of -1 picks a random length from 0 to 255.
        If iLen = -1 Then iLen = (Rnd() * 255)
        If iLen = 0 Then iLen = 1

        Dim arr As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890"

        s = ""

        For i = 1 To iLen
            ' The start index rounds to 1 through 62, so the first and last characters come up
            ' about half as often as the others.
            c = Mid(arr, Rnd() * (arr.Length - 1) + 1, 1)
            s = s & c
        Next

        RandomString = s

    End Function
    Public Sub DumpClipboard()

        Try

            Dim clp = Clipboard.GetDataObject


            If clp Is Nothing Then
                MsgBox("Error: clipboard is empty!",, "Clipboard Dump")
                Exit Sub
            End If

            Dim s As String = "Clipboard dump" & vbCrLf
            s &= "Available data formats:" & vbCrLf
            For Each f In clp.GetFormats
                s &= "-" & f & vbCrLf
            Next

            s &= vbCrLf & "Do you want to attempt to extract images?"

            Dim i = MsgBox(s, vbYesNo, "Clipboard Dump")

            If i = vbYes Then

                Dim bmpcol As New Dictionary(Of String, Bitmap)
                Dim formats = clp.GetFormats

                If i = vbYes Then
                    For Each fstr In formats

                        'Deal with formats!

                        Dim bmp As Bitmap = Nothing

                        Try

                            ' A format that does not yield a Bitmap throws here or on the
                            ' PixelFormat access, which sends it to the text fallback below.
                            bmp = clp.GetData(fstr, True)
                            bmpcol.Add(fstr & " (" & bmp.PixelFormat.ToString & ")", bmp)

                        Catch ex As Exception

                            bmp = New Bitmap(640, 480)
                            Dim hasData As Boolean = False

                            Using g = Graphics.FromImage(bmp)
                                g.Clear(Color.White)
                                Using fnt As New Font("Arial", 8)
                                g.DrawString("NOT AN IMAGE - ATTEMPTED STRING EXTRACTION", fnt, Brushes.Blue, New Point(0, 0))

                                Try
                                    Dim data = clp.GetData(fstr, False)
                                    Dim str As String = data.ToString

                                    ' Memory streams are first tried as images. If that fails,
                                    ' they are read as UTF-8 text instead of relying on ToString.
                                    If TypeOf (data) Is IO.MemoryStream Then
                                        Dim ms As IO.MemoryStream = data
                                        Dim fmt = GetFormatFromStream(ms)

                                        If fmt Then
                                            Dim imgr As NPSImageInfo
                                            Dim bmptest As Bitmap = LoadFromStream(ms, imgr)
                                            bmpcol.Add(fstr & " (" & CType(bmptest, Image).PixelFormat.ToString & ")", bmptest)
                                            hasData = True
                                        Else

                                            ' The stream is rewound to the start before reading.
                                            ' Passing leaveOpen as True means closing msr does not
                                            ' close ms.
                                            ms.Seek(0, IO.SeekOrigin.Begin)
                                            Dim msr As New IO.StreamReader(ms, Text.Encoding.UTF8, True, 1024, True)
                                            str = msr.ReadToEnd

                                            msr.Close()

                                        End If
                                    End If
                                    g.DrawString(str, fnt, Brushes.Black, New Rectangle(0, 12, bmp.Width, bmp.Height - 12))
                                Catch exx As Exception
                                    g.DrawString("Unable to extract strings", fnt, Brushes.Red, New Point(0, 10))
                                End Try
                                End Using

                            End Using

                            ' The placeholder canvas is kept only when no image was decoded from
                            ' the stream.
                            If hasData = False Then
                                bmpcol.Add(fstr & " (no image data)", bmp)
                            End If
                        End Try


                    Next
                End If

                Dim form As New frmImageViewer

                form.ShowDialog(bmpcol, Nothing)

            End If
        Catch ex As Exception
            ' Any failure outside the per-format handling ends the dump with this single message.
            MsgBox("Error: unable to retrieve data from clipboard.",, "Clipboard Dump")
        End Try


    End Sub
End Module
