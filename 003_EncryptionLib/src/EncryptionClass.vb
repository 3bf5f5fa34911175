''' <summary>
''' XOR-scrambles text against a repeating passphrase, carries the result as hex, and builds random
''' identifiers. Encrypt runs Crypt and then writes each character as two hex digits. UnEncrypt
''' reads those pairs back and runs the same Crypt, because XOR with the same key characters
''' restores the input. CreateGUID joins the current time, with separators removed, to characters
''' from CreateCryptoRndID.
''' </summary>
Public Class EncryptionClass

    Private Function Crypt(ByVal pass As String, ByVal iStrg As String) As String
        Dim Code As Integer
        Dim Cnt As Integer
        Dim i As Integer

        Dim S As String
        S = ""
        Cnt = 1
        For i = 1 To Len(iStrg)
            ' Key character Cnt is paired with input character i, so with pass "ab" the input
            ' characters 1, 2 and 3 are XORed with a, b and a.
            Code = Asc(Mid(pass, Cnt, 1))
            'Zuruecksetzen, falls zu kurzer Passphrase als "Kryptierstring"
            Cnt = Cnt + 1
            If Cnt > Len(pass) Then Cnt = 1
            S = S & Chr(Asc(Mid(iStrg, i, 1)) Xor Code)
        Next
        Crypt = S
    End Function


    Public Function Encrypt(ByVal Strg As String, ByVal pass As String) As String
        Dim S As String
        Dim HexVal As String

        Dim i As Integer

        S = Crypt(pass, Strg)
        'convert to hex values
        For i = 1 To Len(S)
            HexVal = Hex(Asc(Mid(S, i, 1)))
            ' The zero pad gives every character exactly two hex digits, so code 10 becomes "0A".
            ' UnEncrypt depends on this fixed width.
            If Len(HexVal) = 1 Then HexVal = "0" & HexVal
            Encrypt = Encrypt & HexVal
        Next
    End Function

    Public Function UnEncrypt(ByVal Strg As String, ByVal pass As String) As String
        ' UnEncrypt - Entschlüsseln des Strings
        Dim S As String
        Dim Hex As String
        Dim i As Integer

        'convert to characters
        S = Strg
        Strg = ""
        For i = 1 To S.Length Step 2
            Hex = Mid(S, i, 2)
            Strg = Strg & Chr(CInt("&H" & Hex))
        Next
        UnEncrypt = Crypt(pass, Strg)
    End Function

    Public Function CreateRndID(ByVal vLength As Integer, ByVal RndSeed As Integer) As String

        If RndSeed <> 0 Then
            Randomize(RndSeed)
        Else
            Randomize()
        End If

        If vLength < 2 Then vLength = 2
        Dim i As Integer
        Dim x As Integer
        Dim Out As String


        For i = 1 To vLength
            ' Conversion to Integer rounds, so x is 1 only when Rnd() is at most 0.25. That case
            ' adds a letter from A to Y; otherwise a digit from 1 to 9 is added.
            x = 2 * Rnd() + 1
            If CBool(x = 1) Then
                Out = Out & Chr(Int(25 * Rnd() + 1) + 64)
            Else
                Out = Out & Int(9 * Rnd() + 1)
            End If
        Next
        Return Out

    End Function

    Public Function CreateGUID() As String

        Dim Date1 As String
        Dim RndLength As Integer

        Date1 = Now
        'Remove special characters
        Date1 = Replace(Date1, " ", "")
        Date1 = Replace(Date1, "/", "")
        Date1 = Replace(Date1, ":", "")
        Date1 = Replace(Date1, ":", "")

        ' If the time text is 31 or more characters long, CreateCryptoRndID still adds at least 2
        ' characters.
        RndLength = 32 - Len(Date1)
        Date1 = Date1 & CreateCryptoRndID(RndLength)

        Return Date1

    End Function

    Private Function CreateCryptoRndID(ByVal vLength As Integer) As String
        If vLength < 2 Then vLength = 2
        Dim i As Integer
        Dim Out As String = ""
        Dim Buf(vLength * 2 - 1) As Byte
        Dim Rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
        Rng.GetBytes(Buf)

        For i = 0 To vLength - 1
            ' Each output character uses two random bytes. The low bit of the first byte picks
            ' letter or digit, and the second byte gives the value: 30 gives "F" (30 mod 25 = 5)
            ' or "4" (30 mod 9 = 3, plus 1).
            If (Buf(2 * i) And 1) = 0 Then
                Out = Out & Chr(65 + (CInt(Buf(2 * i + 1)) Mod 25))
            Else
                Out = Out & CStr(1 + (CInt(Buf(2 * i + 1)) Mod 9))
            End If
        Next
        Return Out
    End Function
End Class
