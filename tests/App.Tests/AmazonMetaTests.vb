Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text

Public Class AmazonMetaTests

    ''' <summary>
    ''' Page template where {0} becomes the server's BaseUrl, so the cover src points back at the
    ''' local server; the genre sits in the fifth cell of the table's third row.
    ''' </summary>
    Private Const ProductPage As String =
        "<html><body>" &
        "<div id=""productDescription""><ul><li>Four players</li><li>Memory card</li></ul><p>A racing game.</p></div>" &
        "<div id=""imgTagWrapperId""><img src=""{0}cover.png""></div>" &
        "<div id=""tellAFriendBox_productTitle"" data-asin=""B00005NZ1G""></div>" &
        "<table id=""productDetailsTable""><tr><td>x</td></tr><tr><td>y</td></tr>" &
        "<tr><td>1</td><td>2</td><td>3</td><td>4</td><td><ul><li><b>Genre:</b><br>Racing; Sports</li></ul></td></tr></table>" &
        "</body></html>"

    Private Shared Function PngBytes() As Byte()
        Using picture As New Bitmap(8, 6), stream As New MemoryStream()
            picture.Save(stream, ImageFormat.Png)
            Return stream.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ReadsDescriptionImageCodeAndGenreFromAProductPage()
        Dim pages As New Dictionary(Of String, Tuple(Of String, Byte()))
        Using server As New LocalWebServer(pages)
            ' Pages are added after the server exists because the HTML needs its BaseUrl; the
            ' server keeps this same dictionary, so entries added now are served.
            pages("/product") = Tuple.Create("text/html", Encoding.UTF8.GetBytes(String.Format(ProductPage, server.BaseUrl)))
            pages("/cover.png") = Tuple.Create("image/png", PngBytes())

            Dim meta As New AmazonMeta("SLUS_123.45", server.BaseUrl & "product")

            ' The list items become bullet lines, and the paragraph follows after one blank line.
            Assert.Equal("• Four players" & vbNewLine & "• Memory card" & vbNewLine & vbNewLine & "A racing game.", meta.Discription)
            Assert.Equal(server.BaseUrl & "cover.png", meta.ImageFrontJPGBig_Url)
            ' 8 by 6 matches PngBytes, so the cover was downloaded and decoded, not just its URL
            ' recorded.
            Assert.Equal(New Size(8, 6), meta.Image.Size)
            Assert.Equal("B00005NZ1G", meta.PS2_Code)
            ' "Racing; Sports" comes back without the "Genre:" label and with the semicolon turned
            ' into a comma.
            Assert.Equal("Racing, Sports", meta.Genre)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadOfAMissingImageReports404WithoutData()
        Using server As New LocalWebServer(New Dictionary(Of String, Tuple(Of String, Byte())))
            ' With an empty page table the server answers 404 for every path.
            Dim missing As DownloadedImage = ImageDownloadFunctions.downloadImage(server.BaseUrl & "missing.jpg")
            Assert.Equal(404, missing.returnCode)
            Assert.Null(missing.Data)
        End Using
    End Sub

End Class
