Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Text

Module mdlCryptography

    ''' <summary>
    ''' Verifies a file against a specified MD5 hash.
    ''' </summary>
    ''' <param name="Filename">Input filename (can be fully qualified or relative path).</param>
    ''' <param name="Hash">Expected MD5 hash, as a string.</param>
    ''' <returns>True if the specified file's hash matches; false otherwise. No distinction is made between mismatch and invalid input.</returns>
    Public Function VerifyMD5(ByVal Filename As String, ByVal Hash As String) As Boolean
        ' A missing file throws instead of returning False.
        If Not IO.File.Exists(Filename) Then Throw New FileNotFoundException
        ' An empty expected hash never matches, so hashing is skipped.
        If Hash = "" Then Return False
        ' GetMD5 returns uppercase hex, or "" on error; both sides are lowered so case never
        ' matters.
        Return GetMD5(Filename).ToLower = Hash.ToLower
    End Function

    ''' <summary>
    ''' Computes the MD5 hash for the specified file.
    ''' </summary>
    ''' <param name="Filename">Input filename (can be fully qualified or relative path).</param>
    ''' <returns>The MD5 hash as a string. Blank string on error.</returns>
    Public Function GetMD5(ByVal Filename As String) As String
        Try
            Dim hasher As System.Security.Cryptography.MD5
            Dim arrHash() As Byte
            Dim fs As FileStream

            hasher = System.Security.Cryptography.MD5.Create()
            fs = File.OpenRead(Filename)
            Try
                fs.Position = 0

                arrHash = hasher.ComputeHash(fs)
            Finally
                fs.Close()
            End Try

            Return MD5ByteArrayToString(arrHash)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function MD5ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim KeyBuilder As New StringBuilder(arrInput.Length)
        Dim Key As Integer
        For Key = 0 To arrInput.Length - 1
            ' "X2" gives two uppercase hex digits per byte, so 16 bytes become 32 characters; byte
            ' 10 becomes "0A".
            KeyBuilder.Append(arrInput(Key).ToString("X2"))
        Next
        Return KeyBuilder.ToString
    End Function

End Module
