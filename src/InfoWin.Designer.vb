<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoWin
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CancelKey = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.WB0 = New System.Windows.Forms.WebBrowser()
        Me.WB1 = New System.Windows.Forms.WebBrowser()
        Me.WB2 = New System.Windows.Forms.WebBrowser()
        Me.WB3 = New System.Windows.Forms.WebBrowser()
        Me.WB4 = New System.Windows.Forms.WebBrowser()
        Me.WB5 = New System.Windows.Forms.WebBrowser()
        Me.WB6 = New System.Windows.Forms.WebBrowser()
        Me.WB7 = New System.Windows.Forms.WebBrowser()
        Me.WB8 = New System.Windows.Forms.WebBrowser()
        Me.WB9 = New System.Windows.Forms.WebBrowser()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PB2 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(267, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "初期化処理中..."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CancelKey
        '
        Me.CancelKey.Location = New System.Drawing.Point(110, 173)
        Me.CancelKey.Name = "CancelKey"
        Me.CancelKey.Size = New System.Drawing.Size(88, 21)
        Me.CancelKey.TabIndex = 3
        Me.CancelKey.Text = "キャンセル"
        Me.CancelKey.UseVisualStyleBackColor = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(18, 65)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(268, 20)
        Me.PB.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(16, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "初期化処理中..."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 148)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(270, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "見つかった商品数 : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(16, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(270, 36)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "アマゾンさんの制限のため100件までの商品情報を表示します。"
        Me.Label4.Visible = False
        '
        'WB0
        '
        Me.WB0.AllowWebBrowserDrop = False
        Me.WB0.IsWebBrowserContextMenuEnabled = False
        Me.WB0.Location = New System.Drawing.Point(30, 300)
        Me.WB0.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB0.Name = "WB0"
        Me.WB0.ScrollBarsEnabled = False
        Me.WB0.Size = New System.Drawing.Size(47, 39)
        Me.WB0.TabIndex = 6
        Me.WB0.TabStop = False
        Me.WB0.Visible = False
        Me.WB0.WebBrowserShortcutsEnabled = False
        '
        'WB1
        '
        Me.WB1.AllowWebBrowserDrop = False
        Me.WB1.IsWebBrowserContextMenuEnabled = False
        Me.WB1.Location = New System.Drawing.Point(83, 300)
        Me.WB1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB1.Name = "WB1"
        Me.WB1.ScrollBarsEnabled = False
        Me.WB1.Size = New System.Drawing.Size(47, 39)
        Me.WB1.TabIndex = 7
        Me.WB1.TabStop = False
        Me.WB1.Visible = False
        Me.WB1.WebBrowserShortcutsEnabled = False
        '
        'WB2
        '
        Me.WB2.AllowWebBrowserDrop = False
        Me.WB2.IsWebBrowserContextMenuEnabled = False
        Me.WB2.Location = New System.Drawing.Point(136, 300)
        Me.WB2.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB2.Name = "WB2"
        Me.WB2.ScrollBarsEnabled = False
        Me.WB2.Size = New System.Drawing.Size(47, 39)
        Me.WB2.TabIndex = 8
        Me.WB2.TabStop = False
        Me.WB2.Visible = False
        Me.WB2.WebBrowserShortcutsEnabled = False
        '
        'WB3
        '
        Me.WB3.AllowWebBrowserDrop = False
        Me.WB3.IsWebBrowserContextMenuEnabled = False
        Me.WB3.Location = New System.Drawing.Point(189, 300)
        Me.WB3.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB3.Name = "WB3"
        Me.WB3.ScrollBarsEnabled = False
        Me.WB3.Size = New System.Drawing.Size(47, 39)
        Me.WB3.TabIndex = 9
        Me.WB3.TabStop = False
        Me.WB3.Visible = False
        Me.WB3.WebBrowserShortcutsEnabled = False
        '
        'WB4
        '
        Me.WB4.AllowWebBrowserDrop = False
        Me.WB4.IsWebBrowserContextMenuEnabled = False
        Me.WB4.Location = New System.Drawing.Point(242, 300)
        Me.WB4.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB4.Name = "WB4"
        Me.WB4.ScrollBarsEnabled = False
        Me.WB4.Size = New System.Drawing.Size(47, 39)
        Me.WB4.TabIndex = 10
        Me.WB4.TabStop = False
        Me.WB4.Visible = False
        Me.WB4.WebBrowserShortcutsEnabled = False
        '
        'WB5
        '
        Me.WB5.AllowWebBrowserDrop = False
        Me.WB5.IsWebBrowserContextMenuEnabled = False
        Me.WB5.Location = New System.Drawing.Point(30, 345)
        Me.WB5.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB5.Name = "WB5"
        Me.WB5.ScrollBarsEnabled = False
        Me.WB5.Size = New System.Drawing.Size(47, 39)
        Me.WB5.TabIndex = 11
        Me.WB5.TabStop = False
        Me.WB5.Visible = False
        Me.WB5.WebBrowserShortcutsEnabled = False
        '
        'WB6
        '
        Me.WB6.AllowWebBrowserDrop = False
        Me.WB6.IsWebBrowserContextMenuEnabled = False
        Me.WB6.Location = New System.Drawing.Point(83, 345)
        Me.WB6.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB6.Name = "WB6"
        Me.WB6.ScrollBarsEnabled = False
        Me.WB6.Size = New System.Drawing.Size(47, 39)
        Me.WB6.TabIndex = 12
        Me.WB6.TabStop = False
        Me.WB6.Visible = False
        Me.WB6.WebBrowserShortcutsEnabled = False
        '
        'WB7
        '
        Me.WB7.AllowWebBrowserDrop = False
        Me.WB7.IsWebBrowserContextMenuEnabled = False
        Me.WB7.Location = New System.Drawing.Point(136, 345)
        Me.WB7.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB7.Name = "WB7"
        Me.WB7.ScrollBarsEnabled = False
        Me.WB7.Size = New System.Drawing.Size(47, 39)
        Me.WB7.TabIndex = 13
        Me.WB7.TabStop = False
        Me.WB7.Visible = False
        Me.WB7.WebBrowserShortcutsEnabled = False
        '
        'WB8
        '
        Me.WB8.AllowWebBrowserDrop = False
        Me.WB8.IsWebBrowserContextMenuEnabled = False
        Me.WB8.Location = New System.Drawing.Point(189, 345)
        Me.WB8.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB8.Name = "WB8"
        Me.WB8.ScrollBarsEnabled = False
        Me.WB8.Size = New System.Drawing.Size(47, 39)
        Me.WB8.TabIndex = 14
        Me.WB8.TabStop = False
        Me.WB8.Visible = False
        Me.WB8.WebBrowserShortcutsEnabled = False
        '
        'WB9
        '
        Me.WB9.AllowWebBrowserDrop = False
        Me.WB9.IsWebBrowserContextMenuEnabled = False
        Me.WB9.Location = New System.Drawing.Point(242, 345)
        Me.WB9.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB9.Name = "WB9"
        Me.WB9.ScrollBarsEnabled = False
        Me.WB9.Size = New System.Drawing.Size(47, 39)
        Me.WB9.TabIndex = 15
        Me.WB9.TabStop = False
        Me.WB9.Visible = False
        Me.WB9.WebBrowserShortcutsEnabled = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(15, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "全体の進行状況"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PB2
        '
        Me.PB2.Location = New System.Drawing.Point(17, 22)
        Me.PB2.Name = "PB2"
        Me.PB2.Size = New System.Drawing.Size(268, 20)
        Me.PB2.TabIndex = 17
        '
        'InfoWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 412)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PB2)
        Me.Controls.Add(Me.WB9)
        Me.Controls.Add(Me.WB8)
        Me.Controls.Add(Me.WB7)
        Me.Controls.Add(Me.WB6)
        Me.Controls.Add(Me.WB5)
        Me.Controls.Add(Me.WB4)
        Me.Controls.Add(Me.WB3)
        Me.Controls.Add(Me.WB2)
        Me.Controls.Add(Me.WB1)
        Me.Controls.Add(Me.WB0)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.CancelKey)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InfoWin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索実行中..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CancelKey As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents WB0 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB1 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB2 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB3 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB4 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB5 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB6 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB7 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB8 As System.Windows.Forms.WebBrowser
    Friend WithEvents WB9 As System.Windows.Forms.WebBrowser
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PB2 As System.Windows.Forms.ProgressBar
End Class
