' Provides string helpers for paths and byte sizes, plus two small filesystem checks. The path
' functions work against the separator from mdlCrossPlatform: they trim or add trailing
' separators, unify mixed slashes, shorten long paths and URLs for display, count ".." segments
' and replace characters not allowed in file names. The size functions form a chain: AsDiskUnits
' scales by powers of 1024 and rounds, SmartDiskUnits picks a unit and precision from thresholds,
' and SmartDiskUnitsS and SmartDiskUnitsProgress add unit text from DiskUnitsAsText. The module
' keeps no state of its own.
Imports System.IO.Directory
Imports System.IO.Path
Imports Microsoft.VisualBasic.FileIO

Imports System.IO

Module mdlFilesystem

    ''' <summary>
    ''' Chooses between the full unit names and the abbreviations in DiskUnitsAsText.
    ''' </summary>
    Enum UnitLengthConstants
        paShort
        paLong
    End Enum

    ''' <summary>
    ''' Each step is a further factor of 1024 in AsDiskUnits.
    ''' </summary>
    Enum DiskUnits
        Bytes
        Kilobytes
        Megabytes
        Gigabytes
        Terabytes
    End Enum

    Function AddSeparator(Path As String) As String
        ' Trimming first means the result ends in exactly one separator, however many the input
        ' had.
        Return RemoveSeparator(Path) & mdlCrossPlatform.PathSeparator
    End Function
    Function RemoveSeparator(Path As String) As String
        ' Strips every trailing separator, so a path made only of separators becomes empty.
        Do While Right(Path, 1) = mdlCrossPlatform.PathSeparator
            Path = Left(Path, Len(Path) - 1)
        Loop
        Return Path
    End Function
    Function ConvertPath(Path As String, Optional SystemType As mdlCrossPlatform.NPSFilesystemType = mdlCrossPlatform.NPSFilesystemType.Auto) As String
        Dim Seperator As String = mdlCrossPlatform.PathSeparator
        If SystemType = mdlCrossPlatform.NPSFilesystemType.Windows Then Seperator = "\"
        If SystemType = mdlCrossPlatform.NPSFilesystemType.Unix Then Seperator = "/"

        ' Both slash kinds go to the placeholder first and then to the chosen separator, so
        ' "a/b\c" becomes "a\b\c" for Windows; any ":SEP:" already in the input also becomes a
        ' separator.
        Const kPlaceholder As String = ":SEP:"
        Path = Replace(Path, "/", kPlaceholder)
        Path = Replace(Path, "\", kPlaceholder)
        Path = Replace(Path, kPlaceholder, Seperator)
        Return Path
    End Function

    Function SquishPath(Path As String)
        'Removes the middle of longs paths, so they'll fit in GUI, such as path/to/.../file
        Dim strD As String = mdlCrossPlatform.PathSeparator
        ' Data URIs are only cut to 60 characters, with "..." added when anything was removed.
        If Left(Path, 5).ToLower = "data:" Then Return Left(Path, 60) & If(Path.Length > 60, "...", "")
        Dim ABits As String()
        Dim ReadyS As String
        If Left(Path, 5).ToLower = "http:" Or Left(Path, 6).ToLower = "https:" Then
            ' If we are a HTTP/HTTPS url
            ABits = Split(Path, "/")
            ReadyS = ABits(0) & "//" & ABits(2) & "/.../" & ABits(ABits.Length - 1)
        Else
            ABits = Split(Path, mdlCrossPlatform.PathSeparator)
            ' With no platform separator present, the path is tried again with "/" before it is
            ' treated as a single name.
            If ABits.Length = 1 Then
                ABits = Split(Path, "/")
                strD = "/"
                If ABits.Length = 1 Then
                    ' A name of exactly 60 characters comes back unchanged; a longer one is cut to
                    ' 60 with "..." added.
                    If Path.Length < 60 Then Return Path
                    Return Path.Substring(0, 60) & If(Path.Length > 60, "...", "")
                End If
            End If
            ' Short paths are kept whole; with "\" as separator, "C:\a\b\c\d.txt" becomes
            ' "C:\a\...\d.txt", whatever its length.
            If ABits.Length <= 3 Then Return Path
            ReadyS = ABits(0) & strD & ABits(1) & strD & "..." & strD & ABits(ABits.Length - 1)
        End If
        Return ReadyS
    End Function

    Function CountUpDirs(Path As String) As Integer
        'Counts how many ".." there are
        Return Path.Split("\"c, "/"c).Where(Function(s) s = "..").Count()
    End Function


    Function AsDiskUnits(Bytes As Long, Units As DiskUnits, Optional RoundTo As Integer = 1)
        ' Errors are ignored here, so a failure while scaling or rounding does not reach the
        ' caller.
        On Error Resume Next
        Dim Num As Double
        Select Case Units
            Case DiskUnits.Bytes
                Num = Bytes
            Case DiskUnits.Kilobytes
                Num = Bytes / 1024
            Case DiskUnits.Megabytes
                Num = Bytes / 1024 / 1024
            Case DiskUnits.Gigabytes
                Num = Bytes / 1024 / 1024 / 1024
            Case DiskUnits.Terabytes
                Num = Bytes / 1024 / 1024 / 1024 / 1024
        End Select
        ' For example, 1536 bytes in Kilobytes with the default RoundTo of 1 gives 1.5.
        Return Math.Round(Num, RoundTo)
    End Function

    Function SmartDiskUnits(Bytes As Long, ByRef RetUnits As DiskUnits) As String
        On Error Resume Next
        Dim ReturnThing As String = Bytes
        RetUnits = DiskUnits.Bytes
        ' Each later test that matches overrides the earlier ones, so the last threshold passed
        ' sets the unit. Precision falls from 2 to 1 to 0 decimals as the value grows. For
        ' 5,000,000 bytes, KB gives 4883, then MB 4.77 overrides it, and the result is "4.77" in
        ' Megabytes. Counts up to 921 bytes stay as plain bytes.
        If Bytes / 1024 > 0.9 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Kilobytes, 2) : RetUnits = DiskUnits.Kilobytes
        If Bytes / 1024 > 10 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Kilobytes, 1) : RetUnits = DiskUnits.Kilobytes
        If Bytes / 1024 > 100 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Kilobytes, 0) : RetUnits = DiskUnits.Kilobytes
        If Bytes / 1024 / 1024 > 0.9 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Megabytes, 2) : RetUnits = DiskUnits.Megabytes
        If Bytes / 1024 / 1024 > 10 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Megabytes, 1) : RetUnits = DiskUnits.Megabytes
        If Bytes / 1024 / 1024 > 100 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Megabytes, 0) : RetUnits = DiskUnits.Megabytes
        If Bytes / 1024 / 1024 / 1024 > 0.9 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Gigabytes, 2) : RetUnits = DiskUnits.Gigabytes
        If Bytes / 1024 / 1024 / 1024 > 10 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Gigabytes, 1) : RetUnits = DiskUnits.Gigabytes
        If Bytes / 1024 / 1024 / 1024 > 1024 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Gigabytes, 0) : RetUnits = DiskUnits.Gigabytes
        If Bytes / 1024 / 1024 / 1024 / 1024 > 0.9 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Terabytes, 2) : RetUnits = DiskUnits.Terabytes
        If Bytes / 1024 / 1024 / 1024 / 1024 > 10 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Terabytes, 1) : RetUnits = DiskUnits.Terabytes
        If Bytes / 1024 / 1024 / 1024 / 1024 > 1024 Then ReturnThing = AsDiskUnits(Bytes, DiskUnits.Terabytes, 0) : RetUnits = DiskUnits.Terabytes
        Return ReturnThing
    End Function

    Function SmartDiskUnitsS(Bytes As Long) As String
        Dim RetUnits As DiskUnits
        ' Converting to Double and back to text before adding the short unit gives strings such as
        ' "4.77 MB".
        Return CDbl(SmartDiskUnits(Bytes, RetUnits)) & " " & DiskUnitsAsText(RetUnits, UnitLengthConstants.paShort)
    End Function

    Function SmartDiskUnitsProgress(Bytes As Long, TotalBytes As Long, AlwaysUseMaxUnit As Boolean, Optional Separator As String = " of ") As String
        ' When this is set, the total picks the unit. For 512,000 of 5,000,000 bytes this gives
        ' "0.49 MB of 4.77 MB"; otherwise each value picks its own unit, giving "500 KB of 4.77
        ' MB".
        If AlwaysUseMaxUnit Then
            Dim RetUnits As DiskUnits
            Dim ReturnedUN As String = SmartDiskUnits(TotalBytes, RetUnits)
            ReturnedUN = ReturnedUN & " " & DiskUnitsAsText(RetUnits, UnitLengthConstants.paShort)
            Return AsDiskUnits(Bytes, RetUnits, 2) & " " & DiskUnitsAsText(RetUnits, UnitLengthConstants.paShort) & Separator & ReturnedUN
        Else
            Return SmartDiskUnitsS(Bytes) & Separator & SmartDiskUnitsS(TotalBytes)
        End If
    End Function

    Function DiskUnitsAsText(Units As DiskUnits, mode As UnitLengthConstants) As String
        Dim RetV = ""
        Select Case Units
            Case DiskUnits.Bytes
                RetV = "Bytes"
            Case DiskUnits.Kilobytes
                RetV = "Kilobytes"
            Case DiskUnits.Megabytes
                RetV = "Megabytes"
            Case DiskUnits.Gigabytes
                RetV = "Gigabytes"
            Case DiskUnits.Terabytes
                RetV = "Terabytes"
        End Select

        ' The short form uses lowercase "bytes" but capitalised abbreviations for the larger
        ' units; a value outside the enum gives an empty string in both modes.
        If mode = UnitLengthConstants.paShort Then
            Select Case RetV
                Case "Bytes"
                    RetV = "bytes"
                Case "Kilobytes"
                    RetV = "KB"
                Case "Megabytes"
                    RetV = "MB"
                Case "Gigabytes"
                    RetV = "GB"
                Case "Terabytes"
                    RetV = "TB"
            End Select
        End If

        Return RetV
    End Function

    Function CreateValidFilename(Path As String, Optional ReplaceChar As Char = "_"c)
        ' We must check each part of the path, a path here being
        ' quite complex see:-
        ' \\server\disk2\folder1/folder2:folder3/folder4
        ' A valid filename might be:-
        ' C:\folde/r' | 'rc 

        Dim Part = ""
        ' Only the platform separator splits the path, so separators survive the join while each
        ' part is cleaned. With "\" as separator, "C:\my:file?.txt" becomes "C:\my_file_.txt".
        Dim AReturn As String() = Split(Path, mdlCrossPlatform.PathSeparator)

        For I = 0 To AReturn.Length - 1
            Part = AReturn(I)
            Part = Replace(Part, "/", ReplaceChar)
            Part = Replace(Part, "*", ReplaceChar)
            Part = Replace(Part, "?", ReplaceChar)
            Part = Replace(Part, """", ReplaceChar)
            Part = Replace(Part, "<", ReplaceChar)
            Part = Replace(Part, ">", ReplaceChar)
            Part = Replace(Part, "|", ReplaceChar)
            ' A part that is only a drive letter and its colon, such as "C:", stays as it is.
            If Mid(Part, 2) <> ":" Then Part = Replace(Part, ":", ReplaceChar)
            AReturn(I) = Part
        Next
        Return Join(AReturn, mdlCrossPlatform.PathSeparator)
    End Function

    Function GetFileSize(Path As String) As Long
        Dim objFI = New FileInfo(Path)
        ' FileInfo.Length throws if the file does not exist.
        Return objFI.Length
    End Function

    Public Function IsDirectoryWriteable(Dir As String, Optional TryCreate As Boolean = False) As Boolean
        Try
            If TryCreate Then
                Try
                    ' CreateDirectory also creates missing parent folders and does not fail when
                    ' the folder already exists.
                    CreateDirectory(Dir)
                Catch ex As Exception
                    Return False
                End Try
            End If
            ' Writeability is tested by creating a file with a random name. DeleteOnClose removes
            ' it when the Using block ends, and any failure, such as denied access or a missing
            ' folder, lands in the Catch below and returns False.
            Using fs = File.Create(Path.Combine(Dir, GetRandomFileName()), 1, FileOptions.DeleteOnClose)
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

End Module
