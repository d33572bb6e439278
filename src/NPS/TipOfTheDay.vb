''' <summary>
''' Reads the tip file named in settings, skipping blank lines and lines starting with # or ;, then
''' returns one tip. In random mode it picks a tip without saving a position; otherwise it steps a
''' saved 1-based index forward or backward, wrapping at either end.
''' </summary>
Module TipOfTheDay

    Public Function GetNextTip(Optional ShowPrevious As Boolean = False) As String
        Dim tipfile As New IO.StreamReader(NPSDir("Tips", False, False) & NPSSettings.ReadSettingString("Tips", "TipFile", "Tips.txt"))
        Dim buffer As String
        Dim tips As New List(Of String)

        Do While tipfile.EndOfStream = False
            buffer = Trim(tipfile.ReadLine)

            If Not (Left$(buffer, 1) = "#" Or Left$(buffer, 1) = ";" Or buffer = "") Then
                tips.Add(buffer)
            End If
        Loop
        tipfile.Close()

        Dim LastTip As Integer = NPSSettings.ReadSettingInt("Tips", "LastTip", 0)

        If NPSSettings.ReadSettingBool("Tips", "RandomTips", False) Then
            LastTip = CInt(Int(Rnd() * tips.Count)) + 1
        Else
            If ShowPrevious = False Then
                LastTip = LastTip + 1
                ' With 5 tips and a saved LastTip of 5, the next tip would be 6, so it wraps to 1;
                ' a saved value of 0 or below also restarts at 1.
                If LastTip > tips.Count Or LastTip <= 0 Then LastTip = 1
            Else
                LastTip = LastTip - 1
                If LastTip <= 0 Or LastTip > tips.Count Then LastTip = tips.Count
            End If

            NPSSettings.WriteSetting("Tips", "LastTip", LastTip)
        End If

        Return tips(LastTip - 1)
    End Function


End Module
