Public Class LoginTests

    <Fact>
    Public Sub PasswordsSurviveTheirEncoding()
        For Each word As String In New String() {"", "a", "ab", "pass1", "Secret#99"}
            Assert.Equal(word, Expressview.Module1.DeCrypt(Expressview.Module1.EnCrypt(word)))
        Next
    End Sub

End Class
