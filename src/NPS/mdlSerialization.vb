' Writes Lists and string-to-string Dictionaries to a BinaryWriter and reads them back from a
' BinaryReader. Each one is stored as a tag string ("LIST" or "DICT"), then an Int32 count, then
' the elements. Reads must follow the order of the writes, and the reader must be positioned at
' the tag. List elements may only be String, Int32 or Color.
Imports System.IO

Module mdlSerialization
    Public Sub WriteBytes(ms As Stream, buffer As Byte())
        ms.Write(buffer, 0, buffer.Length)
    End Sub

    'Serialize a List to Binary
    Public Sub SerializeList(Of T)(bw As BinaryWriter, list As List(Of T))
        ' The tag lets DeserializeList reject a stream that is not positioned at a list.
        bw.Write("LIST")
        bw.Write(list.Count)

        For Each item As T In list
            ' The type is checked per item, so an empty list of an unsupported type writes its
            ' header without throwing.
            If GetType(T) Is GetType(String) Then
                bw.Write(Convert.ToString(item))
            ElseIf GetType(T) Is GetType(Int32) Then
                bw.Write(Convert.ToInt32(item))
            ElseIf GetType(T) Is GetType(Color) Then
                ' A Color goes out as one Int32 from ToArgb, and DeserializeList rebuilds it with
                ' Color.FromArgb.
                bw.Write(CType(Convert.ChangeType(item, GetType(Color)), Color).ToArgb())
            Else
                Throw New ArrayTypeMismatchException("Invalid format for list type")
            End If
        Next
    End Sub

    'Deserializes a previously stored List
    Public Function DeserializeList(Of T)(br As BinaryReader) As List(Of T)
        Dim temp As New List(Of T)

        Dim Flag As String = br.ReadString

        If Flag <> "LIST" Then
            Throw New FormatException("Invalid format for list")
        End If

        Dim StrValue As String
        Dim IntValue As Integer
        Dim ColorValue As Color

        ' The count is read once as the loop bound, so a count of 0 returns an empty list.
        For count As Integer = 0 To br.ReadInt32 - 1
            If GetType(T) Is GetType(String) Then
                StrValue = br.ReadString
                temp.Add(CType(Convert.ChangeType(StrValue, GetType(T)), T))
            ElseIf GetType(T) Is GetType(Int32) Then
                IntValue = br.ReadInt32
                temp.Add(CType(Convert.ChangeType(IntValue, GetType(T)), T))
            ElseIf GetType(T) Is GetType(Color) Then
                ColorValue = Color.FromArgb(br.ReadInt32)
                temp.Add(CType(Convert.ChangeType(ColorValue, GetType(T)), T))
            Else
                Throw New ArrayTypeMismatchException("Invalid format for list type")
            End If
        Next

        Return temp
    End Function

    'Serialize a Dictionary to Binary
    Public Sub SerializeDictionary(bw As BinaryWriter, dict As Dictionary(Of String, String))
        bw.Write("DICT")
        bw.Write(dict.Count)

        For Each kvp In dict
            bw.Write(kvp.Key)
            bw.Write(kvp.Value)
        Next
    End Sub

    'Deserialize a Dictionary from a Binary
    Public Function DeserializeDictionary(br As BinaryReader) As Dictionary(Of String, String)
        Dim temp As New Dictionary(Of String, String)

        Dim Flag As String = br.ReadString

        If Flag <> "DICT" Then
            Throw New FormatException("Invalid format for dictionary")
        End If

        For count As Integer = 0 To br.ReadInt32 - 1
            Dim key As String = br.ReadString
            Dim value As String = br.ReadString

            ' Add throws on a duplicate key; streams from SerializeDictionary have none, since
            ' dictionary keys are unique.
            temp.Add(key, value)
        Next

        Return temp
    End Function

End Module
