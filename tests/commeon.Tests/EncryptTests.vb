Imports Xunit

''' <summary>
''' The settings file keeps the login password and session ids encrypted with clsEncrypt; the start
''' (Application.App.Main) decrypts them with these passwords.
''' </summary>
Public Class EncryptTests
    <Theory>
    <InlineData("commeonpelrozapg")>
    <InlineData("commeonsessionid")>
    Public Sub StoredSecretComesBackWithItsPassword(password As String)
        Dim stored = commeon.clsEncrypt.EncryptString("user_session_1234_abcd", password)
        Assert.NotEqual("user_session_1234_abcd", stored)
        Assert.Equal("user_session_1234_abcd", commeon.clsEncrypt.DecryptString(stored, password))
    End Sub

    <Fact>
    Public Sub WrongPasswordDoesNotGiveTheSecretBack()
        Dim stored = commeon.clsEncrypt.EncryptString("secret", "commeonpelrozapg")
        Dim result As String = Nothing
        Try
            result = commeon.clsEncrypt.DecryptString(stored, "commeonsessionid")
        Catch ex As System.Security.Cryptography.CryptographicException
        End Try
        Assert.NotEqual("secret", result)
    End Sub
End Class
