Imports System.Security.Cryptography

''' <summary>
''' The signed request URLs and the department dictionary walk.
''' </summary>
Public Class RequestTests

    ''' <summary>
    ''' Checks the signature against HMAC-SHA256 over the query as sent, and returns the query.
    ''' </summary>
    Private Shared Function SignedQuery(ByVal URL As String, ByVal SecretKey As String) As String
        Const PREFIX As String = "http://ecs.amazonaws.jp/onca/xml?"
        Assert.StartsWith(PREFIX, URL)
        ' The query is the text between the prefix and "&Signature=", so Signature must come last;
        ' the HMAC is taken over this text exactly as sent, so any difference between the encoding
        ' that was signed and the encoding that was sent fails the check.
        Dim query As String = URL.Substring(PREFIX.Length, URL.IndexOf("&Signature=") - PREFIX.Length)
        ' 11 is the length of "&Signature=".
        Dim signature As String = Uri.UnescapeDataString(URL.Substring(URL.IndexOf("&Signature=") + 11))
        Using hmac As New HMACSHA256(System.Text.Encoding.UTF8.GetBytes(SecretKey))
            Assert.Equal(Convert.ToBase64String(hmac.ComputeHash(System.Text.Encoding.UTF8.GetBytes("GET" & vbLf & "ecs.amazonaws.jp" & vbLf & "/onca/xml" & vbLf & query))), signature)
        End Using
        Return query
    End Function

    <Fact>
    Public Sub RequestURL_SortsByteWiseEncodesByRFC3986AndSigns()
        Dim query As String = SignedQuery(MakeRequestURL("AK", "S+cret/", "TAG", "Books", "466284", "pricerank", "Title", "猫 Ruby's (new)*!~", "100", "", 2), "S+cret/")
        Dim names As String() = query.Split("&"c).Select(Function(p) p.Substring(0, p.IndexOf("="c))).ToArray()

        ' In byte order "AWSAccessKeyId" comes before "AssociateTag" because "W" (0x57) is below
        ' "s" (0x73); a case-insensitive sort would put AssociateTag first.
        Assert.Equal({"AWSAccessKeyId", "AssociateTag", "BrowseNode", "ItemPage", "MinimumPrice", "Operation", "ResponseGroup",
                      "SearchIndex", "Service", "Sort", "Timestamp", "Title", "Version"}, names)
        ' 猫 becomes its UTF-8 bytes E7 8C AB, and a space becomes %20, not +; ' ( ) * ! are
        ' encoded while ~ stays.
        Assert.Contains("&Title=%E7%8C%AB%20Ruby%27s%20%28new%29%2A%21~&", query)
        Assert.Contains("&ItemPage=2&", query)
        ' The colons in the Timestamp are encoded as %3A.
        Assert.Matches("&Timestamp=\d{4}-\d\d-\d\dT\d\d%3A\d\d%3A\d\dZ&", query)

        ' With "All" the text goes out as Keywords, and BrowseNode and both price parameters are
        ' left out even though values are passed.
        Dim allQuery As String = SignedQuery(MakeRequestURL("AK", "SK", "TAG", "All", "466284", "pricerank", "Title", "猫", "100", "900", 1), "SK")
        Assert.Contains("&Keywords=%E7%8C%AB&", allQuery)
        Assert.DoesNotContain("BrowseNode", allQuery)
        Assert.DoesNotContain("Price", allQuery)
    End Sub

    <Fact>
    Public Sub BrowseNodeLookupURL_IsSignedAndTheDepartmentWalkFollowsTheDictionary()
        Dim query As String = SignedQuery(MakeBrowseNodeLookupURL("AK", "SK", "465392"), "SK")
        Assert.StartsWith("AWSAccessKeyId=AK&BrowseNodeId=465392&Operation=BrowseNodeLookup&ResponseGroup=BrowseNodeInfo&Service=AWSECommerceService&Timestamp=", query)
        Assert.EndsWith("&Version=2009-07-01", query)

        SetDictioary()
        ' Department indexes run from 1 (本, Books) to 26 (PetSupplies); an index outside that
        ' range, such as 27 or -1, gives "" rather than an error.
        Assert.Equal("本", SearchTopCategoryForKey(1))
        Assert.Equal("Books", SearchTopCategoryForValue(1))
        Assert.Equal("PetSupplies", SearchTopCategoryForValue(26))
        Assert.Equal("", SearchTopCategoryForValue(27))
        Assert.Equal("", SearchTopCategoryForKey(-1))
    End Sub

End Class
