' Holds the program's shared state and runs its single session. Main loads the lookup tables and
' the stored keys, resolves its folders, reads the editor's window handle from the command line
' and shows the main dialog. When the search flag is set, it shows a second dialog, and it then
' writes the formatted results to standard output. SetDictioary fills parallel tables: top-level
' codes, a label-to-code dictionary, and per-category subcategory, sort and search-field rows, all
' indexed by the position in parrTopKey, so one index selects matching rows in every table.
' MakeRequestURL and MakeBrowseNodeLookupURL turn the chosen keys into a signed HTTP GET query,
' with EncodeRFC3986 preparing the signature. MakeResultText expands a card template once per
' collected AITEM. SetDictioary must run before RefreschAWSKey, because the latter falls back to
' the default template the former builds.
Option Explicit On

Module basMainCode

	'---------------------------------------------------------------------------------------
	' 定数宣言
	'---------------------------------------------------------------------------------------
	Public Const REGKEY_BASE As String = "Software\Evdeza\FennoMex"
	''' <summary>
	''' Subkey read under the current-user hive by both RefreschAWSKey and SetDictioary. It holds
	''' the encoded access and secret keys, the card template and the tab-separated search history,
	''' so every setting this module reads comes from this one key.
	''' </summary>
	Public Const REGKEY_CONF As String = "Software\Evdeza\FennoMex\Conf"
	Public Const REGKEY_HIST As String = "Software\Evdeza\FennoMex\Hist"

	Public Const ASSOCIATETAG = "YOUR_ASSOCIATE_TAG"
	''' <summary>
	''' Names the same Conf subkey as REGKEY_CONF, but with the hive written into the path. Main
	''' passes it to basSWCode.IsSwRegister as one full path, instead of setting the HKEY and SubKey
	''' pair on the registry helper.
	''' </summary>
	Public Const REGKEY_SW As String = "HKEY_CURRENT_USER\Software\Evdeza\FennoMex\Conf"

    ' あいてむの上限値
    Public Const MAXITEMLENGTH As Integer = 50000

	'クラスの宣言
	Public pclsControl As New clsControl
	''' <summary>
	''' These helper instances are created when the module is first used and are shared by every
	''' caller for the whole run. Main uses pclsSystem for the file description, program path, temp
	''' folder and special folders, and RefreschAWSKey uses it to decode the stored keys.
	''' </summary>
	Public pclsSystem As New clsSystem
	''' <summary>
	''' One shared registry object. RefreschAWSKey and SetDictioary both set HKEY and SubKey on it
	''' before reading, so any other caller must set them again rather than rely on whatever the
	''' last reader left.
	''' </summary>
	Public pclsRegistory As New clsRegistory
	Public pclsHTTP As New clsNETHTTP
    Public pclsHM As New clsHidemaru
	Public pclsFS As New clsFileSystem

	'フォームの保持
	Public pfrmSetupWin As SetupWin
	''' <summary>
	''' Main creates MainWin and InfoWin anew right before each modal ShowDialog and stores the
	''' reference here, so other code can reach the dialog that is open. Both dialogs block Main
	''' until they close.
	''' </summary>
	Public pfrmMainWin As MainWin
	Public pfrmInfoWin As InfoWin
	Public pfrmAboutWin As AboutWin
	Public pfrmAMsgBoxWin As AMsgBoxWin


	' 大分類
	Public parrTopKey() As String = Nothing
	''' <summary>
	''' Maps each display label to its top-level code. SetDictioary adds the entries in exactly the
	''' order of parrTopKey, and SearchTopCategoryForValue and SearchTopCategoryForKey depend on
	''' that order when they turn a list position back into a code or a label.
	''' </summary>
	Public pdicCategory As New Dictionary(Of String, String)
	'小分類[大分類位置,小分類配列,0:表示名 1:キー]
	Public parrSubCategory(,,) As String = Nothing
	'ソート順[大分類位置,ソート順配列,0:表示名 1:キー]
	Public parrSort(,,) As String = Nothing
	'検索対象[大分類位置,検索対象,0:表示名 1:キー]
	Public parrTarget(,,) As String = Nothing

	' 下記にあとの検索設定とかを保存すること

	'このプログラムの名前
    Public pstrMyName As String = ""
    'このプログラムのパス
    Public pstrMyPath As String = ""
    'テンポラリーのパス
    Public pstrTempPath As String = ""

    '検索履歴
    Public parrSeaHist(20) As String
    '秀丸のハンドル
    Public pintHMHwnd As Integer = 0

    ''' <summary>
    ''' Built by SetDictioary. RefreschAWSKey copies it into the template argument when the registry
    ''' has no CardFormat value, so it has to be filled before that call or the fallback template is
    ''' empty.
    ''' </summary>
    Public pstrDefCardFormat As String = "" ' デフォルト

    ' データ取得キャンセルフラグ
    Public pbolCancelFlg As Boolean = False

    Public pbolDebugMode As Boolean = False
    Public pbolBetaFlg As Boolean = False
    Public pstrBetaString As String = ""
    ''' <summary>
    ''' Set by Main to a subfolder of My Documents, or to My Documents itself when that subfolder
    ''' neither exists nor can be created. Code that saves user files should build its paths from
    ''' this value and not assume the subfolder exists.
    ''' </summary>
    Public pstrUserPath As String = ""

    Public pintSTime As Integer = 0

    'ヘルプファイルのフルパス
    Public pstrHelpPath As String = ""

    Public pintNowTopCategory As Integer = 0
    Public pstrNowTopCategory As String = ""
    Public pintNowSubCategory As Integer = 0
    Public pintNowSort As Integer = 0
    Public pbolNowSortMode As Boolean = False
    Public pintNowTarget As Integer = 0
    Public pstrNowMaxPrice As String = ""
    Public pstrNowMinPrice As String = ""
    Public pstrNowKeywords As String = ""
    ''' <summary>
    ''' Receives the decoded access key from RefreschAWSKey during Main. It stays empty when the
    ''' registry value is missing, because the decoder is skipped for an empty stored value.
    ''' </summary>
    Public pstrAccessKey As String = ""
    ''' <summary>
    ''' Receives the decoded secret key. The request builders take a secret key argument and turn
    ''' its UTF-8 bytes into the HMAC key, so the decoded form, not the stored form, is the one that
    ''' can sign.
    ''' </summary>
    Public pstrSecretKey As String = ""
    ''' <summary>
    ''' The template MakeResultText expands once per item. It holds the stored CardFormat value, or
    ''' pstrDefCardFormat when none is stored. The tokens $(title), $(price), $(uprice), $(itemurl),
    ''' $(imageurl) and the two-character sequence backslash-t are the only text it substitutes.
    ''' </summary>
    Public pstrCardFormat As String = ""
    ''' <summary>
    ''' MakeResultText treats this as the index of the last filled item in parrItem, not as a count.
    ''' A value of 0 prints one card and 2 prints three, while Main writes nothing at all when the
    ''' value is negative.
    ''' </summary>
    Public pintHitCount As Integer = 0
    ''' <summary>
    ''' Keeps the exact text Main last wrote to standard output, so it can be inspected after the
    ''' run.
    ''' </summary>
    Public pstrResult As String = ""

    ''' <summary>
    ''' Main reads this only after MainWin has closed. When it is True, the InfoWin dialog is shown
    ''' before any output is written.
    ''' </summary>
    Public pbolSeachFlg As Boolean = False

    ''' <summary>
    ''' Declared with upper bound MAXITEMLENGTH, so it has 50001 slots, numbered 0 to 50000.
    ''' MakeResultText reads slots 0 through pintHitCount, so whatever fills this array must keep
    ''' pintHitCount at or below 50000.
    ''' </summary>
    Public parrItem(MAXITEMLENGTH) As AITEM
    ''' <summary>
    ''' Uses the same upper bound as parrItem, so any index that is valid in one array is valid in
    ''' the other.
    ''' </summary>
    Public parrASIN(MAXITEMLENGTH) As String
    Public pbolHTMLSaveFlg As Boolean = False ' デバッグ用フラグ
    Public pbolPriceZeroOpt As Boolean = True 'これをTrueにしたときに価格が0のものを表示するかしないか
    ''' <summary>
    ''' Set once during startup from basSWCode.IsSwRegister, using the full-path form of the Conf
    ''' key.
    ''' </summary>
    Public pbolSwFlg As Boolean = False

	''' <summary>
	''' Runs the whole session in a fixed order: tables and default template, stored keys, file
	''' paths, registration flag, editor handle, dialogs, then output. Because both dialogs are
	''' modal, the hit count and flags read after them show whatever state the dialogs left in the
	''' module fields.
	''' </summary>
	Public Sub Main()

        ' Must come first. It builds pstrDefCardFormat, which the next call falls back to when no
        ' template is stored, and it fills the category tables that the dialogs read.
        SetDictioary()
		' The globals are passed ByRef, so the decoded keys and the chosen template land directly
		' in pstrAccessKey, pstrSecretKey and pstrCardFormat, with no separate assignment.
		RefreschAWSKey(pstrAccessKey, pstrSecretKey, pstrCardFormat)

        pstrMyName = pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiFileDescription)
		pstrMyPath = pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiPath)
		' The help file is expected next to the executable, so its path is built from the program
		' directory and not from the working directory the editor starts the program in.
		pstrHelpPath = pstrMyPath & "\FennoMex.chm"
		pstrTempPath = pclsSystem.GetTempPath(True)

        pstrUserPath = pclsSystem.GetSpecialFolder(clsSystem.GSF.MyDocuments, True) & "\FennoMex"
        ' If the FennoMex folder under My Documents is missing and cannot be created,
        ' pstrUserPath falls back to My Documents itself, and user files then go there directly.
        If pclsFS.CheckFolder(pstrUserPath) = False Then
            If pclsFS.CreateFolder(pstrUserPath) = False Then
                pstrUserPath = pclsSystem.GetSpecialFolder(clsSystem.GSF.MyDocuments, True)
            End If
        End If
        ' Reads the registration state once. Later code can test pbolSwFlg without touching the
        ' registry again.
        pbolSwFlg = basSWCode.IsSwRegister(REGKEY_SW)

        ' The editor's macro passes its window handle as the first argument and inserts what this
        ' program writes to standard output at the cursor.
        If My.Application.CommandLineArgs.Count > 0 Then pintHMHwnd = Val(My.Application.CommandLineArgs(0))

        ' A fresh MainWin is created for each run. ShowDialog blocks until the user closes it, and
        ' only then does Main check the search flag.
        pfrmMainWin = New MainWin
        pfrmMainWin.ShowDialog()
        ' The second dialog appears only when the main dialog has set pbolSeachFlg. Otherwise the
        ' flow goes straight to output, using whatever hit count is already in place.
        If pbolSeachFlg Then
            pfrmInfoWin = New InfoWin
            pfrmInfoWin.ShowDialog()
        End If
        ' A negative pintHitCount sends nothing to standard output, so the editor receives no
        ' text. A value of zero or more writes items 0 to pintHitCount.
        If pintHitCount >= 0 Then
            pstrResult = MakeResultText()
            ' Write is used instead of WriteLine, so no line break is added after the last card.
            ' Any trailing break comes from the template, and the default template ends each card
            ' with a divider and CRLF.
            Console.Write(pstrResult)
        End If
    End Sub

    ''' <summary>
    ''' Lays out items 0 to pintHitCount of parrItem by pstrCardFormat, one card after another.
    ''' </summary>
    Public Function MakeResultText() As String
        ' Each item gets its own copy of the template with its tokens substituted. $(price) takes
        ' LowPrice and $(uprice) takes Price, which fills the default template's new-price and
        ' used-price lines in that order. The two literal characters backslash-t become a real
        ' tab, because VB string literals have no escape sequences. For example, the template
        ' "$(title)\t$(price)" with Title "A" and LowPrice "980" yields A, a tab, then 980.
        Dim strResult As New System.Text.StringBuilder
        For intN As Integer = 0 To pintHitCount
            With parrItem(intN)
                strResult.Append(pstrCardFormat.Replace("$(title)", .Title).Replace("$(price)", .LowPrice).Replace("$(uprice)", .Price) _
                    .Replace("$(itemurl)", .URL).Replace("$(imageurl)", .ImageURL).Replace("\t", vbTab))
            End With
        Next
        ' The cards are joined with no separator of their own, so all spacing between cards comes
        ' from the template.
        Return strResult.ToString
    End Function

    '大分類【必須】のフルパスを返す
    Public Function SearchTopCategoryForValue(ByVal Index As Integer) As String
        ' Counts its way through the dictionary because Dictionary has no positional indexer. It
        ' relies on entries being enumerated in the order SetDictioary added them, so index 0
        ' returns "All" and index 1 returns "Books". An index below 0, or at or past the 27
        ' entries, falls through the loop and returns an empty string.
        Dim intN As Integer = 0
        For Each pair As KeyValuePair(Of String, String) In pdicCategory
            If intN = Index Then
                Return pair.Value
            End If
            intN += 1
        Next
        Return ""
    End Function

    '大分類【必須】のフルパスを返す
    Public Function SearchTopCategoryForKey(ByVal Index As Integer) As String
        ' The same positional walk as SearchTopCategoryForValue, but it returns the display label
        ' instead of the code. Index 1 therefore gives the label that was added alongside "Books",
        ' and an index out of range returns an empty string.
        Dim intN As Integer = 0
        For Each pair As KeyValuePair(Of String, String) In pdicCategory
            If intN = Index Then
                Return pair.Key
            End If
            intN += 1
        Next
        Return ""
    End Function

	''' <summary>
	''' Reads three values from the current-user Conf subkey into the ByRef arguments. Both keys are
	''' stored encoded and are decoded only when non-empty, so a missing value stays empty instead
	''' of being passed through the decoder. The template falls back to pstrDefCardFormat, which
	''' SetDictioary must already have built.
	''' </summary>
	Public Sub RefreschAWSKey(ByRef AKey As String, ByRef SKey As String, ByRef Card As String)
		Dim strK As String = ""

		'レジストリから読み込み
		With pclsRegistory
			' HKEY and SubKey are set again here because the registry object is shared, and
			' another caller may have pointed it at a different key.
			.HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
            .SubKey = REGKEY_CONF
			.GetValue("AccessKey", "", strK)
			If strK <> "" Then strK = pclsSystem.ConvPassword2(strK, clsSystem.CPCM.DECODE)
			AKey = strK
			.GetValue("SecretKey", "", strK)
			If strK <> "" Then strK = pclsSystem.ConvPassword2(strK, clsSystem.CPCM.DECODE)
			SKey = strK
			.GetValue("CardFormat", "", strK)
			' An empty stored template is treated the same as a missing one, so clearing the value
			' in the registry brings back the default card layout.
			If strK = "" Then strK = pstrDefCardFormat
			Card = strK
		End With
	End Sub

    ''' <summary>
    ''' Rebuilds every lookup table from scratch: the default template, the search history from the
    ''' registry, the top-level codes, the label dictionary, and then the subcategory, sort and
    ''' target tables. The three 3-D tables are ReDim'd without Preserve, so a second call discards
    ''' their earlier contents. In each of them the first index is the position in parrTopKey, the
    ''' second is a row offered to the user, and the last is 0 for the display label or 1 for the
    ''' key used in a request.
    ''' </summary>
    Public Sub SetDictioary()
        Dim intN As Integer = 0
        Dim strS As String = ""
        Dim arrT() As String

        ' The default template puts the title on its own line, then four tab-indented lines for
        ' new price, used price, item page and image, then a dashed divider. Each line ends with
        ' CRLF, so consecutive cards start on fresh lines.
        pstrDefCardFormat = ""
        pstrDefCardFormat = pstrDefCardFormat & "$(title)" & vbCrLf
        pstrDefCardFormat = pstrDefCardFormat & "\t価格(新品)   : $(price)" & vbCrLf
        pstrDefCardFormat = pstrDefCardFormat & "\t価格(中古)   : $(uprice)" & vbCrLf
        pstrDefCardFormat = pstrDefCardFormat & "\t商品ページ   : $(itemurl)" & vbCrLf
        pstrDefCardFormat = pstrDefCardFormat & "\t商品イメージ : $(imageurl)" & vbCrLf
        pstrDefCardFormat = pstrDefCardFormat & "--------------------------------------------------------------------------------" & vbCrLf

        '検索履歴の取得
        Array.Clear(parrSeaHist, 0, 19)
        ' The history is stored as one tab-separated string under SeaHist in the Conf subkey, read
        ' through the same shared registry object.
        With pclsRegistory
            .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
            .SubKey = REGKEY_CONF
            .GetValue("SeaHist", "", strS)
        End With
        ' When the stored value is empty or missing, the history is not refilled and keeps the
        ' cleared state from the line above.
        If strS <> "" Then
            arrT = Split(strS, ControlChars.Tab)
            For intN = 0 To arrT.Length - 1
                ' Caps the load at 20 entries, slots 0 to 19, even when more fields are stored.
                If intN = 20 Then Exit For
                ' Stops at the first empty field. For example, "a<tab>b<tab><tab>c" fills slots 0
                ' and 1 with a and b, and c is never loaded because the empty third field ends the
                ' loop.
                If arrT(intN) = "" Then Exit For
                parrSeaHist(intN) = arrT(intN)
            Next
        End If

        ' 大分類
        parrTopKey = Split("All,Books,ForeignBooks,Electronics,Kitchen,HomeImprovement,PCHardware,Software,OfficeProducts,DVD,Video,Music,MP3Downloads,MusicalInstruments,Toys,VideoGames,Automotive,SportingGoods,Apparel,Shoes,Jewelry,Watches,Grocery,HealthPersonalCare,Beauty,Baby,PetSupplies", ",")

        ' 大分類辞書
        With pdicCategory
            ' Cleared first because Dictionary.Add throws on a duplicate key, so a second
            ' SetDictioary call would otherwise fail on the first label. The 27 Add calls below
            ' follow parrTopKey's order exactly, which keeps each dictionary position equal to the
            ' matching parrTopKey index.
            .Clear()
            ' Position 0 pairs with the code "All", which gets no rows in the subcategory, sort or
            ' target tables. MakeRequestURL sends only Keywords for it.
            .Add("全てのカテゴリ", "All")
            .Add("本", "Books")
            .Add("洋書", "ForeignBooks")
            .Add("家電＆カメラ", "Electronics")
            .Add("ホーム＆キッチン", "Kitchen")
            .Add("DIY・工具", "HomeImprovement")
            .Add("パソコン・周辺機器", "PCHardware")
            .Add("PCソフト", "Software")
            .Add("文房具・オフィス用品", "OfficeProducts")
            .Add("DVD", "DVD")
            .Add("ビデオ", "Video")
            .Add("ミュージック", "Music")
            .Add("MP3ダウンロード", "MP3Downloads")
            .Add("楽器", "MusicalInstruments")
            .Add("おもちゃ", "Toys")
            .Add("ゲーム", "VideoGames")
            .Add("カー＆バイク用品", "Automotive")
            .Add("スポーツ＆アウトドア", "SportingGoods")
            .Add("服＆ファッション小物", "Apparel")
            .Add("シューズ＆バッグ", "Shoes")
            .Add("ジュエリー", "Jewelry")
            .Add("時計", "Watches")
            .Add("食品＆飲料", "Grocery")
            .Add("ヘルス＆ビューティー", "HealthPersonalCare")
            .Add("コスメ", "Beauty")
            .Add("ベビー＆マタニティ", "Baby")
            .Add("ペット用品", "PetSupplies")
        End With

        ' 小分類
        ' Apparel,Baby,Books,DVD,Electronics,ForeignBooks,Grocery,HealthPersonalCare,Kitchen,Music,Software,SportingGoods,Toys,Video,VideoGames,Watches,Jewelry,HomeImprovement,Automotive,OfficeProducts,Beauty,MusicalInstruments,Shoes,PCHardware,PetSupplies

        ReDim parrSubCategory(parrTopKey.Length, 50, 1)


        ' parrTopKey has 27 codes, so the first dimension of the table runs from 0 to 27 and
        ' position 27 is never filled. Each case fills its rows from 0 upward and leaves the
        ' remaining rows of the 51 as Nothing. The codes All, ForeignBooks and MP3Downloads have
        ' no case here, so all of their rows stay Nothing.
        For intN = 0 To parrTopKey.Length - 1
            ' Matching is on the code string, so a case label must be spelled exactly as it is in
            ' parrTopKey, or that category silently gets no rows.
            Select Case parrTopKey(intN)

                ' Fills rows 0 to 7. In every case of this table, row 0 has the key "0", and
                ' MakeRequestURL reads that key as no subcategory and leaves BrowseNode out of the
                ' request.
                Case "Apparel"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    ' The key column is what reaches the request as the BrowseNode value. The
                    ' label column is only shown to the user.
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 認定商品
                    '2 メンズ
                    parrSubCategory(intN, 1, 0) = "メンズ"
                    parrSubCategory(intN, 1, 1) = "2131417051"
                    '3 レディース
                    parrSubCategory(intN, 2, 0) = "レディース"
                    parrSubCategory(intN, 2, 1) = "2131478051"
                    '4 ボーイズ (5-17才)
                    parrSubCategory(intN, 3, 0) = "ボーイズ"
                    parrSubCategory(intN, 3, 1) = "2131568051"
                    '5 ガールズ (5-17才)
                    parrSubCategory(intN, 4, 0) = "ガールズ"
                    parrSubCategory(intN, 4, 1) = "2131590051"
                    '6 ベビー (0-2才)
                    parrSubCategory(intN, 5, 0) = "ベビー"
                    ' The same key appears as row 2 under Baby, so either selection sends an
                    ' identical BrowseNode value.
                    parrSubCategory(intN, 5, 1) = "345991011"
                    '7 スペシャリティアパレル
                    parrSubCategory(intN, 6, 0) = "スペシャリティアパレル"
                    parrSubCategory(intN, 6, 1) = "2226725051"
                    '8 スポーツウェア
                    parrSubCategory(intN, 7, 0) = "スポーツウェア"
                    parrSubCategory(intN, 7, 1) = "2247104051"

                ' Fills rows 0 to 13.
                Case "Baby"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 ベビー家具･寝具･室内用品
                    parrSubCategory(intN, 1, 0) = "ベビー家具･寝具･室内用品"
                    parrSubCategory(intN, 1, 1) = "345963011"
                    '2 ベビー服
                    parrSubCategory(intN, 2, 0) = "ベビー服"
                    parrSubCategory(intN, 2, 1) = "345991011"
                    '3 おむつ・ケア用品
                    parrSubCategory(intN, 3, 0) = "おむつ・ケア用品"
                    parrSubCategory(intN, 3, 1) = "345889011"
                    '4 ギフト・メモリアル
                    parrSubCategory(intN, 4, 0) = "ギフト・メモリアル"
                    parrSubCategory(intN, 4, 1) = "345891011"
                    '5 チャイルドシート
                    parrSubCategory(intN, 5, 0) = "チャイルドシート"
                    parrSubCategory(intN, 5, 1) = "345905011"
                    '6 バス・トイレ
                    parrSubCategory(intN, 6, 0) = "バス・トイレ"
                    parrSubCategory(intN, 6, 1) = "345914011"
                    '7 ベビーカー
                    parrSubCategory(intN, 7, 0) = "ベビーカー"
                    parrSubCategory(intN, 7, 1) = "345931011"
                    '8 マタニティ
                    parrSubCategory(intN, 8, 0) = "マタニティ"
                    parrSubCategory(intN, 8, 1) = "345953011"
                    '9 抱っこひも・スリング
                    parrSubCategory(intN, 9, 0) = "抱っこひも・スリング"
                    parrSubCategory(intN, 9, 1) = "345971011"
                    '10 授乳・食事
                    parrSubCategory(intN, 10, 0) = "授乳・食事"
                    parrSubCategory(intN, 10, 1) = "345977011"
                    '11 おでかけ用品
                    parrSubCategory(intN, 11, 0) = "おでかけ用品"
                    parrSubCategory(intN, 11, 1) = "88723051"
                    '12 ベビーシューズ
                    parrSubCategory(intN, 12, 0) = "ベビーシューズ"
                    parrSubCategory(intN, 12, 1) = "2032360051"
                    '13 おもちゃ
                    parrSubCategory(intN, 13, 0) = "おもちゃ"
                    parrSubCategory(intN, 13, 1) = "2225664051"

                ' Fills rows 0 to 17.
                Case "HealthPersonalCare"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 フェイス＆ボディケア
                    parrSubCategory(intN, 1, 0) = "フェイス＆ボディケア"
                    parrSubCategory(intN, 1, 1) = "170039011"
                    '2 ダイエット
                    parrSubCategory(intN, 2, 0) = "ダイエット"
                    parrSubCategory(intN, 2, 1) = "169976011"
                    '3 サプリメント
                    parrSubCategory(intN, 3, 0) = "サプリメント"
                    parrSubCategory(intN, 3, 1) = "344024011"
                    '4 アロマ･リラクゼーション
                    parrSubCategory(intN, 4, 0) = "アロマ・リラクゼーション"
                    parrSubCategory(intN, 4, 1) = "169874011"
                    '5 ヘルスケア
                    parrSubCategory(intN, 5, 0) = "ヘルスケア"
                    parrSubCategory(intN, 5, 1) = "169911011"
                    '6 おむつ・衛生用品
                    parrSubCategory(intN, 6, 0) = "おむつ・衛生用品"
                    parrSubCategory(intN, 6, 1) = "170303011"
                    '7 介護
                    parrSubCategory(intN, 7, 0) = "介護"
                    parrSubCategory(intN, 7, 1) = "170432011"
                    '8 コンタクトレンズ･ケア用品
                    parrSubCategory(intN, 8, 0) = "コンタクトレンズ・ケア用品"
                    parrSubCategory(intN, 8, 1) = "362572011"
                    '9 バス・ケア用品
                    parrSubCategory(intN, 9, 0) = "バス・ケア用品"
                    parrSubCategory(intN, 9, 1) = "169642011"
                    '10 医薬品
                    parrSubCategory(intN, 10, 0) = "医薬品"
                    parrSubCategory(intN, 10, 1) = "169944011"
                    '11 インナー・下着
                    parrSubCategory(intN, 11, 0) = "インナー・下着"
                    parrSubCategory(intN, 11, 1) = "325817011"
                    '12 日用品
                    parrSubCategory(intN, 12, 0) = "日用品"
                    parrSubCategory(intN, 12, 1) = "170563011"
                    '13 スポーツ
                    parrSubCategory(intN, 13, 0) = "スポーツ"
                    parrSubCategory(intN, 13, 1) = "170680011"
                    '14 目的別
                    parrSubCategory(intN, 14, 0) = "目的別"
                    parrSubCategory(intN, 14, 1) = "171324011"
                    '15 ケース販売
                    parrSubCategory(intN, 15, 0) = "ケース販売"
                    parrSubCategory(intN, 15, 1) = "173391011"
                    '16 食品・ドリンク
                    parrSubCategory(intN, 16, 0) = "食品・ドリンク"
                    parrSubCategory(intN, 16, 1) = "173390011"
                    '17 成人向け・アダルトグッズ
                    parrSubCategory(intN, 17, 0) = "成人向け・アダルトグッズ"
                    parrSubCategory(intN, 17, 1) = "171288011"

                ' Fills rows 0 to 29, which fits well inside the 51 row slots the ReDim allows.
                Case "Books"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 文学・評論
                    parrSubCategory(intN, 1, 0) = "文学・評論"
                    parrSubCategory(intN, 1, 1) = "466284"
                    '2 人文・思想
                    parrSubCategory(intN, 2, 0) = "人文・思想"
                    parrSubCategory(intN, 2, 1) = "571582"
                    '3 社会・政治
                    parrSubCategory(intN, 3, 0) = "社会・政治"
                    parrSubCategory(intN, 3, 1) = "571584"
                    '4 ノンフィクション
                    parrSubCategory(intN, 4, 0) = "ノンフィクション"
                    parrSubCategory(intN, 4, 1) = "492152"
                    '5 歴史・地理
                    parrSubCategory(intN, 5, 0) = "歴史・地理"
                    parrSubCategory(intN, 5, 1) = "466286"
                    '6 ビジネス・経済
                    parrSubCategory(intN, 6, 0) = "ビジネス・経済"
                    parrSubCategory(intN, 6, 1) = "466282"
                    '7 投資･金融･会社経営
                    parrSubCategory(intN, 7, 0) = "投資・金融・会社経営"
                    parrSubCategory(intN, 7, 1) = "492054"
                    '8 科学・テクノロジー
                    parrSubCategory(intN, 8, 0) = "科学・テクノロジー"
                    parrSubCategory(intN, 8, 1) = "466290"
                    '9 医学・薬学
                    parrSubCategory(intN, 9, 0) = "医学・薬学"
                    parrSubCategory(intN, 9, 1) = "492166"
                    '10 コンピュータ・IT
                    parrSubCategory(intN, 10, 0) = "コンピュータ・IT"
                    parrSubCategory(intN, 10, 1) = "466298"
                    '11 アート・建築・デザイン
                    parrSubCategory(intN, 11, 0) = "アート・建築・デザイン"
                    parrSubCategory(intN, 11, 1) = "466294"
                    '12 実用・スポーツ･ホビー
                    parrSubCategory(intN, 12, 0) = "実用・スポーツ・ホビー"
                    parrSubCategory(intN, 12, 1) = "466292"
                    '13 資格・検定
                    parrSubCategory(intN, 13, 0) = "資格・検定"
                    parrSubCategory(intN, 13, 1) = "492228"
                    '14 暮らし・健康・子育て
                    parrSubCategory(intN, 14, 0) = "暮らし・健康・子育て"
                    parrSubCategory(intN, 14, 1) = "466304"
                    '15 旅行ガイド
                    parrSubCategory(intN, 15, 0) = "旅行ガイド"
                    parrSubCategory(intN, 15, 1) = "492090"
                    '16 語学・辞事典・年鑑
                    parrSubCategory(intN, 16, 0) = "語学・辞事典・年鑑"
                    parrSubCategory(intN, 16, 1) = "466302"
                    '17 教育･学参･受験
                    parrSubCategory(intN, 17, 0) = "教育・学参・受験"
                    parrSubCategory(intN, 17, 1) = "3148931"
                    '18 こども
                    parrSubCategory(intN, 18, 0) = "こども"
                    parrSubCategory(intN, 18, 1) = "466306"
                    '19 漫画･アニメ･BL
                    parrSubCategory(intN, 19, 0) = "漫画・アニメ・BL"
                    parrSubCategory(intN, 19, 1) = "466280"
                    '20 タレント写真集
                    parrSubCategory(intN, 20, 0) = "タレント写真集"
                    parrSubCategory(intN, 20, 1) = "500592"
                    '21 ゲーム攻略本
                    parrSubCategory(intN, 21, 0) = "ゲーム攻略本"
                    ' This key also appears as row 10 under VideoGames, so both selections send
                    ' the same BrowseNode value.
                    parrSubCategory(intN, 21, 1) = "492266"
                    '22 エンターテイメント
                    parrSubCategory(intN, 22, 0) = "エンターテイメント"
                    parrSubCategory(intN, 22, 1) = "466296"
                    '23 新書・文庫
                    parrSubCategory(intN, 23, 0) = "新書・文庫"
                    parrSubCategory(intN, 23, 1) = "466300"
                    '24 雑誌
                    parrSubCategory(intN, 24, 0) = "雑誌"
                    parrSubCategory(intN, 24, 1) = "13384021"
                    '25 楽譜･スコア･音楽書
                    parrSubCategory(intN, 25, 0) = "楽譜・スコア・音楽書"
                    parrSubCategory(intN, 25, 1) = "746102"
                    '26 古書
                    parrSubCategory(intN, 26, 0) = "古書"
                    parrSubCategory(intN, 26, 1) = "255460011"
                    '27 カレンダー
                    parrSubCategory(intN, 27, 0) = "カレンダー"
                    parrSubCategory(intN, 27, 1) = "886928"
                    '28 ポスター
                    parrSubCategory(intN, 28, 0) = "ポスター"
                    parrSubCategory(intN, 28, 1) = "13383771"
                    '29 アダルト
                    parrSubCategory(intN, 29, 0) = "アダルト"
                    parrSubCategory(intN, 29, 1) = "10667101"

                ' Fills rows 0 to 13.
                Case "DVD"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 外国映画
                    parrSubCategory(intN, 1, 0) = "外国映画"
                    parrSubCategory(intN, 1, 1) = "562016"
                    '2 日本映画
                    parrSubCategory(intN, 2, 0) = "日本映画"
                    parrSubCategory(intN, 2, 1) = "562014"
                    '3 アニメ
                    parrSubCategory(intN, 3, 0) = "アニメ"
                    parrSubCategory(intN, 3, 1) = "562020"
                    '4 ミュージック
                    parrSubCategory(intN, 4, 0) = "ミュージック"
                    ' This key is reused as row 20 under Music, so the two selections produce the
                    ' same BrowseNode value.
                    parrSubCategory(intN, 4, 1) = "562018"
                    '5 テレビドラマ
                    parrSubCategory(intN, 5, 0) = "テレビドラマ"
                    parrSubCategory(intN, 5, 1) = "16286781"
                    '6 ドキュメンタリー
                    parrSubCategory(intN, 6, 0) = "ドキュメンタリー"
                    parrSubCategory(intN, 6, 1) = "16286931"
                    '7 お笑い・バラエティ
                    parrSubCategory(intN, 7, 0) = "お笑い・バラエティ"
                    parrSubCategory(intN, 7, 1) = "12842371"
                    '8 ステージ
                    parrSubCategory(intN, 8, 0) = "ステージ"
                    parrSubCategory(intN, 8, 1) = "12842321"
                    '9 ホビー･実用
                    parrSubCategory(intN, 9, 0) = "ホビー・実用"
                    parrSubCategory(intN, 9, 1) = "562022"
                    '10 スポーツ･フィットネス
                    parrSubCategory(intN, 10, 0) = "スポーツ・フィットネス"
                    parrSubCategory(intN, 10, 1) = "562024"
                    '11 キッズ･ファミリー
                    parrSubCategory(intN, 11, 0) = "キッズ・ファミリー"
                    parrSubCategory(intN, 11, 1) = "562026"
                    '12 アイドル
                    parrSubCategory(intN, 12, 0) = "アイドル"
                    parrSubCategory(intN, 12, 1) = "562030"
                    '13 アダルト
                    parrSubCategory(intN, 13, 0) = "アダルト"
                    parrSubCategory(intN, 13, 1) = "896246"

                ' Fills rows 0 to 12.
                Case "Electronics"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 カメラ･デジタルカメラ
                    parrSubCategory(intN, 1, 0) = "カメラ・デジタルカメラ"
                    parrSubCategory(intN, 1, 1) = "16462091"
                    '2 オーディオ
                    parrSubCategory(intN, 2, 0) = "オーディオ"
                    parrSubCategory(intN, 2, 1) = "16462081"
                    '3 テレビ･レコーダー
                    parrSubCategory(intN, 3, 0) = "テレビ・レコーダー"
                    parrSubCategory(intN, 3, 1) = "3477381"
                    '4 オフィス機器
                    parrSubCategory(intN, 4, 0) = "オフィス機器"
                    parrSubCategory(intN, 4, 1) = "3483101"
                    '5 電子辞書
                    parrSubCategory(intN, 5, 0) = "電子辞書"
                    parrSubCategory(intN, 5, 1) = "3481181"
                    '6 電子書籍リーダー
                    parrSubCategory(intN, 6, 0) = "電子書籍リーダー"
                    parrSubCategory(intN, 6, 1) = "45726011"
                    '7 アクセサリ･サプライ
                    parrSubCategory(intN, 7, 0) = "アクセサリ・サプライ"
                    parrSubCategory(intN, 7, 1) = "3371421"
                    '8 記録メディア･テープ
                    parrSubCategory(intN, 8, 0) = "記録メディア・テープ"
                    parrSubCategory(intN, 8, 1) = "3371391"
                    '9 携帯電話
                    parrSubCategory(intN, 9, 0) = "携帯電話"
                    parrSubCategory(intN, 9, 1) = "128187011"
                    '10 カーナビ･カーオーディオ
                    parrSubCategory(intN, 10, 0) = "カーナビ・カーオーディオ"
                    parrSubCategory(intN, 10, 1) = "171370011"
                    '11 無線･トランシーバー
                    parrSubCategory(intN, 11, 0) = "無線・トランシーバー"
                    parrSubCategory(intN, 11, 1) = "387483011"
                    '12 パソコン･周辺機器
                    parrSubCategory(intN, 12, 0) = "パソコン・周辺機器"
                    parrSubCategory(intN, 12, 1) = "2127209051"

                ' Fills rows 0 to 4, one of the shortest lists in the table.
                Case "Grocery"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 食品
                    parrSubCategory(intN, 1, 0) = "食品"
                    parrSubCategory(intN, 1, 1) = "70903051"
                    '2 ドリンク
                    parrSubCategory(intN, 2, 0) = "ドリンク"
                    parrSubCategory(intN, 2, 1) = "71442051"
                    '3 お酒
                    parrSubCategory(intN, 3, 0) = "お酒"
                    parrSubCategory(intN, 3, 1) = "71588051"
                    '4 食品ギフトストア
                    parrSubCategory(intN, 4, 0) = "食品ギフトストア"
                    parrSubCategory(intN, 4, 1) = "71700051"

                ' Fills rows 0 to 5.
                Case "Kitchen"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 キッチン＆テーブルウェア
                    parrSubCategory(intN, 1, 0) = "キッチン＆テーブルウェア"
                    parrSubCategory(intN, 1, 1) = "13938481"
                    '2 インテリア･収納･寝具
                    parrSubCategory(intN, 2, 0) = "インテリア・収納・寝具"
                    parrSubCategory(intN, 2, 1) = "13938531"
                    '3 生活雑貨
                    parrSubCategory(intN, 3, 0) = "生活雑貨"
                    parrSubCategory(intN, 3, 1) = "13938541"
                    '4 ガーデン
                    parrSubCategory(intN, 4, 0) = "ガーデン"
                    parrSubCategory(intN, 4, 1) = "13945231"
                    '5 生活家電
                    parrSubCategory(intN, 5, 0) = "生活家電"
                    parrSubCategory(intN, 5, 1) = "124048011"

                ' Fills rows 0 to 20.
                Case "Music"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 J-POP
                    parrSubCategory(intN, 1, 0) = "J-POP"
                    parrSubCategory(intN, 1, 1) = "569170"
                    '2 ポップス
                    parrSubCategory(intN, 2, 0) = "ポップス"
                    parrSubCategory(intN, 2, 1) = "569290"
                    '3 ロック
                    parrSubCategory(intN, 3, 0) = "ロック"
                    parrSubCategory(intN, 3, 1) = "569292"
                    '4 ハードロック･ヘヴィーメタル
                    parrSubCategory(intN, 4, 0) = "ハードロック・ヘヴィーメタル"
                    parrSubCategory(intN, 4, 1) = "569298"
                    '5 ブルース･カントリー
                    parrSubCategory(intN, 5, 0) = "ブルース・カントリー"
                    parrSubCategory(intN, 5, 1) = "562050"
                    '6 ソウル･R&B
                    parrSubCategory(intN, 6, 0) = "ソウル・R&B"
                    parrSubCategory(intN, 6, 1) = "569318"
                    '7 ヒップホップ
                    parrSubCategory(intN, 7, 0) = "ヒップホップ"
                    parrSubCategory(intN, 7, 1) = "569320"
                    '8 ダンス･エレクトロニカ
                    parrSubCategory(intN, 8, 0) = "ダンス・エレクトロニカ"
                    parrSubCategory(intN, 8, 1) = "569322"
                    '9 ジャズ･フュージョン
                    parrSubCategory(intN, 9, 0) = "ジャズ・フュージョン"
                    parrSubCategory(intN, 9, 1) = "562052"
                    '10 クラシック
                    parrSubCategory(intN, 10, 0) = "クラシック"
                    parrSubCategory(intN, 10, 1) = "701040"
                    '11 ワールド
                    parrSubCategory(intN, 11, 0) = "ワールド"
                    parrSubCategory(intN, 11, 1) = "562056"
                    '12 ヒーリング･ニューエイジ
                    parrSubCategory(intN, 12, 0) = "ヒーリング・ニューエイジ"
                    parrSubCategory(intN, 12, 1) = "562064"
                    '13 サウンドトラック
                    parrSubCategory(intN, 13, 0) = "サウンドトラック"
                    parrSubCategory(intN, 13, 1) = "562058"
                    '14 アニメ･ゲーム
                    parrSubCategory(intN, 14, 0) = "アニメ・ゲーム"
                    parrSubCategory(intN, 14, 1) = "562060"
                    '15 キッズ･ファミリー
                    parrSubCategory(intN, 15, 0) = "キッズ・ファミリー"
                    parrSubCategory(intN, 15, 1) = "562062"
                    '16 歌謡曲･演歌
                    parrSubCategory(intN, 16, 0) = "歌謡曲・演歌"
                    parrSubCategory(intN, 16, 1) = "569174"
                    '17 日本の伝統音楽･芸能
                    parrSubCategory(intN, 17, 0) = "日本の伝統音楽・芸能"
                    parrSubCategory(intN, 17, 1) = "569186"
                    '18 カラオケ
                    parrSubCategory(intN, 18, 0) = "カラオケ"
                    parrSubCategory(intN, 18, 1) = "339877011"
                    '19 スポーツ･カルチャー
                    parrSubCategory(intN, 19, 0) = "スポーツ・カルチャー"
                    parrSubCategory(intN, 19, 1) = "899296"
                    '20 ミュージックDVD
                    parrSubCategory(intN, 20, 0) = "ミュージックDVD"
                    parrSubCategory(intN, 20, 1) = "562018"


                ' Fills rows 0 to 18.
                Case "Software"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 PCゲーム
                    parrSubCategory(intN, 1, 0) = "PCゲーム"
                    ' The same key is used again as row 9 under VideoGames.
                    parrSubCategory(intN, 1, 1) = "689132"
                    '2 ウイルス対策・セキュリティ
                    parrSubCategory(intN, 2, 0) = "ウイルス対策・セキュリティ"
                    parrSubCategory(intN, 2, 1) = "1040116"
                    '3 ビジネス･オフィス
                    parrSubCategory(intN, 3, 0) = "ビジネス・オフィス"
                    parrSubCategory(intN, 3, 1) = "637644"
                    '4 会計･企業業務
                    parrSubCategory(intN, 4, 0) = "会計・企業業務"
                    parrSubCategory(intN, 4, 1) = "1040106"
                    '5 ユーティリティ
                    parrSubCategory(intN, 5, 0) = "ユーティリティ"
                    parrSubCategory(intN, 5, 1) = "637662"
                    '6 デザイン･グラフィック
                    parrSubCategory(intN, 6, 0) = "デザイン・グラフィック"
                    parrSubCategory(intN, 6, 1) = "637652"
                    '7 ホームページ作成
                    parrSubCategory(intN, 7, 0) = "ホームページ作成"
                    parrSubCategory(intN, 7, 1) = "637648"
                    '8 素材･データ集
                    parrSubCategory(intN, 8, 0) = "素材・データ集"
                    parrSubCategory(intN, 8, 1) = "16250691"
                    '9 映像･音楽
                    parrSubCategory(intN, 9, 0) = "映像・音楽"
                    parrSubCategory(intN, 9, 1) = "16250561"
                    '10 サウンドトラック･ドラマCD
                    parrSubCategory(intN, 10, 0) = "サウンドトラック・ドラマCD"
                    parrSubCategory(intN, 10, 1) = "16245011"
                    '11 生活･実用
                    parrSubCategory(intN, 11, 0) = "生活・実用"
                    parrSubCategory(intN, 11, 1) = "10929921"
                    '12 英語学習･語学
                    parrSubCategory(intN, 12, 0) = "英語学習・語学"
                    parrSubCategory(intN, 12, 1) = "16250751"
                    '13 教養･趣味
                    parrSubCategory(intN, 13, 0) = "教養・趣味"
                    parrSubCategory(intN, 13, 1) = "689074"
                    '14 教育･知育
                    parrSubCategory(intN, 14, 0) = "教育・知育"
                    parrSubCategory(intN, 14, 1) = "16250861"
                    '15 資格･キャリアアップ
                    parrSubCategory(intN, 15, 0) = "資格・キャリアアップ"
                    parrSubCategory(intN, 15, 1) = "16250881"
                    '16 OS
                    parrSubCategory(intN, 16, 0) = "OS"
                    parrSubCategory(intN, 16, 1) = "637666"
                    '17 プログラミング
                    parrSubCategory(intN, 17, 0) = "プログラミング"
                    parrSubCategory(intN, 17, 1) = "637650"
                    '18 アダルトPCゲーム
                    parrSubCategory(intN, 18, 0) = "アダルトPCゲーム"
                    parrSubCategory(intN, 18, 1) = "927712"


                ' The largest set in this table reaches row 40, which still fits within the 51 row
                ' slots.
                Case "SportingGoods"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 ゴルフ
                    parrSubCategory(intN, 1, 0) = "ゴルフ"
                    parrSubCategory(intN, 1, 1) = "14315441"
                    '2 アウトドア
                    parrSubCategory(intN, 2, 0) = "アウトドア"
                    parrSubCategory(intN, 2, 1) = "14315411"
                    '3 登山･クライミング
                    parrSubCategory(intN, 3, 0) = "登山・クライミング"
                    parrSubCategory(intN, 3, 1) = "2201158051"
                    '4 カヌー･カヤック
                    parrSubCategory(intN, 4, 0) = "カヌー・カヤック"
                    parrSubCategory(intN, 4, 1) = "14916911"
                    '5 釣り
                    parrSubCategory(intN, 5, 0) = "釣り"
                    parrSubCategory(intN, 5, 1) = "14315521"
                    '6 自転車
                    parrSubCategory(intN, 6, 0) = "自転車"
                    parrSubCategory(intN, 6, 1) = "15337751"
                    '7 フィットネス･トレーニング
                    parrSubCategory(intN, 7, 0) = "フィットネス・トレーニング"
                    parrSubCategory(intN, 7, 1) = "14315501"
                    '8 ランニング･ジョギング
                    parrSubCategory(intN, 8, 0) = "ランニング・ジョギング"
                    parrSubCategory(intN, 8, 1) = "2201251051"
                    '9 水泳･スイミング
                    parrSubCategory(intN, 9, 0) = "水泳・スイミング"
                    parrSubCategory(intN, 9, 1) = "15314791"
                    '10 トラック･フィールド
                    parrSubCategory(intN, 10, 0) = "トラック・フィールド"
                    parrSubCategory(intN, 10, 1) = "15218681"
                    '11 硬式テニス
                    parrSubCategory(intN, 11, 0) = "硬式テニス"
                    parrSubCategory(intN, 11, 1) = "15321031"
                    '12 軟式テニス
                    parrSubCategory(intN, 12, 0) = "軟式テニス"
                    parrSubCategory(intN, 12, 1) = "15321041"
                    '13 スカッシュ
                    parrSubCategory(intN, 13, 0) = "スカッシュ"
                    parrSubCategory(intN, 13, 1) = "2201259051"
                    '14 バドミントン
                    parrSubCategory(intN, 14, 0) = "バドミントン"
                    parrSubCategory(intN, 14, 1) = "15314961"
                    '15 卓球
                    parrSubCategory(intN, 15, 0) = "卓球"
                    parrSubCategory(intN, 15, 1) = "15314971"
                    '16 サッカー･フットサル
                    parrSubCategory(intN, 16, 0) = "サッカー・フットサル"
                    parrSubCategory(intN, 16, 1) = "14315451"
                    '17 野球
                    parrSubCategory(intN, 17, 0) = "野球"
                    parrSubCategory(intN, 17, 1) = "87805051"
                    '18 ソフトボール
                    parrSubCategory(intN, 18, 0) = "ソフトボール"
                    parrSubCategory(intN, 18, 1) = "15314891"
                    '19 バスケットボール
                    parrSubCategory(intN, 19, 0) = "バスケットボール"
                    parrSubCategory(intN, 19, 1) = "15218601"
                    '20 バレーボール
                    parrSubCategory(intN, 20, 0) = "バレーボール"
                    parrSubCategory(intN, 20, 1) = "15218611"
                    '21 ハンドボール
                    parrSubCategory(intN, 21, 0) = "ハンドボール"
                    parrSubCategory(intN, 21, 1) = "15218621"
                    '22 アメリカンフットボール
                    parrSubCategory(intN, 22, 0) = "アメリカンフットボール"
                    parrSubCategory(intN, 22, 1) = "15218661"
                    '23 ラグビー
                    parrSubCategory(intN, 23, 0) = "ラグビー"
                    parrSubCategory(intN, 23, 1) = "15218651"
                    '24 体操･新体操
                    parrSubCategory(intN, 24, 0) = "体操・新体操"
                    parrSubCategory(intN, 24, 1) = "15749951"
                    '25 ダンス用品
                    parrSubCategory(intN, 25, 0) = "ダンス用品"
                    parrSubCategory(intN, 25, 1) = "2201292051"
                    '26 武術･格闘技
                    parrSubCategory(intN, 26, 0) = "武術・格闘技"
                    parrSubCategory(intN, 26, 1) = "15218691"
                    '27 スキー
                    parrSubCategory(intN, 27, 0) = "スキー"
                    parrSubCategory(intN, 27, 1) = "14917061"
                    '28 スノーボード
                    parrSubCategory(intN, 28, 0) = "スノーボード"
                    parrSubCategory(intN, 28, 1) = "14917071"
                    '29 スノーシュー
                    parrSubCategory(intN, 29, 0) = "スノーシュー"
                    parrSubCategory(intN, 29, 1) = "2189036051"
                    '30 マリンスポーツ
                    parrSubCategory(intN, 30, 0) = "マリンスポーツ"
                    parrSubCategory(intN, 30, 1) = "14315541"
                    '31 スケートボード
                    parrSubCategory(intN, 31, 0) = "スケートボード"
                    parrSubCategory(intN, 31, 1) = "15325761"
                    '32 インライン＆ローラースケート
                    parrSubCategory(intN, 32, 0) = "インライン＆ローラースケート"
                    parrSubCategory(intN, 32, 1) = "15325751"
                    '33 キックボード
                    parrSubCategory(intN, 33, 0) = "キックボード"
                    parrSubCategory(intN, 33, 1) = "2201353051"
                    '34 レクリエーションスポーツ
                    parrSubCategory(intN, 34, 0) = "レクリエーションスポーツ"
                    parrSubCategory(intN, 34, 1) = "15750071"
                    '35 馬術スポーツ
                    parrSubCategory(intN, 35, 0) = "馬術スポーツ"
                    parrSubCategory(intN, 35, 1) = "15840271"
                    '36 スポーツアクセサリー･用具
                    parrSubCategory(intN, 36, 0) = "スポーツアクセサリー・用具"
                    parrSubCategory(intN, 36, 1) = "14315421"
                    '38 スポーツウェア＆シューズ
                    parrSubCategory(intN, 38, 0) = "スポーツウェア＆シューズ"
                    parrSubCategory(intN, 38, 1) = "2188968051"
                    '39 プロチーム･ファンアイテム
                    parrSubCategory(intN, 39, 0) = "プロチーム・ファンアイテム"
                    parrSubCategory(intN, 39, 1) = "2208746051"
                    '40 その他スポーツ
                    parrSubCategory(intN, 40, 0) = "その他スポーツ"
                    parrSubCategory(intN, 40, 1) = "14315471"


                ' Fills rows 0 to 27.
                Case "Toys"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 赤ちゃん･知育玩具
                    parrSubCategory(intN, 1, 0) = "赤ちゃん・知育玩具"
                    parrSubCategory(intN, 1, 1) = "2189078051"
                    '2 ブロック
                    parrSubCategory(intN, 2, 0) = "ブロック"
                    parrSubCategory(intN, 2, 1) = "2189163051"
                    '3 乗用玩具･三輪車
                    parrSubCategory(intN, 3, 0) = "乗用玩具・三輪車"
                    parrSubCategory(intN, 3, 1) = "2189164051"
                    '4 ままごと･ごっこ遊び
                    parrSubCategory(intN, 4, 0) = "ままごと・ごっこ遊び"
                    parrSubCategory(intN, 4, 1) = "2189179051"
                    '5 ぬいぐるみ
                    parrSubCategory(intN, 5, 0) = "ぬいぐるみ"
                    parrSubCategory(intN, 5, 1) = "2189188051"
                    '6 きせかえ人形･ハウス
                    parrSubCategory(intN, 6, 0) = "きせかえ人形・ハウス"
                    parrSubCategory(intN, 6, 1) = "2189263051"
                    '7 コスメ･アクセサリー
                    parrSubCategory(intN, 7, 0) = "コスメ・アクセサリー"
                    parrSubCategory(intN, 7, 1) = "2189271051"
                    '8 クッキングトイ
                    parrSubCategory(intN, 8, 0) = "クッキングトイ"
                    parrSubCategory(intN, 8, 1) = "2189279051"
                    '9 メイキングトイ
                    parrSubCategory(intN, 9, 0) = "メイキングトイ"
                    parrSubCategory(intN, 9, 1) = "2189789051"
                    '10 変身･なりきりグッズ
                    parrSubCategory(intN, 10, 0) = "変身・なりきりグッズ"
                    parrSubCategory(intN, 10, 1) = "2189280051"
                    '11 ロボット･ソフビ人形
                    parrSubCategory(intN, 11, 0) = "ロボット・ソフビ人形"
                    parrSubCategory(intN, 11, 1) = "2189284051"
                    '12 アクション･スポーツトイ
                    parrSubCategory(intN, 12, 0) = "アクション・スポーツトイ"
                    parrSubCategory(intN, 12, 1) = "2189318051"
                    '13 電車･ミニカー･乗り物
                    parrSubCategory(intN, 13, 0) = "電車・ミニカー・乗り物"
                    parrSubCategory(intN, 13, 1) = "2189572051"
                    '14 ラジコン
                    parrSubCategory(intN, 14, 0) = "ラジコン"
                    parrSubCategory(intN, 14, 1) = "2189587051"
                    '15 パズル
                    parrSubCategory(intN, 15, 0) = "パズル"
                    parrSubCategory(intN, 15, 1) = "2189596051"
                    '16 ゲーム
                    parrSubCategory(intN, 16, 0) = "ゲーム"
                    parrSubCategory(intN, 16, 1) = "2189602051"
                    '17 パーティー小物
                    parrSubCategory(intN, 17, 0) = "パーティー小物"
                    parrSubCategory(intN, 17, 1) = "2189627051"
                    '18 おもちゃ雑貨･手品
                    parrSubCategory(intN, 18, 0) = "おもちゃ雑貨・手品"
                    parrSubCategory(intN, 18, 1) = "2189631051"
                    '19 電子玩具･キッズ家電
                    parrSubCategory(intN, 19, 0) = "電子玩具・キッズ家電"
                    parrSubCategory(intN, 19, 1) = "2189649051"
                    '20 楽器玩具
                    parrSubCategory(intN, 20, 0) = "楽器玩具"
                    parrSubCategory(intN, 20, 1) = "2189660051"
                    '21 学習･科学･工作
                    parrSubCategory(intN, 21, 0) = "学習・科学・工作"
                    parrSubCategory(intN, 21, 1) = "2189666051"
                    '22 お絵かき･ねんど･シール
                    parrSubCategory(intN, 22, 0) = "お絵かき・ねんど・シール"
                    parrSubCategory(intN, 22, 1) = "2189681051"
                    '23 文具･学用品
                    parrSubCategory(intN, 23, 0) = "文具・学用品"
                    parrSubCategory(intN, 23, 1) = "2189689051"
                    '24 手芸･画材
                    parrSubCategory(intN, 24, 0) = "手芸・画材"
                    parrSubCategory(intN, 24, 1) = "2189701051"
                    '25 季節用品
                    parrSubCategory(intN, 25, 0) = "季節用品"
                    parrSubCategory(intN, 25, 1) = "2189746051"
                    '26 ホビー
                    parrSubCategory(intN, 26, 0) = "ホビー"
                    parrSubCategory(intN, 26, 1) = "2189355051"
                    '27 工芸･民芸品
                    parrSubCategory(intN, 27, 0) = "工芸・民芸品"
                    parrSubCategory(intN, 27, 1) = "2221760051"

                ' Fills rows 0 to 11.
                Case "Video"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 日本映画
                    parrSubCategory(intN, 1, 0) = "日本映画"
                    parrSubCategory(intN, 1, 1) = "561984"
                    '2 外国映画
                    parrSubCategory(intN, 2, 0) = "外国映画"
                    parrSubCategory(intN, 2, 1) = "561986"
                    '3 音楽･ステージ
                    parrSubCategory(intN, 3, 0) = "音楽・ステージ"
                    parrSubCategory(intN, 3, 1) = "561988"
                    '4 アニメ
                    parrSubCategory(intN, 4, 0) = "アニメ"
                    parrSubCategory(intN, 4, 1) = "561990"
                    '5 ホビー･実用
                    parrSubCategory(intN, 5, 0) = "ホビー・実用"
                    parrSubCategory(intN, 5, 1) = "561992"
                    '6 スポーツ･フィットネス
                    parrSubCategory(intN, 6, 0) = "スポーツ・フィットネス"
                    parrSubCategory(intN, 6, 1) = "561994"
                    '7 キッズ･ファミリー
                    parrSubCategory(intN, 7, 0) = "キッズ・ファミリー"
                    parrSubCategory(intN, 7, 1) = "561996"
                    '8 TV･ドキュメンタリー
                    parrSubCategory(intN, 8, 0) = "TV・ドキュメンタリー"
                    parrSubCategory(intN, 8, 1) = "561998"
                    '9 アイドル
                    parrSubCategory(intN, 9, 0) = "アイドル"
                    parrSubCategory(intN, 9, 1) = "562000"
                    '10 アダルト
                    parrSubCategory(intN, 10, 0) = "アダルト"
                    parrSubCategory(intN, 10, 1) = "10269281"
                    '11 輸入版
                    parrSubCategory(intN, 11, 0) = "輸入版"
                    parrSubCategory(intN, 11, 1) = "564546"

                ' Fills rows 0 to 10. Rows 9 and 10 reuse keys from the Software and Books lists.
                Case "VideoGames"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 プレイステーション3
                    parrSubCategory(intN, 1, 0) = "プレイステーション3"
                    parrSubCategory(intN, 1, 1) = "15782591"
                    '2 プレイステーション2
                    parrSubCategory(intN, 2, 0) = "プレイステーション2"
                    parrSubCategory(intN, 2, 1) = "637874"
                    '3 PSP
                    parrSubCategory(intN, 3, 0) = "PSP"
                    parrSubCategory(intN, 3, 1) = "13305031"
                    '4 Wii
                    parrSubCategory(intN, 4, 0) = "Wii"
                    parrSubCategory(intN, 4, 1) = "193662011"
                    '5 ニンテンドーDS
                    parrSubCategory(intN, 5, 0) = "ニンテンドーDS"
                    parrSubCategory(intN, 5, 1) = "13305831"
                    '6 ニンテンドー3DS
                    parrSubCategory(intN, 6, 0) = "ニンテンドー3DS"
                    parrSubCategory(intN, 6, 1) = "2225588051"
                    '7 Xbox 360
                    parrSubCategory(intN, 7, 0) = "Xbox 360"
                    parrSubCategory(intN, 7, 1) = "15783231"
                    '8 その他の機種
                    parrSubCategory(intN, 8, 0) = "その他の機種"
                    parrSubCategory(intN, 8, 1) = "637886"
                    '9 PCゲーム
                    parrSubCategory(intN, 9, 0) = "PCゲーム"
                    parrSubCategory(intN, 9, 1) = "689132"
                    '10 ゲーム攻略本
                    parrSubCategory(intN, 10, 0) = "ゲーム攻略本"
                    parrSubCategory(intN, 10, 1) = "492266"
                ' Fills rows 0 to 8.
                Case "Watches"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 メンズ 時計
                    parrSubCategory(intN, 1, 0) = "メンズ 時計"
                    parrSubCategory(intN, 1, 1) = "333009011"
                    '2 レディース 時計
                    parrSubCategory(intN, 2, 0) = "レディース 時計"
                    parrSubCategory(intN, 2, 1) = "333010011"
                    '3 ボーイズ
                    parrSubCategory(intN, 3, 0) = "ボーイズ 時計"
                    parrSubCategory(intN, 3, 1) = "2226425051"
                    '4 ガールズ
                    parrSubCategory(intN, 4, 0) = "ガールズ 時計"
                    parrSubCategory(intN, 4, 1) = "2226426051"
                    '5 クロック
                    parrSubCategory(intN, 5, 0) = "クロック"
                    parrSubCategory(intN, 5, 1) = "333012011"
                    '6 ストップウォッチ
                    parrSubCategory(intN, 6, 0) = "ストップウォッチ"
                    parrSubCategory(intN, 6, 1) = "344970011"
                    '7 時計アクセサリー
                    parrSubCategory(intN, 7, 0) = "時計アクセサリー"
                    parrSubCategory(intN, 7, 1) = "333013011"
                    '8 喫煙具
                    parrSubCategory(intN, 8, 0) = "喫煙具"
                    parrSubCategory(intN, 8, 1) = "81807051"
                ' The rows run up to index 16.
                Case "Jewelry"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 ネックレス＆ペンダント
                    parrSubCategory(intN, 1, 0) = "ネックレス＆ペンダント"
                    parrSubCategory(intN, 1, 1) = "86228051"
                    '2 リング
                    parrSubCategory(intN, 2, 0) = "リング"
                    parrSubCategory(intN, 2, 1) = "86233051"
                    '3 ピアス
                    parrSubCategory(intN, 3, 0) = "ピアス"
                    parrSubCategory(intN, 3, 1) = "86239051"
                    '4 イヤリング
                    parrSubCategory(intN, 4, 0) = "イヤリング"
                    parrSubCategory(intN, 4, 1) = "86240051"
                    '5 ブレスレット
                    parrSubCategory(intN, 5, 0) = "ブレスレット"
                    parrSubCategory(intN, 5, 1) = "86241051"
                    '6 バングル
                    parrSubCategory(intN, 6, 0) = "バングル"
                    parrSubCategory(intN, 6, 1) = "2127277051"
                    '7 チャーム
                    parrSubCategory(intN, 7, 0) = "チャーム"
                    parrSubCategory(intN, 7, 1) = "86242051"
                    '8 アンクレット
                    parrSubCategory(intN, 8, 0) = "アンクレット"
                    parrSubCategory(intN, 8, 1) = "86243051"
                    '9 ブローチ
                    parrSubCategory(intN, 9, 0) = "ブローチ"
                    parrSubCategory(intN, 9, 1) = "86244051"
                    '10 ヘアアクセサリー
                    parrSubCategory(intN, 10, 0) = "ヘアアクセサリー"
                    parrSubCategory(intN, 10, 1) = "86245051"
                    '11 メンズアクセサリー
                    parrSubCategory(intN, 11, 0) = "メンズアクセサリー"
                    parrSubCategory(intN, 11, 1) = "86246051"
                    '12 収納・メンテナンス
                    parrSubCategory(intN, 12, 0) = "収納・メンテナンス"
                    parrSubCategory(intN, 12, 1) = "86252051"
                    '13 小物
                    parrSubCategory(intN, 13, 0) = "小物"
                    parrSubCategory(intN, 13, 1) = "87839051"
                    '15 セットアクセサリー
                    parrSubCategory(intN, 15, 0) = "セットアクセサリー"
                    parrSubCategory(intN, 15, 1) = "2127282051"
                    '16 ルースストーン
                    parrSubCategory(intN, 16, 0) = "ルースストーン"
                    parrSubCategory(intN, 16, 1) = "2127284051"

                ' Fills rows 0 to 11.
                Case "HomeImprovement"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 水周り･水栓･配管
                    parrSubCategory(intN, 1, 0) = "水周り・水栓・配管"
                    parrSubCategory(intN, 1, 1) = "2033300051"
                    '2 建築･住宅資材
                    parrSubCategory(intN, 2, 0) = "建築・住宅資材"
                    parrSubCategory(intN, 2, 1) = "2033479051"
                    '3 金物
                    parrSubCategory(intN, 3, 0) = "金物"
                    parrSubCategory(intN, 3, 1) = "2033886051"
                    '4 電動工具 ･作業工具
                    parrSubCategory(intN, 4, 0) = "電動工具 ・作業工具"
                    parrSubCategory(intN, 4, 1) = "2031744051"
                    '5 電設
                    parrSubCategory(intN, 5, 0) = "電設"
                    parrSubCategory(intN, 5, 1) = "2033777051"
                    '6 接着剤･塗料･オイル
                    parrSubCategory(intN, 6, 0) = "接着剤・塗料・オイル"
                    parrSubCategory(intN, 6, 1) = "2039505051"
                    '7 大工道具･用品
                    parrSubCategory(intN, 7, 0) = "大工道具・用品"
                    parrSubCategory(intN, 7, 1) = "2031745051"
                    '8 測定工具
                    parrSubCategory(intN, 8, 0) = "測定工具"
                    parrSubCategory(intN, 8, 1) = "2039616051"
                    '9 住宅用設備･製品
                    parrSubCategory(intN, 9, 0) = "住宅用設備・製品"
                    parrSubCategory(intN, 9, 1) = "2033791051"
                    '10 作業用品 ･安全用品
                    parrSubCategory(intN, 10, 0) = "作業用品 ・安全用品"
                    parrSubCategory(intN, 10, 1) = "2031746051"
                    '11 エクステリア
                    parrSubCategory(intN, 11, 0) = "エクステリア"
                    parrSubCategory(intN, 11, 1) = "2039681051"

                ' Fills rows 0 to 12.
                Case "Automotive"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 カーアクセサリ
                    parrSubCategory(intN, 1, 0) = "カーアクセサリ"
                    parrSubCategory(intN, 1, 1) = "2045022051"
                    '2 カーパーツ
                    parrSubCategory(intN, 2, 0) = "カーパーツ"
                    parrSubCategory(intN, 2, 1) = "2045052051"
                    '3 洗車・工具・メンテナンス用品
                    parrSubCategory(intN, 3, 0) = "洗車・工具・メンテナンス用品"
                    parrSubCategory(intN, 3, 1) = "2045110051"
                    '4 カータイヤ・ホイール
                    parrSubCategory(intN, 4, 0) = "カータイヤ・ホイール"
                    parrSubCategory(intN, 4, 1) = "2045135051"
                    '5 車載用キャリア
                    parrSubCategory(intN, 5, 0) = "車載用キャリア"
                    parrSubCategory(intN, 5, 1) = "2045094051"
                    '6 バイクアクセサリ
                    parrSubCategory(intN, 6, 0) = "バイクアクセサリ"
                    parrSubCategory(intN, 6, 1) = "2045223051"
                    '7 バイクパーツ
                    parrSubCategory(intN, 7, 0) = "バイクパーツ"
                    parrSubCategory(intN, 7, 1) = "2045198051"
                    '8 バイクメンテナンス
                    parrSubCategory(intN, 8, 0) = "バイクメンテナンス"
                    parrSubCategory(intN, 8, 1) = "2045195051"
                    '9 バイクタイヤ・ホイール
                    parrSubCategory(intN, 9, 0) = "バイクタイヤ・ホイール"
                    parrSubCategory(intN, 9, 1) = "2045250051"
                    '10 バイクウェア・プロテクション
                    parrSubCategory(intN, 10, 0) = "バイクウェア・プロテクション"
                    parrSubCategory(intN, 10, 1) = "2045156051"
                    '11 ヘルメット
                    parrSubCategory(intN, 11, 0) = "ヘルメット"
                    parrSubCategory(intN, 11, 1) = "2045145051"
                    '12 ヘルメットパーツ・アクセサリー
                    parrSubCategory(intN, 12, 0) = "ヘルメットパーツ・アクセサリー"
                    parrSubCategory(intN, 12, 1) = "2230483051"

                ' Fills rows 0 to 9.
                Case "OfficeProducts"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 事務用品･機器
                    parrSubCategory(intN, 1, 0) = "事務用品"
                    parrSubCategory(intN, 1, 1) = "89083051"
                    '2 オフィス家具･照明
                    parrSubCategory(intN, 2, 0) = "オフィス家具・照明"
                    parrSubCategory(intN, 2, 1) = "89084051"
                    '3 ノート･紙製品
                    parrSubCategory(intN, 3, 0) = "ノート・紙製品"
                    parrSubCategory(intN, 3, 1) = "89085051"
                    '4 オフィス機器
                    parrSubCategory(intN, 4, 0) = "オフィス機器"
                    parrSubCategory(intN, 4, 1) = "89086051"
                    '5 学校用教材
                    parrSubCategory(intN, 5, 0) = "学校用教材"
                    parrSubCategory(intN, 5, 1) = "89087051"
                    '6 筆記具
                    parrSubCategory(intN, 6, 0) = "筆記具"
                    parrSubCategory(intN, 6, 1) = "89088051"
                    '7 封筒･レター用品
                    parrSubCategory(intN, 7, 0) = "封筒・レター用品"
                    parrSubCategory(intN, 7, 1) = "89089051"
                    '8 カレンダー･予定表
                    parrSubCategory(intN, 8, 0) = "カレンダー・予定表"
                    parrSubCategory(intN, 8, 1) = "89090051"
                    '9 ギフト用品
                    parrSubCategory(intN, 9, 0) = "ギフト用品"
                    parrSubCategory(intN, 9, 1) = "89091051"

                ' Fills rows 0 to 9.
                Case "Beauty"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 スキンケア
                    parrSubCategory(intN, 1, 0) = "スキンケア"
                    parrSubCategory(intN, 1, 1) = "52905051"
                    '2 メイクアップ
                    parrSubCategory(intN, 2, 0) = "メイクアップ"
                    parrSubCategory(intN, 2, 1) = "52906051"
                    '3 ボディケア
                    parrSubCategory(intN, 3, 0) = "ボディケア"
                    parrSubCategory(intN, 3, 1) = "52907051"
                    '4 ヘアケア
                    parrSubCategory(intN, 4, 0) = "ヘアケア"
                    parrSubCategory(intN, 4, 1) = "52908051"
                    '5 香水
                    parrSubCategory(intN, 5, 0) = "香水"
                    parrSubCategory(intN, 5, 1) = "52909051"
                    '6 化粧雑貨
                    parrSubCategory(intN, 6, 0) = "化粧雑貨"
                    parrSubCategory(intN, 6, 1) = "52910051"
                    '7 キット･セット･限定品
                    parrSubCategory(intN, 7, 0) = "キット・セット・限定品"
                    parrSubCategory(intN, 7, 1) = "52911051"
                    '8 男性化粧品
                    parrSubCategory(intN, 8, 0) = "男性化粧品"
                    parrSubCategory(intN, 8, 1) = "52912051"
                    '9 アロマ･お香
                    parrSubCategory(intN, 9, 0) = "アロマ・お香"
                    parrSubCategory(intN, 9, 1) = "52913051"

                ' Fills rows 0 to 13.
                Case "MusicalInstruments"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 ギター
                    parrSubCategory(intN, 1, 0) = "ギター"
                    parrSubCategory(intN, 1, 1) = "2129862051"
                    '2 ベース
                    parrSubCategory(intN, 2, 0) = "ベース"
                    parrSubCategory(intN, 2, 1) = "2129913051"
                    '3 ドラム･パーカッション
                    parrSubCategory(intN, 3, 0) = "ドラム・パーカッション"
                    parrSubCategory(intN, 3, 1) = "2129946051"
                    '4 ピアノ･キーボード
                    parrSubCategory(intN, 4, 0) = "ピアノ・キーボード"
                    parrSubCategory(intN, 4, 1) = "2129987051"
                    '5 弦楽器
                    parrSubCategory(intN, 5, 0) = "弦楽器"
                    parrSubCategory(intN, 5, 1) = "2130001051"
                    '6 管･吹奏楽器
                    parrSubCategory(intN, 6, 0) = "管・吹奏楽器"
                    parrSubCategory(intN, 6, 1) = "2130026051"
                    '7 アクセサリ
                    parrSubCategory(intN, 7, 0) = "アクセサリ"
                    parrSubCategory(intN, 7, 1) = "2129857051"
                    '8 マイク
                    parrSubCategory(intN, 8, 0) = "マイク"
                    parrSubCategory(intN, 8, 1) = "2130074051"
                    '9 PA ＆ ステージ機器
                    parrSubCategory(intN, 9, 0) = "PA ＆ ステージ機器"
                    parrSubCategory(intN, 9, 1) = "2130062051"
                    '10 レコーディング･DTM
                    parrSubCategory(intN, 10, 0) = "レコーディング・DTM"
                    parrSubCategory(intN, 10, 1) = "2130079051"
                    '11 シンセサイザー･サンプラー
                    parrSubCategory(intN, 11, 0) = "シンセサイザー・サンプラー"
                    parrSubCategory(intN, 11, 1) = "2130090051"
                    '12 DJ･VJ機器
                    parrSubCategory(intN, 12, 0) = "DJ・VJ機器"
                    parrSubCategory(intN, 12, 1) = "2130095051"
                    '13 カラオケ機器
                    parrSubCategory(intN, 13, 0) = "カラオケ機器"
                    parrSubCategory(intN, 13, 1) = "2130105051"

                ' Fills rows 0 to 5.
                Case "Shoes"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 メンズ
                    parrSubCategory(intN, 1, 0) = "メンズ"
                    parrSubCategory(intN, 1, 1) = "2221079051"
                    '2 レディース
                    parrSubCategory(intN, 2, 0) = "レディース"
                    parrSubCategory(intN, 2, 1) = "2221080051"
                    '3 キッズ･ベビー
                    parrSubCategory(intN, 3, 0) = "キッズ・ベビー"
                    parrSubCategory(intN, 3, 1) = "2226307051"
                    '4 かばん･ラゲッジ
                    parrSubCategory(intN, 4, 0) = "かばん・ラゲッジ"
                    parrSubCategory(intN, 4, 1) = "2221077051"
                    '5 シューケア･シューアクセサリー
                    parrSubCategory(intN, 5, 0) = "シューケア・シューアクセサリー"
                    parrSubCategory(intN, 5, 1) = "2032415051"

                ' Fills rows 0 to 15.
                Case "PCHardware"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 デスクトップ
                    parrSubCategory(intN, 1, 0) = "デスクトップ"
                    parrSubCategory(intN, 1, 1) = "2151949051"
                    '2 ノートパソコン
                    parrSubCategory(intN, 2, 0) = "ノートパソコン"
                    parrSubCategory(intN, 2, 1) = "2151981051"
                    '3 タブレットPC
                    parrSubCategory(intN, 3, 0) = "タブレットPC"
                    parrSubCategory(intN, 3, 1) = "2152014051"
                    '4 ネットブック
                    parrSubCategory(intN, 4, 0) = "ネットブック"
                    parrSubCategory(intN, 4, 1) = "2151983051"
                    '5 サーバー
                    parrSubCategory(intN, 5, 0) = "サーバー"
                    parrSubCategory(intN, 5, 1) = "2152013051"
                    '6 キーボード･マウス･入力機器
                    parrSubCategory(intN, 6, 0) = "キーボード・マウス・入力機器"
                    parrSubCategory(intN, 6, 1) = "2151970051"
                    '7 ディスプレイ
                    parrSubCategory(intN, 7, 0) = "ディスプレイ"
                    parrSubCategory(intN, 7, 1) = "2151982051"
                    '8 プリンタ
                    parrSubCategory(intN, 8, 0) = "プリンタ"
                    parrSubCategory(intN, 8, 1) = "2152000051"
                    '9 スキャナ
                    parrSubCategory(intN, 9, 0) = "スキャナ"
                    parrSubCategory(intN, 9, 1) = "2152007051"
                    '10 PCパーツ
                    parrSubCategory(intN, 10, 0) = "PCパーツ"
                    parrSubCategory(intN, 10, 1) = "2151901051"
                    '11 外付けドライブ･ストレージ
                    parrSubCategory(intN, 11, 0) = "外付けドライブ・ストレージ"
                    parrSubCategory(intN, 11, 1) = "2151950051"
                    '12 ネットワーク機器
                    parrSubCategory(intN, 12, 0) = "ネットワーク機器"
                    parrSubCategory(intN, 12, 1) = "2151984051"
                    '13 ウェブカメラ・IP電話機器
                    parrSubCategory(intN, 13, 0) = "ウェブカメラ・IP電話機器"
                    parrSubCategory(intN, 13, 1) = "2152015051"
                    '14 PCスピーカー
                    parrSubCategory(intN, 14, 0) = "PCスピーカー"
                    parrSubCategory(intN, 14, 1) = "2151999051"
                    '15 PCアクセサリ･サプライ
                    parrSubCategory(intN, 15, 0) = "PCアクセサリ・サプライ"
                    parrSubCategory(intN, 15, 1) = "2151826051"
                ' Fills rows 0 to 11, the last case of the subcategory table.
                Case "PetSupplies"
                    '0 カテゴリを限定しない
                    parrSubCategory(intN, 0, 0) = "指定しない"
                    parrSubCategory(intN, 0, 1) = "0"
                    '1 犬
                    parrSubCategory(intN, 1, 0) = "犬"
                    parrSubCategory(intN, 1, 1) = "2153200051"
                    '2 猫
                    parrSubCategory(intN, 2, 0) = "猫"
                    parrSubCategory(intN, 2, 1) = "2153201051"
                    '3 小動物
                    parrSubCategory(intN, 3, 0) = "小動物"
                    parrSubCategory(intN, 3, 1) = "2153202051"
                    '4 鳥
                    parrSubCategory(intN, 4, 0) = "鳥"
                    parrSubCategory(intN, 4, 1) = "2153203051"
                    '5 熱帯魚･観賞魚
                    parrSubCategory(intN, 5, 0) = "熱帯魚・観賞魚"
                    parrSubCategory(intN, 5, 1) = "2153204051"
                    '6 昆虫
                    parrSubCategory(intN, 6, 0) = "昆虫"
                    parrSubCategory(intN, 6, 1) = "2153205051"
                    '7 爬虫類･両生類
                    parrSubCategory(intN, 7, 0) = "爬虫類・両生類"
                    parrSubCategory(intN, 7, 1) = "2153206051"
                    '8 家畜
                    parrSubCategory(intN, 8, 0) = "家畜"
                    parrSubCategory(intN, 8, 1) = "2153207051"
                    '9 馬
                    parrSubCategory(intN, 9, 0) = "馬"
                    parrSubCategory(intN, 9, 1) = "2153208051"
                    '10 野鳥･野生動物
                    parrSubCategory(intN, 10, 0) = "野鳥・野生動物"
                    parrSubCategory(intN, 10, 1) = "2153209051"
                    '11 生き物･生体
                    parrSubCategory(intN, 11, 0) = "生き物・生体"
                    parrSubCategory(intN, 11, 1) = "2153210051"
            End Select
        Next

        'ソート順
        ReDim parrSort(parrTopKey.Length, 10, 1)

        ' parrSort is 28 by 11 by 2, and no category uses more than seven rows (0 to 6). The key
        ' column becomes the Sort parameter value unchanged. All is the only code in parrTopKey
        ' with no rows here.
        For intN = 0 To parrTopKey.Length - 1
            Select Case parrTopKey(intN)

                ' Four orders. The paired labels show that a leading minus on a key selects the
                ' reverse order: price lists the cheapest first and -price lists the most
                ' expensive first.
                Case "Apparel"
                    parrSort(intN, 0, 0) = "価格の安い順"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "関連性の高い順"
                    parrSort(intN, 3, 1) = "relevancerank"

                ' titlerank is offered here only as alphabetical from A to Z. No reverse-title row
                ' exists for this category.
                Case "Baby"
                    parrSort(intN, 0, 0) = "価格の安い順"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 3, 1) = "titlerank"

                ' Five rows. This adds -titlerank, which Baby lacks, for alphabetical from Z to A.
                Case "HealthPersonalCare"
                    parrSort(intN, 0, 0) = "価格の安い順"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 3, 1) = "titlerank"
                    parrSort(intN, 4, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 4, 1) = "-titlerank"

                ' Books uses pricerank and inverse-pricerank where most other categories use price
                ' and -price. Price-order keys therefore cannot be copied between categories
                ' without checking which spelling each one uses.
                Case "Books"
                    parrSort(intN, 0, 0) = "価格の安い順"
                    parrSort(intN, 0, 1) = "pricerank"
                    parrSort(intN, 1, 0) = "価格の高い順"
                    parrSort(intN, 1, 1) = "inverse-pricerank"
                    parrSort(intN, 2, 0) = "売れている順"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 3, 1) = "daterank"
                    parrSort(intN, 4, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 4, 1) = "titlerank"
                    parrSort(intN, 5, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 5, 1) = "-titlerank"

                ' Gets the same six rows as Books, even though this code has no subcategory rows
                ' at all.
                Case "ForeignBooks"
                    parrSort(intN, 0, 0) = "価格の安い順"
                    parrSort(intN, 0, 1) = "pricerank"
                    parrSort(intN, 1, 0) = "価格の高い順"
                    parrSort(intN, 1, 1) = "inverse-pricerank"
                    parrSort(intN, 2, 0) = "売れている順"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 3, 1) = "daterank"
                    parrSort(intN, 4, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 4, 1) = "titlerank"
                    parrSort(intN, 5, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 5, 1) = "-titlerank"

                ' Seven rows. This adds both release-date directions, with releasedate for oldest
                ' first and -releasedate for newest first.
                Case "DVD"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven rows and keys as DVD.
                Case "Electronics"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' Four rows, including reviewrank for the highest-rated first and no release-date
                ' order.
                Case "Grocery"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"


                ' The same seven-row set as DVD and Electronics.
                Case "Kitchen"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven-row set as DVD.
                Case "Music"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven-row set as DVD.
                Case "Software"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' Seven rows with the same labels as the other seven-row sets.
                Case "SportingGoods"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "release-date"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-release-date"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven-row set as DVD.
                Case "Toys"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven-row set as DVD.
                Case "Video"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' The same seven-row set as DVD.
                Case "VideoGames"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 3, 1) = "releasedate"
                    parrSort(intN, 4, 0) = "発売日順(新しいものから古いものへ"
                    parrSort(intN, 4, 1) = "-releasedate"
                    parrSort(intN, 5, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 5, 1) = "titlerank"
                    parrSort(intN, 6, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 6, 1) = "-titlerank"

                ' Five rows: the two price orders, sales rank, and both title orders.
                Case "Watches"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "売れている順番"
                    parrSort(intN, 2, 1) = "salesrank"
                    parrSort(intN, 3, 0) = "アルファベット順(AからZへ"
                    parrSort(intN, 3, 1) = "titlerank"
                    parrSort(intN, 4, 0) = "アルファベット順(ZからAへ"
                    parrSort(intN, 4, 1) = "-titlerank"

                ' Four rows, the same keys as Grocery.
                Case "Jewelry"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"

                ' Five rows, adding relevancerank after the Grocery-style four.
                Case "HomeImprovement"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' The same five rows as HomeImprovement.
                Case "Automotive"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' The same five rows as HomeImprovement.
                Case "OfficeProducts"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' Four rows. Unlike its neighbours, this set has no salesrank.
                Case "Beauty"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "関連性の高い順"
                    parrSort(intN, 3, 1) = "relevancerank"

                ' The same five rows as HomeImprovement.
                Case "MusicalInstruments"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' The same five rows as HomeImprovement.
                Case "Shoes"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' Six rows. Release date is offered only oldest first, and this code has sort rows
                ' even though it has no subcategory rows.
                Case "MP3Downloads"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "発売日順(古いものから新しいものへ"
                    parrSort(intN, 2, 1) = "releasedate"
                    parrSort(intN, 3, 0) = "評価の高い順番"
                    parrSort(intN, 3, 1) = "reviewrank"
                    parrSort(intN, 4, 0) = "売れている順番"
                    parrSort(intN, 4, 1) = "salesrank"
                    parrSort(intN, 5, 0) = "関連性の高い順"
                    parrSort(intN, 5, 1) = "relevancerank"

                ' The same five rows as HomeImprovement.
                Case "PCHardware"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

                ' The same five rows as HomeImprovement, the last case of the sort table.
                Case "PetSupplies"
                    parrSort(intN, 0, 0) = "価格の安い順番"
                    parrSort(intN, 0, 1) = "price"
                    parrSort(intN, 1, 0) = "価格の高い順番"
                    parrSort(intN, 1, 1) = "-price"
                    parrSort(intN, 2, 0) = "評価の高い順番"
                    parrSort(intN, 2, 1) = "reviewrank"
                    parrSort(intN, 3, 0) = "売れている順番"
                    parrSort(intN, 3, 1) = "salesrank"
                    parrSort(intN, 4, 0) = "関連性の高い順"
                    parrSort(intN, 4, 1) = "relevancerank"

            End Select
        Next

        'あいてむの検索対象
        ReDim parrTarget(parrTopKey.Length, 10, 1)

        ' In every case here, row 0 has the key Keywords. A row's key is sent as the request
        ' parameter name that carries the search words, so choosing Title sends Title=<words>
        ' instead of Keywords=<words>. All has no rows.
        For intN = 0 To parrTopKey.Length - 1
            Select Case parrTopKey(intN)

                ' Five fields, including Author alongside Brand and Manufacturer.
                Case "Apparel"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"
                    parrTarget(intN, 4, 0) = "著者名"
                    parrTarget(intN, 4, 1) = "Author"

                Case "Baby"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"

                ' Four fields. Author and Publisher let the words match those fields instead of
                ' free text.
                Case "Books"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "著作者"
                    parrTarget(intN, 2, 1) = "Author"
                    parrTarget(intN, 3, 0) = "出版社"
                    parrTarget(intN, 3, 1) = "Publisher"

                ' Five fields: Actor, Director and Publisher on top of Keywords and Title.
                Case "DVD"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "俳優"
                    parrTarget(intN, 2, 1) = "Actor"
                    parrTarget(intN, 3, 0) = "監督"
                    parrTarget(intN, 3, 1) = "Director"
                    parrTarget(intN, 4, 0) = "出版社"
                    parrTarget(intN, 4, 1) = "Publisher"

                ' Only two fields, Keywords and Title.
                Case "Electronics"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"

                ' The same four fields as Books.
                Case "ForeignBooks"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "著作者"
                    parrTarget(intN, 2, 1) = "Author"
                    parrTarget(intN, 3, 0) = "出版社"
                    parrTarget(intN, 3, 1) = "Publisher"

                Case "Grocery"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"

                Case "HealthPersonalCare"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                Case "Kitchen"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"

                ' Three fields, adding Artist.
                Case "Music"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "アーティスト"
                    parrTarget(intN, 2, 1) = "Artist"

                Case "Software"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"

                Case "SportingGoods"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                Case "Toys"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                ' The same five fields as DVD.
                Case "Video"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "俳優"
                    parrTarget(intN, 2, 1) = "Actor"
                    parrTarget(intN, 3, 0) = "監督"
                    parrTarget(intN, 3, 1) = "Director"
                    parrTarget(intN, 4, 0) = "出版社"
                    parrTarget(intN, 4, 1) = "Publisher"

                Case "VideoGames"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"

                Case "Watches"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"

                Case "Jewelry"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"

                Case "HomeImprovement"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                Case "Automotive"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                Case "OfficeProducts"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"

                Case "Beauty"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"

                ' Nine fields, rows 0 to 8, the most in this table, still within the 11 row slots
                ' the ReDim allows.
                Case "MusicalInstruments"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"
                    parrTarget(intN, 3, 0) = "ブランド"
                    parrTarget(intN, 3, 1) = "Brand"
                    parrTarget(intN, 4, 0) = "アーティスト"
                    parrTarget(intN, 4, 1) = "Artist"
                    parrTarget(intN, 5, 0) = "著者名"
                    parrTarget(intN, 5, 1) = "Author"
                    parrTarget(intN, 6, 0) = "俳優"
                    parrTarget(intN, 6, 1) = "Actor"
                    parrTarget(intN, 7, 0) = "監督"
                    parrTarget(intN, 7, 1) = "Director"
                    parrTarget(intN, 8, 0) = "出版社"
                    parrTarget(intN, 8, 1) = "Publisher"

                Case "Shoes"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "ブランド"
                    parrTarget(intN, 2, 1) = "Brand"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"

                ' Six fields, including Artist and Publisher.
                Case "MP3Downloads"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "アーティスト"
                    parrTarget(intN, 2, 1) = "Artist"
                    parrTarget(intN, 3, 0) = "製造業者"
                    parrTarget(intN, 3, 1) = "Manufacturer"
                    parrTarget(intN, 4, 0) = "出版社"
                    parrTarget(intN, 4, 1) = "Publisher"
                    parrTarget(intN, 5, 0) = "ブランド"
                    parrTarget(intN, 5, 1) = "Brand"

                ' Six fields, including Author.
                Case "PCHardware"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"
                    parrTarget(intN, 3, 0) = "出版社"
                    parrTarget(intN, 3, 1) = "Publisher"
                    parrTarget(intN, 4, 0) = "ブランド"
                    parrTarget(intN, 4, 1) = "Brand"
                    parrTarget(intN, 5, 0) = "著者名"
                    parrTarget(intN, 5, 1) = "Author"

                ' Five fields, the last case of the target table.
                Case "PetSupplies"
                    parrTarget(intN, 0, 0) = "指定しない"
                    parrTarget(intN, 0, 1) = "Keywords"
                    parrTarget(intN, 1, 0) = "タイトル"
                    parrTarget(intN, 1, 1) = "Title"
                    parrTarget(intN, 2, 0) = "製造業者"
                    parrTarget(intN, 2, 1) = "Manufacturer"
                    parrTarget(intN, 3, 0) = "出版社"
                    parrTarget(intN, 3, 1) = "Publisher"
                    parrTarget(intN, 4, 0) = "ブランド"
                    parrTarget(intN, 4, 1) = "Brand"

            End Select
        Next
    End Sub

    ''' <summary>
    ''' Turns UrlEncode output into RFC 3986 percent-encoding: spaces become %20, the marks ' ( ) *
    ''' ! are encoded, the tilde is left literal, and hex digits are upper-case. For example, a
    ''' Base64 fragment "ab+/=" becomes "ab%2B%2F%3D". The request builders use it for the
    ''' signature, where these exact bytes matter.
    ''' </summary>
    Public Function EncodeRFC3986(ByVal str As String) As String
        ' UrlEncode writes spaces as + and uses lower-case hex. Any + that was in the input is
        ' already %2b at this point, so the + replacement below affects only encoded spaces.
        Dim result As String = System.Web.HttpUtility.UrlEncode(str, System.Text.Encoding.UTF8)

        result = result.Replace("'", "%27")
        result = result.Replace("(", "%28")
        result = result.Replace(")", "%29")
        result = result.Replace("*", "%2A")
        result = result.Replace("!", "%21")
        ' Turns an encoded tilde back into a literal character, since RFC 3986 treats it as
        ' unreserved. Only the lower-case form needs matching here, because upper-casing happens
        ' later.
        result = result.Replace("%7e", "~")
        result = result.Replace("+", "%20")

        Dim builder As New System.Text.StringBuilder(result)

        ' Upper-cases the two characters after each percent sign, and digits pass through
        ' unchanged, so %2f becomes %2F while %20 stays as it is. Every percent sign here starts
        ' an escape produced by encoding, because a literal percent in the input became %25, so
        ' i+1 and i+2 always exist.
        For i As Integer = 0 To builder.Length - 1
            If builder.Chars(i) = "%"c Then
                If Char.IsLetter(builder(i + 1)) Then
                    builder(i + 1) = Char.ToUpper(builder(i + 1))
                End If
                If Char.IsLetter(builder(i + 2)) Then
                    builder(i + 2) = Char.ToUpper(builder(i + 2))
                End If
            End If
        Next

        Return builder.ToString()
    End Function

    ''' <summary> HTTP GETのURLを作成 </summary>
    ''' <param name="AccessKey"> アクセスキー </param>
    ''' <param name="SecretKey"> シークレットキー </param>
    ''' <param name="AssociateTag"> アソシエイトタグ </param>
    ''' <param name="TopCategory"> 大分類 </param>
    ''' <param name="SubCategory"> 小分類 </param>
    ''' <param name="Sort"> ソート順 </param>
    ''' <param name="Target"> 検索対象 </param>
    ''' <param name="Keywords"> 検索語 </param>
    ''' <param name="MaxPrice"> 最大金額 </param>
    ''' <param name="MinPrice"> 最小金額 </param>
    ''' <param name="PageNo"> ページNo </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeRequestURL(ByVal AccessKey As String, _
                      ByVal SecretKey As String, _
                      ByVal AssociateTag As String, _
                      ByVal TopCategory As String, _
                      ByVal SubCategory As String, _
                      ByVal Sort As String, _
                      ByVal Target As String, _
                      ByVal Keywords As String, _
                      ByVal MinPrice As String, _
                      ByVal MaxPrice As String, _
                      ByVal PageNo As Integer) As String
        ' Collects every query parameter as a pair before any encoding, so the whole set can be
        ' sorted once and signed as one canonical string.
        Dim data As New List(Of PairOfPraAndValue)

        ' Any exception while building or signing is caught, and the function falls through to
        ' return an empty string, so callers must treat "" as failure.
        Try
            '検索対象
            If Target = "" Then Target = "Keywords"
            '1. Required Parameters

            '1.1 Service Parameter
            data.Add(New PairOfPraAndValue("Service", "AWSECommerceService"))

            '1.2 AWSAccessKeyId Parameter
            data.Add(New PairOfPraAndValue("AWSAccessKeyId", AccessKey))

            '1.3 AssociateTag Parameter
            data.Add(New PairOfPraAndValue("AssociateTag", AssociateTag))

            '1.4 Operation Parameter
            data.Add(New PairOfPraAndValue("Operation", "ItemSearch"))

            '1.5 SearchIndex Parameter
            data.Add(New PairOfPraAndValue("SearchIndex", TopCategory))

            '1.6 ResponseGroup Parameter
            data.Add(New PairOfPraAndValue("ResponseGroup", "Large"))

            '1.7 Version Parameter
            data.Add(New PairOfPraAndValue("Version", "2011-08-01"))

            '2. Search Index Parameters
            Select Case TopCategory

                ' Only Keywords is sent. The subcategory, sort order, search field and price
                ' limits are all ignored for the all-categories search.
                Case "All"
                    '全てのカテゴリー
                    data.Add(New PairOfPraAndValue("Keywords", Keywords))

                ' Sends BrowseNode unless the row-0 key "0" was passed, the keywords under the
                ' chosen field name, and Sort when it is non-empty. No price limits are added for
                ' this category.
                Case "Apparel"
                    '服＆ファッション小物
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If

                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        ' Target is a parameter name taken from parrTarget's key column, so the
                        ' words go out under that name, for example Brand=<words>.
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If

                ' Adds BrowseNode, Sort, the search field and both price limits. The order of the
                ' Add calls does not matter, because data.Sort() reorders every pair before
                ' signing.
                Case "Baby"
                    'ベビー＆マタニティ

                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set: BrowseNode, Sort, search field and both price limits.
                Case "Books"
                    '本
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' Sends BrowseNode, Sort and the search field, with no price limits for this
                ' category.
                Case "DVD"
                    'DVD
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If

                ' The full parameter set, as for Books.
                Case "Electronics"
                    '家電＆カメラ
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "ForeignBooks"
                    '洋書
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Grocery"
                    '食品＆飲料
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "HealthPersonalCare"
                    'ヘルス＆ビューティー
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Kitchen"
                    'ホーム＆キッチン
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Music"
                    'ミュージック
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Software"
                    'PCソフト
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "SportingGoods"
                    'スポーツ＆アウトドア
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' Here the maximum price is added before Sort, unlike the other cases. After
                ' sorting, the query comes out the same as if it had been added last.
                Case "Toys"
                    'おもちゃ
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Video"
                    'ビデオ&DVD
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "VideoGames"
                    'ゲーム
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' Only a minimum price is sent for this category, so a maximum passed in MaxPrice
                ' does not reach the request.
                Case "Watches"
                    '時計
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' Sends BrowseNode, Sort and the search field, with no price limits, like DVD.
                Case "Jewelry"
                    'ジュエリー
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If

                ' The full parameter set, as for Books.
                Case "HomeImprovement"
                    'DIY・工具
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If


                ' The full parameter set, as for Books.
                Case "Automotive"
                    'カー＆バイク用品
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "OfficeProducts"
                    '文房具・オフィス用品
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Beauty"
                    '化粧品
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "MusicalInstruments"
                    '楽器
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "Shoes"
                    'シューズ＆バッグ
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' No BrowseNode is added, which matches the lack of subcategory rows for this
                ' code. Sort, the search field and the price limits are still sent.
                Case "MP3Downloads"
                    'MP3Downloads
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books.
                Case "PCHardware"
                    'パソコン・周辺機器
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If

                ' The full parameter set, as for Books, in the last category case.
                Case "PetSupplies"
                    'ペット用品
                    '検索するカテゴリー
                    If SubCategory <> "0" Then
                        data.Add(New PairOfPraAndValue("BrowseNode", SubCategory))
                    End If
                    '検索の評価の順番
                    If Sort <> "" Then
                        data.Add(New PairOfPraAndValue("Sort", Sort))
                    End If
                    '検索の検索対象
                    If Target = "" Then
                        data.Add(New PairOfPraAndValue("Keywords", Keywords))
                    Else
                        data.Add(New PairOfPraAndValue(Target, Keywords))
                    End If
                    '検索の金額Max
                    If Val(MaxPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MaximumPrice", MaxPrice))
                    End If
                    '検索の金額Min
                    If Val(MinPrice) > 0 Then
                        data.Add(New PairOfPraAndValue("MinimumPrice", MinPrice))
                    End If


                ' An unrecognised code adds no search parameter at all, which leaves only the
                ' required parameters, the page number and the timestamp.
                Case Else

            End Select

            '3. Optional Parameters
            '3.1 ItemPage Parameter
            data.Add(New PairOfPraAndValue("ItemPage", PageNo))

            '3.2 Timestamp Parameter
            data.Add(New PairOfPraAndValue("Timestamp", System.DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")))

            'パラメータをソートする
            data.Sort()

            'ソートしたリストから i=0, i=1, ... の順に値を取り出す
            Dim query As New System.Text.StringBuilder
            ' flg suppresses the ampersand before the first pair, so the canonical string has no
            ' leading separator. Three pairs give a&b&c.
            Dim flg As Boolean = True
            For Each pair As PairOfPraAndValue In data
                If flg = True Then
                    flg = False
                Else
                    query.Append("&")
                End If
                ' Each pair supplies its own encoded text. The same canonical string is both
                ' signed and sent, so the signed text and the transmitted query cannot differ in
                ' order or encoding.
                query.Append(pair.GetEncodedAndConectedChainedString())
            Next

            Dim canonicalString As String = query.ToString()
            Dim reEnd As String = vbLf
            ' The string to sign joins the method, host, path and canonical query with single LF
            ' characters and no trailing newline, the layout this HMAC-SHA256 query-signing scheme
            ' uses. Any change to the host or path here must also be made in the URL below, or the
            ' server's check of the signature fails.
            Dim stringToSign As String = "GET" & reEnd & "ecs.amazonaws.jp" & reEnd & "/onca/xml" & reEnd & canonicalString
            Dim unsignedString As Byte() = System.Text.Encoding.UTF8.GetBytes(stringToSign)

            Dim key As Byte() = System.Text.Encoding.UTF8.GetBytes(SecretKey)
            ' Keyed with the UTF-8 bytes of the secret key, so the value passed in must be the
            ' decoded key, as RefreschAWSKey returns it.
            Dim hmac As New System.Security.Cryptography.HMACSHA256(key)
            Dim hashvalue As Byte() = hmac.ComputeHash(unsignedString)

            ' The Base64 output can contain +, / and =, which would be misread in a query string,
            ' so it goes through EncodeRFC3986 before being appended.
            Dim digSign As String = Convert.ToBase64String(hashvalue)
            Dim urlenc As String = EncodeRFC3986(digSign)

            ' Signature is appended after the sorted parameters instead of being sorted with them,
            ' because it is computed over them and is not part of the signed text.
            Dim url As String = "http://ecs.amazonaws.jp/onca/xml?" + canonicalString + "&Signature=" + urlenc
            Return url

        Catch ex As Exception

        End Try
        Return ""
    End Function

    ''' <summary> HTTP GETのURLを作成 </summary>
    ''' <param name="AccessKey"> アクセスキー </param>
    ''' <param name="SecretKey"> シークレットキー </param>
    ''' <param name="TopCategory"> 大分類 </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeBrowseNodeLookupURL(ByVal AccessKey As String, _
                      ByVal SecretKey As String, _
                      ByVal TopCategory As String _
                                            ) As String
        ' Builds a signed lookup the same way MakeRequestURL does, but with a fixed, smaller
        ' parameter set: no AssociateTag, no page and no search terms. The TopCategory argument is
        ' sent as BrowseNodeId.
        Dim data As New List(Of PairOfPraAndValue)

        ' As in MakeRequestURL, any exception is swallowed and the function returns an empty
        ' string.
        Try

            '1. Required Parameters

            '1.1 Service Parameter
            data.Add(New PairOfPraAndValue("Service", "AWSECommerceService"))

            '1.2 AWSAccessKeyId Parameter
            data.Add(New PairOfPraAndValue("AWSAccessKeyId", AccessKey))

            '1.4 Operation Parameter
            data.Add(New PairOfPraAndValue("Operation", "BrowseNodeLookup"))

            'ResponseGroup
            data.Add(New PairOfPraAndValue("ResponseGroup", "BrowseNodeInfo"))

            'BrowseNodeId
            data.Add(New PairOfPraAndValue("BrowseNodeId", TopCategory))

            '1.7 Version Parameter
            data.Add(New PairOfPraAndValue("Version", "2009-07-01"))

            '3.2 Timestamp Parameter
            data.Add(New PairOfPraAndValue("Timestamp", System.DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ssZ")))

            'パラメータをソートする
            data.Sort()

            'ソートしたリストから i=0, i=1, ... の順に値を取り出す
            Dim query As New System.Text.StringBuilder
            ' The first pair is written without a leading ampersand, and each later pair is
            ' preceded by one.
            Dim flg As Boolean = True
            For Each pair As PairOfPraAndValue In data
                If flg = True Then
                    flg = False
                Else
                    query.Append("&")
                End If
                query.Append(pair.GetEncodedAndConectedChainedString())
            Next

            Dim canonicalString As String = query.ToString()
            Dim reEnd As String = vbLf
            ' The host and path here must match the URL returned below, since the server checks
            ' the signature against the request it receives.
            Dim stringToSign As String = "GET" & reEnd & "ecs.amazonaws.jp" & reEnd & "/onca/xml" & reEnd & canonicalString
            Dim unsignedString As Byte() = System.Text.Encoding.UTF8.GetBytes(stringToSign)

            Dim key As Byte() = System.Text.Encoding.UTF8.GetBytes(SecretKey)
            Dim hmac As New System.Security.Cryptography.HMACSHA256(key)
            Dim hashvalue As Byte() = hmac.ComputeHash(unsignedString)

            Dim digSign As String = Convert.ToBase64String(hashvalue)
            ' The Base64 signature is percent-encoded so that its +, / and = survive in the query
            ' string.
            Dim urlenc As String = EncodeRFC3986(digSign)

            ' The signature is added last, outside the sorted and signed parameters.
            Dim url As String = "http://ecs.amazonaws.jp/onca/xml?" + canonicalString + "&Signature=" + urlenc
            Return url

        Catch ex As Exception

        End Try
        Return ""
    End Function

    '各サイトから取得した情報を取得するための構造体 
    Public Structure AITEM
        Implements IComparable  ' IComparableインターフェースを実装する
        ''' <summary>
        ''' Substituted for $(title) in MakeResultText.
        ''' </summary>
        Public Title As String
        Public URL As String
        Public ImageURL As String
        Public SImageURL As String
        ''' <summary>
        ''' Printed through the $(uprice) token, the used-price line of the default template.
        ''' </summary>
        Public Price As String
        ''' <summary>
        ''' Printed through the $(price) token, the new-price line of the default template.
        ''' </summary>
        Public LowPrice As String
        Public Content As String
        ''' <summary>
        ''' The numeric value compared when SortMode is 0. The printed values come from the string
        ''' fields, so sorted order matches the shown prices only if both forms are filled from the
        ''' same source.
        ''' </summary>
        Public IntPrice As Integer
        ''' <summary>
        ''' The numeric value compared when SortMode is 1.
        ''' </summary>
        Public IntUPrice As Integer
        Public NewLowPrice As String
        Public IntNewLowPrice As Integer

        'ソートの順番 0:新品の価格順 1:中古の価格順
        Public Shared SortMode As Integer

        'IComparableの実装
        Private Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Sort routines call this through IComparable, even though it is declared Private. ret
            ' starts at 0, so a SortMode other than 0 or 1, or an argument of another type whose
            ' cast fails inside the Try, makes the two items compare as equal instead of throwing.
            Dim ret As Integer
            Try
                ' SortMode is Shared, so one assignment changes the ordering of every AITEM
                ' comparison. For example, with SortMode 0, IntPrice 800 compared against 1200
                ' returns a negative value, so an ascending sort places the 800 item first.
                Select Case SortMode
                    Case 0
                        ret = _
                            Me.IntPrice.CompareTo(DirectCast(obj, AITEM).IntPrice)
                    Case 1
                        ret = _
                            Me.IntUPrice.CompareTo(DirectCast(obj, AITEM).IntUPrice)
                End Select

            Catch ex As Exception

            End Try
            ' Returns the comparison from the selected price field, or 0 when no case matched or
            ' the comparison failed.
            Return ret
        End Function
    End Structure


End Module
