''' <summary>
''' Checks that every character of the table comes back unchanged after Encode followed by either
''' Decode or DecodeGif, and that a character outside the table, such as #, comes back from both as
''' an underscore.
''' </summary>
Public Class ColorTableTests

    Private Const Table As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz .?!',:&1234567890"

    <Fact>
    Public Sub EveryCharacterOfTheTableComesBackAsItself()
        Using form As New Global.SecureMessage.Form1()
            For Each t As Char In Table
                Assert.Equal(t, form.Decode(form.Encode(t)))
                Assert.Equal(t, form.DecodeGif(form.Encode(t)))
            Next
            Assert.Equal("_"c, form.Decode(form.Encode("#"c)))
            Assert.Equal("_"c, form.DecodeGif(form.Encode("#"c)))
        End Using
    End Sub

End Class
