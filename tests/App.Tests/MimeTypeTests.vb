''' <summary>
''' Checks that a known extension maps to its type and an unknown one to application/octet-stream.
''' </summary>
Public Class MimeTypeTests

    <Fact>
    Public Sub KnownExtensionGivesItsTypeAndUnknownGivesBinary()
        Dim mime As New MimeType()
        Assert.Equal("image/png", mime.GetMimeType(".png"))
        Assert.Equal("application/octet-stream", mime.GetMimeType(".iso"))
    End Sub

End Class
