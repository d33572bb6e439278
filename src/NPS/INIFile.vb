' Reads a configuration text file into a case-insensitive in-memory cache keyed by "section.key",
' serves typed reads and writes against that cache, and writes it back in flat, sectioned or
' legacy layout. The constructor loads the file at once, and the Write and Delete methods only
' change the cache, so Save must be called to persist them. Load records whether the file used
' section headers, and Save uses that when it is asked for the Default format. SplitDelimitedKey
' is the rule that splits a dotted cache key back into a section and a key when saving.
Option Strict On

Imports System.IO
Imports System.Globalization

Public Class INIFile
    Private strFilename As String
    ''' <summary>
    ''' Keys are full dotted names compared ignoring case, so "A.b" and "a.B" are the same entry.
    ''' </summary>
    Private s_cache As Dictionary(Of String, String)
    ''' <summary>
    ''' Set to False once any header or value line has been read.
    ''' </summary>
    Private isEmpty As Boolean
    ''' <summary>
    ''' True when the file had a [section] header or had no usable lines, which makes a Default save
    ''' write the sectioned layout.
    ''' </summary>
    Private keepSections As Boolean
    Sub New(Filename As String, Optional IgnoreError As Boolean = True)
        strFilename = Filename
        s_cache = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Call Load(IgnoreError)
    End Sub
    ReadOnly Property FileName() As String
        Get
            Return strFilename
        End Get
    End Property

    ''' <summary>
    ''' Takes SectionDelimiterCount + 1 leading segments as the section but always leaves the last
    ''' segment for the key. For example, "a.b.c.d" with count 0 gives Min(1, 3) = 1, so section "a"
    ''' and key "b.c.d"; with count 1 it gives section "a.b" and key "c.d"; "x" gives Min(1, 0) = 0,
    ''' so section "" and key "x".
    ''' </summary>
    Public Shared Sub SplitDelimitedKey(FullKey As String, SectionDelimiterCount As Integer, ByRef curSection As String, ByRef curKey As String)
        Dim splitStr As String() = FullKey.Split("."c)
        Dim count As Integer = Math.Min(SectionDelimiterCount + 1, splitStr.Length - 1)
        curSection = String.Join(".", splitStr, 0, count)
        curKey = String.Join(".", splitStr, count, splitStr.Length - count)
    End Sub

    ''' <summary>
    ''' Replaces the cache with the file's contents. A missing or unopenable file leaves the cache
    ''' empty, unless IgnoreError is False, in which case the exception is thrown.
    ''' </summary>
    Sub Load(Optional IgnoreError As Boolean = True)

        Dim FS As FileStream
        Dim sReader As StreamReader
        Dim sLine As String = ""
        Dim sSection As String = ""
        Dim sKey As String = ""
        Dim sValue As String = ""
        ' Clearing first means that a reload discards any values written since the last Save.
        s_cache.Clear()
        isEmpty = True
        keepSections = False
        Try
            If File.Exists(strFilename) Then
                FS = New FileStream(strFilename, FileMode.Open, FileAccess.Read, FileShare.Read)
                sReader = New StreamReader(FS)
            Else
                If IgnoreError = False Then
                    Throw New FileNotFoundException("The specified configuration backing store was not found", strFilename)
                Else
                    ' Leaving here keeps keepSections False, so a later Default save writes the
                    ' flat layout.
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            If Not IgnoreError Then
                Throw
            Else
                Exit Sub
            End If
        End Try
        Try
        Do While Not sReader.EndOfStream
            sLine = sReader.ReadLine.Trim
            If sLine = "" Then Continue Do
            ' Comment markers are recognised only as the first character of the trimmed line.
            If sLine(0) = "#"c OrElse sLine(0) = ";"c OrElse sLine(0) = "'"c Then
                Continue Do
            End If
            If sLine = "" Then Continue Do

            If sLine(0) = "["c Then
                ' The header is taken as everything between the first and the last character, so
                ' "[a.b]" makes the following keys be stored as "a.b.key".
                sSection = sLine.Substring(1, sLine.Length - 2)
                keepSections = True
                isEmpty = False
            Else
                Dim sArr() As String = sLine.Split({"="c, ":"c}, 2)
                sKey = sArr(0).Trim
                ' A line without a separator has no second element, and the resulting exception is
                ' swallowed, so that line is ignored.
                Try
                    Dim startchar As Char = " "c
                    sValue = sArr(1).TrimStart(" "c)
                    ' The first character after leading spaces decides below whether the value is
                    ' treated as quoted.
                    If sValue.Length > 0 Then startchar = sValue(0)
                    sValue = sArr(1).Trim(" "c, "'"c)
                    If startchar = """" Then
                        ' A double-quoted value loses exactly one quote at each end: "hello"
                        ' becomes hello. With no closing quote, all quotes at both ends are
                        ' trimmed.
                        If sValue.Length >= 2 AndAlso sValue.EndsWith("""") Then sValue = sValue.Substring(1, sValue.Length - 2) Else sValue = sValue.Trim(""""c)
                    End If
                    ' Escapes are decoded only in quoted values. "\\" is parked as a marker first
                    ' so that "a\\nb" ends as the literal text a\nb rather than a line break.
                    If startchar = "'" Or startchar = """" Then _
                        sValue = sValue.Replace("\\", ":??:") _
                                       .Replace("\n", vbCrLf) _
                                       .Replace("\t", vbTab) _
                                       .Replace(":??:", "\")
                    ' A key that repeats later in the file overwrites the earlier value.
                    Call _SetValue(sSection, sKey, sValue)
                    isEmpty = False
                Catch ex As Exception

                End Try
            End If
        Loop
        ' A file with no usable content is treated as sectioned.
        If isEmpty Then keepSections = True
        Finally
        ' Closes the reader even when a malformed line throws out of the loop.
        sReader.Close()
        End Try
    End Sub

    ''' <summary>
    ''' SectionDelimiterCount decides, through SplitDelimitedKey, how many dotted segments become
    ''' the section header.
    ''' </summary>
    Sub Save(Optional FileFormat As NPSConfigFileFormat = NPSConfigFileFormat.Default, Optional SectionDelimiterCount As Integer = 0)
        Dim FS As FileStream
        Dim sWriter As StreamWriter
        Dim aItems As List(Of KeyValuePair(Of String, String))

        If FileFormat = NPSConfigFileFormat.Default Then
            If keepSections = True Then
                FileFormat = NPSConfigFileFormat.Sectioned
            Else
                FileFormat = NPSConfigFileFormat.Flat
            End If
        End If
        ' sort cache values in a list according to their section'
        If (FileFormat = NPSConfigFileFormat.Sectioned Or FileFormat = NPSConfigFileFormat.Legacy) Then
            ' True when both keys resolve to the same section under the chosen delimiter count.
            Dim compare As Func(Of KeyValuePair(Of String, String), KeyValuePair(Of String, String), Boolean) = Function(itemA As KeyValuePair(Of String, String), itemB As KeyValuePair(Of String, String)) As Boolean
                                                                                                                    Dim sectionA As String = ""
                                                                                                                    Dim sectionB As String = ""
                                                                                                                    SplitDelimitedKey(itemA.Key, SectionDelimiterCount, sectionA, "")
                                                                                                                    SplitDelimitedKey(itemB.Key, SectionDelimiterCount, sectionB, "")
                                                                                                                    Return sectionA = sectionB
                                                                                                                End Function
            aItems = New List(Of KeyValuePair(Of String, String))
            ' Each item is inserted after the last entry of the first run of its section, or at
            ' the end. Cache order a.x, b.y, a.z therefore becomes a.x, a.z, b.y, which keeps each
            ' section contiguous while preserving first-seen order.
            For Each item As KeyValuePair(Of String, String) In s_cache
                Dim section As String = ""
                Dim firstSectionIndex As Boolean = False
                SplitDelimitedKey(item.Key, SectionDelimiterCount, section, "")
                Dim insertIndex As Integer = 0
                For insertIndex = 0 To aItems.Count - 1
                    If Not firstSectionIndex And compare.Invoke(item, aItems(insertIndex)) Then
                        firstSectionIndex = True
                    End If
                    If firstSectionIndex And Not compare.Invoke(item, aItems(insertIndex)) Then
                        Exit For
                    End If
                Next
                ' When the loop finishes without Exit For, insertIndex equals aItems.Count, so the
                ' item is appended. With an empty list it stays 0.
                aItems.Insert(insertIndex, item)
            Next
            'Now aItems is sorted according to the sections
        Else
            ' The flat and other layouts keep the dictionary's own enumeration order.
            aItems = New List(Of KeyValuePair(Of String, String))(s_cache)
        End If

        ' FileMode.Create truncates any existing file.
        FS = New FileStream(strFilename, FileMode.Create, FileAccess.Write, FileShare.Write)
        sWriter = New StreamWriter(FS)
        Dim curSection As String = ""
        Dim curKey As String = ""
        Dim preferredSection As String = ""
        Dim preferredKey As String = ""
        Dim save_value As String = ""
        For Each item As KeyValuePair(Of String, String) In aItems
            SplitDelimitedKey(item.Key, SectionDelimiterCount, preferredSection, preferredKey)
            ' convert it to the save_value to be written to the file
            If curSection <> preferredSection Then
                ' Do we need to create a section?
                If FileFormat = NPSConfigFileFormat.Sectioned Or FileFormat = NPSConfigFileFormat.Legacy Then
                    ' Yes we are, but do we need a line break?
                    If curSection <> "" Then sWriter.WriteLine()
                    ' Keys whose section is "" written before any section get no header.
                    sWriter.WriteLine("[" & preferredSection & "]")
                End If
                curSection = preferredSection
            End If
            save_value = item.Value
            If save_value Is Nothing Then save_value = ""

            If FileFormat <> NPSConfigFileFormat.Legacy Then
                ' Backslashes are escaped first so the backslashes added by the later replacements
                ' are not doubled. CrLf is replaced before CR and LF so that a pair yields a
                ' single \n, which reverses Load's decoding.
                save_value = save_value.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n").Replace(vbTab, "\t")
                Dim testnumeric_double As Double = 0.0
                ' Numbers as parsed by the current culture, plus true, false and null in any case,
                ' stay bare. Everything else is quoted, so "12.5" stays 12.5 and hello is written
                ' as "hello".
                If Not Double.TryParse(save_value, testnumeric_double) AndAlso save_value.ToLower <> "true" AndAlso save_value.ToLower <> "false" AndAlso save_value.ToLower <> "null" Then
                    save_value = """" & save_value & """"
                End If
            End If

            Select Case FileFormat
                Case NPSConfigFileFormat.Legacy
                    ' The legacy layout writes the raw value, with no escaping or quotes.
                    sWriter.WriteLine(preferredKey + "=" & save_value)
                Case NPSConfigFileFormat.Sectioned
                    sWriter.WriteLine(preferredKey + " = " & save_value)
                Case NPSConfigFileFormat.Flat
                    ' The flat layout writes the full dotted key on every line instead of using
                    ' headers.
                    sWriter.WriteLine(CType(IIf(preferredSection = "", "", preferredSection & "."), String) + preferredKey + " = " & save_value)
                Case Else
                    Throw New Exception("Bad setting format")
            End Select
        Next
        sWriter.Close()
    End Sub

    ''' <summary>
    ''' Returns a copy, so edits to it do not touch the cache. The copy uses the default comparer,
    ''' so lookups in it are case-sensitive.
    ''' </summary>
    ReadOnly Property Settings() As Dictionary(Of String, String)
        Get
            Return New Dictionary(Of String, String)(s_cache)
        End Get
    End Property

    ''' <summary>
    ''' Read the section
    ''' </summary>
    ''' <param name="SectionKey">The section key, or "" for the root of the configuration file.</param>
    ''' <returns>The key-value pair set of the section, or nothing if the section doesn't exist.</returns>
    ''' <remarks>All the section derived from the give section key will be included in the returned dictionary</remarks>
    Function GetSection(SectionKey As String) As Dictionary(Of String, String)
        ' An empty key returns every entry. Otherwise keys starting with SectionKey and a dot are
        ' matched ignoring case and returned with that prefix removed: "a" turns "a.b.c" into
        ' "b.c". When nothing matches, the result is an empty dictionary.
        If SectionKey = "" Then
            Return New Dictionary(Of String, String)(s_cache)
        Else
            Dim retDic As New Dictionary(Of String, String)
            For Each pair As KeyValuePair(Of String, String) In s_cache
                If pair.Key.StartsWith(SectionKey & ".", StringComparison.OrdinalIgnoreCase) Then
                    retDic.Add(pair.Key.Substring(SectionKey.Length + 1), pair.Value)
                End If
            Next
            Return retDic
        End If
    End Function

    Private Function _GetValue(Section As String, Key As String, [Default] As String) As String
        Dim sExtKey As String
        ' An empty section means the key is used as it is, with no leading dot.
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Return _GetValue(sExtKey, [Default])
    End Function

    Private Function _GetValue(Key As String, [Default] As String) As String
        Dim s_value As String
        If s_cache.ContainsKey(Key) Then
            s_value = s_cache(Key)
        Else
            s_value = [Default]
        End If
        Return s_value
    End Function

    Private Sub _SetValue(Section As String, Key As String, Value As String)
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Call _SetValue(sExtKey, Value)
    End Sub

    ''' <summary>
    ''' Adds the key, or overwrites its value if the key already exists under any casing.
    ''' </summary>
    Private Sub _SetValue(Key As String, Value As String)
        If s_cache.ContainsKey(Key) = True Then
            s_cache(Key) = Value
        Else
            s_cache.Add(Key, Value)
        End If
    End Sub

    Sub DeleteValue(Section As String, Key As String)
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Call DeleteValue(sExtKey)
    End Sub

    Sub DeleteValue(ExtKey As String)
        ' Removing a key that is not present leaves the cache unchanged.
        s_cache.Remove(ExtKey)
    End Sub

    Function GetString(Section As String, Key As String, [Default] As String) As String
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Return GetString(sExtKey, [Default])
    End Function

    Function GetString(Key As String, [Default] As String) As String
        Return _GetValue(Key, [Default])
    End Function

    Function GetInteger(Section As String, Key As String, [Default] As Integer) As Integer
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Return GetInteger(sExtKey, [Default])
    End Function

    Function GetInteger(Key As String, [Default] As Integer) As Integer
        Dim s_value As String
        ' Default goes through its string form so that an absent key and a stored value share the
        ' same conversion.
        s_value = _GetValue(Key, CStr([Default]))
        Try
            Return Convert.ToInt32(s_value)
        Catch ex As FormatException
            ' Text that is not an integer, such as "1.5" or "abc", yields Default.
            Return [Default]
        End Try
    End Function

    Function GetFloat(Section As String, Key As String, [Default] As Single) As Single
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Return GetFloat(sExtKey, [Default])
    End Function

    Function GetFloat(Key As String, [Default] As Single) As Single
        Try
            ' Commas are turned into dots before an invariant parse, so "1,5" reads as 1.5, while
            ' "1,234.5" becomes "1.234.5", fails, and yields Default.
            Return Convert.ToSingle(_GetValue(Key, CStr([Default])).Replace(",", "."), CultureInfo.InvariantCulture)
        Catch ex As FormatException
            Return [Default]
        End Try
    End Function

    Function GetBoolean(Section As String, Key As String, [Default] As Boolean) As Boolean
        Dim sExtKey As String
        sExtKey = CType(IIf(Section = "", "", Section & "."), String) & Key
        Return GetBoolean(sExtKey, [Default])
    End Function

    Function GetBoolean(Key As String, [Default] As Boolean) As Boolean
        ' When the key is absent, the default is passed as its string form, "True" or "False".
        Return StringToBool(_GetValue(Key, CStr([Default])))
    End Function

    Sub WriteString(Section As String, Key As String, Value As String)
        Call _SetValue(Section, Key, Value)
    End Sub

    Sub WriteString(Key As String, Value As String)
        Call _SetValue(Key, Value)
    End Sub

    Sub WriteInteger(Section As String, Key As String, Value As Integer)
        Call _SetValue(Section, Key, Value.ToString)
    End Sub

    Sub WriteInteger(Key As String, Value As Integer)
        Call _SetValue(Key, Value.ToString)
    End Sub

    Sub WriteFloat(Section As String, Key As String, Value As Single)
        ' CStr formats with the current culture, so a comma-decimal culture stores "1,5", which
        ' GetFloat reads back through its comma replacement.
        Call _SetValue(Section, Key, CStr(Convert.ToSingle(Value, CultureInfo.InvariantCulture)))
    End Sub

    Sub WriteFloat(Key As String, Value As Single)
        Call _SetValue(Key, CStr(Convert.ToSingle(Value, CultureInfo.InvariantCulture)))
    End Sub

    Sub WriteBoolean(Section As String, Key As String, Value As Boolean)
        ' Stored as "True" or "False", which Save leaves unquoted because it compares in lower
        ' case.
        Call _SetValue(Section, Key, Value.ToString)
    End Sub

    Sub WriteBoolean(Key As String, Value As Boolean)
        Call _SetValue(Key, Value.ToString)
    End Sub
End Class
