''' <summary>
''' Search-conditions dialog: the user enters keywords, a category with its subcategory, sort order,
''' search target and price range, and each choice is written into shared variables declared outside
''' this class. Loading fills the controls from those variables and the stored history, lays the
''' controls out in code, attaches popup help, and adds an About item to the window's system menu,
''' which WndProc answers. Picking a top category decides which other controls are enabled and
''' refills the subcategory, sort and target lists from the parrSubCategory, parrSort and parrTarget
''' tables. OK validates the input, may ask for confirmation before an all-categories search, moves
''' the keywords to the front of the history and sets pbolSeachFlg before closing. Closing writes
''' the history and the price option to the registry, and a one-shot timer opens the setup dialog
''' right after load when the access or secret key is empty.
''' </summary>
Public Class MainWin

    ''' <summary>
    ''' Window handle taken in SetSystemMenu and passed to GetSystemMenu; it is kept as Integer to
    ''' match the Integer handle parameters of the Declare statements below.
    ''' </summary>
    Private mintOriginalHandle As Integer = 0

    Private Declare Function GetSystemMenu Lib "user32" Alias "GetSystemMenu" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function AppendMenu Lib "user32" Alias "AppendMenuA" (ByVal hMenu As Integer, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, ByVal lpNewItem As String) As Integer
    ''' <summary>
    ''' Standard Win32 AppendMenu flags: MF_STRING adds a text item and MF_SEPARATOR adds a dividing
    ''' line.
    ''' </summary>
    Private Const MF_STRING = &H0
    Private Const MF_SEPARATOR = &H800
    ''' <summary>
    ''' SetSystemMenu gives the About item this ID and WndProc matches it against the WParam of
    ''' WM_SYSCOMMAND, so both places depend on this one value.
    ''' </summary>
    Private Const IDM_ABOUT = 1005 ’//追加メニューのID

    ''' <summary>
    ''' Intercepts the system-menu command before default processing: picking the About item added
    ''' by SetSystemMenu opens a fresh modal About window. MyBase.WndProc is reached for every
    ''' message, this one included, so moving, closing and the other system commands keep working.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Errors in this handler are skipped so that a failure never stops the message from
        ' reaching MyBase.WndProc.
        On Error Resume Next

        If m.Msg = &H112 Then '// WM_SYSCOMMAND
            Select Case m.WParam
                Case IDM_ABOUT
                    ' A new AboutWin is built on each request; the previous instance is dropped
                    ' first.
                    pfrmAboutWin = Nothing
                    pfrmAboutWin = New AboutWin
                    pfrmAboutWin.ShowDialog()
            End Select
        End If

        MyBase.WndProc(m)

    End Sub


    ''' <summary>
    ''' Warns before an all-categories search. Only Yes returns True, and every other
    ''' result cancels the search.
    ''' </summary>
    Private Function CheckAlert() As Boolean

        Dim strMsg As String
        Dim bolResult As Boolean = False

        ' Each call builds a new message box form in the shared pfrmAMsgBoxWin; it is closed and
        ' the reference cleared before the function returns.
        pfrmAMsgBoxWin = Nothing
        pfrmAMsgBoxWin = New AMsgBoxWin

        With pfrmAMsgBoxWin

            strMsg = ""
            strMsg &= "全てのカテゴリを指定して検索する場合、検索が完了するまでにかなりの時間がかかります。" & vbNewLine & vbNewLine
            strMsg &= "検索を開始してよろしいですか？"

            .Title = pstrMyName
            .Message = strMsg
            .ShowCheckBox = True
            .CheckBoxTitle = "今後このメッセージを表示しない(&M)"
            .ShowMode = MsgBoxStyle.YesNo
            .ShowDialog()

            If .ButtonResult = MsgBoxResult.Yes Then
                bolResult = True
                ' The checkbox counts only together with Yes: it stores Alert = True, which
                ' OkKey_Click reads to skip this prompt from then on, while Yes without the
                ' checkbox deletes the value so the prompt returns next time. No leaves the
                ' registry untouched.
                If .CheckBoxResult Then
                    With pclsRegistory
                        .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
                        .SubKey = REGKEY_CONF
                        .SetValue("Alert", True)
                    End With
                Else
                    With pclsRegistory
                        .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
                        .SubKey = REGKEY_CONF
                        .DeleteKey("Alert")
                    End With
                End If
            Else
                bolResult = False
            End If

            .Close()

        End With

        pfrmAMsgBoxWin = Nothing

        Return bolResult

    End Function


    ''' <summary>
    ''' Validates the form, then records the search in the history and closes with pbolSeachFlg set.
    ''' Each failed check shows a message, focuses the offending control and leaves the form open
    ''' without touching the history.
    ''' </summary>
    Private Sub OkKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkKey.Click

        Dim strMsg As String
        Dim intOne As Integer
        Dim intCnt As Integer
        Dim strNew As String
        Dim arrWork() As String

        ' An empty keyword box stops the search here.
        If Keywords.Text = "" Then
            MsgBox("検索文字列が入力されていません。", MsgBoxStyle.Critical, pstrMyName)
            Keywords.Focus()
            Exit Sub
        End If

        ' The price range is compared only while MaxPrice is enabled and both boxes are filled;
        ' Val turns the text into numbers, so min "5000" and max "300" give 5000 > 300 and the
        ' search is refused, while an empty box skips the check entirely.
        If (MaxPrice.Enabled) Then
            If (MaxPrice.Text <> "") And (MinPrice.Text <> "") Then
                If (Val(MinPrice.Text) > Val(MaxPrice.Text)) Then
                    MsgBox("最低価格が最高価格より高く設定されています。", MsgBoxStyle.Critical, pstrMyName)
                    MinPrice.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' Index 0 of TopCategory is handled as the all-categories choice, which needs pbolSwFlg
        ' and, unless turned off, a confirmation.
        If (TopCategory.SelectedIndex = 0) Then

            ' With pbolSwFlg False the message reports an unregistered license key and the
            ' all-categories search is refused.
            If (pbolSwFlg = False) Then
                strMsg = ""
                strMsg = "ライセンスキーが未登録の状態では、「全てのカテゴリ」での検索は出来ません。" & vbNewLine
                strMsg += "カテゴリを選択して検索を行ってください。"
                MsgBox(strMsg, MsgBoxStyle.Critical, pstrMyName)
                TopCategory.Focus()
                Exit Sub
            End If

            ' The stored Alert value defaults to False, so the CheckAlert warning appears unless
            ' the user earlier ticked its checkbox and answered Yes.
            Dim bolAlert As Boolean = False

            With pclsRegistory
                .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
                .SubKey = REGKEY_CONF
                .GetValue("Alert", False, bolAlert)
            End With

            If Not bolAlert Then
                If Not CheckAlert() Then Exit Sub
            End If

        End If

        ' The search drops the items without a price when the PriceZeroOpt checkbox is checked.
        pbolPriceZeroOpt = (PriceZeroOpt.CheckState = CheckState.Checked)

        ' parrSeaHist holds keywords newest first and ends at the first empty slot. A new keyword
        ' goes in front of the older ones, and an existing one moves to the front. Array.IndexOf
        ' needs an exact, case-sensitive match, so "abc" and "ABC" are separate entries.
        strNew = Keywords.Text
        intOne = Array.IndexOf(parrSeaHist, strNew)
        intCnt = 0
        ' ReDim (20) gives 21 slots left as Nothing, which VB's = treats as equal to "", so the
        ' loops below and InitControlValue stop at them.
        ReDim arrWork(20)

        ' Example: history A,B,C plus the new X gives X,A,B,C; at most 20 entries survive because
        ' the copy stops after 19 older ones.
        If intOne = -1 Then 'new entry
            arrWork(0) = strNew
            intCnt = 0
            Do
                If parrSeaHist(intCnt) = "" Then Exit Do
                arrWork(intCnt + 1) = parrSeaHist(intCnt)
                intCnt = intCnt + 1
                If intCnt >= 19 Then Exit Do
            Loop
            parrSeaHist = arrWork
        ElseIf intOne = 0 Then 'same last entry
            parrSeaHist(0) = strNew
        Else
            ' Move to front: entries before the match shift down one slot, the match itself is
            ' skipped, and entries after it keep their slot. Example: A,B,C,D with C chosen
            ' (intOne = 2) gives C,A,B,D.
            arrWork(0) = strNew
            intCnt = 0
            Do
                If parrSeaHist(intCnt) = "" Then Exit Do
                If intCnt < intOne Then
                    arrWork(intCnt + 1) = parrSeaHist(intCnt)
                ElseIf intCnt > intOne Then
                    arrWork(intCnt) = parrSeaHist(intCnt)
                End If
                intCnt = intCnt + 1
                If intCnt >= 19 Then Exit Do
            Loop
            parrSeaHist = arrWork
        End If

        ' Close raises FormClosing, which saves the updated history.
        pbolSeachFlg = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on every close, whether through OK, Cancel, a failed key setup or the title bar, and
    ''' stores the state under REGKEY_CONF in HKEY_CURRENT_USER.
    ''' </summary>
    Private Sub MainWin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim strSaveMac As String
        ' The history is stored as one tab-separated string; Nothing slots join as empty text, so
        ' the saved value can end in a run of tabs.
        strSaveMac = Join(parrSeaHist, vbTab)
        With pclsRegistory
            .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
            .SubKey = REGKEY_CONF
            .SetValue("SeaHist", strSaveMac)
        End With

        pclsRegistory.HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
        pclsRegistory.SubKey = REGKEY_CONF
        ' The checkbox is saved as 1 or 0; InitControlValue treats any nonzero value as checked.
        If PriceZeroOpt.CheckState = CheckState.Checked Then
            pclsRegistory.SetValue("PriceZeroOpt", 1)
        Else
            pclsRegistory.SetValue("PriceZeroOpt", 0)
        End If

    End Sub

    ''' <summary>
    ''' Resets the result flags and fills the controls, then lays them out, attaches help and starts
    ''' the deferred key check.
    ''' </summary>
    Private Sub MainWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' pintHitCount = -1 and pbolSeachFlg = False describe a dialog with no search started;
        ' only OkKey_Click sets the flag True.
        pintHitCount = -1
        pstrResult = ""
        pbolSeachFlg = False

        Me.Text = pstrMyName
        pbolCancelFlg = False

        ' InitControlValue runs before layout; its TopCategory selection raises
        ' TopCategory_SelectedIndexChanged, which fills the dependent lists.
        InitControlValue()
        SetSystemMenu()

        Dim intOffset1 As Integer
        Dim intOffset2 As Integer

        ' The offsets centre each label on its control: a 21-pixel box and a 12-pixel label give
        ' (21 - 12) / 2 = 4.5, which the Integer conversion rounds to even, giving 4. intOffset1
        ' is used for the keyword and price rows, intOffset2 for the combo rows.
        intOffset1 = (Keywords.Height - KeywordsLabel.Height) / 2
        intOffset2 = (TopCategory.Height - TopCategoryLabel.Height) / 2

        ' The width is fixed at 430 before layout, since every position below is derived from
        ' ClientRectangle.Width.
        Me.Width = 430

        With pclsControl

            ' The buttons stack down the right edge, each FORMMARGIN_H below the previous, and
            ' OkKey.Left then bounds the input column on its right.
            .Move(OkKey, Me.ClientRectangle.Width - (OkKey.Width + .FORMMARGIN), .FORMMARGIN, -1, -1)
            .Move(SetupKey, OkKey.Left, OkKey.Top + OkKey.Height + .FORMMARGIN_H, -1, -1)
            .Move(CancelKey, SetupKey.Left, SetupKey.Top + SetupKey.Height + .FORMMARGIN_H, -1, -1)
            .Move(HelpKey, CancelKey.Left, CancelKey.Top + CancelKey.Height + .FORMMARGIN_H, -1, -1)
            .Move(AboutKey, HelpKey.Left, HelpKey.Top + HelpKey.Height + .FORMMARGIN_H, -1, -1)

            ' The input column starts right of KeywordsLabel and stretches up to OkKey.Left; each
            ' later input copies the left edge and width of the one above, so changing this line
            ' moves them all.
            .Move(Keywords, KeywordsLabel.Width + (.FORMMARGIN_H * 3), .FORMMARGIN, OkKey.Left - (KeywordsLabel.Width + (.FORMMARGIN * 2)), -1)
            .Move(KeywordsLabel, .FORMMARGIN, Keywords.Top + intOffset1, -1, -1)
            .Move(TopCategory, Keywords.Left, Keywords.Top + Keywords.Height + .FORMMARGIN_H, Keywords.Width, -1)
            .Move(TopCategoryLabel, KeywordsLabel.Left, TopCategory.Top + intOffset2, -1, -1)

            .Move(SubCategory, TopCategory.Left, TopCategory.Top + TopCategory.Height + .FORMMARGIN_H, TopCategory.Width, -1)
            .Move(SubCategoryLabel, TopCategoryLabel.Left, SubCategory.Top + intOffset2, -1, -1)

            .Move(Sort, SubCategory.Left, SubCategory.Top + SubCategory.Height + .FORMMARGIN_H, SubCategory.Width, -1)
            .Move(SortLabel, SubCategoryLabel.Left, Sort.Top + intOffset2, -1, -1)

            .Move(SortMode1, Sort.Left, Sort.Top + Sort.Height + .FORMMARGIN_H, -1, -1)
            .Move(SortMode2, SortMode1.Left + SortMode1.Width + .FORMMARGIN_H, SortMode1.Top, -1, -1)

            .Move(Target, Sort.Left, SortMode1.Top + SortMode1.Height + .FORMMARGIN_H, Sort.Width, -1)
            .Move(TargetLabel, SortLabel.Left, Target.Top + intOffset2, -1, -1)

            ' MinPrice and MaxPrice split Target's width in half after PriceLabel2 and a margin
            ' are taken out, with PriceLabel2 between them.
            .Move(MinPrice, Target.Left, Target.Top + Target.Height + .FORMMARGIN_H, (Target.Width - (PriceLabel2.Width + .FORMMARGIN)) / 2, -1)
            .Move(PriceLabel, TargetLabel.Left, MinPrice.Top + intOffset1, -1, -1)
            .Move(PriceLabel2, MinPrice.Left + MinPrice.Width + .FORMMARGIN_H, PriceLabel.Top, -1, -1)
            .Move(MaxPrice, PriceLabel2.Left + PriceLabel2.Width + .FORMMARGIN_H, MinPrice.Top, MinPrice.Width, -1)

            ' The form ends below the price row, or below Label1 when pbolSwFlg is False and
            ' Label1 is shown; GetFormTitleHeight is added because Height includes the title bar.
            If pbolSwFlg Then
                Label1.Visible = False
                Me.Height = MaxPrice.Top + MaxPrice.Height + .FORMMARGIN + .FORMMARGIN_H + .GetFormTitleHeight
            Else
                Label1.Visible = True
                .Move(Label1, PriceLabel.Left, MaxPrice.Top + MaxPrice.Height + .FORMMARGIN_H, Me.ClientRectangle.Width - .FORMMARGIN_W, -1)
                Me.Height = Label1.Top + Label1.Height + .FORMMARGIN + .FORMMARGIN_H + .GetFormTitleHeight
            End If

            ' The three dummy combos sit exactly on top of SubCategory, Sort and Target;
            ' TopCategory_SelectedIndexChanged shows them while it refills the real lists.
            .Move(DummyCombo1, SubCategory.Left, SubCategory.Top, SubCategory.Width, SubCategory.Height)
            .Move(DummyCombo2, Sort.Left, Sort.Top, Sort.Width, Sort.Height)
            .Move(DummyCombo3, Target.Left, Target.Top, Target.Width, Target.Height)

        End With

        ' Enter triggers OK and Esc triggers Cancel.
        Me.AcceptButton = Me.OkKey
        Me.CancelButton = Me.CancelKey

        pclsHM.ShowCenter(pintHMHwnd, Me)

        Dim strText As String

        strText = ""
        ' The help texts cover keyword syntax (spaces between words, "|" for Or, "," for And) and
        ' per-category limits. SetShowHelp False keeps the HelpProvider from showing them itself;
        ' the HelpRequested handlers show them through pclsControl.ShowPopupHelp instead.
        With Me.HP
            strText = ""
            strText &= "検索したいキーワードを入力します。" & vbNewLine
            strText &= "複数のキーワードを指定する場合は、半角スペースで分けてください。" & vbNewLine
            strText &= "Or検索は、「|」を使用して、And検索は、「,」を使用してください。"
            .SetHelpString(Me.Keywords, strText)
            .SetShowHelp(Me.Keywords, False)

            strText = ""
            strText &= "カテゴリを指定します。" & vbNewLine
            strText &= "「全てのカテゴリ」は、全てのカテゴリを検索対象とします。" & vbNewLine
            strText &= "取得可能な商品数は、「全てのカテゴリ」選択時は最大5000件まで、その他は最大100件までとなります。" & vbNewLine
            .SetHelpString(Me.TopCategory, strText)
            .SetShowHelp(Me.TopCategory, False)

            strText = ""
            strText &= "サブカテゴリを指定します。" & vbNewLine
            strText &= "カテゴリごとにサブカテゴリの内容は変わります。" & vbNewLine
            .SetHelpString(Me.SubCategory, strText)
            .SetShowHelp(Me.SubCategory, False)

            strText = ""
            strText &= "検索結果の並び順を指定します。" & vbNewLine
            strText &= "指定可能な並び順は、選択されているカテゴリによって変わります。" & vbNewLine
            strText &= "また、金額関連の並び順の判定は、新品価格よりも中古価格が優先されます。" & vbNewLine
            strText &= "これは、アマゾンさんの仕様となります。" & vbNewLine
            .SetHelpString(Me.Sort, strText)
            .SetShowHelp(Me.Sort, False)

            strText = ""
            strText &= "検索対象を指定します。" & vbNewLine
            strText &= "指定可能な検索対象は、選択されているカテゴリによって変わります。" & vbNewLine
            .SetHelpString(Me.Target, strText)
            .SetShowHelp(Me.Target, False)

            strText = ""
            strText &= "最低価格を指定します。" & vbNewLine
            .SetHelpString(Me.MinPrice, strText)
            .SetShowHelp(Me.MinPrice, False)

            strText = ""
            strText &= "最高価格を指定します。" & vbNewLine
            .SetHelpString(Me.MaxPrice, strText)
            .SetShowHelp(Me.MaxPrice, False)

            strText = ""
            strText &= "指定された条件で検索を開始します。" & vbNewLine
            .SetHelpString(Me.OkKey, strText)
            .SetShowHelp(Me.OkKey, False)

            strText = ""
            strText &= "設定ダイアログを表示します。" & vbNewLine
            .SetHelpString(Me.SetupKey, strText)
            .SetShowHelp(Me.SetupKey, False)

            strText = ""
            strText &= "このダイアログを閉じます。" & vbNewLine
            .SetHelpString(Me.CancelKey, strText)
            .SetShowHelp(Me.CancelKey, False)

            strText = ""
            strText &= "ヘルプを表示します。" & vbNewLine
            .SetHelpString(Me.HelpKey, strText)
            .SetShowHelp(Me.HelpKey, False)

        End With

        ' The key check runs from Timer1 about 10 ms later, so the setup dialog opens after this
        ' form is shown rather than inside Load.
        Timer1.Interval = 10
        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Copies the shared state into the controls: the history into the keyword list, category
    ''' names, current selections, prices and the stored price option.
    ''' </summary>
    Private Sub InitControlValue()

        Dim i As Integer
        Dim intVal As Integer
        Dim dicItem As KeyValuePair(Of String, String)

        i = 0

        Keywords.Items.Clear()
        ' History entries stop at the first empty or Nothing slot.
        For i = 0 To parrSeaHist.Length - 1
            If parrSeaHist(i) = "" Then Exit For
            Keywords.Items.Add(parrSeaHist(i))
        Next i

        Keywords.Text = pstrNowKeywords

        ' TopCategory lists the pdicCategory keys in dictionary order;
        ' TopCategory_SelectedIndexChanged maps the selected name back through the same
        ' dictionary.
        For Each dicItem In pdicCategory
            TopCategory.Items.Add(dicItem.Key)
        Next dicItem

        ' When the index changes, this raises TopCategory_SelectedIndexChanged, which fills
        ' SubCategory, Sort and Target and sets pintNowSubCategory, pintNowSort and pintNowTarget
        ' to 0 before the lines below read them.
        TopCategory.SelectedIndex = pintNowTopCategory
        If SubCategory.Items.Count <> 0 Then
            SubCategory.SelectedIndex = pintNowSubCategory
        End If
        If Sort.Items.Count <> 0 Then
            Sort.SelectedIndex = pintNowSort
            ' Sort modes apply only to the first two sort entries; pbolNowSortMode True checks
            ' SortMode1 and False checks SortMode2.
            Select Case Sort.SelectedIndex
                Case 0, 1
                    If pbolNowSortMode = True Then
                        SortMode1.Checked = True
                        SortMode2.Checked = False
                    Else
                        SortMode1.Checked = False
                        SortMode2.Checked = True
                    End If
            End Select
        End If

        If Target.Items.Count <> 0 Then
            Target.SelectedIndex = pintNowTarget
        End If

        ' A saved price is shown only when Val gives more than 0, so "", "0" or non-numeric text
        ' leave the box empty.
        intVal = Val(pstrNowMinPrice)
        If intVal > 0 Then
            MinPrice.Text = pstrNowMinPrice
        End If

        intVal = Val(pstrNowMaxPrice)
        If intVal > 0 Then
            MaxPrice.Text = pstrNowMaxPrice
        End If

        ' i is reused to receive the stored PriceZeroOpt value, which defaults to 0 (unchecked)
        ' when it is absent.
        pclsRegistory.HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
        pclsRegistory.SubKey = REGKEY_CONF
        pclsRegistory.GetValue("PriceZeroOpt", 0, i)
        If i = 0 Then
            PriceZeroOpt.CheckState = CheckState.Unchecked
            pbolPriceZeroOpt = False
        Else
            PriceZeroOpt.CheckState = CheckState.Checked
            pbolPriceZeroOpt = True
        End If

    End Sub


    ''' <summary>
    ''' Handled = True stops the help request from bubbling up to the parent form; every
    ''' HelpRequested handler below follows the same pattern.
    ''' </summary>
    Private Sub TopCategory_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles TopCategory.HelpRequested
        pclsControl.ShowPopupHelp(HP, TopCategory)
        hlpevent.Handled = True

    End Sub

    ''' <summary>
    ''' Runs on each category change, including the one InitControlValue triggers. It records the
    ''' choice, resets the dependent indices to 0, sets which controls are enabled, then rebuilds
    ''' the dependent lists.
    ''' </summary>
    Private Sub TopCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopCategory.SelectedIndexChanged

        Dim strKey As String
        Dim intKey As Integer
        Dim intCnt As Integer

        pintNowTopCategory = TopCategory.SelectedIndex
        pstrNowTopCategory = TopCategory.SelectedItem

        pintNowSubCategory = 0
        pintNowSort = 0
        pintNowTarget = 0

        ' pdicCategory maps the shown name to a key that picks the enable pattern: "All" disables
        ' every dependent control, ForeignBooks and MP3Downloads disable the subcategory, Apparel,
        ' DVD and Jewelry disable the price range, Watches keeps only the minimum price, and any
        ' other key enables everything.
        strKey = pdicCategory(TopCategory.SelectedItem)
        If strKey = "All" Then
            SubCategoryLabel.Enabled = False
            SubCategory.Enabled = False
            SortLabel.Enabled = False
            Sort.Enabled = False
            SortMode1.Enabled = False
            SortMode2.Enabled = False
            TargetLabel.Enabled = False
            Target.Enabled = False
            PriceLabel.Enabled = False
            MinPrice.Enabled = False
            PriceLabel2.Enabled = False
            MaxPrice.Enabled = False
        ElseIf strKey = "ForeignBooks" Then
            SubCategoryLabel.Enabled = False
            SubCategory.Enabled = False
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "Apparel" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = False
            MinPrice.Enabled = False
            PriceLabel2.Enabled = False
            MaxPrice.Enabled = False
        ElseIf strKey = "DVD" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = False
            MinPrice.Enabled = False
            PriceLabel2.Enabled = False
            MaxPrice.Enabled = False
        ElseIf strKey = "Watches" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = False
            MaxPrice.Enabled = False
        ElseIf strKey = "Jewelry" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = False
            MinPrice.Enabled = False
            PriceLabel2.Enabled = False
            MaxPrice.Enabled = False
        ElseIf strKey = "HomeImprovement" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "Automotive" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "OfficeProducts" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "Beauty" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "MusicalInstruments" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "Shoes" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "MP3Downloads" Then
            SubCategoryLabel.Enabled = False
            SubCategory.Enabled = False
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "PCHardware" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        ElseIf strKey = "PetSupplies" Then
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        Else
            SubCategoryLabel.Enabled = True
            SubCategory.Enabled = True
            SortLabel.Enabled = True
            Sort.Enabled = True
            SortMode1.Enabled = True
            SortMode2.Enabled = True
            TargetLabel.Enabled = True
            Target.Enabled = True
            PriceLabel.Enabled = True
            MinPrice.Enabled = True
            PriceLabel2.Enabled = True
            MaxPrice.Enabled = True
        End If

        intKey = -1
        intCnt = 0

        ' The dummies show the old texts while the real combos are hidden, cleared and refilled;
        ' at the end the real ones return and the dummies hide.
        With DummyCombo1
            .Text = SubCategory.SelectedItem
            .Visible = True
        End With
        With DummyCombo2
            .Text = Sort.SelectedItem
            .Visible = True
        End With
        With DummyCombo3
            .Text = Target.SelectedItem
            .Visible = True
        End With

        SubCategory.Visible = False
        Sort.Visible = False
        Target.Visible = False

        SubCategory.Items.Clear()
        Sort.Items.Clear()
        Target.Items.Clear()

        ' The key's position in parrTopKey selects the row in all three tables, and column 0 of
        ' each entry is the text shown. A key missing from parrTopKey leaves all three lists
        ' empty.
        intKey = Array.IndexOf(parrTopKey, pdicCategory(TopCategory.SelectedItem))
        If (intKey <> -1) Then
            intCnt = 0
            Do
                ' Each list ends at its first empty entry; subcategories stop after 51 entries,
                ' and sort and target entries after 11.
                If (parrSubCategory(intKey, intCnt, 0) = "") Then Exit Do
                SubCategory.Items.Add(parrSubCategory(intKey, intCnt, 0))
                intCnt = intCnt + 1
                If intCnt > 50 Then Exit Do
            Loop
            If SubCategory.Items.Count <> 0 Then
                SubCategory.SelectedIndex = pintNowSubCategory
            End If
        End If

        If (intKey <> -1) Then
            intCnt = 0
            Do
                If (parrSort(intKey, intCnt, 0) = "") Then Exit Do
                Sort.Items.Add(parrSort(intKey, intCnt, 0))
                intCnt = intCnt + 1
                If intCnt > 10 Then Exit Do
            Loop
            If Sort.Items.Count <> 0 Then
                ' Setting Sort.SelectedIndex raises Sort_SelectedIndexChanged, which then decides
                ' whether the sort-mode buttons stay enabled, overriding the pattern set above.
                Sort.SelectedIndex = pintNowSort
            End If
        End If
        If (intKey <> -1) Then
            intCnt = 0
            Do
                If (parrTarget(intKey, intCnt, 0) = "") Then Exit Do
                Target.Items.Add(parrTarget(intKey, intCnt, 0))
                intCnt = intCnt + 1
                If intCnt > 10 Then Exit Do
            Loop
            If Target.Items.Count <> 0 Then
                Target.SelectedIndex = pintNowTarget
            End If
        End If

        SubCategory.Visible = True
        Sort.Visible = True
        Target.Visible = True

        DummyCombo1.Visible = False
        DummyCombo2.Visible = False
        DummyCombo3.Visible = False

    End Sub


    Private Sub SubCategory_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles SubCategory.HelpRequested
        pclsControl.ShowPopupHelp(HP, SubCategory)
        hlpevent.Handled = True
    End Sub

    Private Sub SubCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubCategory.SelectedIndexChanged
        pintNowSubCategory = SubCategory.SelectedIndex
    End Sub

    Private Sub Sort_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Sort.HelpRequested
        pclsControl.ShowPopupHelp(HP, Sort)
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' Only entries 0 and 1 let the SortMode buttons choose the direction; for other entries the
    ''' buttons are disabled but keep their checked state.
    ''' </summary>
    Private Sub Sort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort.SelectedIndexChanged
        pintNowSort = Sort.SelectedIndex
        Select Case Sort.SelectedIndex
            Case 0, 1
                SortMode1.Enabled = True
                SortMode2.Enabled = True
            Case Else
                SortMode1.Enabled = False
                SortMode2.Enabled = False
        End Select
    End Sub

    Private Sub Target_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Target.HelpRequested
        pclsControl.ShowPopupHelp(HP, Target)
        hlpevent.Handled = True
    End Sub

    Private Sub Target_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Target.SelectedIndexChanged
        pintNowTarget = Target.SelectedIndex
    End Sub

    Private Sub MinPrice_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MinPrice.HelpRequested
        pclsControl.ShowPopupHelp(HP, MinPrice)
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' Only the digits 0-9 and Backspace are accepted from the keyboard; any other typed key is
    ''' swallowed by marking the event handled.
    ''' </summary>
    Private Sub MinPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MinPrice.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    Private Sub MaxPrice_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MaxPrice.HelpRequested
        pclsControl.ShowPopupHelp(HP, MaxPrice)
        hlpevent.Handled = True
    End Sub


    ''' <summary>
    ''' Same digit filter as MinPrice_KeyPress.
    ''' </summary>
    Private Sub MaxPrice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MaxPrice.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The timer disables itself first, so the check runs once per load.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False

        ' With either key empty the setup dialog opens and RefreschAWSKey is called with the key
        ' variables; if either is still empty, a message is shown and this form closes.
        If pstrAccessKey = "" Or pstrSecretKey = "" Then
            Dim strMsg As String
            strMsg = ""
            pfrmSetupWin = Nothing
            pfrmSetupWin = New SetupWin
            pfrmSetupWin.ShowDialog()
            RefreschAWSKey(pstrAccessKey, pstrSecretKey, pstrCardFormat)

            If pstrAccessKey = "" Or pstrSecretKey = "" Then
                strMsg &= "アクセスキー又は、シークレットキーが設定されていません。" & vbNewLine
                MsgBox(strMsg, MsgBoxStyle.Critical, pstrMyName)
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same check as Timer1_Tick, but the setup dialog opens every time; leaving a key empty closes
    ''' the search dialog too.
    ''' </summary>
    Private Sub SetupKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupKey.Click
        Dim strMsg As String
        pfrmSetupWin = Nothing
        pfrmSetupWin = New SetupWin
        pfrmSetupWin.ShowDialog()
        RefreschAWSKey(pstrAccessKey, pstrSecretKey, pstrCardFormat)
        strMsg = ""
        If pstrAccessKey = "" Or pstrSecretKey = "" Then
            strMsg &= "アクセスキー又は、シークレットキーが設定されていません。" & vbNewLine
            MsgBox(strMsg, MsgBoxStyle.Critical, pstrMyName)
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' The price text is copied to the shared variable on every edit, including edits that end with
    ''' Cancel.
    ''' </summary>
    Private Sub MaxPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxPrice.TextChanged
        pstrNowMaxPrice = MaxPrice.Text
    End Sub

    Private Sub MinPrice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinPrice.TextChanged
        pstrNowMinPrice = MinPrice.Text
    End Sub

    Private Sub Keywords_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Keywords.HelpRequested
        pclsControl.ShowPopupHelp(HP, Keywords)
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' These three handlers keep pstrNowKeywords equal to the box text, whether it was typed or
    ''' picked from the history list.
    ''' </summary>
    Private Sub Keywords_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Keywords.SelectedIndexChanged
        pstrNowKeywords = Keywords.Text
    End Sub

    Private Sub Keywords_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Keywords.SelectedValueChanged
        pstrNowKeywords = Keywords.Text
    End Sub

    Private Sub Keywords_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Keywords.TextChanged
        pstrNowKeywords = Keywords.Text
    End Sub

    ''' <summary>
    ''' Adds a separator and an About item to the window's system menu; WndProc handles the item's
    ''' command.
    ''' </summary>
    Private Sub SetSystemMenu()
        Dim lngRet As Integer = 0
        Dim intWork As Integer = 0

        ' Without a system menu (no user32 under Mono) the dialog still loads, as in WndProc.
        On Error Resume Next
        mintOriginalHandle = Me.Handle

        ’//拡張部分追加 - メニュー処理
        lngRet = GetSystemMenu(mintOriginalHandle, 0)

        ’//セパレータを追加
        intWork = AppendMenu(lngRet, MF_SEPARATOR, 0, Nothing)

        ’//myアプリケーションの情報メニューを追加
        intWork = AppendMenu(lngRet, MF_STRING, IDM_ABOUT, pstrMyName & "について(&A)...")
    End Sub

    ''' <summary>
    ''' Each handler sets pbolNowSortMode from its own button: True when SortMode1 is checked, False
    ''' when SortMode2 is checked.
    ''' </summary>
    Private Sub SortMode1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortMode1.CheckedChanged

        If SortMode1.Checked Then
            pbolNowSortMode = True
        Else
            pbolNowSortMode = False
        End If

    End Sub

    Private Sub SortMode2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortMode2.CheckedChanged

        If SortMode2.Checked Then
            pbolNowSortMode = False
        Else
            pbolNowSortMode = True
        End If

    End Sub

    ''' <summary>
    ''' Cancel leaves pbolSeachFlg False from Load and sets pintHitCount to -1; FormClosing still
    ''' saves the history and the price option.
    ''' </summary>
    Private Sub CancelKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelKey.Click

        pintHitCount = -1
        Me.Close()

    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into pbolPriceZeroOpt on every change; OkKey_Click and FormClosing read
    ''' the checkbox again themselves.
    ''' </summary>
    Private Sub PriceZeroOpt_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceZeroOpt.CheckStateChanged
        If PriceZeroOpt.CheckState = CheckState.Checked Then
            pbolPriceZeroOpt = True
        Else
            pbolPriceZeroOpt = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the help file at pstrHelpPath on its html/index.html topic, with a throwaway Control
    ''' as the parent.
    ''' </summary>
    Private Sub HelpKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpKey.Click
        Help.ShowHelp(New Control, pstrHelpPath, HelpNavigator.Topic, "/" & "html/index.html")
    End Sub

    ''' <summary>
    ''' After About closes, pbolSwFlg may be True while Label1 is still shown; Label1 is then hidden
    ''' and the form shrinks to the height Load gives it when the flag is set.
    ''' </summary>
    Private Sub AboutKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutKey.Click
        pfrmAboutWin = Nothing
        pfrmAboutWin = New AboutWin
        pfrmAboutWin.ShowDialog()

        If (Label1.Visible = True) AndAlso (pbolSwFlg = True) Then
            Label1.Visible = False
            Me.Height = MaxPrice.Top + MaxPrice.Height + pclsControl.FORMMARGIN + pclsControl.FORMMARGIN_H + pclsControl.GetFormTitleHeight
        End If


    End Sub

    Private Sub SortMode1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles SortMode1.HelpRequested
        pclsControl.ShowPopupHelp(HP, SortMode1)
        hlpevent.Handled = True
    End Sub

    Private Sub SortMode2_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles SortMode2.HelpRequested
        pclsControl.ShowPopupHelp(HP, SortMode2)
        hlpevent.Handled = True
    End Sub

    Private Sub OkKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles OkKey.HelpRequested
        pclsControl.ShowPopupHelp(HP, OkKey)
        hlpevent.Handled = True
    End Sub

    Private Sub SetupKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles SetupKey.HelpRequested
        pclsControl.ShowPopupHelp(HP, SetupKey)
        hlpevent.Handled = True
    End Sub

    Private Sub CancelKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles CancelKey.HelpRequested
        pclsControl.ShowPopupHelp(HP, CancelKey)
        hlpevent.Handled = True
    End Sub

    Private Sub HelpKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles HelpKey.HelpRequested
        pclsControl.ShowPopupHelp(HP, HelpKey)
        hlpevent.Handled = True
    End Sub

    Private Sub AboutKey_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles AboutKey.HelpRequested
        pclsControl.ShowPopupHelp(HP, AboutKey)
        hlpevent.Handled = True
    End Sub

End Class
