Imports System.Reflection

''' <summary>
''' Department browsing, the search checks, the search against the API stand-in (started by
''' tests/run.sh and reached through http_proxy), the answer parsing and the result hand-off.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Cards in the output are divided by this line of dashes followed by vbCrLf. The search tests
    ''' split the output on it to get one card per item, and the layout test counts how often it
    ''' occurs.
    ''' </summary>
    Private Const SEPARATOR As String = "--------------------------------------------------------------------------------"

    ''' <summary>
    ''' Both snapshots come from one search dialog. The first is taken after choosing the apparel
    ''' department, the second after going back to index 0, and then Cancel ends the run. Apparel
    ''' should give "指定しない" as the first sub-category, four sort choices, an enabled sub-category
    ''' list and a disabled minimum price. Index 0 should give an empty, disabled sub-category list
    ''' with target and maximum price disabled.
    ''' </summary>
    <Fact>
    Public Sub Department_FillsTheListsAndEnablesTheControlsPerDepartment()
        ResetSettings()
        ' With keys already stored, Main opens the search dialog straight away; the first-run
        ' tests show that setup opens first when no keys are stored.
        StoreKeys("AK", "SK")
        Dim apparel As String = ""
        Dim all As String = ""
        Answer(OnForm(Of MainWin)(Sub(f)
                                      f.TopCategory.SelectedItem = "服＆ファッション小物"
                                      apparel = f.SubCategory.Items(0) & "|" & f.Sort.Items.Count & "|" & f.SubCategory.Enabled & "|" & f.MinPrice.Enabled
                                      f.TopCategory.SelectedIndex = 0
                                      all = f.SubCategory.Items.Count & "|" & f.SubCategory.Enabled & "|" & f.Target.Enabled & "|" & f.MaxPrice.Enabled
                                      f.CancelKey.PerformClick()
                                  End Sub))

        RunMain()

        Assert.Equal("指定しない|4|True|False", apparel)
        Assert.Equal("0|False|False|False", all)
    End Sub

    ''' <summary>
    ''' One dialog session is refused three times, each OK click followed by exactly one message
    ''' handler while the dialog stays open for the next try. The keyword typed for the second try
    ''' is still in the box on the third, so the empty-keyword check does not fire again.
    ''' </summary>
    <Fact>
    Public Sub SearchChecks_RefuseEmptyKeywordsAReversedPriceRangeAndAllDepartmentsUnlicensed()
        ResetSettings()
        StoreKeys("AK", "SK")
        Dim messages As New List(Of String)
        Answer(OnForm(Of MainWin)(Sub(f) f.OkKey.PerformClick()),
               OnMessage(Sub(text) messages.Add(text)),
               OnForm(Of MainWin)(Sub(f)
                                      f.Keywords.Text = "猫"
                                      f.TopCategory.SelectedIndex = 1
                                      f.MinPrice.Text = "5000"
                                      f.MaxPrice.Text = "300"
                                      f.OkKey.PerformClick()
                                  End Sub),
               OnMessage(Sub(text) messages.Add(text)),
               OnForm(Of MainWin)(Sub(f)
                                      f.TopCategory.SelectedIndex = 0
                                      f.OkKey.PerformClick()
                                  End Sub),
               OnMessage(Sub(text) messages.Add(text)),
               OnForm(Of MainWin)(Sub(f) f.CancelKey.PerformClick()))

        ' Every attempt was refused and the run ended with Cancel, so Main writes no text.
        Assert.Equal("", RunMain())

        Assert.Equal(3, messages.Count)
        Assert.Equal("検索文字列が入力されていません。", messages(0))
        Assert.Equal("最低価格が最高価格より高く設定されています。", messages(1))
        Assert.StartsWith("ライセンスキーが未登録の状態では、「全てのカテゴリ」での検索は出来ません。", messages(2))
        Assert.False(pbolSeachFlg)
    End Sub

    ''' <summary>
    ''' One OK click with keywords and department index 1 should return a single page of ten items
    ''' in the order the answer gives for sorting by new price.
    ''' </summary>
    <Fact>
    Public Sub Search_OneDepartmentUnregistered_GivesTheFirstPageInNewPriceOrder()
        ResetSettings()
        StoreKeys(STUB_ACCESS_KEY, STUB_SECRET_KEY)
        Answer(OnForm(Of MainWin)(Sub(f)
                                      f.Keywords.Text = "猫"
                                      f.TopCategory.SelectedIndex = 1
                                      f.OkKey.PerformClick()
                                  End Sub))

        ' RemoveEmptyEntries drops the empty piece after the last separator, leaving one card per
        ' item. The text before a card's first vbCrLf is its title.
        Dim cards As String() = RunMain().Split({SEPARATOR & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        Assert.Equal({"吾輩は猫である", "猫の事務所", "猫の気持ちがわかる本", "江戸の猫", "猫と社会", "The Cat Who Walked 猫",
                      "猫と暮らす本", "百万回生きた猫", "猫に学ぶ経営", "招き猫の経済学"},
                     cards.Select(Function(c) c.Substring(0, c.IndexOf(vbCrLf))))
        ' A card is the title line followed by four tab-indented lines. An item with no used price
        ' shows "￥ -----" instead of an amount.
        Assert.Equal("猫の事務所" & vbCrLf &
                     vbTab & "価格(新品)   : ￥ 660" & vbCrLf &
                     vbTab & "価格(中古)   : ￥ -----" & vbCrLf &
                     vbTab & "商品ページ   : http://www.amazon.co.jp/dp/4101010021" & vbCrLf &
                     vbTab & "商品イメージ : http://images.example/4101010021._SL500_.jpg" & vbCrLf, cards(1))
    End Sub

    ''' <summary>
    ''' A no-hit answer shows the message from the answer unchanged and writes nothing. A wrong
    ''' secret key also writes nothing and leaves pintHitCount at -1, the same value a cancelled run
    ''' leaves.
    ''' </summary>
    <Fact>
    Public Sub Search_NoHitsShowsTheAnswersMessageAndAWrongKeyBringsNoItems()
        ResetSettings()
        StoreKeys(STUB_ACCESS_KEY, STUB_SECRET_KEY)
        Dim message As String = ""
        Answer(OnForm(Of MainWin)(Sub(f)
                                      f.Keywords.Text = "存在しない"
                                      f.TopCategory.SelectedIndex = 1
                                      f.OkKey.PerformClick()
                                  End Sub),
               OnMessage(Sub(text) message = text))
        Assert.Equal("", RunMain())
        Assert.Equal("We did not find any matches for your request.", message)

        ' Settings are reset so that nothing from the first run carries into the second.
        ResetSettings()
        StoreKeys(STUB_ACCESS_KEY, "wrong-secret")
        Answer(OnForm(Of MainWin)(Sub(f)
                                      f.Keywords.Text = "猫"
                                      f.TopCategory.SelectedIndex = 1
                                      f.OkKey.PerformClick()
                                  End Sub))
        Assert.Equal("", RunMain())
        Assert.Equal(-1, pintHitCount)
    End Sub

    ''' <summary>
    ''' Builds one Item element. An empty price argument leaves out its LowestNewPrice or
    ''' LowestUsedPrice element entirely, so the parser meets truly missing prices. Amount is always
    ''' 0, so any number the parser returns must come from FormattedPrice. For example, "￥ 1,980"
    ''' must become 1980.
    ''' </summary>
    Private Shared Function ItemXml(ByVal ASIN As String, ByVal Title As String, ByVal NewPrice As String, ByVal UsedPrice As String) As String
        Dim offers As String = ""
        If NewPrice <> "" Then offers &= "<LowestNewPrice><Amount>0</Amount><CurrencyCode>JPY</CurrencyCode><FormattedPrice>" & NewPrice & "</FormattedPrice></LowestNewPrice>"
        If UsedPrice <> "" Then offers &= "<LowestUsedPrice><Amount>0</Amount><CurrencyCode>JPY</CurrencyCode><FormattedPrice>" & UsedPrice & "</FormattedPrice></LowestUsedPrice>"
        Return "<Item><ASIN>" & ASIN & "</ASIN><DetailPageURL>http://item/" & ASIN & "</DetailPageURL><SmallImage><URL>http://s/" & ASIN &
            "</URL></SmallImage><LargeImage><URL>http://l/" & ASIN & "</URL></LargeImage><ItemAttributes><Title>" & Title &
            "</Title></ItemAttributes><OfferSummary>" & offers & "</OfferSummary></Item>"
    End Function

    ''' <summary>
    ''' Wraps the items in a valid one-page answer whose TotalResults equals the item count, feeds
    ''' it to GetItem on a fresh InfoWin, and returns the filled items.
    ''' </summary>
    Private Shared Function Parse(ByVal ParamArray Items As String()) As AITEM()
        ResetSettings()
        Using win As New InfoWin
            ' GetItem runs while the shared window reference points at this same instance.
            pfrmInfoWin = win
            win.GetItem("<ItemSearchResponse><Items><Request><IsValid>True</IsValid></Request><TotalResults>" & Items.Length &
                        "</TotalResults><TotalPages>1</TotalPages>" & String.Join("", Items) & "</Items></ItemSearchResponse>")
        End Using
        ' parrItem is a fixed array and slots after the last parsed item have no title, so
        ' TakeWhile stops at the first unused slot.
        Return parrItem.TakeWhile(Function(i) i.Title IsNot Nothing).ToArray()
    End Function

    ''' <summary>
    ''' "&amp;amp;" must come back as "&amp;". IntPrice takes whichever price exists: 1980 for A1,
    ''' which has only a new price, and 380 for A2, which has only a used one. NewLowPrice and
    ''' IntNewLowPrice stay empty and 0 without a new price. The fourth item repeats ASIN A1 and is
    ''' skipped, leaving three items.
    ''' </summary>
    <Fact>
    Public Sub GetItem_ReadsMissingPricesEscapedTitlesAndSkipsARepeatedASIN()
        pbolPriceZeroOpt = False
        Dim items As AITEM() = Parse(ItemXml("A1", "Ruby &amp; Rails", "￥ 1,980", ""),
                                     ItemXml("A2", "Used only", "", "￥ 380"),
                                     ItemXml("A3", "No price", "", ""),
                                     ItemXml("A1", "Ruby &amp; Rails", "￥ 1,980", ""))

        Assert.Equal({"Ruby & Rails|￥ 1,980|￥ -----|1980|￥ 1,980|1980|http://item/A1|http://l/A1",
                      "Used only|￥ -----|￥ 380|380||0|http://item/A2|http://l/A2",
                      "No price|￥ -----|￥ -----|0||0|http://item/A3|http://l/A3"},
                     items.Select(Function(i) i.Title & "|" & i.LowPrice & "|" & i.Price & "|" & i.IntPrice & "|" & i.NewLowPrice & "|" & i.IntNewLowPrice & "|" & i.URL & "|" & i.ImageURL))

        ' With the zero-price option on, only A3, which has neither price, is dropped; the
        ' used-only item is kept.
        pbolPriceZeroOpt = True
        Assert.Equal({"Ruby & Rails", "Used only"}, Parse(ItemXml("A1", "Ruby &amp; Rails", "￥ 1,980", ""),
                                                          ItemXml("A2", "Used only", "", "￥ 380"),
                                                          ItemXml("A3", "No price", "", "")).Select(Function(i) i.Title))
        ' The option is a shared setting, so it is put back for the tests that follow.
        pbolPriceZeroOpt = False
    End Sub

    ''' <summary>
    ''' Used prices of 800, 700 and 600 sort ascending into Vol.3, Vol.2, Vol.1, the reverse of the
    ''' new-price order.
    ''' </summary>
    <Fact>
    Public Sub UsedPriceSort_OrdersByTheUsedPrice()
        Dim items As AITEM() = Parse(ItemXml("M1", "Vol.1", "￥ 1,000", "￥ 800"),
                                     ItemXml("M2", "Vol.2", "￥ 2,000", "￥ 700"),
                                     ItemXml("M3", "Vol.3", "￥ 3,000", "￥ 600"))
        ' SortMode is set on the type, so it applies to every later comparison of AITEM values.
        AITEM.SortMode = 1
        Array.Sort(items)
        Assert.Equal({"Vol.3", "Vol.2", "Vol.1"}, items.Select(Function(i) i.Title))
    End Sub

    ''' <summary>
    ''' Both checks are private and are reached through reflection. Their second parameter is
    ''' written back into args(1), which is how the test reads the message.
    ''' </summary>
    <Fact>
    Public Sub AnswerChecks_ReadTheErrorMessageOfAnInvalidAnswerAndOfANoHitAnswer()
        Dim isValid As MethodInfo = GetType(InfoWin).GetMethod("IsValid", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim isMessage As MethodInfo = GetType(InfoWin).GetMethod("IsMessage", BindingFlags.NonPublic Or BindingFlags.Instance)
        Using win As New InfoWin
            Dim args As Object() = {"<Request><IsValid>False</IsValid><Errors><Error><Code>X</Code><Message>Bad index</Message></Error></Errors></Request>", ""}
            Assert.False(CBool(isValid.Invoke(win, args)))
            Assert.Equal("Bad index", args(1))

            ' An answer that is valid yet carries an error passes IsValid, and IsMessage then
            ' reports it. This is the no-hit case whose text Search shows.
            args = {"<Request><IsValid>True</IsValid><Errors><Error><Message>No match</Message></Error></Errors></Request>", ""}
            Assert.True(CBool(isValid.Invoke(win, args)))
            Assert.True(CBool(isMessage.Invoke(win, args)))
            Assert.Equal("No match", args(1))
        End Using
    End Sub

    ''' <summary>
    ''' Each item is laid out by the card format, with placeholders replaced and "\t" turned into a
    ''' tab. pintHitCount is the last index, not the count, so 1 lays out items 0 and 1.
    ''' </summary>
    <Fact>
    Public Sub ResultText_LaysOutEachItemByTheCardFormat()
        ResetSettings()
        parrItem(0) = New AITEM With {.Title = "T1", .LowPrice = "￥ 1,000", .Price = "￥ 500", .URL = "http://u1", .ImageURL = "http://i1"}
        parrItem(1) = New AITEM With {.Title = "T2", .LowPrice = "￥ 2,000", .Price = "￥ -----", .URL = "http://u2", .ImageURL = "http://i2"}
        pintHitCount = 1
        pstrCardFormat = "$(title)\t$(price)\t$(uprice)\t$(itemurl)\t$(imageurl);"
        Assert.Equal("T1" & vbTab & "￥ 1,000" & vbTab & "￥ 500" & vbTab & "http://u1" & vbTab & "http://i1;" &
                     "T2" & vbTab & "￥ 2,000" & vbTab & "￥ -----" & vbTab & "http://u2" & vbTab & "http://i2;", MakeResultText())

        SetDictioary()
        pstrCardFormat = pstrDefCardFormat
        Dim text As String = MakeResultText()
        ' Two separators for two items means the default format adds one separator per card.
        Assert.Equal(2, text.Split({SEPARATOR}, StringSplitOptions.None).Length - 1)
        Assert.StartsWith("T1" & vbCrLf & vbTab & "価格(新品)   : ￥ 1,000" & vbCrLf & vbTab & "価格(中古)   : ￥ 500" & vbCrLf, text)
    End Sub

End Class
