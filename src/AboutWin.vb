''' <summary>
''' Lays out the about dialog at load time, placing each control relative to ones already placed
''' through pclsControl.Move and then sizing the form to fit. Link clicks open the link's own text
''' through pclsSystem.ShellEx and close the dialog. The register button prompts for a serial and
''' screens it by length and CheckSWPass. It then stores it with SaveSwPass and reads it back with
''' GetSwPass, setting the shared pbolSwFlg only when the two match.
''' </summary>
Public Class AboutWin

    Private Sub AboutWin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim myVer As String

        Me.Text = pstrMyName & "のバージョン情報"
        Me.Width = 430

        With pclsControl
            'ｱｲｺﾝ
            .Move(AppIcon, 12, 12, -1, -1)
            'ﾀｲﾄﾙ
            AppTitle.Text = pstrMyName
            ' Each label's text and AutoSize are set before its Move, so later positions read the
            ' label's final width and height; reordering these steps would place neighbours from
            ' stale sizes.
            AppTitle.AutoSize = True
            .Move(AppTitle, AppIcon.Location.X + AppIcon.Size.Width + 12, AppIcon.Location.Y, -1, -1)
            'ﾊﾞｰｼﾞｮﾝ
            myVer = "Version " & pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiVerMajor) & "." & pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiVerMinor) & pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiVerBuild)
            ' The beta suffix is appended only when pbolBetaFlg is set.
            If pbolBetaFlg = True Then
                myVer = myVer & pstrBetaString
            End If
            AppVer.Text = myVer
            AppVer.AutoSize = True
            ' The version label's left edge is set so it ends three half-margins left of the OK
            ' button column, e.g. client width 414, label 100, OK 75, FORMMARGIN_H 8 gives x = 414
            ' - (100 + 75 + 24) = 215.
            .Move(AppVer, Me.ClientRectangle.Width - (AppVer.Size.Width + OkKey.Width + .FORMMARGIN_H * 3), AppTitle.Location.Y + AppTitle.Size.Height + pclsControl.FORMMARGIN / 2, -1, -1)
            '区切り線
            .Move(_Label1_3, .FORMMARGIN, AppVer.Top + AppVer.Height + .FORMMARGIN_H, Me.ClientRectangle.Width - (.FORMMARGIN_H * 5 + OkKey.Width), -1)
            '著作権表示
            AppCopyright.TextAlign = ContentAlignment.BottomCenter
            myVer = "author@mail.example" & vbNewLine & pclsSystem.GetMyFileInfo(clsSystem.GMFI.gmfiLegalCopyright)
            AppCopyright.Text = myVer
            AppCopyright.AutoSize = True
            ' Centred horizontally over the separator above it, with the same width as that
            ' separator.
            .Move(AppCopyright, (_Label1_3.Width - AppCopyright.Width) / 2, _Label1_3.Top + _Label1_3.Height + .FORMMARGIN_H, _Label1_3.Width, -1)
            '区切り線
            .Move(_Label1_1, _Label1_3.Left, AppCopyright.Top + AppCopyright.Height + .FORMMARGIN_H, _Label1_3.Width, -1)
            'サポートフォーラムはこちら:
            .Move(_Label2_0, _Label1_1.Left, _Label1_1.Top + _Label1_1.Height + .FORMMARGIN_H, -1, -1)
            ' The link sits to the right of its caption on the same row.
            .Move(SupportFormKey, _Label2_0.Left + _Label2_0.Width + .FORMMARGIN_H, _Label2_0.Top, -1, -1)
            '最新バージョンはこちら:
            .Move(_Label2_1, _Label2_0.Left, _Label2_0.Top + _Label2_0.Height + .FORMMARGIN_H, -1, -1)
            ' Aligning to the first link's left edge keeps both links in one column.
            .Move(SupportSiteKey, SupportFormKey.Left, _Label2_1.Top, -1, -1)
            '区切り線
            .Move(_Label1_2, _Label2_1.Left, SupportSiteKey.Top + SupportSiteKey.Height + .FORMMARGIN_H, _Label1_1.Width, -1)
            'OKボタン
            .Move(OkKey, Me.ClientRectangle.Width - (.FORMMARGIN + OkKey.Width), AppTitle.Top, -1, -1)
            'レジストリ登録ボタン
            .Move(RegKey, _Label1_2.Left + _Label1_2.Width - RegKey.Width, _Label1_2.Top + _Label1_2.Height + .FORMMARGIN_H, -1, -1)
            'レジストリ登録ボタンの横にシリアルキーの登録状態を表示する
            .Move(Label3, _Label1_2.Left, (RegKey.Height - Label3.Height) / 2 + RegKey.Top, -1, -1)
            ' The width fills the gap between Label3 and RegKey, minus one margin.
            .Move(RegValue, Label3.Left + Label3.Width + .FORMMARGIN_H, RegKey.Top, RegKey.Left - (Label3.Left + Label3.Width + .FORMMARGIN), -1)
            ' Height is the outer form size, so the title bar height is added to the bottom of the
            ' last row.
            Me.Height = RegKey.Top + RegKey.Height + .FORMMARGIN + .GetFormTitleHeight()
        End With

        'シリアルキーの登録状態
        If pbolSwFlg = True Then
            'ｼﾘｱﾙが保存されている場合
            RegValue.Text = "登録済み"
            ' A serial already registered at load disables the button, so registration cannot be
            ' started again.
            RegKey.Enabled = False
        End If
    End Sub

    Private Sub OkKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkKey.Click
        Me.Close()
    End Sub

    Private Sub SupportFormKey_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SupportFormKey.LinkClicked
        Dim wInt As Integer
        wInt = pclsSystem.ShellEx(SupportFormKey.Text, "", clsSystem.SHEX.shexWSNormal, False, 0)
        ' The dialog closes after the link is launched, whatever ShellEx returns.
        Me.Close()
    End Sub

    Private Sub SupportSiteKey_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles SupportSiteKey.LinkClicked
        Dim wInt As Integer
        wInt = pclsSystem.ShellEx(SupportSiteKey.Text, "", clsSystem.SHEX.shexWSNormal, False, 0)
        Me.Close()
    End Sub

    Private Sub RegKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegKey.Click
        Dim SWPass As String
        Dim myPass As String
        Dim myMsg As String

        myMsg = ""

        myMsg = "　秀丸アマゾンサーチは、秀丸スーパーライセンスパック"
        myMsg = myMsg & "付属のソフトウェアとなっています。" & vbNewLine
        myMsg = myMsg & "　完全な状態で利用するために、秀丸スーパーライセンスパック"
        myMsg = myMsg & "のシリアルを入力してください。"

        ' InputBox returns an empty string both on cancel and on OK with no input; both end here.
        SWPass = InputBox(myMsg, "シリアルの登録")
        'ｷｬﾝｾﾙされた時はSWPassには””が入る
        If SWPass = "" Then Exit Sub

        'ｼﾘｱﾙｷｰチェック
        'ｼﾘｱﾙｷｰ（旧）は１９桁、（新）は２７桁の数字であるため、
        If SWPass.Length <> 19 And SWPass.Length <> 27 Then
            '数字の判定をおこなう前に文字数で弾く
            MsgBox("入力されたシリアルキーが間違っていないか確認してください。", MsgBoxStyle.Exclamation, pstrMyName)
            Exit Sub
        End If
        If CheckSWPass(SWPass) = False Then
            'ｼﾘｱﾙＮＯが不正
            MsgBox("入力されたシリアルキーが間違っていないか確認してください。", MsgBoxStyle.Exclamation, pstrMyName)
            Exit Sub
        End If

        'ｼﾘｱﾙＮＯをレジストリに保存する
        SaveSwPass(SWPass, "HKEY_CURRENT_USER\Software\Evdeza\FennoMex\Conf")
        'レジストリに保存された「SWPass」値の確認のため、保存された値を読み込みます。
        myPass = GetSwPass("HKEY_CURRENT_USER\Software\Evdeza\FennoMex\Conf")

        'ｼﾘｱﾙＮＯがレジストリに保存できた？
        If SWPass = myPass Then
            pbolSwFlg = True
            RegValue.Text = "登録済み"
            RegKey.Enabled = False
            myMsg = "シリアルキーの登録が正常に完了しました。" & vbNewLine & vbNewLine
            myMsg = myMsg & "今後とも" & pstrMyName & "をよろしくお願いします。"
            MsgBox(myMsg, MsgBoxStyle.Information, pstrMyName)
        Else
            myMsg = "シリアルキーの保存処理でエラーが発生しました。" & vbNewLine
            myMsg = myMsg & "一旦、Windowsを再起動したのちに、登録処理を行ってみてください。" & vbNewLine
            myMsg = myMsg & "どうしてもうまく登録できない場合は、お問い合わせくださいますようお願いします。"
            MsgBox(myMsg, MsgBoxStyle.Critical, pstrMyName)
        End If
    End Sub
End Class
