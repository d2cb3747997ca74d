Imports Microsoft.Win32

''' <summary>
''' Start, setup, history and options, About and help: the dialogs as Main opens them.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Cancelling the first dialog writes nothing. The stored access key is already loaded, the
    ''' registration flag stays False and the hit count stays -1.
    ''' </summary>
    <Fact>
    Public Sub Main_OpensTheSearchDialogAndWritesNothingOnCancel()
        ResetSettings()
        StoreKeys("AK", "SK")
        Dim shownTitle As String = ""
        Answer(OnForm(Of MainWin)(Sub(f)
                                      shownTitle = f.Text
                                      f.CancelKey.PerformClick()
                                  End Sub))

        Assert.Equal("", RunMain())
        Assert.Equal("FennoMex", shownTitle)
        Assert.Equal("AK", pstrAccessKey)
        Assert.False(pbolSwFlg)
        Assert.Equal(-1, pintHitCount)
    End Sub

    ''' <summary>
    ''' With no stored keys, setup opens before the search dialog. The secret key is written to the
    ''' registry in encoded form, and decoding with ConvPassword2 returns the typed text.
    ''' </summary>
    <Fact>
    Public Sub FirstRun_SetupOpensByItselfAndStoresTheKeysEncoded()
        ResetSettings()
        Answer(OnForm(Of SetupWin)(Sub(f)
                                       f.AccessKey.Text = "my-access"
                                       f.SecretKey.Text = "my-secret"
                                       f.CardFormat.Text = "$(title)"
                                       f.OkKey.PerformClick()
                                   End Sub),
               OnForm(Of MainWin)(Sub(f) f.CancelKey.PerformClick()))

        RunMain()

        Dim stored As String = Registry.GetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "SecretKey", "")
        Assert.NotEqual("my-secret", stored)
        Assert.Equal("my-secret", pclsSystem.ConvPassword2(stored, clsSystem.CPCM.DECODE))
        Assert.Equal("my-access", pstrAccessKey)
        Assert.Equal("$(title)", pstrCardFormat)
    End Sub

    ''' <summary>
    ''' OK with empty fields is refused and setup stays visible for the next handler. Cancelling
    ''' then reports the missing keys, ending in a newline, and Main ends without ever opening the
    ''' search dialog, so no MainWin handler is queued.
    ''' </summary>
    <Fact>
    Public Sub FirstRun_EmptyKeyIsRefusedAndNoKeysCloseTheSearchDialog()
        ResetSettings()
        Dim messages As New List(Of String)
        Dim stillOpen As Boolean = False
        Answer(OnForm(Of SetupWin)(Sub(f) f.OkKey.PerformClick()),
               OnMessage(Sub(text) messages.Add(text)),
               OnForm(Of SetupWin)(Sub(f)
                                       stillOpen = f.Visible
                                       f.CancelKey.PerformClick()
                                   End Sub),
               OnMessage(Sub(text) messages.Add(text)))

        Assert.Equal("", RunMain())

        Assert.True(stillOpen)
        Assert.Equal({"アクセスキーが入力されていません。", "アクセスキー又は、シークレットキーが設定されていません。" & vbNewLine}, messages)
        Assert.False(pbolSeachFlg)
    End Sub

    ''' <summary>
    ''' Setup opened from the search dialog shows the stored keys and the stored card format. Saving
    ''' the default format removes the CardFormat value rather than storing it, and pstrCardFormat
    ''' falls back to the default.
    ''' </summary>
    <Fact>
    Public Sub SetupButton_ReadsBackTheStoredKeysAndDropsTheDefaultFormat()
        ResetSettings()
        StoreKeys("AK", "SK")
        Registry.SetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "CardFormat", "$(title)")
        Dim shownKeys As String = ""
        Answer(OnForm(Of MainWin)(Sub(f) f.SetupKey.PerformClick()),
               OnForm(Of SetupWin)(Sub(f)
                                       shownKeys = f.AccessKey.Text & "/" & f.SecretKey.Text & "/" & f.CardFormat.Text
                                       f.CardFormat.Text = pstrDefCardFormat
                                       f.OkKey.PerformClick()
                                   End Sub),
               OnForm(Of MainWin)(Sub(f) f.CancelKey.PerformClick()))

        RunMain()

        Assert.Equal("AK/SK/$(title)", shownKeys)
        Assert.Null(Registry.GetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "CardFormat", Nothing))
        Assert.Equal(pstrDefCardFormat, pstrCardFormat)
    End Sub

    <Fact>
    Public Sub Search_MovesTheKeywordToTheFrontOfTheHistoryAndAppliesAndKeepsTheZeroPriceOption()
        ResetSettings()
        StoreKeys(STUB_ACCESS_KEY, STUB_SECRET_KEY)
        ' History is kept as one tab-separated value and is offered in the stored order.
        Registry.SetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "SeaHist", "cat" & vbTab & "歴史|事務所" & vbTab & "bird")
        Dim offered As New List(Of String)
        Answer(OnForm(Of MainWin)(Sub(f)
                                      offered.AddRange(f.Keywords.Items.Cast(Of String))
                                      f.Keywords.Text = "歴史|事務所"
                                      f.TopCategory.SelectedIndex = 1
                                      f.PriceZeroOpt.Checked = True
                                      f.OkKey.PerformClick()
                                  End Sub))

        ' 猫の歴史と文化, which has no price, is left out.
        Assert.StartsWith("猫の事務所" & vbCrLf, RunMain())
        ' Zero is the last index, so exactly one card was written, matching the single card
        ' expected by the StartsWith check.
        Assert.Equal(0, pintHitCount)

        Assert.Equal({"cat", "歴史|事務所", "bird"}, offered)
        SetDictioary()
        ' The searched keyword moves to the front, the others keep their order behind it, and the
        ' fourth slot stays empty because no entry was added.
        Assert.Equal({"歴史|事務所", "cat", "bird"}, parrSeaHist.Take(3))
        Assert.Null(parrSeaHist(3))
        Assert.Equal(1, Registry.GetValue("HKEY_CURRENT_USER\" & REGKEY_CONF, "PriceZeroOpt", 0))

        ' The next start offers the history and the option again; its search finds more items
        ' than the first one kept.
        Dim restored As String = ""
        ' Settings are not reset here, so this second run reads the history and option that the
        ' first run stored.
        Answer(OnForm(Of MainWin)(Sub(f)
                                      restored = f.Keywords.Items(0) & "|" & f.PriceZeroOpt.Checked
                                      f.Keywords.Text = "猫"
                                      f.TopCategory.SelectedIndex = 1
                                      f.OkKey.PerformClick()
                                  End Sub))
        RunMain()
        Assert.Equal("歴史|事務所|True", restored)
        ' In Visual Basic an unset title compares equal to "", so only the ten filled slots are
        ' counted.
        Assert.Equal(10, parrItem.Count(Function(i) i.Title <> ""))
    End Sub

    ''' <summary>
    ''' The About dialog is opened twice, and each link is clicked once.
    ''' </summary>
    <Fact>
    Public Sub About_ShowsTheVersionInformationOpensTheLinksAndRefusesAWrongSerial()
        ResetSettings()
        StoreKeys("AK", "SK")
        ' A recording xdg-open, first on PATH, appends its arguments to a file.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "fennomex-xdg-open")
        Dim record As String = IO.Path.Combine(folder, "opened.txt")
        IO.Directory.CreateDirectory(folder)
        ' The record from an earlier run is removed so that only this run's links are compared.
        IO.File.Delete(record)
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & record & "'" & vbLf)
        ' The script needs execute permission before it can run from PATH.
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", folder & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        ' The protected OnLinkClicked is invoked through reflection with the label's first link,
        ' raising the same handler a user click would.
        Dim click As Action(Of LinkLabel) = Sub(link) GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Dim texts As String = ""
        Dim links As String = ""
        Dim backToSearch As Boolean = False
        Answer(OnForm(Of MainWin)(Sub(f) f.AboutKey.PerformClick()),
               OnForm(Of AboutWin)(Sub(f)
                                       texts = f.AppTitle.Text & "|" & f.AppVer.Text & "|" & f.AppCopyright.Text & "|" & f.RegValue.Text
                                       links = f.SupportFormKey.Text & vbLf & f.SupportSiteKey.Text & vbLf
                                       click(f.SupportFormKey)
                                   End Sub),
               OnForm(Of MainWin)(Sub(f) f.AboutKey.PerformClick()),
               OnForm(Of AboutWin)(Sub(f) click(f.SupportSiteKey)),
               OnForm(Of MainWin)(Sub(f)
                                      backToSearch = True
                                      f.CancelKey.PerformClick()
                                  End Sub))

        RunMain()

        Assert.Equal("FennoMex|Version 1.00|author@mail.example" & vbNewLine & "copyright (c) 2001 - 2006 Example Co.|未登録", texts)
        Assert.True(backToSearch)
        ' The opener runs asynchronously, so the loop polls up to 100 times at 50 ms, about five
        ' seconds, until the record holds both link texts in click order. Each echo ends with a
        ' newline, which matches the vbLf added after each text.
        For waited As Integer = 1 To 100
            If IO.File.Exists(record) AndAlso IO.File.ReadAllText(record) = links Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.Equal(links, IO.File.ReadAllText(record))
        ' A wrong serial is refused and the registration flag stays False.
        Assert.False(CheckSWPass("ABCDEFGHIJKLMNOPQRSTUVW1-15"))
        Assert.False(pbolSwFlg)
    End Sub

    ''' <summary>
    ''' Only direct children of each dialog are checked, not controls nested in containers.
    ''' </summary>
    <Fact>
    Public Sub Help_EveryControlOfBothDialogsHasItsPopupTextAndTheHelpFileIsBesideTheExe()
        ResetSettings()
        StoreKeys("AK", "SK")
        Dim missing As New List(Of String)
        Dim collect As Action(Of Form, HelpProvider) =
            Sub(f, hp)
                For Each c As Control In f.Controls
                    ' Every TextBox needs a help string, as do ComboBoxes whose names do not start
                    ' with "Dummy" and every Button except AboutKey.
                    If TypeOf c Is TextBox Or (TypeOf c Is ComboBox And c.Name.StartsWith("Dummy") = False) Or (TypeOf c Is Button And c.Name <> "AboutKey") Then
                        If String.IsNullOrEmpty(hp.GetHelpString(c)) Then missing.Add(f.Name & "." & c.Name)
                    End If
                Next
            End Sub
        Answer(OnForm(Of MainWin)(Sub(f)
                                      collect(f, f.HP)
                                      f.SetupKey.PerformClick()
                                  End Sub),
               OnForm(Of SetupWin)(Sub(f)
                                       collect(f, f.HP)
                                       f.CancelKey.PerformClick()
                                   End Sub),
               OnForm(Of MainWin)(Sub(f) f.CancelKey.PerformClick()))

        RunMain()

        Assert.Empty(missing)
        ' The path is passed as the failure message so a failed check shows where the help file
        ' was expected.
        Assert.True(IO.File.Exists(pstrHelpPath), pstrHelpPath)
    End Sub

End Class
