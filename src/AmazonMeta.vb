' Builds a record of one web page by downloading the URL synchronously in the constructor and
' reading fixed parts of its HTML with HtmlAgilityPack. The description and code nodes are looked
' up by id, and a second id is tried when the first is absent. The description joins bullet lines
' from a list that comes before the first paragraph with the last non-empty paragraph. The image
' URL is passed on to fill Image. PS2_Code comes from a data-asin attribute, and Genre comes from
' a fixed cell of a details table with b tags dropped and semicolons turned into commas.
Imports System.Net
Imports HtmlAgilityPack
Imports System.IO

Namespace OPL_Manager
''' <summary>
''' Amazon Meta Information
''' </summary>
Public Class AmazonMeta

    Public Property Discription As String
    Public Property Image As Image
    Public Property ImageFrontJPGBig_Url As String
    Public Property Genre As String
    Public Property PS2_Code As String


    ''' <summary>
    ''' Get Amazon Meta Information
    ''' </summary>
    Public Sub New(ByVal GameID As String, ByVal URL As String)
        Dim _uri As Uri = New Uri(URL)
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(_uri), HttpWebRequest)
        Dim html As String
        ' The body is decoded as UTF-8 whatever charset the response declares.
        Using resp As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse),
              sr As StreamReader = New StreamReader(resp.GetResponseStream(), System.Text.Encoding.UTF8)
            html = sr.ReadToEnd()
        End Using

        Dim htmlDoc As New HtmlDocument()
        htmlDoc.LoadHtml(html)
        Dim _html = htmlDoc.DocumentNode

        'Get Discription
        Dim _desc_parent_nmd = _html.Descendants().Where(Function(_dNode) _dNode.Id = "productDescription_fullView").FirstOrDefault()
        If IsNothing(_desc_parent_nmd) Then
            _desc_parent_nmd = _html.Descendants().Where(Function(_dNode) _dNode.Id = "productDescription").FirstOrDefault()
        End If
        ' Of all paragraph elements with children below the chosen node, the last one in document
        ' order gives the base text.
        Me.Discription = _desc_parent_nmd.Descendants.Where(Function(_dn) _dn.Name = "p" AndAlso _dn.HasChildNodes).LastOrDefault().InnerText.Trim

        '<p /> + subnodes 
        Dim _desc_till_p As String = ""

        Dim _desc_blist = _html.Descendants().Where(Function(_dNode) _dNode.Id = "productDescription").FirstOrDefault()
        If Not IsNothing(_desc_blist) Then
            ' Only direct children are scanned, and the scan stops at the first paragraph. Each
            ' non-empty li of a ul before that paragraph adds one line, so a ul with items A and B
            ' gives "• A", a newline, "• B" and a newline.
            For Each _child In _desc_blist.ChildNodes
                If _child.Name = "p" Then Exit For
                If _child.Name = "ul" Then
                    For Each _subChild In _child.ChildNodes
                        If _subChild.Name = "li" AndAlso _subChild.HasChildNodes Then
                            _desc_till_p = _desc_till_p & "• " & _subChild.InnerText & vbNewLine
                        End If
                    Next
                End If
            Next
            ' A blank line separates the bullets from the paragraph, and when there are no bullets
            ' Trim drops the leading newlines.
            Me.Discription = (_desc_till_p & vbNewLine & Me.Discription).Trim
        End If


        'Get big image
        Me.ImageFrontJPGBig_Url = _html.Descendants().Where(Function(_dNode) _dNode.Id = "imgTagWrapperId").FirstOrDefault().Descendants().Where(Function(_dnA) _dnA.Name = "img").FirstOrDefault().GetAttributeValue("src", "")
        Me.Image = New CommonFuncs().GetImageFromUrl(Me.ImageFrontJPGBig_Url)

        'Get game PS2_Code
        Dim _search_node As HtmlNode = _html.Descendants().Where(Function(_dNode) _dNode.Id = "tellAFriendBox_productTitle").FirstOrDefault()
        If IsNothing(_search_node) Then
            _search_node = _html.Descendants().Where(Function(_dNode) _dNode.Id = "tellAFriendBox").FirstOrDefault()
        End If
        ' An absent attribute yields an empty string.
        Me.PS2_Code = _search_node.GetAttributeValue("data-asin", "")

        'get Genre
        Me.Genre = _html.SelectSingleNode("//table[@id='productDetailsTable']").ChildNodes(2).ChildNodes(4).Descendants.Where(Function(_dn) _dn.Name = "li").FirstOrDefault().ChildNodes(2).InnerText.Trim().Replace(vbNewLine, "").Replace("<b>", "").Replace("</b>", "").Replace(";", ",").Trim()
    End Sub

End Class
End Namespace
