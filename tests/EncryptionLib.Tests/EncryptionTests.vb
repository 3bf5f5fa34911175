''' <summary>
''' Checks EncryptionClass from the outside: Encrypt yields uppercase hex with two digits per
''' character, so the 11-character text gives 22 digits and even a zero code keeps its two places,
''' and only the original passphrase turns it back. CreateRndID yields capital letters and digits 1
''' to 9, never fewer than two characters. CreateGUID gives 32 characters without spaces and a new
''' value on each call.
''' </summary>
Public Class EncryptionTests

    <Fact>
    Public Sub EncryptGivesHexThatUnEncryptTurnsBack()
        Dim c As New EncryptionClass
        Dim secret As String = c.Encrypt("Open sesame", "key")
        Assert.Equal(22, secret.Length)
        Assert.Matches("^[0-9A-F]+$", secret)
        Assert.NotEqual("Open sesame", c.UnEncrypt(secret, "other"))
        Assert.Equal("Open sesame", c.UnEncrypt(secret, "key"))
    End Sub

    <Fact>
    Public Sub SmallCodesArePaddedToTwoHexDigits()
        ' "a" Xor "a" is 0, which must still take two digits.
        Assert.Equal("00", New EncryptionClass().Encrypt("a", "a"))
    End Sub

    <Fact>
    Public Sub CreateRndIDGivesLettersAndDigitsOfAtLeastTwo()
        Dim c As New EncryptionClass
        Assert.Matches("^[A-Z1-9]{12}$", c.CreateRndID(12, 7))
        Assert.Equal(2, c.CreateRndID(0, 7).Length)
    End Sub

    <Fact>
    Public Sub CreateGUIDIsThirtyTwoCharacters()
        Dim c As New EncryptionClass
        Dim id As String = c.CreateGUID()
        Assert.Equal(32, id.Length)
        Assert.DoesNotContain(" ", id)
        Assert.NotEqual(id, c.CreateGUID())
    End Sub
End Class
