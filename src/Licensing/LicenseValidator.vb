Imports vCardOrganizer
Imports System.Security.Cryptography
Imports System.Text.Encoding
Imports System.IO

Namespace Global.Licensing
Module LicenseValidator
    ''' <summary>
    ''' Base64-decodes the key, decrypts it with Decrypt and reads the bytes as UTF-8. The plaintext
    ''' must be two identical halves, and the first half is returned. Any exception, such as bad
    ''' Base64 or a failed decryption, gives "".
    ''' </summary>
    Private Function DecodeKey(ByVal encodedKey As String) As String
        Try
            Dim decrypted As Byte() = Decrypt(System.Convert.FromBase64String(encodedKey))
            Dim u As New System.Text.UTF8Encoding
            Dim d As String = New String(u.GetChars(decrypted))
            Dim i As Integer

            ' Compares each character in the first half with the one half a length later. For an
            ' 18-character plaintext, index 0 is checked against 9, and so on up to 8 against 17.
            ' Any mismatch rejects the key.
            For i = 0 To (((d.Length / 2)) - 1)
                If (d.Chars(i) <> d.Chars((i + (d.Length / 2)))) Then
                    Return ""
                End If
            Next
            Dim s As String = (d.Substring(0, (d.Length / 2)))
            ' A name shorter than 8 characters counts as no name, so a short key fails in the same
            ' way as a bad one.
            If (s.Length < 8) Then s = ""

            Return s
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function Decrypt(ByVal encryptedData As Byte()) As Byte()
        ' Placeholder key material.
        Dim keyArray As Byte() = {0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0, 0, 0, 0}
        Dim ivArray As Byte() = {0, 0, 0, 0, 0, 0, 0, 0, _
            0, 0, 0, 0, 0, 0, 0, 0}
        keyArray(3) += 1
        Dim ms As New MemoryStream

        ' The whole ciphertext is buffered and rewound so the CryptoStream can read it from the
        ' start.
        ms.Write(encryptedData, 0, encryptedData.Length)
        ms.Position = 0

        ' The buffer is sized to the ciphertext, which is enough because the decrypted output is
        ' never longer than its input.
        Dim resultsarray(encryptedData.Length - 1) As Byte
        Dim Alg As SymmetricAlgorithm = Aes.Create()

        Dim cs As New CryptoStream(ms, Alg.CreateDecryptor(keyArray, ivArray), CryptoStreamMode.Read)

        Dim bytesRead As Integer = 0
        Dim sum As Integer = 0

        ' Read may return fewer bytes than asked, so the loop keeps filling from offset sum until
        ' Read returns 0.
        Do
            bytesRead = cs.Read(resultsarray, sum, encryptedData.Length - sum)
            sum += bytesRead
        Loop Until bytesRead = 0

        ' Trims the buffer to the bytes actually produced. When sum is 0, this leaves an empty
        ' array.
        ReDim Preserve resultsarray(sum - 1)

        Return resultsarray
    End Function

    ''' <summary>
    ''' Registered only when RegisteredTo is non-empty and the key decodes to exactly that string.
    ''' </summary>
    Public Function IsRegistered() As Boolean
        If Options.RegisteredTo = "" Then Return False

        Dim r As String = DecodeKey(Options.RegisteredKey)

        If r = "" Then Return False

        If r <> Options.RegisteredTo Then Return False

        Return True
    End Function
End Module

End Namespace
