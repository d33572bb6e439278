''' <summary>
''' Builds JSON text by concatenation, with each string inserted as-is between double quotes. Items
''' are comma-separated except the last, and every item ends with a CRLF. Dictionary pairs follow
''' the dictionary's enumeration order, and empty input gives "[]" or "{}".
''' </summary>
Module mdlJSON

    Public Function ArrayToJSON(ByVal Items() As String) As String

        Dim str As String = "["

        For i As Integer = 0 To Items.Length - 1

            str &= ChrW(34) & Items(i) & ChrW(34) & If(i = Items.Length - 1, "", ",") & vbCrLf

        Next

        str &= "]"

        Return str

    End Function

    Public Function DictionaryToJSON(ByVal Items As Dictionary(Of String, String)) As String

        Dim str As String = "{"

        Dim kvp = Items.ToList

        For i As Integer = 0 To kvp.Count - 1

            str &= ChrW(34) & kvp(i).Key & ChrW(34) & " : " & ChrW(34) & kvp(i).Value & ChrW(34) & If(i = Items.Count - 1, "", ",") & vbCrLf

        Next

        str &= "}"

        Return str

    End Function

End Module
