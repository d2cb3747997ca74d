' Runs a paged product search with progress display, then fills the shared item arrays with the
' results. Load lays out the controls, hooks the download-completed events and starts Timer1. The
' Tick handler builds a request URL for each page and starts a download to a temp file. It then
' pumps messages until GetFileCompleted sets mbolDLFlg or Cancel sets pbolCancelFlg. Each reply is
' checked by IsValid, parsed by GetItem into parrItem/parrASIN at mintNowItemIndex, and
' GetTotalPageCount decides whether another page is fetched. Parsing is plain substring search on
' tag text, so every field depends on the exact tag spelling and order in the reply.
Imports System.Web.HttpUtility


Public Class InfoWin
    ''' <summary>
    ''' Wait flag for one download: the Tick handler sets it False before each GetFile, and either
    ''' completion handler sets it True; clearing it after starting the download would let a fast
    ''' completion be lost and the wait spin until cancelled.
    ''' </summary>
    Private mbolDLFlg As Boolean = False
    ''' <summary>
    ''' Next free slot in parrItem and parrASIN, and so also the number of items stored so far;
    ''' reset at the start of each search and advanced only by GetItem.
    ''' </summary>
    Private mintNowItemIndex As Integer = 0
    ''' <summary>
    ''' Filled by GetStringCompleted and cleared before each page in the all-category path; the
    ''' pages themselves are read from the temp file, not from here.
    ''' </summary>
    Private mstrResultBuffer As String = ""

    ''' <summary>
    ''' タイマー
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Runs the whole search on the first tick, then closes the form; every early exit also
        ' closes it, so the caller regains control with parrItem and pintHitCount set or the form
        ' closed.
        Dim intCategoryCount As Integer = 0 'カテゴリ番号

        Dim strNow As String = ""
        Dim strCategoryName As String = ""
        Dim strNowCategory As String = ""
        Dim strNowSort As String = ""
        Dim strNowTarget As String = ""

        ' The timer is stopped first because this handler pumps messages with DoEvents for the
        ' whole search, and a further tick would start a second search inside the first.
        Timer1.Enabled = False


        strNowCategory = ""
        strNowSort = ""
        strNowTarget = ""
        '選択されたカテゴリを取得
        strNow = pdicCategory(pstrNowTopCategory)

        ' strNow is the value pdicCategory maps the chosen top category to; the value "All"
        ' selects the branch that searches every category in turn.
        If strNow = "All" Then
            '全件検索の時は全カテゴリを検索する
            intCategoryCount = Array.IndexOf(parrTopKey, strNow)
            ' IndexOf gives -1 when strNow is not in parrTopKey; closing here keeps -1 from being
            ' used as a row index into parrSort.
            If intCategoryCount = -1 Then
                Me.Close()
                Exit Sub
            End If
            '現在選択されている値を取得
            strNowSort = parrSort(intCategoryCount, pintNowSort, 1)


            Dim strAccessURL As String = "" '接続URL
            Dim CheckURL As System.Uri = Nothing

            Dim intTotalNum As Integer = 0
            Dim intCNT As Integer = 0
            ' Every page of every category is downloaded to this same file and read back as UTF-8.
            Dim strTempFile As String = pstrTempPath & "\hmas.tmp"
            Dim strReturnData As String = ""
            Dim strMes As String = ""
            ' The file is deleted before the first request so text left from an earlier search is
            ' not read back as this search's first page.
            If pclsFS.CheckFile(strTempFile) Then
                Call pclsFS.DeleteFile(strTempFile, clsFileSystem.FILEDELETEMODE.NoMessage)
            End If

            mintNowItemIndex = 0
            ' ReDim without Preserve gives both arrays fresh slots 0 to MAXITEMLENGTH; clearing
            ' parrASIN matters because GetItem skips any ASIN already present in it.
            ReDim parrItem(MAXITEMLENGTH)
            ReDim parrASIN(MAXITEMLENGTH)
            PB2.Minimum = 0
            ' Index 0 of parrTopKey is skipped, so the loop searches keys 1 to Length-1 and PB2
            ' reaches its maximum only at the end; with 5 keys, categories 1 to 4 are searched and
            ' PB2 ends at 5.
            PB2.Maximum = parrTopKey.Length
            For intCategoryCount = 1 To parrTopKey.Length - 1
                strNow = SearchTopCategoryForValue(intCategoryCount)
                strCategoryName = SearchTopCategoryForKey(intCategoryCount)
                ' Each category's requests go out with category "0" and empty sort and target; the
                ' sort value read above is replaced here.
                strNowCategory = "0"

                strNowSort = ""
                strNowTarget = ""
                ' Pages are numbered from 1, and intCNT is passed to MakeRequestURL as the page to
                ' fetch.
                intCNT = 1

                Label2.Text = "カテゴリ ≪ " & strCategoryName & " ≫ を検索中..."
                ' The total shows "-" until the first page has reported its page count.
                Label1.Text = intCNT & " / " & "-"

                PB.Minimum = 0
                PB.Maximum = 100
                PB.Value = 0

                Do
                    strAccessURL = MakeRequestURL(pstrAccessKey, pstrSecretKey, ASSOCIATETAG, strNow, strNowCategory, strNowSort, strNowTarget, pstrNowKeywords, pstrNowMinPrice, pstrNowMaxPrice, intCNT)

                    CheckURL = New Uri(strAccessURL)
                    mbolDLFlg = False
                    mstrResultBuffer = ""

                    ' GetFile returns before the data is written; completion arrives through the
                    ' GetFileCompleted event hooked in Load.
                    pclsHTTP.GetFile(CheckURL, strTempFile)

                    ' DoEvents keeps the form responsive and lets both the completion event and a
                    ' Cancel click run; cancelling jumps to Err0, so items found so far are still
                    ' counted, trimmed and sorted.
                    Do
                        If mbolDLFlg = True Then Exit Do

                        Call Application.DoEvents()
                        If pbolCancelFlg = True Then GoTo Err0
                    Loop

                    strReturnData = pclsFS.TextFileReadAll(strTempFile, clsFileSystem.FILEENCODETYPE.UTF8)

                    '結果が空の場合は終了
                    If strReturnData = "" Then
                        ' An empty reply on page 1 ends this category silently; on a later page
                        ' the message shows only if no item has been stored in any category so
                        ' far, since mintNowItemIndex is not reset per category.
                        If intCNT = 1 Then
                            'Do Nothing
                        ElseIf mintNowItemIndex = 0 Then
                            '1件も見つからない場合
                            Call MsgBox("検索にヒットしたアイテムはありません。", MsgBoxStyle.Information, pstrMyName)
                        End If
                        Exit Do
                    End If

                    ' A reply without IsValid "True" shows the error and ends only this category;
                    ' the For loop goes on with the next one.
                    If IsValid(strReturnData, strMes) = False Then
                        Call MsgBox("エラーが発生しました。" & vbCrLf & vbCrLf & strMes, MsgBoxStyle.Critical, pstrMyName)
                        Exit Do
                    End If

                    If pbolCancelFlg = True Then GoTo Err0

                    'XMLをパースする
                    Call GetItem(strReturnData)

                    ' At the item limit the search ends through Err0, so the items are counted,
                    ' trimmed and sorted.
                    If mintNowItemIndex >= MAXITEMLENGTH Then GoTo Err0

                    If pbolCancelFlg = True Then GoTo Err0

                    ' GetTotalPageCount returns 0 when the reply has no TotalPages tag, which ends
                    ' the category after this page at the check below.
                    intTotalNum = GetTotalPageCount(strReturnData)

                    ' pbolSwFlg caps the page count: with it set, a reported 37 pages becomes 10
                    ' and Label4 is shown; without it only page 1 is fetched and Label4 is always
                    ' shown.
                    If pbolSwFlg = True Then
                        If intTotalNum > 10 Then
                            '結果が10ページを超える時
                            Label4.Visible = True
                            intTotalNum = 10
                        Else
                            Label4.Visible = False
                        End If
                    Else
                        '初期化されていない時は最大1ページまで
                        Label4.Visible = True
                        If intTotalNum > 1 Then
                            intTotalNum = 1
                        End If
                    End If

                    Label1.Text = intCNT & " / " & intTotalNum

                    '総数が1の時
                    '総数が現在のページ数以下の時は終了
                    If intTotalNum <= intCNT Then
                        PB.Value = PB.Maximum
                        Call Application.DoEvents()
                        Exit Do
                    End If
                    ' PB's range switches from the initial 100 to the page count, so after page 3
                    ' of 10 it shows 3 of 10.
                    PB.Maximum = intTotalNum
                    PB.Value = intCNT

                    Call Application.DoEvents()

                    intCNT = intCNT + 1

                    If pbolCancelFlg = True Then GoTo Err0
                Loop
                PB2.Value = intCategoryCount
                Call Application.DoEvents()
            Next intCategoryCount

            PB2.Value = PB2.Maximum
            Call Application.DoEvents()
' Reached both after the last category and by GoTo on cancel or when the item limit is hit.
Err0:
            ' pintHitCount is the last filled index, not a count: 25 stored items give 24, and
            ' none gives -1, which ReDim Preserve turns into an empty array.
            pintHitCount = mintNowItemIndex - 1
            ReDim Preserve parrItem(pintHitCount)

            ' All-category results are always sorted with SortMode 0 and never reversed, unlike
            ' the single-category path, which depends on pbolNowSortMode and pintNowSort.
            AITEM.SortMode = 0
            System.Array.Sort(parrItem)


        Else
            ' Single-category path: one category, with optional subcategory and target and the
            ' chosen sort, paged the same way as above.
            strCategoryName = SearchTopCategoryForKey(pintNowTopCategory)
            'サブカテゴリが選択されているか
            If pintNowSubCategory <> 0 Then
                'NoSelectを除いたカテゴリNoを取得
                intCategoryCount = Array.IndexOf(parrTopKey, strNow)
                If intCategoryCount = -1 Then
                    Me.Close()
                    Exit Sub
                End If
                ' The subcategory value comes from the category's row and the selected column;
                ' when pintNowSubCategory is 0 it stays "" and no subcategory is sent.
                strNowCategory = parrSubCategory(intCategoryCount, pintNowSubCategory, 1)
            End If

            'NoSelectを除いたカテゴリNoを取得
            intCategoryCount = Array.IndexOf(parrTopKey, strNow)
            If intCategoryCount = -1 Then
                Me.Close()
                Exit Sub
            End If
            ' The sort is always taken from the table here, unlike subcategory and target, which
            ' are used only when a nonzero selection exists.
            strNowSort = parrSort(intCategoryCount, pintNowSort, 1)


            'ターゲット
            If pintNowTarget <> 0 Then
                'NoSelectを除いたカテゴリNoを取得
                intCategoryCount = Array.IndexOf(parrTopKey, strNow)
                If intCategoryCount = -1 Then
                    Me.Close()
                    Exit Sub
                End If
                'ターゲットを取得
                strNowTarget = parrTarget(intCategoryCount, pintNowTarget, 1)
            End If

            Dim strAccessURL As String = "" '接続URL
            Dim CheckURL As System.Uri = Nothing

            Dim intTotalNum As Integer = 0
            Dim intCNT As Integer = 0
            Dim strTempFile As String = pstrTempPath & "\hmas.tmp"
            Dim strReturnData As String = ""
            Dim strMes As String = ""
            ' Same temp file and same cleanup as the all-category path.
            If pclsFS.CheckFile(strTempFile) Then
                Call pclsFS.DeleteFile(strTempFile, clsFileSystem.FILEDELETEMODE.NoMessage)
            End If

            Label2.Text = "カテゴリ ≪ " & strCategoryName & " ≫ を検索中..."
            intCNT = 1
            mintNowItemIndex = 0
            ' As in the all-category path, the arrays get room for every item again, since an
            ' earlier search may have trimmed parrItem.
            ReDim parrItem(MAXITEMLENGTH)
            ReDim parrASIN(MAXITEMLENGTH)
            Label1.Text = intCNT & " / " & "-"
            PB.Minimum = 0
            PB.Maximum = 100
            Do
                strAccessURL = MakeRequestURL(pstrAccessKey, pstrSecretKey, ASSOCIATETAG, strNow, strNowCategory, strNowSort, strNowTarget, pstrNowKeywords, pstrNowMinPrice, pstrNowMaxPrice, intCNT)

                CheckURL = New Uri(strAccessURL)
                mbolDLFlg = False
                pclsHTTP.GetFile(CheckURL, strTempFile)
                Do
                    If mbolDLFlg = True Then Exit Do
                    Call Application.DoEvents()
                    ' Here cancel only ends the wait; the file is still read and checked, and the
                    ' cancel takes effect at the flag check before GetItem.
                    If pbolCancelFlg = True Then Exit Do
                Loop

                strReturnData = pclsFS.TextFileReadAll(strTempFile, clsFileSystem.FILEENCODETYPE.UTF8)

                '結果が空の時
                If strReturnData = "" Then
                    If intCNT = 1 Then
                        '最初に取得数が0だった時
                    ElseIf mintNowItemIndex = 0 Then
                        '1件も見つからない場合
                        Call MsgBox("検索にヒットしたアイテムはありません。", MsgBoxStyle.Information, pstrMyName)
                    End If
                    Exit Do
                End If

                If IsValid(strReturnData, strMes) = False Then
                    Call MsgBox("エラーが発生しました。" & vbCrLf & vbCrLf & strMes, MsgBoxStyle.Critical, pstrMyName)
                    Exit Do
                End If

                ' Only this path checks for a Message element after IsValid succeeded; its text is
                ' shown as information and paging stops.
                If IsMessage(strReturnData, strMes) Then
                    Call MsgBox(strMes, MsgBoxStyle.Information, pstrMyName)
                    Exit Do
                End If

                If pbolCancelFlg = True Then Exit Do

                'XMLをパースする
                Call GetItem(strReturnData)

                If pbolCancelFlg = True Then Exit Do

                intTotalNum = GetTotalPageCount(strReturnData)

                If pbolSwFlg = True Then
                    If intTotalNum > 10 Then
                        Label4.Visible = True
                        intTotalNum = 10
                    Else
                        Label4.Visible = False
                    End If
                Else
                    Label4.Visible = True
                    If intTotalNum > 1 Then
                        intTotalNum = 1
                    End If
                End If

                Label1.Text = intCNT & " / " & intTotalNum

                '総数が1の時
                '総数が現在のページ数以下の時は終了
                If intTotalNum <= intCNT Then
                    PB.Value = PB.Maximum
                    Exit Do
                End If
                PB.Maximum = intTotalNum
                PB.Value = intCNT

                intCNT = intCNT + 1

                If pbolCancelFlg = True Then Exit Do
            Loop

            '取得された項目数
            pintHitCount = mintNowItemIndex - 1
            ' Trimming and sorting happen only for a nonzero top category; otherwise parrItem
            ' keeps all its slots and pintHitCount tells how many are filled.
            If pintNowTopCategory <> 0 Then
                ReDim Preserve parrItem(pintHitCount)
                ' pbolNowSortMode chooses SortMode 1 or 0; pintNowSort 0 keeps Array.Sort order, 1
                ' reverses it, and any other value leaves the items in the order received.
                Select Case pbolNowSortMode
                    Case True
                        AITEM.SortMode = 0
                        Select Case pintNowSort
                            Case 0
                                Array.Sort(parrItem)
                            Case 1
                                Array.Sort(parrItem)
                                Array.Reverse(parrItem)

                        End Select

                    Case False
                        AITEM.SortMode = 1
                        Select Case pintNowSort
                            Case 0
                                Array.Sort(parrItem)
                            Case 1
                                Array.Sort(parrItem)
                                Array.Reverse(parrItem)
                        End Select
                End Select
            End If

        End If


Err1:
        ' Both branches end here, so the form closes once the search finishes, is cancelled or
        ' stops on an error.
        Close()

    End Sub

    ''' <summary>
    ''' 結果がメッセージを含んでいるか
    ''' </summary>
    Private Function IsMessage(ByVal ResultString As String, ByRef Message As String) As Boolean
        ' Takes the text between the first <Message> and the first </Message>; Mid is 1-based, so
        ' start plus tag length plus 1 points just past the open tag. For "<Message>Hi</Message>"
        ' start is 0, tag length 9, end 11, giving Mid(s, 10, 2) = "Hi". If either tag is missing,
        ' it returns False and leaves Message unchanged.
        Dim intStart As Integer = -1
        Dim intEnd As Integer = -1
        Dim strSearchString As String = "<Message>"
        Dim strSearchEndString As String = "</Message>"

        intStart = ResultString.IndexOf(strSearchString)
        If intStart = -1 Then Return False
        intEnd = ResultString.IndexOf(strSearchEndString)
        If intEnd = -1 Then Return False

        Message = Mid(ResultString, intStart + strSearchString.Length + 1, intEnd - (intStart + strSearchString.Length))
        Return True
    End Function

    ''' <summary>
    ''' 検索結果は有効か
    ''' </summary>
    Private Function IsValid(ByVal ResultString As String, ByRef Message As String) As Boolean
        ' Returns True only when the text between the first <IsValid> and </IsValid> is exactly
        ' "True", and then clears Message. A missing tag returns False with Message unchanged. Any
        ' other value returns False, with Message set to the first Message element's text when
        ' both its tags exist.
        Dim intStart As Integer = -1
        Dim intEnd As Integer = -1
        Dim strSearchString As String = "<IsValid>"
        Dim strSearchEndString As String = "</IsValid>"

        intStart = ResultString.IndexOf(strSearchString)
        If intStart = -1 Then Return False
        intEnd = ResultString.IndexOf(strSearchEndString)
        If intEnd = -1 Then Return False

        Dim strResult As String = Mid(ResultString, intStart + strSearchString.Length + 1, intEnd - (intStart + strSearchString.Length))
        If strResult = "True" Then
            Message = ""
            Return True
        End If

        strSearchString = "<Message>"
        strSearchEndString = "</Message>"
        intStart = ResultString.IndexOf(strSearchString)
        If intStart <> -1 Then
            intEnd = ResultString.IndexOf(strSearchEndString)
            If intEnd <> -1 Then
                Message = Mid(ResultString, intStart + strSearchString.Length + 1, intEnd - (intStart + strSearchString.Length))
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' ページ数を取得
    ''' </summary>
    Private Function GetTotalPageCount(ByVal ResultString As String) As Integer
        ' Reads the text from just after <TotalPages> to the next "<" and converts it with Val:
        ' "<TotalPages>37</TotalPages>" gives a length of 2 and returns 37. A missing tag or
        ' non-numeric text gives 0.
        Dim intStart As Integer = -1
        Dim intEnd As Integer = -1
        Dim strSearchString As String = "<TotalPages>"

        intStart = ResultString.IndexOf(strSearchString)
        If intStart = -1 Then Return 0
        intEnd = ResultString.IndexOf("<", intStart + strSearchString.Length)
        intEnd = intEnd - (intStart + strSearchString.Length)
        Return Val(ResultString.Substring(intStart + strSearchString.Length, intEnd))

    End Function


   
    '全ての項目を取得
    Public Sub GetItem(ByVal ResultString As String)
        On Error Resume Next
        Dim bolItem As Boolean
        Dim strSearchString As String
        Dim strTop As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intCurrent As Integer
        Dim strASIN As String

        Dim strTempPrice As String
        Dim intTempPrice As Integer
        Dim strNewLowPrice As String
        Dim strLowPrice As String
        Dim strPrice As String
        Dim intPrice As Integer
        Dim intLowPrice As Integer
        Dim intUPrice As Integer
        Dim strTitle As String = ""
        Dim strURL As String
        Dim strImageURL As String
        Dim strSImageURL As String


        intCurrent = 0
        intPrice = 0
        intTempPrice = 0
        strTitle = ""

        strASIN = ""
        strURL = ""
        strImageURL = ""
        strSImageURL = ""
        strTempPrice = ""
        strPrice = ""
        strLowPrice = ""
        intPrice = 0
        intLowPrice = 0
        intTempPrice = 0
        bolItem = False
        strNewLowPrice = ""
        intCurrent = 0

        strSearchString = "<TotalResults>"
        intStart = ResultString.IndexOf(strSearchString)
        If intStart = -1 Then
            Exit Sub
        End If
        ' Only the first character after <TotalResults> is read, so "<TotalResults>0<" gives 0 and
        ' stops, while "<TotalResults>250" gives 2 and parsing goes on.
        intEnd = Val(Mid(ResultString, intStart + strSearchString.Length + 1, 1))

        '商品数が0の時
        If intEnd = 0 Then
            Exit Sub
        End If

        ' Each pass cuts ResultString at the next <Item>, copies through its </Item> into strTop
        ' and drops that part, so the next pass finds the following item; intCurrent stays 0, so
        ' every search starts at the beginning of the remaining text.
        Do
            '条件を初期化

            strTempPrice = ""
            strPrice = ""
            strLowPrice = ""
            strNewLowPrice = ""


            strASIN = ""
            strURL = ""
            strImageURL = ""
            strSImageURL = ""

            strTitle = ""

            intPrice = 0
            intLowPrice = 0
            intUPrice = 0
            intTempPrice = 0

            intCurrent = 0


            strTempPrice = ""
            bolItem = False
            strNewLowPrice = ""

            strSearchString = "<Item>"
            intStart = ResultString.IndexOf(strSearchString, intCurrent)
            If intStart = -1 Then
                Exit Sub
            End If
            ' Mid is 1-based, so intStart + 1 keeps the "<Item>" tag itself at the start of
            ' ResultString.
            ResultString = Mid(ResultString, intStart + 1)

            strSearchString = "</Item>"
            intStart = ResultString.IndexOf(strSearchString, intCurrent)
            If intStart = -1 Then
                Exit Sub
            End If
            '必要な項目だけ抽出
            strTop = ResultString.Substring(0, intStart + strSearchString.Length)

            '次のぺーじ更新用
            ResultString = Mid(ResultString, intStart + strSearchString.Length + 1)

            strSearchString = "<ASIN>"
            intStart = strTop.IndexOf(strSearchString, intCurrent)
            If intStart = -1 Then
                Exit Sub
            End If
            strTop = Mid(strTop, intStart + strSearchString.Length + 1)
            strSearchString = "</ASIN>"
            intEnd = strTop.IndexOf(strSearchString)
            strASIN = strTop.Substring(0, intEnd)
            ' parrASIN lives for the whole search, so an item already stored from an earlier page
            ' or category is skipped here, although its text is still consumed.
            If Array.IndexOf(parrASIN, strASIN) = -1 Then
                strSearchString = "<DetailPageURL>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)
                If intStart = -1 Then
                    Exit Sub
                End If
                ' From here each found field cuts strTop past itself, so DetailPageURL,
                ' SmallImage, LargeImage and Title are found only in that order; an element placed
                ' before an earlier one in the item text would be missed.
                strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                strSearchString = "</DetailPageURL>"
                intEnd = strTop.IndexOf(strSearchString)
                strURL = strTop.Substring(0, intEnd)

                strSearchString = "<SmallImage><URL>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)
                If intStart <> -1 Then
                    strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                    strSearchString = "</URL>"
                    intEnd = strTop.IndexOf(strSearchString)
                    strSImageURL = strTop.Substring(0, intEnd)
                Else
                    strSImageURL = ""
                End If


                strSearchString = "<LargeImage><URL>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)
                If intStart <> -1 Then
                    strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                    strSearchString = "</URL>"
                    intEnd = strTop.IndexOf(strSearchString)
                    strImageURL = strTop.Substring(0, intEnd)
                Else
                    strImageURL = ""
                End If


                strSearchString = "<Title>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)
                strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                strSearchString = "</Title>"
                intEnd = strTop.IndexOf(strSearchString)
                strTitle = strTop.Substring(0, intEnd)
                '特殊文字の置換
                strTitle = strTitle.Replace("&amp;", "&")

                strSearchString = "<OfferSummary>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)

                If intStart <> -1 Then

                    'New
                    strSearchString = "<LowestNewPrice>"
                    intStart = strTop.IndexOf(strSearchString, intCurrent)
                    If intStart <> -1 Then

                        strSearchString = "</LowestNewPrice>"
                        intEnd = strTop.IndexOf(strSearchString, intCurrent)

                        If intEnd <> -1 Then
                            'キャンセル版または文字なしならスキップ
                            If intStart < intEnd Then

                                ' The new price is taken from a copy, so strTop is not cut and the
                                ' used-price search still sees the whole offer summary.
                                strTempPrice = Mid(strTop, intStart + 1, intEnd + strSearchString.Length - intStart + 1)
                                strSearchString = "<FormattedPrice>"
                                intStart = strTempPrice.IndexOf(strSearchString, intCurrent)
                                strTempPrice = Mid(strTempPrice, intStart + strSearchString.Length + 1)
                                strSearchString = "</FormattedPrice>"
                                intStart = strTempPrice.IndexOf(strSearchString)
                                strLowPrice = strTempPrice.Substring(0, intStart)
                                ' The price text is turned into a number by removing "￥", spaces
                                ' and commas before Val: "￥ 1,980" becomes "1980" and gives 1980.
                                intLowPrice = Val(strLowPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))
                                If strLowPrice <> "" Then
                                    strNewLowPrice = strLowPrice
                                    'New→最安値新品
                                    intPrice = intLowPrice
                                End If

                            End If
                        End If
                    End If

                    'Used
                    strSearchString = "<LowestUsedPrice>"
                    intStart = strTop.IndexOf(strSearchString, intCurrent)
                    If intStart <> -1 Then
                        ' Unlike the new price, the used price cuts strTop, so the collectible and
                        ' Offer searches below see only the text after <LowestUsedPrice>.
                        strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                        strSearchString = "<FormattedPrice>"
                        intStart = strTop.IndexOf(strSearchString, intCurrent)
                        strTop = Mid(strTop, intStart + strSearchString.Length + 1)
                        strSearchString = "</FormattedPrice>"
                        intStart = strTop.IndexOf(strSearchString)
                        strPrice = strTop.Substring(0, intStart)
                        intUPrice = Val(strPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))
                        ' The used price becomes intPrice only when no new price set it.
                        If intPrice = 0 Then
                            intPrice = intUPrice
                        End If
                    Else
                        strPrice = ""
                    End If
                    ' intTempPrice now holds the used price as a number, or 0 when there is none,
                    ' since Val of "" is 0.
                    intTempPrice = Val(strPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))

                    ' The collectible price is used only when neither a new nor a used price text
                    ' was found, and it sets both intPrice and intTempPrice.
                    If strNewLowPrice = "" And strPrice = "" Then
                        'New, Usedどちらもない時
                        'Collect
                        strSearchString = "<LowestCollectiblePrice>"
                        intStart = strTop.IndexOf(strSearchString, intCurrent)
                        If intStart <> -1 Then

                            strSearchString = "</LowestCollectiblePrice>"
                            intEnd = strTop.IndexOf(strSearchString, intCurrent)

                            If intEnd <> -1 Then
                                'キャンセル版または文字なしならスキップ
                                If intStart < intEnd Then

                                    strTempPrice = Mid(strTop, intStart + 1, intEnd + strSearchString.Length - intStart + 1)
                                    strSearchString = "<FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString, intCurrent)
                                    strTempPrice = Mid(strTempPrice, intStart + strSearchString.Length + 1)
                                    strSearchString = "</FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString)
                                    strPrice = strTempPrice.Substring(0, intStart)
                                    intPrice = Val(strPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))
                                    intTempPrice = Val(strPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))

                                End If
                            End If
                        End If

                    End If

                End If


                strSearchString = "<Offer>"
                intStart = strTop.IndexOf(strSearchString, intCurrent)

                If intStart = -1 Then
                Else
                    ' The Offer prices are read only when "<Condition>New</Condition>" appears; a
                    ' Price, then a SalePrice, each replace intPrice and strPrice, so a sale price
                    ' wins when both exist.
                    strSearchString = "<Condition>New</Condition>"
                    intStart = strTop.IndexOf(strSearchString, intCurrent)
                    If intStart <> -1 Then
                        strSearchString = "<Price>"
                        intStart = strTop.IndexOf(strSearchString, intCurrent)
                        If intStart <> -1 Then

                            strSearchString = "</Price>"
                            intEnd = strTop.IndexOf(strSearchString, intCurrent)

                            If intEnd <> -1 Then
                                'キャンセル版または文字なしならスキップ
                                If intStart < intEnd Then

                                    strTempPrice = Mid(strTop, intStart + 1, intEnd + strSearchString.Length - intStart + 1)
                                    strSearchString = "<FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString, intCurrent)
                                    strTempPrice = Mid(strTempPrice, intStart + strSearchString.Length + 1)
                                    strSearchString = "</FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString)
                                    strLowPrice = strTempPrice.Substring(0, intStart)
                                    intTempPrice = Val(strLowPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))
                                    If strLowPrice <> "" Then
                                        intPrice = intTempPrice
                                        strPrice = strLowPrice
                                    End If

                                End If
                            End If


                        End If


                        ' Reset so that after this block intTempPrice holds the sale price or 0,
                        ' not the earlier used price.
                        intTempPrice = 0
                        strTempPrice = ""

                        strSearchString = "<SalePrice>"
                        intStart = strTop.IndexOf(strSearchString, intCurrent)
                        If intStart <> -1 Then

                            strSearchString = "</SalePrice>"
                            intEnd = strTop.IndexOf(strSearchString, intCurrent)

                            If intEnd <> -1 Then
                                'キャンセル版または文字なしならスキップ
                                If intStart < intEnd Then

                                    strTempPrice = Mid(strTop, intStart + 1, intEnd + strSearchString.Length - intStart + 1)
                                    strSearchString = "<FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString, intCurrent)
                                    strTempPrice = Mid(strTempPrice, intStart + strSearchString.Length + 1)
                                    strSearchString = "</FormattedPrice>"
                                    intStart = strTempPrice.IndexOf(strSearchString)
                                    strLowPrice = strTempPrice.Substring(0, intStart)
                                    intTempPrice = Val(strLowPrice.Replace("￥", "").Replace(" ", "").Replace(",", ""))
                                    If strLowPrice <> "" Then
                                        intPrice = intTempPrice
                                        strPrice = strLowPrice
                                    End If

                                End If
                            End If


                        End If


                    End If

                End If
                ' Missing price texts are shown as "￥ -----".
                If strPrice = "" Then
                    strPrice = "￥ -----"
                End If
                If strLowPrice = "" Then
                    strLowPrice = "￥ -----"
                End If
                bolItem = True
                ' With pbolPriceZeroOpt set, an item whose intPrice and intTempPrice are both 0 is
                ' dropped and takes no slot.
                If pbolPriceZeroOpt = True Then
                    If intPrice <> 0 Or intTempPrice <> 0 Then
                        bolItem = True
                    Else
                        bolItem = False
                    End If
                End If
                If bolItem = True Then
                    With parrItem(mintNowItemIndex)
                        .URL = strURL
                        .ImageURL = strImageURL
                        .SImageURL = strSImageURL
                        If strSImageURL <> "" Then
                            ' The last digit of the index picks one of WB0 to WB9, so item 23 goes
                            ' to WB3 and the ten slots are reused in turn; DoEvents lets the new
                            ' Url start loading.
                            Select Case Microsoft.VisualBasic.Strings.Right(mintNowItemIndex.ToString, 1)
                                Case "0"
                                    WB0.Url = New Uri(strSImageURL)
                                Case "1"
                                    WB1.Url = New Uri(strSImageURL)
                                Case "2"
                                    WB2.Url = New Uri(strSImageURL)
                                Case "3"
                                    WB3.Url = New Uri(strSImageURL)
                                Case "4"
                                    WB4.Url = New Uri(strSImageURL)
                                Case "5"
                                    WB5.Url = New Uri(strSImageURL)
                                Case "6"
                                    WB6.Url = New Uri(strSImageURL)
                                Case "7"
                                    WB7.Url = New Uri(strSImageURL)
                                Case "8"
                                    WB8.Url = New Uri(strSImageURL)
                                Case "9"
                                    WB9.Url = New Uri(strSImageURL)
                            End Select
                            Call Application.DoEvents()
                        End If
                        .Price = strPrice
                        .LowPrice = strLowPrice
                        .Title = strTitle
                        .IntPrice = intPrice
                        .IntUPrice = intUPrice
                        ' The new-price text is stored only when intPrice exceeds intTempPrice.
                        ' IntNewLowPrice takes the number parsed from strNewLowPrice.
                        If intPrice > intTempPrice Then
                            ' With new 1980, used 1500 and no Offer block, intPrice is 1980 and
                            ' intTempPrice 1500, so the new-price fields are stored; with no new
                            ' price, intPrice equals the used price and both are cleared.
                            .NewLowPrice = strNewLowPrice
                            .IntNewLowPrice = intLowPrice
                        Else
                            .NewLowPrice = ""
                            .IntNewLowPrice = 0
                        End If
                    End With
                    ' The ASIN is recorded at the same index as its item so later pages skip it.
                    parrASIN(mintNowItemIndex) = strASIN
                    mintNowItemIndex = mintNowItemIndex + 1
                    pfrmInfoWin.Label3.Text = "見つかった商品数 : " & mintNowItemIndex
                End If
            End If
            ' Stops adding once MAXITEMLENGTH items are stored; the all-category path checks the
            ' same limit after each page.
            If mintNowItemIndex = MAXITEMLENGTH Then Exit Sub
        Loop

    End Sub

    ''' <summary>
    ''' Result and ErrorMessage are ignored, so a failed download also ends the wait; the outcome is
    ''' then judged from the temp file's content.
    ''' </summary>
    Private Sub GetFileCompleted(ByVal Result As Boolean, ByVal ErrorMessage As String)
        mbolDLFlg = True
    End Sub

    ''' <summary>
    ''' Stores the downloaded text as well as ending the wait.
    ''' </summary>
    Private Sub GetStringCompleted(ByVal Result As Boolean, ByVal ErrorMessage As String, ByVal ResultSouce As String)
        mbolDLFlg = True
        mstrResultBuffer = ResultSouce
    End Sub

    ''' <summary>
    ''' Stacks the controls from top to bottom, each placed below the previous one with a
    ''' FORMMARGIN_H gap, then sizes the form from CancelKey's bottom edge plus the margins and the
    ''' title-bar height.
    ''' </summary>
    Private Sub frmInfoWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 380
        pclsControl.Move(Me.Label5, pclsControl.FORMMARGIN, pclsControl.FORMMARGIN, -1, -1)
        pclsControl.Move(Me.PB2, Me.Label5.Left, Me.Label5.Top + Me.Label5.Height + pclsControl.FORMMARGIN_H, Me.ClientRectangle.Width - pclsControl.FORMMARGIN_W, -1)
        pclsControl.Move(Me.Label2, Me.PB2.Left, Me.PB2.Top + Me.PB2.Height + pclsControl.FORMMARGIN_H, -1, -1)
        pclsControl.Move(Me.PB, Me.Label2.Left, Me.Label2.Top + Me.Label2.Height + pclsControl.FORMMARGIN_H, Me.ClientRectangle.Width - pclsControl.FORMMARGIN_W, -1)
        pclsControl.Move(Me.Label1, Me.PB.Left, Me.PB.Top + Me.PB.Height + pclsControl.FORMMARGIN_H, Me.PB.Width, -1)
        Me.Label1.TextAlign = ContentAlignment.MiddleRight
        pclsControl.Move(Me.Label4, Me.Label1.Left, Me.Label1.Top + Me.Label1.Height + pclsControl.FORMMARGIN_H, Me.Label1.Width, -1)
        Me.Label4.TextAlign = ContentAlignment.MiddleCenter
        pclsControl.Move(Me.Label3, Me.Label4.Left, Me.Label4.Top + Me.Label4.Height + pclsControl.FORMMARGIN_H, Me.Label1.Width, -1)
        Me.Label3.TextAlign = ContentAlignment.MiddleCenter
        pclsControl.Move(CancelKey, (Me.ClientRectangle.Width - Me.CancelKey.Width) / 2, Me.Label3.Top + Me.Label3.Height + pclsControl.FORMMARGIN_H, -1, -1)
        Me.Height = Me.CancelKey.Top + Me.CancelKey.Height + pclsControl.FORMMARGIN + pclsControl.FORMMARGIN_H + pclsControl.GetFormTitleHeight()

        ' With pbolSwFlg set, Label4 says hits beyond 100 are cut to 100 by the service's limit,
        ' and it is shown only when the page cap applies; otherwise it says an unregistered serial
        ' key limits results to the top 10 per category and is always shown.
        If pbolSwFlg = True Then
            Me.Label4.Text = "このカテゴリの検索ヒット数は100件を超えています。" & vbCrLf
            Me.Label4.Text &= "アマゾンさんの制限により100件までの商品情報を表示します。"
        Else
            Me.Label4.Text = "シリアルキーが未登録の場合は取得数が制限されます。" & vbCrLf
            Me.Label4.Text &= "カテゴリごとに上位10件の商品数のみの取得となります。" & vbCrLf
            Me.Label4.Visible = True
        End If

        ' Making CancelKey the CancelButton lets the Esc key raise its Click and so set the cancel
        ' flag.
        CancelButton = CancelKey
        Me.Text = "検索実行中 ( " & pstrNowKeywords & " ) ..."
        Call pclsHM.ShowCenter(pintHMHwnd, Me)

        ' The handlers are attached before Timer1 starts, so the first download's completion
        ' already reaches mbolDLFlg; the 10 ms interval lets the form appear before the search
        ' blocks in the Tick handler.
        AddHandler pclsHTTP.GetFileCompleted, AddressOf GetFileCompleted
        AddHandler pclsHTTP.GetStringCompleted, AddressOf GetStringCompleted
        Timer1.Interval = 10
        Timer1.Enabled = True
    End Sub

    Private Sub CancelKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelKey.Click
        ' Only sets the shared flag; the search notices it at its next check between steps.
        pbolCancelFlg = True
    End Sub
End Class
