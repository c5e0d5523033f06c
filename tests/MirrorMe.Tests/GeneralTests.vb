''' <summary>
''' The rules of the program's own helpers that the jobs rest on.
''' </summary>
Public Class GeneralTests

    <Fact>
    Public Sub DecryptMyPasswordReadsAMadeArgumentAndRefusesABrokenOne()
        ' Builds the argument as DecryptMyPassword expects it: UTF-16 bytes, no extra entropy,
        ' CurrentUser scope, then Base64; the space in the password must come back unchanged.
        Dim bBlob() As Byte = Security.Cryptography.ProtectedData.Protect(Text.Encoding.Unicode.GetBytes("pa55 word"), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser)

        Assert.Equal("pa55 word", DecryptMyPassword(Convert.ToBase64String(bBlob)))
        ' Text that is not Base64 makes FromBase64String throw, and the catch logs and returns the
        ' empty string.
        Assert.Equal("", DecryptMyPassword("not an encrypted password"))
    End Sub

    <Fact>
    Public Sub MakeZeroIfNullGivesTheNumberOrTheDefault()
        Assert.Equal(12L, CLng(MakeZeroIfNull("12", 0)))
        ' IsNumeric is False for the empty string, Nothing and DBNull, so each gives back the
        ' default 0.
        Assert.Equal(0, MakeZeroIfNull("", 0))
        Assert.Equal(0, MakeZeroIfNull(Nothing, 0))
        Assert.Equal(0, MakeZeroIfNull(DBNull.Value, 0))
    End Sub

    <Fact>
    Public Sub CreateMyFolderMakesMissingParentsAndFailsOnAFile()
        Dim sBase As String = NewFolder()
        MakeFile(sBase & "/file", "x")

        Assert.True(CreateMyFolder(sBase & "/one/two"))
        Assert.True(IO.Directory.Exists(sBase & "/one/two"))
        ' A second call finds the folder already there and still returns True.
        Assert.True(CreateMyFolder(sBase & "/one/two"))
        ' A folder cannot be made under a file, so Create throws and the catch returns False.
        Assert.False(CreateMyFolder(sBase & "/file/sub"))
    End Sub

End Class
