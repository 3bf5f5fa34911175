' Encrypts or decrypts a text with a passphrase:
'   EncryptText.exe encrypt|decrypt TEXT PASSPHRASE
Module Program
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: EncryptText encrypt|decrypt TEXT PASSPHRASE")
            Return 2
        End If
        Dim crypt As New EncryptionLib.EncryptionClass
        If args(0) = "decrypt" Then
            Console.WriteLine(crypt.UnEncrypt(args(1), args(2)))
        Else
            Console.WriteLine(crypt.Encrypt(args(1), args(2)))
        End If
        Return 0
    End Function
End Module
