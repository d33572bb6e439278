Imports System.Text

Module mdlStrings


    ''' <summary>Given a string of text, return a wordwrapped version of it (used for rendering LaTeX in-task)</summary>
    ''' <param name="Text">Text to wordwrap</param>
    ''' <param name="g">Graphics object being drawn on</param>
    ''' <param name="Font">Font object </param>
    Public Function WordWrap(Text As String, g As Graphics, Font As Font, Width As Integer) As String

        Dim space = 0
        Dim output = ""
        ' Consecutive spaces give empty words, and each one still takes the width of a single
        ' space.
        For Each w In Text.Split(" ")
            Dim wordWidth = g.MeasureString(w & " ", Font).Width
            ' The space > 0 test always places the first word on a line, so a word wider than
            ' Width sits alone on its line. Every word keeps a trailing space, including the one
            ' before each line break.
            If space > 0 AndAlso space + wordWidth > Width Then
                output += vbCrLf
                space = 0
            End If
            output += w & " "
            space += wordWidth
        Next

        Return output
    End Function

    ''' <summary>Given a provided list of strings, this function will search the list for a matching string. We add case insensitivity to this operation.</summary>
    ''' <param name="MatchMe">The string to find a match for.</param>
    ''' <param name="Strings">The string array to match against.</param>
    ''' <returns>The index of the matched string. If no match was found, this function returns -1.</returns>
    ''' <remarks>This function is not perfect; be creative with your string choices (i.e. don't choose huge chunks of text or non-alphanumeric characters)</remarks>
    Public Function StringsToInt(MatchMe As String, ParamArray Strings As String()) As Integer

        For count = 0 To Strings.Length - 1
            If Strings(count).ToLower = MatchMe.ToLower Then
                Return count
            End If
        Next

        Return -1 'Not Found

    End Function

    ''' <summary>Given an integer and up to 10 strings, the function will return the string whose index matches the integer. It assumes you start counting at zero, just like nature intended.</summary>
    ''' <param name="ind">The index of the matched string.</param>
    ''' <returns>The string at the specified index. If this function is called and the specified integer represents a value for which no string was provided, it will return an empty string.</returns>
    ''' <remarks>This function is the inverse of StringsToInt.</remarks>
    Public Function IntToStrings(ind As Integer, ByRef String0 As String, Optional ByRef String1 As String = "", Optional ByRef String2 As String = "", Optional ByRef String3 As String = "", Optional ByRef String4 As String = "", Optional ByRef String5 As String = "", Optional ByRef String6 As String = "", Optional ByRef String7 As String = "", Optional ByRef String8 As String = "", Optional ByRef String9 As String = "") As String

        ' Negative indices and any above 9 return "", the same as an omitted argument, so the
        ' result alone can't tell these cases apart.
        Select Case ind
            Case 0
                Return String0
            Case 1
                Return String1
            Case 2
                Return String2
            Case 3
                Return String3
            Case 4
                Return String4
            Case 5
                Return String5
            Case 6
                Return String6
            Case 7
                Return String7
            Case 8
                Return String8
            Case 9
                Return String9
            Case Else
                Return ""
        End Select

    End Function

    ''' <summary>Given a string and a character, count the number of times that character appears in the string</summary>
    ''' <param name="Text">String to search for characters in</param>
    ''' <param name="Character">Character to count</param>
    ''' <returns>The number of times Character appears in Text</returns>
    Public Function CountCharacter(Text As String, Character As String) As Integer

        For i = 1 To Len(Text)
            ' Each single character is compared with Character, so a Character longer than one
            ' never matches and gives 0. Empty Text also gives 0.
            If Mid(Text, i, 1) = Character Then CountCharacter += 1
        Next

    End Function

    ''' <summary>Repeats a string Count times</summary>
    ''' <param name="str">String to repeat</param>
    ''' <param name="count">Number of repetitions</param>
    Public Function str_repeat(str As String, count As Integer) As String
        ' A count of zero returns "", and a negative count makes the StringBuilder constructor
        ' throw.
        Dim outStr As StringBuilder = New StringBuilder(count * Len(str))

        For i = 0 To count - 1
            outStr.Append(str)
        Next

        Return outStr.ToString
    End Function

    ''' <summary>Returns Str wrapped in quotes</summary>
    ''' <param name="str">The String to wrap</param>
    ''' <param name="QuoteChr">The quotation mark to use. Defaults to "</param>
    ''' <returns>Quoted string</returns>
    Public Function quote(ByVal str As String, Optional ByVal QuoteChr As Char = Chr(34)) As String
        Return QuoteChr & str & QuoteChr
    End Function

    ''' <summary>Given text, constructs a very basic RTF string wrapped with the required RTF header/footer</summary>
    ''' <param name="Text">Text to wrap</param>
    ''' <returns>RTF formatted text</returns>
    Public Function CreateSimpleRTF(Text As String) As String
        ' Text goes in unescaped, so backslashes and braces in it are read as RTF control words
        ' and groups.
        Return "{\rtf1\ansi\deff0\deftab720" & Text & "}"
    End Function

    ''' <summary>Return The number of lines in a string of text</summary>
    ''' <param name="Text">String to test</param>
    ''' <returns>Number of lines in text</returns>
    Public Function LinesInString(Text As String) As Long

        On Error Resume Next

        ' Only vbCrLf splits lines here, so a lone vbLf or vbCr stays inside a line.
        Dim Lines() As String = Split(Text, vbCrLf)

        Return UBound(Lines) + 1

    End Function

    ''' <summary>Return a specific line of text from a string</summary>
    ''' <param name="Text">Text to extract the line from</param>
    ''' <param name="LineNumber">The line to extract</param>
    ''' <returns>LineNumber th line in Text</returns>
    Public Function LineFromString(Text As String, LineNumber As Long) As String

        On Error Resume Next

        Dim Lines() As String = Split(Text, vbCrLf)
        ' LineNumber is 1-based. An out-of-range number raises an error that On Error Resume Next
        ' skips, so Nothing is returned.
        Dim Result As String = Lines(LineNumber - 1)

        Return Result

    End Function

    ''' <summary>
    ''' Pairs are applied in order to the running result, so later pairs see earlier output:
    ''' ("a","b") then ("b","c") turns "a" into "c". An empty search string makes
    ''' StringBuilder.Replace throw.
    ''' </summary>
    Public Function ReplaceMany(Source As String, Replacements As IEnumerable(Of Tuple(Of String, String))) As String
        Dim sb As StringBuilder = New StringBuilder(Source)

        For Each rep In Replacements
            sb.Replace(rep.Item1, rep.Item2)
        Next
        Return sb.ToString
    End Function

    ''' <summary>Given a string of text, return the contents of the string up until the next instance of a delimiting character</summary>
    ''' <param name="Text">The text to find the delimiter in</param>
    ''' <param name="Character">The character to look for</param>
    ''' <returns>The contents of Text up to the first instance of Character</returns>
    Public Function UpUntil(Text As String, Character As String, Optional CharacterSkip As Integer = 0) As String
        On Error Resume Next

        Dim Result As String = ""

        Dim i As Integer
        Dim skippedChars As Integer = 0

        For i = 1 To Len(Text)
            If Mid(Text, i, 1) = Character Then
                skippedChars = skippedChars + 1
                ' CharacterSkip is the number of delimiters to pass over, so UpUntil("a,b,c", ",",
                ' 1) gives "a,b".
                If skippedChars > CharacterSkip Then
                    Result = Left(Text, i - 1)
                    Exit For
                End If
            End If
        Next

        ' An empty prefix looks the same as "not found", so when the delimiter is the first
        ' character the whole text is returned as well.
        If Result = "" And Text <> "" Then Result = Text

        Return Result
    End Function

    ''' <summary>Given a string of text, return the contents of the string after the the next instance of a delimiting character</summary>
    ''' <param name="Text">The text to find the delimiter in</param>
    ''' <param name="Character">The character to look for</param>
    ''' <returns>The contents of Text after the first instance of Character</returns>
    Public Function UpAfter(Text As String, Character As String) As String
        ' Example: "a,b,c" with "," takes 5 - 1 - 1 = 3 characters from the right, giving "b,c".
        ' Only the first delimiter counts. With none, UpUntil returns the whole text and the count
        ' is -1 before ToBounds.
        Return Right(Text, ToBounds(Len(Text) - Len(UpUntil(Text, Character)) - 1, 0, Len(Text)))
    End Function

    ''' <summary>Remove quotation marks from start and end of a string, if the string starts and ends with one</summary>
    ''' <param name="Text">The string to trim</param>
    ''' <returns>Trimmed string</returns>
    Public Function TrimQuotes(Text As String) As String

        Dim First As String = Left(Text, 1)
        Dim Last As String = Right(Text, 1)
        Dim Output As String

        ' Len(Text) > 1 keeps a lone quote mark as is, while two quote marks become an empty
        ' string. Only one pair is removed.
        If First = Chr(34) And Last = Chr(34) And Len(Text) > 1 Then
            Output = Mid(Text, 2, Len(Text) - 2)
        Else
            Output = Text
        End If

        Return Output

    End Function

    ''' <summary>
    ''' Split the string by a delimiter character and return the last substring
    ''' </summary>
    ''' <param name="Text">The string to split</param>
    ''' <param name="Delimiter">The character to split the string by</param>
    ''' <returns>The last substring in the string if it is split by <paramref name="Delimiter"/></returns>
    Public Function LastFromEnd(Text As String, Optional Delimiter As String = "|") As String

        Dim arr() As String = Split(Text, Delimiter)
        Dim lb As Object

        lb = UBound(arr)

        If lb = -1 Then Return "" Else Return arr(lb)

    End Function

    ''' <summary>Split a string by spaces, but treat quotes as a single token; e.g. "This guy has a space" would yield one token rather than four</summary>
    ''' <param name="Text">The string to split</param>
    ''' <returns>An array of tokens</returns>
    Public Function ParseSearchString(Text As String) As String()

        Dim tok() As String
        Dim i As Integer
        Dim h As String
        Dim inQuotes As Boolean

        For i = 1 To Len(Text)

            h = Mid(Text, i, 1)
            If h = Chr(34) Then inQuotes = Not inQuotes
            ' Spaces inside quotes become Chr(0) so the Split below keeps a quoted phrase
            ' together, and the loop after it turns them back. Any Chr(0) already in Text also
            ' comes out as a space.
            If inQuotes AndAlso h = " " Then Mid(Text, i, 1) = Chr(0)

        Next

        ' Example: find "red car" fast gives find, red car, fast.
        tok = Split(Text, " ")

        For i = 0 To UBound(tok)
            tok(i) = Replace(tok(i), Chr(0), " ")
            tok(i) = TrimQuotes(tok(i))
        Next

        ParseSearchString = tok

    End Function

    ''' <summary>Parse the string using Split() and return the specifieid item in the array</summary>
    ''' <param name="Text">String to parse from</param>
    ''' <param name="Index">Index of the item desired</param>
    ''' <param name="Delimiter">The character to split the string by</param>
    ''' <returns>The item in the split array at the specified index, converted to string.</returns>
    Public Function ParseSplit(Text As String, Index As Long, Optional Delimiter As String = "|") As String

        ' Index is zero-based. An index past the last field throws, since no error handling wraps
        ' this.
        Return Split(Text, Delimiter)(Index)

    End Function

    ''' <summary>Given a dot-delimited string of text, return the contents of the last delimited field, e.g. given 'username@example.com', 'com'</summary>
    ''' <param name="Text">The text to find the delimiter in</param>
    ''' <returns>The contents of Text after the last '.'</returns>
    ''' <remarks>Wrapper for LastFromEnd()</remarks>
    Public Function EndValue(Text As String) As String

        Return LastFromEnd(Text, ".")

    End Function

    ''' <summary>Count the number of times a character appears in a string</summary>
    ''' <param name="Text">The text to count characters in</param>
    ''' <param name="Character">Character to count</param>
    ''' <returns>The number of times Character appears in Text</returns>
    Public Function CharCount(Text As String, Character As String) As Long

        Dim i As Long, count As Long

        For i = 1 To Len(Text)
            If Mid(Text, i, 1) = Character Then count += 1
        Next

        Return count

    End Function

    ''' <summary>Given a string of text, strip it's names of non-alphanumeric characters to determine a valid .NET control name</summary>
    ''' <param name="Text">Text to validate</param>
    ''' <returns>Text with nonalphanumeric characters removed</returns>
    Public Function GetValidControlName(Text As String) As String

        Dim Output As String = ""
        Dim c As Char = vbNullChar

        ' Underscores and punctuation are dropped, and text with no letters or digits gives an
        ' empty string.
        For Each c In Text
            If Char.IsLetterOrDigit(c) Then Output &= c
        Next

        Return Output

    End Function

    ''' <summary>Given a set of data represented as bytes, produces a string which hex-dumps the data.</summary>
    ''' <param name="bytes">Bytes to represent as a hex string</param>
    ''' <param name="width">Width characters for the line</param>
    ''' <returns>A string which represents a hex dump of the bytes passed in</returns>
    Public Function HexDump(ByRef bytes As Byte(), width As Integer) As String

        Dim output As New StringBuilder

        ' The row count is the ceiling of Length / width: 20 bytes at width 16 gives (20 + 15) \
        ' 16 = 2 rows. An empty array yields an empty string, and width must be above zero.
        For i = 0 To (bytes.Length + width - 1) \ width - 1
            ' Offsets are four hex digits. PadZeros leaves longer values intact, so offsets past
            ' FFFF widen the column.
            output.Append(PadZeros(Hex(i * width), 4) & "    ")
            For j = i * (width - 0) To (i + 1) * (width - 0) - 1
                If j < bytes.Length Then output.Append(PadZeros(Hex(bytes(j)), 2) & " ")
            Next
            output.Append("    ")
            For j = i * (width - 0) To (i + 1) * (width - 0) - 1
                If j < bytes.Length Then output.Append(PrintableFilter(Chr(bytes(j))) & " ")
            Next
            output.AppendLine()
        Next

        Return output.ToString

    End Function

    ''' <summary>Return a char in a printable format</summary>
    ''' <param name="input">The input character</param>
    ''' <returns>A slightly modified char</returns>
    Public Function PrintableFilter(input As Char) As Char

        ' Codes below 20, which include CR and LF, become a middle dot so each dump row stays on
        ' one line.
        If input = vbCr Or input = vbLf Or Asc(input) < 20 Then
            Return "·"
        Else
            Return input
        End If

    End Function

    ''' <summary>Pad a hex string with zeros to a desired length</summary>
    ''' <param name="Number">The string to pad</param>
    ''' <param name="DesiredLength">The desired length</param>
    ''' <returns>The newly padded string</returns>
    Public Function PadZeros(Number As String, DesiredLength As Integer)

        ' Longer input is returned as is and never cut: PadZeros("A", 2) is "0A", while
        ' PadZeros("12345", 4) stays "12345".
        If Number.Length > DesiredLength Then Return Number

        Return Right(StrDup(DesiredLength, "0") & Number, DesiredLength)

    End Function

    Public Function ToBitArray(Data As UInteger) As Boolean()

        Dim arr(31) As Boolean
        For i As Integer = 0 To 31
            ' Element i holds bit i, least significant first, so 5 gives True, False, True, then
            ' False up to index 31.
            arr(i) = (Data And CLng(2 ^ i)) >> i
        Next
        Return arr

    End Function

    ''' <summary>Return the Union of two boolean arrays, padded with zeros if the arrays differ in length</summary>
    ''' <param name="A">Operand A</param>
    ''' <param name="B">Operand B</param>
    ''' <returns>Result</returns>
    Public Function UnionBitArray(A As Boolean(), B As Boolean()) As Boolean()


        Dim arr(Math.Max(A.Length, B.Length) - 1) As Boolean

        For j As Integer = 0 To arr.Length - 1
            ' The length guards read missing positions as False, so the shorter array is never
            ' indexed past its end. Two empty inputs give an empty array.
            arr(j) = (j < A.Length AndAlso A(j)) Or (j < B.Length AndAlso B(j))
        Next

        Return arr

    End Function
    ''' <summary>Return the Intersection of two boolean arrays, padded with zeros if the arrays differ in length</summary>
    ''' <param name="A">Operand A</param>
    ''' <param name="B">Operand B</param>
    ''' <returns>Result</returns>
    Public Function IntersectBitArray(A As Boolean(), B As Boolean()) As Boolean()


        Dim arr(Math.Max(A.Length, B.Length) - 1) As Boolean

        For j As Integer = 0 To arr.Length - 1
            ' A position present in only one of the arrays is always False here.
            arr(j) = (j < A.Length AndAlso A(j)) And (j < B.Length AndAlso B(j))
        Next

        Return arr

    End Function

    Public Function InvertBitArray(A As Boolean()) As Boolean()

        Dim arr(A.Length - 1) As Boolean

        For j = 0 To arr.Length - 1
            arr(j) = Not A(j)
        Next

        Return arr

    End Function

    Public Function BasicTokenize(str As String, separators As String) As String()

        If separators.Length > 1 Then
            For i = 1 To separators.Length - 1
                ' Every separator after the first is rewritten to the first, so one Split handles
                ' them all: "a,b;c" with ",;" gives a, b, c. Adjacent separators give empty
                ' tokens, and an empty separators string throws.
                str = Replace(str, separators(i), separators(0))
            Next
        End If

        Return Split(str, separators(0))

    End Function

    ''' <summary>Given a string of text, return an array of tokens, splitting by spaces and treating quoted substrings as a single value</summary>
    ''' <param name="str">The string to split</param>
    ''' <returns>The created array of substrings</returns>
    Public Function SplitQuoted(str As String) As String()

        Dim stack As Stack(Of Char) = New Stack(Of Char)
        Dim lst As List(Of String) = New List(Of String)
        Dim cur As String = ""

        For i = 0 To str.Length - 1

            ' Only the double quote is pushed, so the stack never holds more than one item and
            ' acts as an in-quotes flag. The quote marks themselves are dropped.
            If stack.Count = 0 AndAlso str(i) = " " Then
                lst.Add(cur)
                cur = ""
            ElseIf str(i) = Chr(34) Then
                If stack.Count AndAlso stack.Peek = str(i) Then
                    stack.Pop()
                Else
                    stack.Push(str(i))
                End If
            Else
                cur = cur & str(i)
            End If

        Next

        ' The trailing token is always added. Empty input returns one empty string, and each extra
        ' space outside quotes yields an empty token.
        lst.Add(cur)

        Return lst.ToArray

    End Function

    ''' <summary>Given a string of text, return a dictionary of tokens, splitting by spaces and treating quoted substrings as a single value</summary>
    ''' <param name="str">The string to split</param>
    ''' <returns>The created dictionary of substrings after the "=" sign, as the value of the substring before the "=", as the key</returns>
    Public Function SplitKVQuoted(str As String) As Dictionary(Of String, String)

        Dim stack As Stack(Of Char) = New Stack(Of Char)
        Dim dict As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim cur As String = ""
        Dim key As String = ""

        For i = 0 To str.Length - 1

            ' An "=" always ends the key, even inside quotes. For a=b=c the pair stored is b with
            ' value c.
            If str(i) = "=" Then
                key = cur
                cur = ""
            ElseIf (stack.Count = 0 AndAlso str(i) = " ") Or i = str.Length - 1 Then
                If i = str.Length - 1 AndAlso str(i) <> Chr(34) Then
                    cur = cur & str(i)
                End If
                ' Dictionary.Add throws on a repeated key. Every token without an "=" uses the key
                ' "", so two such tokens in one string raise an ArgumentException.
                dict.Add(key, cur)
                key = ""
                cur = ""
            ElseIf str(i) = Chr(34) Or str(i) = Chr(39) Then
                ' With one quote open, the same mark closes it. With two open, a mark matching the
                ' inner one is kept in the value and both are popped.
                If stack.Count = 1 AndAlso stack.Peek = str(i) Then
                    stack.Pop()
                ElseIf stack.Count = 2 AndAlso stack.Peek = str(i) Then
                    cur = cur & str(i)
                    stack.Pop()
                    stack.Pop()
                Else
                    stack.Push(str(i))
                End If
            Else
                cur = cur & str(i)
            End If

        Next

        Return dict

    End Function

    Public Function TruncateLines(Text As String, LineCount As Integer) As String
        ' CRLF is listed first so a CR LF pair counts as one break, not two. Lines are rejoined
        ' with Environment.NewLine, so mixed endings come out uniform.
        Dim lines = Text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)

        ' Take the specified number of lines, but ensure we don't take more lines than exist in the string
        Dim takenLines As Integer = Math.Min(LineCount, lines.Length)
        Dim truncated As List(Of String) = lines.Take(takenLines).ToList()

        ' Add the "[Output truncated]" line if lines were dropped
        If lines.Length > LineCount Then truncated.Add("[Output truncated]")
        ' A LineCount of zero or less still yields the marker for any text, since even an empty
        ' string splits into one line.
        Return String.Join(Environment.NewLine, truncated)
    End Function

    ''' <summary>
    ''' If Text is longer than <paramref name="CharCount"/>, truncates to (CharCount - 3) characters and appends '...', so as to make the total length == CharCount.
    ''' </summary>
    Public Function Ellipsis(Text As String, CharCount As Integer, Optional UnWrap As Boolean = False) As String

        If Text.Length > CharCount Then
            ' A CharCount below 3 makes the Substring length negative and throws for any longer
            ' text. Example: "Hello world" at 8 gives "Hello...".
            Ellipsis = Text.Substring(0, CharCount - 3) & "..."
        Else
            Ellipsis = Text
        End If

        ' Breaks are removed after truncation, so an unwrapped result can be shorter than
        ' CharCount. Only CRLF pairs are removed.
        If UnWrap Then Ellipsis = Ellipsis.Replace(vbCrLf, "")

    End Function
End Module
