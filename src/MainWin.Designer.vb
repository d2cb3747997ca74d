<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWin
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWin))
        Me.TopCategoryLabel = New System.Windows.Forms.Label
        Me.TopCategory = New System.Windows.Forms.ComboBox
        Me.SubCategory = New System.Windows.Forms.ComboBox
        Me.SubCategoryLabel = New System.Windows.Forms.Label
        Me.KeywordsLabel = New System.Windows.Forms.Label
        Me.PriceLabel = New System.Windows.Forms.Label
        Me.MinPrice = New System.Windows.Forms.TextBox
        Me.OkKey = New System.Windows.Forms.Button
        Me.Sort = New System.Windows.Forms.ComboBox
        Me.SortLabel = New System.Windows.Forms.Label
        Me.PriceLabel2 = New System.Windows.Forms.Label
        Me.MaxPrice = New System.Windows.Forms.TextBox
        Me.Target = New System.Windows.Forms.ComboBox
        Me.TargetLabel = New System.Windows.Forms.Label
        Me.CancelKey = New System.Windows.Forms.Button
        Me.SetupKey = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Keywords = New System.Windows.Forms.ComboBox
        Me.DummyCombo1 = New System.Windows.Forms.ComboBox
        Me.DummyCombo2 = New System.Windows.Forms.ComboBox
        Me.DummyCombo3 = New System.Windows.Forms.ComboBox
        Me.HelpKey = New System.Windows.Forms.Button
        Me.HP = New System.Windows.Forms.HelpProvider
        Me.SortMode1 = New System.Windows.Forms.RadioButton
        Me.SortMode2 = New System.Windows.Forms.RadioButton
        Me.PriceZeroOpt = New System.Windows.Forms.CheckBox
        Me.AboutKey = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'TopCategoryLabel
        '
        Me.TopCategoryLabel.AutoSize = True
        Me.TopCategoryLabel.Location = New System.Drawing.Point(12, 33)
        Me.TopCategoryLabel.Name = "TopCategoryLabel"
        Me.TopCategoryLabel.Size = New System.Drawing.Size(57, 12)
        Me.TopCategoryLabel.TabIndex = 2
        Me.TopCategoryLabel.Text = "カテゴリ(&C):"
        '
        'TopCategory
        '
        Me.TopCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TopCategory.FormattingEnabled = True
        Me.TopCategory.Location = New System.Drawing.Point(100, 30)
        Me.TopCategory.Name = "TopCategory"
        Me.TopCategory.Size = New System.Drawing.Size(200, 20)
        Me.TopCategory.TabIndex = 3
        '
        'SubCategory
        '
        Me.SubCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SubCategory.FormattingEnabled = True
        Me.SubCategory.Location = New System.Drawing.Point(100, 56)
        Me.SubCategory.Name = "SubCategory"
        Me.SubCategory.Size = New System.Drawing.Size(200, 20)
        Me.SubCategory.TabIndex = 5
        '
        'SubCategoryLabel
        '
        Me.SubCategoryLabel.AutoSize = True
        Me.SubCategoryLabel.Location = New System.Drawing.Point(12, 59)
        Me.SubCategoryLabel.Name = "SubCategoryLabel"
        Me.SubCategoryLabel.Size = New System.Drawing.Size(75, 12)
        Me.SubCategoryLabel.TabIndex = 4
        Me.SubCategoryLabel.Text = "サブカテゴリ(&S):"
        '
        'KeywordsLabel
        '
        Me.KeywordsLabel.AutoSize = True
        Me.KeywordsLabel.Location = New System.Drawing.Point(12, 8)
        Me.KeywordsLabel.Name = "KeywordsLabel"
        Me.KeywordsLabel.Size = New System.Drawing.Size(82, 12)
        Me.KeywordsLabel.TabIndex = 0
        Me.KeywordsLabel.Text = "検索文字列(&K):"
        '
        'PriceLabel
        '
        Me.PriceLabel.AutoSize = True
        Me.PriceLabel.Location = New System.Drawing.Point(12, 159)
        Me.PriceLabel.Name = "PriceLabel"
        Me.PriceLabel.Size = New System.Drawing.Size(70, 12)
        Me.PriceLabel.TabIndex = 12
        Me.PriceLabel.Text = "価格指定(&P):"
        '
        'MinPrice
        '
        Me.MinPrice.Location = New System.Drawing.Point(100, 156)
        Me.MinPrice.Name = "MinPrice"
        Me.MinPrice.Size = New System.Drawing.Size(57, 19)
        Me.MinPrice.TabIndex = 13
        Me.MinPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OkKey
        '
        Me.OkKey.Location = New System.Drawing.Point(318, 5)
        Me.OkKey.Name = "OkKey"
        Me.OkKey.Size = New System.Drawing.Size(88, 21)
        Me.OkKey.TabIndex = 16
        Me.OkKey.Text = "検索"
        Me.OkKey.UseVisualStyleBackColor = True
        '
        'Sort
        '
        Me.Sort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sort.FormattingEnabled = True
        Me.Sort.Location = New System.Drawing.Point(100, 82)
        Me.Sort.Name = "Sort"
        Me.Sort.Size = New System.Drawing.Size(200, 20)
        Me.Sort.TabIndex = 7
        '
        'SortLabel
        '
        Me.SortLabel.AutoSize = True
        Me.SortLabel.Location = New System.Drawing.Point(12, 85)
        Me.SortLabel.Name = "SortLabel"
        Me.SortLabel.Size = New System.Drawing.Size(64, 12)
        Me.SortLabel.TabIndex = 6
        Me.SortLabel.Text = "並べ替え(&L):"
        '
        'PriceLabel2
        '
        Me.PriceLabel2.AutoSize = True
        Me.PriceLabel2.Location = New System.Drawing.Point(163, 159)
        Me.PriceLabel2.Name = "PriceLabel2"
        Me.PriceLabel2.Size = New System.Drawing.Size(17, 12)
        Me.PriceLabel2.TabIndex = 14
        Me.PriceLabel2.Text = "～"
        '
        'MaxPrice
        '
        Me.MaxPrice.Location = New System.Drawing.Point(186, 156)
        Me.MaxPrice.Name = "MaxPrice"
        Me.MaxPrice.Size = New System.Drawing.Size(57, 19)
        Me.MaxPrice.TabIndex = 15
        Me.MaxPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Target
        '
        Me.Target.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Target.FormattingEnabled = True
        Me.Target.Location = New System.Drawing.Point(99, 129)
        Me.Target.Name = "Target"
        Me.Target.Size = New System.Drawing.Size(200, 20)
        Me.Target.TabIndex = 11
        '
        'TargetLabel
        '
        Me.TargetLabel.AutoSize = True
        Me.TargetLabel.Location = New System.Drawing.Point(11, 132)
        Me.TargetLabel.Name = "TargetLabel"
        Me.TargetLabel.Size = New System.Drawing.Size(70, 12)
        Me.TargetLabel.TabIndex = 10
        Me.TargetLabel.Text = "検索対象(&T):"
        '
        'CancelKey
        '
        Me.CancelKey.Location = New System.Drawing.Point(318, 60)
        Me.CancelKey.Name = "CancelKey"
        Me.CancelKey.Size = New System.Drawing.Size(88, 21)
        Me.CancelKey.TabIndex = 18
        Me.CancelKey.Text = "キャンセル"
        Me.CancelKey.UseVisualStyleBackColor = True
        '
        'SetupKey
        '
        Me.SetupKey.Location = New System.Drawing.Point(318, 33)
        Me.SetupKey.Name = "SetupKey"
        Me.SetupKey.Size = New System.Drawing.Size(88, 21)
        Me.SetupKey.TabIndex = 17
        Me.SetupKey.Text = "設定(&E)..."
        Me.SetupKey.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'Keywords
        '
        Me.Keywords.FormattingEnabled = True
        Me.Keywords.Location = New System.Drawing.Point(100, 5)
        Me.Keywords.Name = "Keywords"
        Me.Keywords.Size = New System.Drawing.Size(200, 20)
        Me.Keywords.TabIndex = 1
        '
        'DummyCombo1
        '
        Me.DummyCombo1.BackColor = System.Drawing.SystemColors.Window
        Me.DummyCombo1.FormattingEnabled = True
        Me.DummyCombo1.Location = New System.Drawing.Point(109, 283)
        Me.DummyCombo1.Name = "DummyCombo1"
        Me.DummyCombo1.Size = New System.Drawing.Size(200, 20)
        Me.DummyCombo1.TabIndex = 17
        Me.DummyCombo1.TabStop = False
        Me.DummyCombo1.Visible = False
        '
        'DummyCombo2
        '
        Me.DummyCombo2.BackColor = System.Drawing.SystemColors.Window
        Me.DummyCombo2.FormattingEnabled = True
        Me.DummyCombo2.Location = New System.Drawing.Point(109, 309)
        Me.DummyCombo2.Name = "DummyCombo2"
        Me.DummyCombo2.Size = New System.Drawing.Size(200, 20)
        Me.DummyCombo2.TabIndex = 18
        Me.DummyCombo2.TabStop = False
        Me.DummyCombo2.Visible = False
        '
        'DummyCombo3
        '
        Me.DummyCombo3.BackColor = System.Drawing.SystemColors.Window
        Me.DummyCombo3.FormattingEnabled = True
        Me.DummyCombo3.Location = New System.Drawing.Point(109, 335)
        Me.DummyCombo3.Name = "DummyCombo3"
        Me.DummyCombo3.Size = New System.Drawing.Size(200, 20)
        Me.DummyCombo3.TabIndex = 19
        Me.DummyCombo3.TabStop = False
        Me.DummyCombo3.Visible = False
        '
        'HelpKey
        '
        Me.HelpKey.Location = New System.Drawing.Point(318, 87)
        Me.HelpKey.Name = "HelpKey"
        Me.HelpKey.Size = New System.Drawing.Size(88, 21)
        Me.HelpKey.TabIndex = 19
        Me.HelpKey.Text = "ヘルプ(&H)"
        Me.HelpKey.UseVisualStyleBackColor = True
        '
        'SortMode1
        '
        Me.SortMode1.AutoSize = True
        Me.SortMode1.Checked = True
        Me.SortMode1.Location = New System.Drawing.Point(100, 108)
        Me.SortMode1.Name = "SortMode1"
        Me.SortMode1.Size = New System.Drawing.Size(87, 16)
        Me.SortMode1.TabIndex = 8
        Me.SortMode1.TabStop = True
        Me.SortMode1.Text = "新品価格(&N)"
        Me.SortMode1.UseVisualStyleBackColor = True
        '
        'SortMode2
        '
        Me.SortMode2.AutoSize = True
        Me.SortMode2.Location = New System.Drawing.Point(198, 108)
        Me.SortMode2.Name = "SortMode2"
        Me.SortMode2.Size = New System.Drawing.Size(87, 16)
        Me.SortMode2.TabIndex = 9
        Me.SortMode2.Text = "中古価格(&U)"
        Me.SortMode2.UseVisualStyleBackColor = True
        '
        'PriceZeroOpt
        '
        Me.PriceZeroOpt.AutoSize = True
        Me.PriceZeroOpt.Location = New System.Drawing.Point(109, 359)
        Me.PriceZeroOpt.Name = "PriceZeroOpt"
        Me.PriceZeroOpt.Size = New System.Drawing.Size(221, 16)
        Me.PriceZeroOpt.TabIndex = 21
        Me.PriceZeroOpt.Text = "価格設定されていない商品は含めない(&Z)"
        Me.PriceZeroOpt.UseVisualStyleBackColor = True
        Me.PriceZeroOpt.Visible = False
        '
        'AboutKey
        '
        Me.AboutKey.Location = New System.Drawing.Point(318, 114)
        Me.AboutKey.Name = "AboutKey"
        Me.AboutKey.Size = New System.Drawing.Size(88, 21)
        Me.AboutKey.TabIndex = 20
        Me.AboutKey.Text = "バージョン(&V)"
        Me.AboutKey.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 184)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(5)
        Me.Label1.Size = New System.Drawing.Size(395, 72)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "　秀丸アマゾンサーチは、秀丸スーパーライセンスパック付属のソフトウェアです。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　全ての機能を使用するには、秀丸ス" & _
            "ーパーライセンスパックのライセンスキーを登録する必要があります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ライセンスキーの登録方法は、ヘルプの「ライセンスキ" & _
            "ーの登録について」で確認してください。"
        '
        'MainWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 387)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AboutKey)
        Me.Controls.Add(Me.PriceZeroOpt)
        Me.Controls.Add(Me.SortMode2)
        Me.Controls.Add(Me.SortMode1)
        Me.Controls.Add(Me.HelpKey)
        Me.Controls.Add(Me.DummyCombo3)
        Me.Controls.Add(Me.DummyCombo2)
        Me.Controls.Add(Me.DummyCombo1)
        Me.Controls.Add(Me.Keywords)
        Me.Controls.Add(Me.SetupKey)
        Me.Controls.Add(Me.CancelKey)
        Me.Controls.Add(Me.Target)
        Me.Controls.Add(Me.TargetLabel)
        Me.Controls.Add(Me.MaxPrice)
        Me.Controls.Add(Me.PriceLabel2)
        Me.Controls.Add(Me.Sort)
        Me.Controls.Add(Me.SortLabel)
        Me.Controls.Add(Me.OkKey)
        Me.Controls.Add(Me.PriceLabel)
        Me.Controls.Add(Me.MinPrice)
        Me.Controls.Add(Me.KeywordsLabel)
        Me.Controls.Add(Me.SubCategory)
        Me.Controls.Add(Me.SubCategoryLabel)
        Me.Controls.Add(Me.TopCategory)
        Me.Controls.Add(Me.TopCategoryLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainWin"
        Me.ShowInTaskbar = False
        Me.Text = "frmMainWin"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TopCategoryLabel As System.Windows.Forms.Label
    Friend WithEvents TopCategory As System.Windows.Forms.ComboBox
    Friend WithEvents SubCategory As System.Windows.Forms.ComboBox
    Friend WithEvents SubCategoryLabel As System.Windows.Forms.Label
    Friend WithEvents KeywordsLabel As System.Windows.Forms.Label
    Friend WithEvents PriceLabel As System.Windows.Forms.Label
    Friend WithEvents MinPrice As System.Windows.Forms.TextBox
    Friend WithEvents OkKey As System.Windows.Forms.Button
    Friend WithEvents Sort As System.Windows.Forms.ComboBox
    Friend WithEvents SortLabel As System.Windows.Forms.Label
    Friend WithEvents PriceLabel2 As System.Windows.Forms.Label
    Friend WithEvents MaxPrice As System.Windows.Forms.TextBox
    Friend WithEvents Target As System.Windows.Forms.ComboBox
    Friend WithEvents TargetLabel As System.Windows.Forms.Label
    Friend WithEvents CancelKey As System.Windows.Forms.Button
    Friend WithEvents SetupKey As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Keywords As System.Windows.Forms.ComboBox
    Friend WithEvents DummyCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents DummyCombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents DummyCombo3 As System.Windows.Forms.ComboBox
    Friend WithEvents HelpKey As System.Windows.Forms.Button
    Friend WithEvents HP As System.Windows.Forms.HelpProvider
    Friend WithEvents SortMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents SortMode2 As System.Windows.Forms.RadioButton
    Friend WithEvents PriceZeroOpt As System.Windows.Forms.CheckBox
    Friend WithEvents AboutKey As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
