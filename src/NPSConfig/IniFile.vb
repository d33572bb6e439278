' Keeps settings from a text file in memory, keyed by "section.key", and writes them back in one
' of several layouts. The constructor loads the file at once. The Get* and Write* methods touch
' only the in-memory store, so changes reach disk only through Save. Load notes whether the file
' used section headers, and Save's Default format reuses that layout, splitting keys back apart
' with SplitDelimitedKey.
Imports System.IO

Public Class IniFile
    Private strFilename As String
    ''' <summary>
    ''' The comparer is ordinal and case-insensitive, so "A.b" and "a.B" are one entry. Keys without
    ''' a section are stored bare, and Save walks the entries in sorted order.
    ''' </summary>
    Private s_cache As SortedDictionary(Of String, String)
    Private isEmpty As Boolean
    ''' <summary>
    ''' True after Load meets a section header or finds no entries; Save's Default format then picks
    ''' Sectioned instead of Flat.
    ''' </summary>
    Private keepSections As Boolean
    Public Sub New(ByVal Filename As String, Optional IgnoreError As Boolean = True)
        strFilename = Filename
        s_cache = New SortedDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Load(IgnoreError)
    End Sub
    Public ReadOnly Property FileName As String
        Get
            Return strFilename
        End Get
    End Property

    ''' <summary>
    ''' The first SectionDelimiterCount+1 dot-separated parts form the section and the rest form the
    ''' key, but the key always keeps at least one part. For "a.b.c" with count 0, n = min(1, 2) = 1
    ''' gives "a" and "b.c"; "x" gives n = 0, section "" and key "x".
    ''' </summary>
    Public Shared Sub SplitDelimitedKey(FullKey As String, SectionDelimiterCount As Integer, ByRef curSection As String, ByRef curKey As String)
        Dim sections() As String = FullKey.Split("."c)
        Dim n As Integer = Math.Min(SectionDelimiterCount + 1, sections.Length - 1)
        curSection = String.Join(".", sections, 0, n)
        curKey = String.Join(".", sections, n, sections.Length - n)
    End Sub
    Public Sub Load(ByVal IgnoreError As Boolean)
        Dim strLine As String
        Dim strCurrentSection As String
        Dim strCurrentKey As String
        Dim strCurrentValue As String
        ' The store is reset first, so a reload replaces entries rather than merging them. A file
        ' that cannot be opened leaves an empty store, which Save then writes as Flat.
        s_cache.Clear()
        isEmpty = True
        keepSections = False
        Dim objStream As FileStream
        Dim objReader As StreamReader
        Try
            objStream = New FileStream(strFilename, FileMode.Open, FileAccess.Read, FileShare.Read)
            objReader = New StreamReader(objStream)
        Catch ex As Exception
            If Not IgnoreError Then Throw
            Return
        End Try
        strLine = ""
        strCurrentSection = ""
        strCurrentKey = ""
        strCurrentValue = ""
        Dim segs As String()
        Try
        Do While objReader.EndOfStream = False
            strLine = objReader.ReadLine.Trim
            If strLine = "" Then Continue Do
            If strLine(0) = "#"c OrElse strLine(0) = ";"c OrElse strLine(0) = "'"c Then Continue Do
            If strLine <> "" AndAlso strLine(0) = "["c Then
                ' Drops the first and last characters, so "[View]" becomes section "View", which
                ' applies to every setting until the next header.
                strCurrentSection = strLine.Substring(1, strLine.Length - 2)
                keepSections = True
                isEmpty = False
            Else
                ' Splits at the first '=' or ':' into at most two parts, so "url: a=b" gives key
                ' "url" and value "a=b".
                segs = strLine.Split({"="c, ":"c}, 2)
                strCurrentKey = segs(0).Trim
                ' Surrounding spaces and one matching pair of double quotes or apostrophes are
                ' stripped, so a value written quoted by Save reads back bare.
                strCurrentValue = segs(1).Trim(" "c)
                If strCurrentValue.Length >= 2 AndAlso (strCurrentValue(0) = ControlChars.Quote OrElse strCurrentValue(0) = "'"c) AndAlso strCurrentValue(strCurrentValue.Length - 1) = strCurrentValue(0) Then strCurrentValue = strCurrentValue.Substring(1, strCurrentValue.Length - 2)
                ' \\ is parked in a placeholder first, so "a\\nb" decodes to a backslash followed
                ' by n, not a line break. \n and \t then become CRLF and tab, undoing Save's
                ' escaping.
                strCurrentValue = strCurrentValue.Replace("\\", ":??:").Replace("\n", vbCrLf).Replace("\t", vbTab).Replace(":??:", "\")
                _SetValue(strCurrentSection, strCurrentKey, strCurrentValue)
                isEmpty = False
            End If

        Loop
        ' An empty or comment-only file counts as sectioned, so saving it writes section headers.
        If isEmpty Then keepSections = True
        Finally
        objReader.Close()
        End Try
    End Sub

    Public Sub Save(Optional ByVal FileFormat As NPSConfigFileFormat = NPSConfigFileFormat.Default, Optional SectionDelimiterCount As Integer = 0)
        If FileFormat = NPSConfigFileFormat.Default Then
            If keepSections Then
                FileFormat = NPSConfigFileFormat.Sectioned
            Else
                FileFormat = NPSConfigFileFormat.Flat
            End If
        End If
        ' FileMode.Create truncates the file, so comment lines and anything not in the store are
        ' lost.
        Dim objStream As New FileStream(strFilename, FileMode.Create, FileAccess.Write, FileShare.Write)
        Dim objWriter As New StreamWriter(objStream)
        Dim strSectionLast As String = ""
        Dim setting As KeyValuePair(Of String, String)
        Dim strSection As String = ""
        Dim strKey As String = ""
        Dim strValue As String = ""
        For Each setting In s_cache
            SplitDelimitedKey(setting.Key, SectionDelimiterCount, strSection, strKey)
            ' A header is written whenever the section differs from the previous entry's; entries
            ' with no section that come before any header get none.
            If strSectionLast <> strSection Then
                'Write Section Header
                If FileFormat = NPSConfigFileFormat.Sectioned Or FileFormat = NPSConfigFileFormat.Legacy Then
                    If strSectionLast <> "" Then objWriter.WriteLine()
                    objWriter.WriteLine("[" & strSection & "]")
                End If
                strSectionLast = strSection
            End If
            strValue = setting.Value
            ' Empty values are not written, so such keys disappear after a save and reload.
            If strValue <> "" Then
                If FileFormat <> NPSConfigFileFormat.Legacy Then
                    ' Backslashes are doubled first so the \n and \t added next stay single.
                    strValue = strValue.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbTab, "\t")
                    Dim n As Double = 0
                    ' Numbers (parsed with the current culture) and true, false or null in any
                    ' case are written bare. Anything else is double-quoted, and Load strips the
                    ' quotes again. Legacy neither escapes nor quotes.
                    If Double.TryParse(strValue, n) Then
                    ElseIf strValue.ToLower = "true" OrElse strValue.ToLower = "false" OrElse strValue.ToLower = "null" Then
                    Else
                        strValue = $"""{strValue}"""
                    End If
                End If
                Select Case FileFormat
                    Case NPSConfigFileFormat.Legacy
                        objWriter.WriteLine(strKey & "=" & strValue)
                    Case NPSConfigFileFormat.Sectioned
                        objWriter.WriteLine(strKey & " = " & strValue)
                    Case NPSConfigFileFormat.Flat
                        ' Section "View", key "Zoom" and value 2 give "View.Zoom = 2".
                        objWriter.WriteLine(strSection & "." & strKey & " = " & strValue)
                    Case Else
                        Throw New Exception("Bad setting format")
                End Select
            End If
        Next
        objWriter.Close()
    End Sub

    Public ReadOnly Property Settings As Dictionary(Of String, String)
        Get
            ' This is a copy, so edits to it don't reach the store. It uses the default comparer,
            ' so its lookups are case-sensitive.
            Return New Dictionary(Of String, String)(s_cache)
        End Get
    End Property

    Private Function _GetValue(Section As String, Key As String, [Default] As String) As String
        Dim ExtKey As String = If(Section = "", Key, Section & "." & Key)
        If s_cache.ContainsKey(ExtKey) Then
            Return s_cache(ExtKey)
        Else
            Return [Default]
        End If
    End Function

    Private Sub _SetValue(Section As String, Key As String, Value As String)
        _SetValue(IIf(Section = "", "", Section & ".") & Key, Value)
    End Sub

    Private Sub _SetValue(ExtKey As String, Value As String)
        If s_cache.ContainsKey(ExtKey) Then
            s_cache(ExtKey) = Value
        Else
            s_cache.Add(ExtKey, Value)
        End If
    End Sub

    Public Function GetString(Section As String, Key As String, [Default] As String) As String
        Return _GetValue(Section, Key, [Default])
    End Function

    Public Function GetInteger(Section As String, Key As String, [Default] As Integer) As Integer
        ' The Integer default round-trips through text. A stored value that is not an integer
        ' string makes Convert.ToInt32 throw rather than return the default.
        Return Convert.ToInt32(_GetValue(Section, Key, [Default]))
    End Function

    Public Function GetBoolean(Section As String, Key As String, [Default] As Boolean) As Boolean
        Return StringToBool(_GetValue(Section, Key, [Default]))
    End Function

    Public Sub WriteString(Section As String, Key As String, Value As String)
        _SetValue(Section, Key, Value)
    End Sub

    Public Sub WriteInteger(Section As String, Key As String, Value As Integer)
        _SetValue(Section, Key, Value)
    End Sub

    Public Sub WriteBoolean(Section As String, Key As String, Value As Boolean)
        ' CInt(True) is -1, so booleans are stored as "-1" or "0".
        _SetValue(Section, Key, CInt(Value))
    End Sub

#Region "Legacy support (ini sections)"

#End Region
End Class
