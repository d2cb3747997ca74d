''' <summary>
''' Settings dialog for the access key, secret key and output format used with Amazon Web Services
''' searches. On load it sizes and arranges its controls relative to one another, fills the fields
''' from shared global values and attaches popup help text to each control. The OK button checks
''' that both keys are filled, encodes them with pclsSystem.ConvPassword2, and writes them with the
''' format to the current user's registry under REGKEY_CONF before closing. Focus changes on the
''' format box switch the form's default button off and back on.
''' </summary>
Public Class SetupWin


    Private Sub SetupWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strText As String

        '初期サイズ変更
        Width = 400
        Height = 260
        With pclsControl
            'キー位置設定
            .Move(AccessKey, Label2.Width + .FORMMARGIN_H * 3, .FORMMARGIN, ClientRectangle.Width - (Label2.Width + .FORMMARGIN_H * 5), -1)
            ' Centres the label on the box. For example, a 20-high box and a 12-high label put the
            ' label 4 below the box's top.
            .Move(Label1, .FORMMARGIN, (AccessKey.Height - Label1.Height) / 2 + AccessKey.Top, -1, -1)
            .Move(SecretKey, AccessKey.Left, AccessKey.Top + AccessKey.Height + .FORMMARGIN_H, AccessKey.Width, -1)
            .Move(Label2, Label1.Left, (SecretKey.Height - Label2.Height) / 2 + SecretKey.Top, -1, -1)
            .Move(Label3, Label2.Left, SecretKey.Top + SecretKey.Height + .FORMMARGIN_H, -1, -1)


            ' The button row is anchored to the bottom before CardFormat is moved, because
            ' CardFormat's height is taken from OkKey.Top.
            .Move(HelpKey, .FORMMARGIN, ClientRectangle.Height - (HelpKey.Height + .FORMMARGIN), -1, -1)
            .Move(CancelKey, ClientRectangle.Width - (CancelKey.Width + .FORMMARGIN), HelpKey.Top, -1, -1)
            .Move(OkKey, CancelKey.Left - (OkKey.Width + .FORMMARGIN_H), CancelKey.Top, -1, -1)


            ' The format box fills the space from below Label3 down to the button row.
            .Move(CardFormat, Label3.Left, Label3.Top + Label3.Height + .FORMMARGIN_H, _
                                  ClientRectangle.Width - .FORMMARGIN_W, OkKey.Top - (Label3.Top + Label3.Height + .FORMMARGIN))

        End With
        Me.AcceptButton = OkKey
        Me.CancelButton = CancelKey

        ' Fields start from the current global settings, so OK rewrites every value even if the
        ' user changed none.
        AccessKey.Text = pstrAccessKey
        SecretKey.Text = pstrSecretKey
        CardFormat.Text = pstrCardFormat

        '//キーヘルプ設定
        strText = ""
        With HP
            strText = ""
            strText = strText & "Amazon Web サービスを利用するためのアクセスキーを指定します。" & vbCrLf
            .SetHelpString(AccessKey, strText)

            strText = ""
            strText = strText & "Amazon Web サービスを利用するためのシークレットキーを指定します。" & vbCrLf
            .SetHelpString(SecretKey, strText)

            strText = ""
            strText = strText & "検索結果を秀丸エディタに表示する際のフォーマットを指定します。" & vbCrLf
            strText = strText & "指定されたフォーマット通りに商品情報が配置されて秀丸エディタに出力されます。" & vbCrLf
            strText = strText & "以下の特殊文字が使えます。" & vbCrLf
            strText = strText & "「$(title)」は、商品タイトルに置き換わります。" & vbCrLf
            strText = strText & "「$(price)」は、商品の新品価格に置き換わります。" & vbCrLf
            strText = strText & "「$(uprice)」は、商品の中古価格に置き換わります。" & vbCrLf
            strText = strText & "「$(itemurl)」は、商品ページのURLに置き換わります。" & vbCrLf
            strText = strText & "「$(imageurl)」は、商品のイメージURLに置き換わります。" & vbCrLf
            strText = strText & "「\t」は、タブ文字に置き換わります。" & vbCrLf

            .SetHelpString(CardFormat, strText)

            strText = ""
            strText = strText & "設定された内容保存してダイアログを閉じます。" & vbCrLf
            .SetHelpString(OkKey, strText)

            strText = ""
            strText = strText & "このダイアログを閉じます。" & vbCrLf
            .SetHelpString(CancelKey, strText)

            strText = ""
            strText = strText & "Amazon Web サービスのアクセスキーについての説明ページを開きます。" & vbCrLf
            .SetHelpString(HelpKey, strText)
        End With


    End Sub

    Private Sub OkKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkKey.Click
        Dim strAuthentication As String = ""

        ' A missing key shows an error, returns focus to the field and leaves the dialog open
        ' without writing anything.
        If AccessKey.Text = "" Then
            MsgBox("アクセスキーが入力されていません。", MsgBoxStyle.Critical, pstrMyName)
            AccessKey.Focus()
            Exit Sub
        End If
        If SecretKey.Text = "" Then
            MsgBox("シークレットキーが入力されていません。", MsgBoxStyle.Critical, pstrMyName)
            SecretKey.Focus()
            Exit Sub
        End If

        strAuthentication = ""


        '//レジストリに書き込み
        With pclsRegistory
            .HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
            .SubKey = REGKEY_CONF

            ' Both keys go through the same encoding before they are stored.
            strAuthentication = pclsSystem.ConvPassword2(AccessKey.Text, clsSystem.CPCM.ENCODE)
            .SetValue("AccessKey", strAuthentication)

            strAuthentication = pclsSystem.ConvPassword2(SecretKey.Text, clsSystem.CPCM.ENCODE)
            .SetValue("SecretKey", strAuthentication)

            '//デフォルトと同じなら登録を削除する
            If CardFormat.Text = "" Or CardFormat.Text = vbCrLf Then
                .DeleteKey("CardFormat")
            ElseIf CardFormat.Text = pstrDefCardFormat Then
                .DeleteKey("CardFormat")
            Else
                .SetValue("CardFormat", CardFormat.Text)
            End If

        End With

        Me.Close()
    End Sub

    Private Sub HelpKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpKey.Click
        'ヘルプファイルを開く
        System.Windows.Forms.Help.ShowHelp(sender, pstrHelpPath, HelpNavigator.Topic, "/html/aws.html")
    End Sub

    Private Sub CardFormat_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CardFormat.GotFocus
        ' With no default button, Enter typed in the format box does not press OK. LostFocus
        ' restores OkKey as the default.
        Me.AcceptButton = Nothing
    End Sub

    Private Sub CardFormat_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CardFormat.LostFocus
        Me.AcceptButton = OkKey
    End Sub
End Class
