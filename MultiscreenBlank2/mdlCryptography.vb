' Compares a file's MD5 digest with an expected hex string. VerifyMD5 requires the file to exist,
' GetMD5 hashes the file's contents, and MD5ByteArrayToString turns the digest into uppercase hex.
' Any error while hashing makes GetMD5 return an empty string rather than throw.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Module mdlCryptography
    Function VerifyMD5(Filename As String, Hash As String) As Boolean

        If IO.File.Exists(Filename) = False Then
            Throw New IO.FileNotFoundException()
        End If

        ' An empty expected hash never matches. A failed GetMD5 returns an empty string, so it
        ' cannot match a non-empty hash either.
        If Hash = "" Then Return False
        'compute the file's current MD5 sum
        Dim computedHash As String = GetMD5(Filename)
        ' The comparison ignores case because GetMD5 yields uppercase hex while the expected hash
        ' may be lowercase.
        Return (computedHash.ToLower = Hash.ToLower)

    End Function


    Function GetMD5(Filename As String) As String
        Try
            Dim hasher As MD5 = MD5.Create()
            Dim md5_byteval() As Byte
            Using stream As FileStream = File.OpenRead(Filename)
                stream.Position = 0
                md5_byteval = hasher.ComputeHash(stream)
            End Using
            Return MD5ByteArrayToString(md5_byteval)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function MD5ByteArrayToString(arrInput() As Byte) As String
        Dim i As Integer ''counting variable
        Dim sb As New System.Text.StringBuilder(arrInput.Length)
        For i = 0 To arrInput.Length - 1
            ' "X2" writes two uppercase hex digits per byte, padding with a zero, so 10 becomes
            ' "0A".
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function

End Module
