' A preferences page that loads the undo settings into its controls and sends each later change to
' the shared SettingsQueue as a text value under the "General" section. The two storage-location
' radios share one setting, and the format combo maps its index to and from the strings "raw" and
' "png". A benchmark saves a set of plain and random-noise images in both formats and times each
' format. It can then offer to switch the combo to the faster format, and that change is queued
' like any manual one.
#Region "Imports"

Imports System.Drawing.Imaging
Imports System.Math

#End Region

''' <summary>
''' Preferences page for undo/redo options
''' </summary>
Public Class pagUndoRedo
    Implements IConfigurationEditor

#Region "Configuration Items"

    ''' <summary>
    ''' Settings queue
    ''' </summary>
    Public Property SettingsQueue As NPSSettingsQueue Implements IConfigurationEditor.SettingsQueue

#End Region

#Region "Methods"

    ''' <summary>
    ''' Loads settings for the current page
    ''' </summary>
    Public Sub LoadSettings() Implements IConfigurationEditor.LoadSettings

        'Load settings

        'Undo
        optUndoRedoLocationRAM.Checked = NPSSettings.ReadSettingBool("General", "UndoStorageRAM", False)
        ' The two location radios stand for one stored boolean, so the disk option is always the
        ' opposite of the RAM option.
        optUndoRedoLocationDisk.Checked = Not optUndoRedoLocationRAM.Checked
        'Undo format
        cboUndoRedoFormat.SelectedIndex = StringsToInt(
            NPSSettings.ReadSettingString(
                "General", "UndoStorageFormat", "raw"), "raw", "png")
        'History
        txtUndoHistoryCount.Value = NPSSettings.ReadSettingInt(
            "General", "UndoHistoryDisplay", 20)

    End Sub

    ''' <summary>
    ''' The step count box is only enabled for the specific-steps option, because unlimited and
    ''' disabled take no count.
    ''' </summary>
    Private Sub optUndoRedo_Click(sender As Object, e As EventArgs) _
        Handles optUndoRedoUnlimited.Click, optUndoRedoSpecific.Click,
                optUndoRedoDisable.Click

        If CType(sender, RadioButton) Is optUndoRedoSpecific Then
            'Step-based
            txtUndoRedoSteps.Enabled = True
        Else
            'Disabled or unlimited
            txtUndoRedoSteps.Enabled = False
        End If

    End Sub

    Private Sub txtUndoRedoSteps_ValueChanged(sender As Object, e As EventArgs) _
        Handles txtUndoRedoSteps.ValueChanged

        ' Queues nothing until a queue has been assigned; the numeric value is stored as text
        ' through CStr.
        If SettingsQueue IsNot Nothing Then
            'Step count
            SettingsQueue.Add(
                "General", "MaxUndoSteps", CStr(txtUndoRedoSteps.Value), "NPS")
        End If

    End Sub

    Private Sub optUndoRedoLocation_Click(sender As Object, e As EventArgs) _
        Handles optUndoRedoLocationDisk.Click, optUndoRedoLocationRAM.Click

        ' Whichever radio ends up checked decides the value, so clicking either one stores CStr of
        ' the flag, "True" or "False".
        If optUndoRedoLocationDisk.Checked = True Then
            SettingsQueue.Add(
                "General", "UndoStorageRAM", CStr(False), "NPS")
        ElseIf optUndoRedoLocationRAM.Checked = True Then
            SettingsQueue.Add(
                "General", "UndoStorageRAM", CStr(True), "NPS")
        End If

    End Sub

    Private Sub cboUndoRedoFormat_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cboUndoRedoFormat.SelectedIndexChanged

        ' This also runs when the benchmark changes SelectedIndex, so accepting the faster format
        ' queues it here.
        SettingsQueue.Add("General", "UndoStorageFormat",
                          IntToStrings(cboUndoRedoFormat.SelectedIndex, "raw", "png"), "NPS")

    End Sub

    Private Sub cmdBenchmark_Click(sender As Object, e As EventArgs) _
        Handles cmdBenchmark.Click

        BenchmarkUndo()

    End Sub

    ''' <summary>
    ''' Calculates disk IO performance for undo snapshot formats
    ''' </summary>
    Public Sub BenchmarkUndo()

        ' The benchmark only runs if the user picks the run button (OK); Cancel leaves everything
        ' unchanged.
        If MsgBoxEx("", "Benchmarking may take a while.",
                    "This will test file saving with a variety of images (small, medium, and large) and compressibility (highly compressible vs random). If " &
                    GetAppTitle("", True, "") & " appears to freeze for a bit, leave it alone until the benchmark finishes.",
                    "Benchmark Scratch Disk Performance",
                    Enums.NPSDialogButtonFlags.OK Or Enums.NPSDialogButtonFlags.Cancel,
                    Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.Warning,
                    Nothing, False, False, "", "", "", "", "", "&Run Benchmark", "", "", "", "", Nothing) = DialogResult.OK Then

            'Do disk benchmark
            cmdBenchmark.Enabled = False
            cmdBenchmark.Text = "Running..."
            ' Forces the "Running..." text to paint now, because the saves below run on the UI
            ' thread and block repainting until they finish.
            cmdBenchmark.Refresh()

            ' Generate images
            Dim TestImages As List(Of Bitmap) = GenerateTestImages()

            ' Save images (raw)
            Dim RawTime As Integer = SaveImages(TestImages, NPSImageFormat.BitmapRaw)

            ' Save images (PNG)
            Dim PNGTime As Integer = SaveImages(TestImages, NPSImageFormat.PNG)

            ' Release test images
            For Each TestImage As Bitmap In TestImages
                ' Frees the GDI+ memory held by the large test bitmaps once both formats have been
                ' timed.
                TestImage.Dispose()
            Next

            ' Populate message
            Dim IsFaster As Boolean = (RawTime > PNGTime And cboUndoRedoFormat.SelectedIndex = 0) _
                Or (RawTime < PNGTime And cboUndoRedoFormat.SelectedIndex = 1)
            ' On equal times, RawTime > PNGTime is false, so the message names Raw Bitmap as
            ' faster.
            Dim ResultMessage As String = String.Format(
                    "Raw Bitmap time: {0}{2}PNG time: {1}{2}{2}Faster: {3}",
                    RawTime, PNGTime, vbCrLf, If(RawTime > PNGTime,
                    "PNG", "Raw Bitmap"))
            ' IsFaster is true only when the format not currently selected won. For example, raw
            ' 900 ms and PNG 600 ms with index 0 (raw) selected gives True, so the switch is
            ' offered. A tie gives False.
            If IsFaster = True Then
                If MsgBoxEx("", "Benchmark complete!",
                            ResultMessage & vbCrLf & "Change to this format?", "",
                            Enums.NPSDialogButtonFlags.Yes Or Enums.NPSDialogButtonFlags.No,
                            Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.None,
                            Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing) = DialogResult.Yes Then
                    'Change to faster format
                    cboUndoRedoFormat.SelectedIndex = BoolsToInt(RawTime < PNGTime, PNGTime < RawTime)
                End If
            Else
                ' The selected format was already at least as fast, so the results are shown with
                ' only an OK button.
                MsgBoxEx("", "Benchmark complete!", ResultMessage, "",
                         Enums.NPSDialogButtonFlags.OK,
                         Enums.NPSDialogButtonFlags.None, Enums.NPSDialogIcon.None,
                         Nothing, False, False, "", "", "", "", "", "", "", "", "", "", Nothing)
            End If

            ' Restores the button after either result dialog.
            cmdBenchmark.Text = "Benchmark..."
            cmdBenchmark.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Generates a set of test images
    ''' </summary>
    Private Function GenerateTestImages() As List(Of Bitmap)

        ' Covers three sizes, each as an untouched new bitmap (highly compressible) and as random
        ' noise (hard to compress).
        Return New List(Of Bitmap) From {
            New Bitmap(40, 40),
            New Bitmap(1920, 1080),
            New Bitmap(3840, 2160),
            GenerateRandomNoiseImage(40, 40),
            GenerateRandomNoiseImage(1920, 1080),
            GenerateRandomNoiseImage(3840, 2160)
        }

    End Function

    ''' <summary>
    ''' Saves the given images and reports speed
    ''' </summary>
    ''' <param name="Images">Images</param>
    ''' <param name="Format">Format for the images</param>
    ''' <returns>Number of milliseconds save took</returns>
    Private Function SaveImages(Images As List(Of Bitmap), Format As NPSImageFormat) As Integer

        Dim SaveTimer As New Stopwatch
        ' A fresh GUID in every file name keeps this run's files apart from other files in the
        ' temp folder.
        Dim SaveGUID As Guid = Guid.NewGuid
        Dim SaveRootName As String = SaveGUID.ToString
        Dim SaveFileNames As New List(Of String)

        SaveTimer.Start()

        ' j runs from 0 to 10 inclusive, which is 11 passes. With six images that makes 66 files
        ' per format.
        For j = 0 To 10
            For i = 0 To Images.Count - 1
                ' For example, pass 3 and image 5 give "perf-<guid>-3-5." followed by the format's
                ' extension.
                Dim SaveFileName As String = "perf-" & SaveRootName & "-" & j & "-" & i & "." & ImageFormatToString(Format)
                SaveFileNames.Add(SaveFileName)
                SaveImageToFile(Images(i), NPSDir("Temp", False, False) & SaveFileName, Format, False)
            Next
        Next

        ' The timer stops before the deletions, so the result covers only the saves.
        SaveTimer.Stop()

        'Remove test images
        For Each SaveFileName As String In SaveFileNames
            ' Removes every file written above, using the same names that were recorded in
            ' SaveFileNames.
            My.Computer.FileSystem.DeleteFile(NPSDir("Temp", False, False) & SaveFileName)
        Next

        Return CInt(SaveTimer.ElapsedMilliseconds)

    End Function

    Private Sub txtUndoHistoryCount_ValueChanged(
        sender As Object, e As EventArgs) Handles txtUndoHistoryCount.ValueChanged

        ' Queues nothing while no queue is assigned; the history length is stored as text.
        If SettingsQueue IsNot Nothing Then
            'Undo history length
            SettingsQueue.Add(
                "General", "UndoHistoryDisplay",
                CStr(txtUndoHistoryCount.Value), "NPS")
        End If

    End Sub

#End Region

    ''' <summary>An opaque image of random pixels (hard to compress), for the storage speed test.</summary>
    Private Function GenerateRandomNoiseImage(Width As Integer, Height As Integer) As Bitmap
        Dim bmp As New Bitmap(Width, Height, Imaging.PixelFormat.Format32bppArgb)
        ' Locks the whole bitmap for writing so its pixels can be filled in one bulk copy instead
        ' of a call per pixel.
        Dim data = bmp.LockBits(New Rectangle(0, 0, Width, Height), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format32bppArgb)
        ' The buffer covers Stride times Height bytes. At 32 bits per pixel the stride is Width ×
        ' 4, so a 40 × 40 image needs 6,400 bytes.
        Dim bytes(data.Stride * Height - 1) As Byte
        Dim rnd As New Random()
        rnd.NextBytes(bytes)
        ' In memory, 32bppArgb pixels are ordered blue, green, red, alpha, so every fourth byte
        ' starting at index 3 is alpha. Setting it to 255 makes each random pixel fully opaque.
        For i As Integer = 3 To bytes.Length - 1 Step 4
            bytes(i) = 255
        Next
        Runtime.InteropServices.Marshal.Copy(bytes, 0, data.Scan0, bytes.Length)
        ' Unlocking writes the copied bytes back into the bitmap; it must happen before the bitmap
        ' is saved or disposed.
        bmp.UnlockBits(data)
        Return bmp
    End Function

End Class
