' Stand-in for the Product Advertising API's ItemSearch, for running and testing FennoMex without
' the real service. It is not the service: it answers signed ItemSearch requests from the small
' catalogue.tsv beside it.
'
' Usage: PaapiStub.exe port access-key secret-key
' It listens on 127.0.0.1:port. FennoMex reaches it through the http_proxy setting, so requests
' arrive in proxy form (GET http://ecs.amazonaws.jp/onca/xml?... HTTP/1.1). It stops when its
' process ends.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text

Module PaapiStub

    Private Const PAGESIZE As Integer = 10
    ''' <summary>
    ''' The department list only gates SearchIndex values; unlike the service, this stub searches
    ''' only its own catalogue, so a valid department with no rows gives NoExactMatches.
    ''' </summary>
    Private ReadOnly Departments As String() = Split("Books,ForeignBooks,Electronics,Kitchen,HomeImprovement,PCHardware,Software,OfficeProducts,DVD,Video,Music,MP3Downloads,MusicalInstruments,Toys,VideoGames,Automotive,SportingGoods,Apparel,Shoes,Jewelry,Watches,Grocery,HealthPersonalCare,Beauty,Baby,PetSupplies", ",")
    Private ReadOnly SearchFields As String() = {"Title", "Author", "Artist", "Actor", "Director", "Manufacturer", "Publisher", "Brand"}

    Private mstrAccessKey As String
    Private mstrSecretKey As String
    Private mlstCatalogue As New List(Of Dictionary(Of String, String))

    Sub Main(ByVal args As String())
        If args.Length <> 3 Then
            Console.Error.WriteLine("usage: PaapiStub.exe port access-key secret-key")
            Environment.Exit(2)
        End If
        mstrAccessKey = args(1)
        mstrSecretKey = args(2)
        LoadCatalogue(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "catalogue.tsv"))

        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("PaapiStub listening on 127.0.0.1:" & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Serve(client.GetStream())
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub

    Private Sub LoadCatalogue(ByVal FileName As String)
        Dim lines As String() = File.ReadAllLines(FileName, Encoding.UTF8)
        Dim header As String() = lines(0).Split(ControlChars.Tab)
        For Each line As String In lines.Skip(1)
            If line = "" Then Continue For
            Dim fields As String() = line.Split(ControlChars.Tab)
            Dim item As New Dictionary(Of String, String)
            For i As Integer = 0 To header.Length - 1
                item(header(i)) = fields(i)
            Next
            mlstCatalogue.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Reads one request and writes one answer; the connection then closes.
    ''' </summary>
    Private Sub Serve(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim requestLine As String = reader.ReadLine()
        If requestLine Is Nothing Then Return
        Do
            Dim headerLine As String = reader.ReadLine()
            If String.IsNullOrEmpty(headerLine) Then Exit Do
        Loop

        Dim parts As String() = requestLine.Split(" "c)
        Dim target As String = parts(1)
        If target.StartsWith("http://") Then target = target.Substring(target.IndexOf("/"c, 7))
        Dim pathPart As String = target
        Dim queryPart As String = ""
        If target.Contains("?") Then
            pathPart = target.Substring(0, target.IndexOf("?"c))
            queryPart = target.Substring(target.IndexOf("?"c) + 1)
        End If

        Dim status As String = "200 OK"
        Dim body As String
        If parts(0) <> "GET" OrElse pathPart <> "/onca/xml" Then
            status = "404 Not Found"
            body = ErrorDocument("NotFound", "Only GET /onca/xml is served.")
        Else
            body = Answer(ParseQuery(queryPart), status)
        End If

        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        Dim head As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: text/xml; charset=UTF-8" & vbCrLf &
            "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
        Dim headBytes As Byte() = Encoding.ASCII.GetBytes(head)
        stream.Write(headBytes, 0, headBytes.Length)
        stream.Write(bytes, 0, bytes.Length)
        stream.Flush()
    End Sub

    Private Function ParseQuery(ByVal Query As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.Ordinal)
        For Each pair As String In Query.Split("&"c)
            If pair = "" Then Continue For
            Dim eq As Integer = pair.IndexOf("="c)
            If eq = -1 Then
                result(Uri.UnescapeDataString(pair)) = ""
            Else
                result(Uri.UnescapeDataString(pair.Substring(0, eq))) = Uri.UnescapeDataString(pair.Substring(eq + 1))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' RFC 3986 percent-encoding: A-Z a-z 0-9 - _ . ~ stay, every other UTF-8 byte becomes %XX.
    ''' </summary>
    Private Function PercentEncode(ByVal Text As String) As String
        Dim sb As New StringBuilder
        For Each b As Byte In Encoding.UTF8.GetBytes(Text)
            Dim c As Char = ChrW(b)
            If (c >= "A"c And c <= "Z"c) Or (c >= "a"c And c <= "z"c) Or (c >= "0"c And c <= "9"c) Or "-_.~".IndexOf(c) >= 0 Then
                sb.Append(c)
            Else
                sb.Append("%"c).Append(b.ToString("X2"))
            End If
        Next
        Return sb.ToString()
    End Function

    Private Function ExpectedSignature(ByVal Query As Dictionary(Of String, String)) As String
        Dim names As List(Of String) = Query.Keys.Where(Function(n) n <> "Signature").ToList()
        names.Sort(StringComparer.Ordinal)
        Dim canonical As String = String.Join("&", names.Select(Function(n) PercentEncode(n) & "=" & PercentEncode(Query(n))))
        ' The signed text always names the host ecs.amazonaws.jp, whatever host the request line
        ' named, while the service signs with the host the request was sent to.
        Dim toSign As String = "GET" & vbLf & "ecs.amazonaws.jp" & vbLf & "/onca/xml" & vbLf & canonical
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(mstrSecretKey))
            Return Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(toSign)))
        End Using
    End Function

    Private Function Answer(ByVal Query As Dictionary(Of String, String), ByRef Status As String) As String
        ' Timestamp, Service and Version are never checked here, so an old or mis-versioned
        ' request is answered; the service rejects a Timestamp too far from its clock.
        If Param(Query, "AWSAccessKeyId") <> mstrAccessKey Then
            Status = "403 Forbidden"
            Return ErrorDocument("InvalidClientTokenId", "The AWS Access Key Id you provided does not exist in our records.")
        End If
        If Param(Query, "Signature") <> ExpectedSignature(Query) Then
            Status = "403 Forbidden"
            Return ErrorDocument("SignatureDoesNotMatch", "The request signature we calculated does not match the signature you provided.")
        End If
        ' Only ItemSearch is answered; other operations the service serves, such as
        ' BrowseNodeLookup and ItemLookup, get this 400 error document instead of their own
        ' response.
        If Param(Query, "Operation") <> "ItemSearch" Then
            Status = "400 Bad Request"
            Return ErrorDocument("AWS.InvalidOperationParameter", "The Operation parameter is invalid. Only ItemSearch is served.")
        End If
        Return ItemSearch(Query)
    End Function

    Private Function Param(ByVal Query As Dictionary(Of String, String), ByVal Name As String) As String
        Dim value As String = Nothing
        If Query.TryGetValue(Name, value) Then Return value
        Return ""
    End Function

    Private Function ItemSearch(ByVal Query As Dictionary(Of String, String)) As String
        Dim searchIndex As String = Param(Query, "SearchIndex")
        If searchIndex <> "All" AndAlso Not Departments.Contains(searchIndex) Then
            Return "<?xml version=""1.0"" encoding=""UTF-8""?><ItemSearchResponse><Items><Request><IsValid>False</IsValid>" &
                ErrorsElement("AWS.InvalidEnumeratedParameter", "The value you specified for SearchIndex is invalid.") &
                "</Request></Items></ItemSearchResponse>"
        End If

        Dim hits As IEnumerable(Of Dictionary(Of String, String)) = mlstCatalogue.Where(Function(item) searchIndex = "All" OrElse item("SearchIndex") = searchIndex)

        Dim browseNode As String = Param(Query, "BrowseNode")
        If browseNode <> "" Then hits = hits.Where(Function(item) item("BrowseNodes").Split(","c).Contains(browseNode))

        If Query.ContainsKey("Keywords") Then
            ' Keywords are plain case-insensitive substring tests over these fields; the service's
            ' own keyword search and relevance ranking are not reproduced.
            hits = hits.Where(Function(item) Matches(SearchFields.Select(Function(f) item(f)), Query("Keywords")))
        End If
        For Each field As String In SearchFields
            Dim f As String = field
            If Query.ContainsKey(f) Then hits = hits.Where(Function(item) Matches({item(f)}, Query(f)))
        Next

        If Val(Param(Query, "MinimumPrice")) > 0 Then hits = hits.Where(Function(item) item("NewPrice") <> "" AndAlso CInt(item("NewPrice")) >= Val(Query("MinimumPrice")))
        If Val(Param(Query, "MaximumPrice")) > 0 Then hits = hits.Where(Function(item) item("NewPrice") <> "" AndAlso CInt(item("NewPrice")) <= Val(Query("MaximumPrice")))

        Dim found As List(Of Dictionary(Of String, String)) = Sorted(hits, Param(Query, "Sort"))
        Dim totalPages As Integer = (found.Count + PAGESIZE - 1) \ PAGESIZE
        ' ItemPage is not capped here, and a page past TotalPages gives an empty item list; the
        ' service limits ItemPage and answers higher pages with an error.
        Dim page As Integer = Math.Max(1, CInt(Val(Param(Query, "ItemPage"))))

        Dim xml As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8""?><ItemSearchResponse><Items><Request><IsValid>True</IsValid>")
        If found.Count = 0 Then xml.Append(ErrorsElement("AWS.ECommerceService.NoExactMatches", "We did not find any matches for your request."))
        xml.Append("</Request><TotalResults>" & found.Count & "</TotalResults><TotalPages>" & totalPages & "</TotalPages>")
        For Each item As Dictionary(Of String, String) In found.Skip((page - 1) * PAGESIZE).Take(PAGESIZE)
            xml.Append(ItemElement(item))
        Next
        xml.Append("</Items></ItemSearchResponse>")
        Return xml.ToString()
    End Function

    ''' <summary>
    ''' Terms are separated by spaces (either width) or 「,」, and every term must occur, ignoring case,
    ''' in one of the fields; a term holding 「|」 matches when any one of its alternatives occurs.
    ''' </summary>
    Private Function Matches(ByVal Fields As IEnumerable(Of String), ByVal Words As String) As Boolean
        Return Words.Split(New Char() {" "c, "　"c, ","c}, StringSplitOptions.RemoveEmptyEntries).All(
            Function(w) w.Split(New Char() {"|"c}, StringSplitOptions.RemoveEmptyEntries).Any(
                Function(alt) Fields.Any(Function(f) f.IndexOf(alt, StringComparison.OrdinalIgnoreCase) >= 0)))
    End Function

    ''' <summary>
    ''' Orders the hits by the sort keys the program sends; any other key keeps the catalogue's order.
    ''' </summary>
    Private Function Sorted(ByVal Hits As IEnumerable(Of Dictionary(Of String, String)), ByVal SortKey As String) As List(Of Dictionary(Of String, String))
        Dim price As Func(Of Dictionary(Of String, String), Integer) = Function(item) If(item("NewPrice") = "", Integer.MaxValue, CInt(item("NewPrice")))
        Select Case SortKey
            Case "price", "pricerank"
                Return Hits.OrderBy(price).ToList()
            Case "-price", "inverse-pricerank"
                Return Hits.OrderByDescending(Function(item) If(item("NewPrice") = "", -1, CInt(item("NewPrice")))).ToList()
            Case "titlerank"
                Return Hits.OrderBy(Function(item) item("Title"), StringComparer.Ordinal).ToList()
            Case "-titlerank"
                Return Hits.OrderByDescending(Function(item) item("Title"), StringComparer.Ordinal).ToList()
            Case "salesrank"
                Return Hits.OrderBy(Function(item) CInt(item("SalesRank"))).ToList()
            Case "releasedate", "release-date"
                Return Hits.OrderBy(Function(item) item("ReleaseDate"), StringComparer.Ordinal).ToList()
            Case "-releasedate", "-release-date", "daterank"
                Return Hits.OrderByDescending(Function(item) item("ReleaseDate"), StringComparer.Ordinal).ToList()
        End Select
        Return Hits.ToList()
    End Function

    Private Function ItemElement(ByVal Item As Dictionary(Of String, String)) As String
        Dim asin As String = Item("ASIN")
        Dim xml As New StringBuilder
        xml.Append("<Item><ASIN>" & asin & "</ASIN>")
        xml.Append("<DetailPageURL>http://www.amazon.co.jp/dp/" & asin & "</DetailPageURL>")
        ' Image URLs are built on the fixed host images.example, not on the service's image host,
        ' so they do not load.
        xml.Append("<SmallImage><URL>http://images.example/" & asin & "._SL75_.jpg</URL></SmallImage>")
        xml.Append("<LargeImage><URL>http://images.example/" & asin & "._SL500_.jpg</URL></LargeImage>")
        xml.Append("<ItemAttributes><Title>" & System.Security.SecurityElement.Escape(Item("Title")) & "</Title></ItemAttributes>")
        xml.Append("<OfferSummary>")
        If Item("NewPrice") <> "" Then xml.Append(PriceElement("LowestNewPrice", CInt(Item("NewPrice"))))
        If Item("UsedPrice") <> "" Then xml.Append(PriceElement("LowestUsedPrice", CInt(Item("UsedPrice"))))
        xml.Append("</OfferSummary></Item>")
        Return xml.ToString()
    End Function

    Private Function PriceElement(ByVal Name As String, ByVal Amount As Integer) As String
        ' Every price is given as JPY, with the amount also used as the formatted text.
        Return "<" & Name & "><Amount>" & Amount & "</Amount><CurrencyCode>JPY</CurrencyCode><FormattedPrice>￥ " &
            Amount.ToString("#,0") & "</FormattedPrice></" & Name & ">"
    End Function

    Private Function ErrorsElement(ByVal Code As String, ByVal Message As String) As String
        Return "<Errors><Error><Code>" & Code & "</Code><Message>" & Message & "</Message></Error></Errors>"
    End Function

    Private Function ErrorDocument(ByVal Code As String, ByVal Message As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><ItemSearchErrorResponse><Error><Code>" & Code &
            "</Code><Message>" & Message & "</Message></Error></ItemSearchErrorResponse>"
    End Function

End Module
