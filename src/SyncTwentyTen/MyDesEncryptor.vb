Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Public NotInheritable Class MyDesEncryptor
    Private TripleDes As TripleDESCryptoServiceProvider

    ' TruncateHash takes a SHA1 hash of the key and resizes it to the requested length.
    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()


        Dim sha1 As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider


        Dim keyBytes() As Byte
        Try
            keyBytes = Encoding.Unicode.GetBytes(key)
        Catch ex As Exception
            Err.Clear()
            Exit Function
        End Try


        Dim hash() As Byte
        Try
            hash = sha1.ComputeHash(keyBytes)
        Catch ex As Exception
            Err.Clear()
            Exit Function
        End Try

        ' Truncate the hash.
        ReDim Preserve hash(length - 1)
        Return hash
    End Function

    ' Constructor that takes a string.
    Sub New(ByVal key As String)
        ' Initialize the crypto provider.
        TripleDes = New TripleDESCryptoServiceProvider
        Try
            TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        Catch ex As Exception
            Err.Clear()
        End Try
        Try
            TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Public Function EncryptData( _
       ByVal plaintext As String) As String

        If Len(plaintext) = 0 Then plaintext = ""

        ' Convert the plaintext string to a byte array.
        Dim plaintextBytes() As Byte = Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the encoder to write to the stream.
        Dim encStream As New CryptoStream(ms, _
            TripleDes.CreateEncryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string.
        Return Convert.ToBase64String(ms.ToArray)
    End Function

    ' Takes a base64 encoded string and decrypts it.
    Public Function DecryptData( _
   ByVal encryptedtext As String) As String
        ' Convert the encrypted text string to a byte array.
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Create the decoder to write to the stream.
        Dim decStream As New CryptoStream(ms, _
            TripleDes.CreateDecryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Use the crypto stream to write the byte array to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        Try


            decStream.FlushFinalBlock()

            ' Convert the plaintext stream to a string.
            Return Encoding.Unicode.GetString(ms.ToArray)
        Catch ex As Exception
            Err.Clear()
            Return ""
        End Try
    End Function
End Class
