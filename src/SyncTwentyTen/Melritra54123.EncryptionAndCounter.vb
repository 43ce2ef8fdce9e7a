' Gives the host program string encryption and decryption using the keyword set through
' varEncryptionKeyword, and a public way to lower the evaluation counter.
Partial Public Class Melritra54123

#Region " Public Functions to Encrypt the Melritra Licensing Number "
    Public Function VBarEncrypt(ByVal strEncryptionString As String) As String
        ' A new encryptor is built on every call, so a changed keyword takes effect on the next
        ' call.
        Dim Encryptor As New MyDesEncryptor(Crypto_Keyword)
        VBarEncrypt = Encryptor.EncryptData(strEncryptionString)
    End Function

    Public Function VBarDecrypt(ByVal strEncryptionString As String) As String
        Dim Decryptor As New MyDesEncryptor(Crypto_Keyword)
        VBarDecrypt = Decryptor.DecryptData(strEncryptionString)
    End Function
#End Region

#Region " Generic For (Melritra) Licensing System "
#End Region

#Region "Public Functions to Decrease the Evaluation Counter"
    'This function does just that.
    Public Sub Decrease_Counter()
        Decrease_Eval_Contact_By_One()
    End Sub
#End Region

#Region " Class Destructor "
#End Region

#Region " Counter Prime Numbers Public Declarations "


#End Region

End Class
