<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupWin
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.AccessKey = New System.Windows.Forms.TextBox
        Me.SecretKey = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.OkKey = New System.Windows.Forms.Button
        Me.CancelKey = New System.Windows.Forms.Button
        Me.HelpKey = New System.Windows.Forms.Button
        Me.CardFormat = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.HP = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "アクセスキー(&A):"
        '
        'AccessKey
        '
        Me.AccessKey.Location = New System.Drawing.Point(112, 6)
        Me.AccessKey.Name = "AccessKey"
        Me.AccessKey.Size = New System.Drawing.Size(230, 19)
        Me.AccessKey.TabIndex = 1
        '
        'SecretKey
        '
        Me.SecretKey.Location = New System.Drawing.Point(112, 31)
        Me.SecretKey.Name = "SecretKey"
        Me.SecretKey.Size = New System.Drawing.Size(230, 19)
        Me.SecretKey.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "シークレットキー(&S):"
        '
        'OkKey
        '
        Me.OkKey.Location = New System.Drawing.Point(160, 163)
        Me.OkKey.Name = "OkKey"
        Me.OkKey.Size = New System.Drawing.Size(88, 21)
        Me.OkKey.TabIndex = 6
        Me.OkKey.Text = "ＯＫ"
        Me.OkKey.UseVisualStyleBackColor = True
        '
        'CancelKey
        '
        Me.CancelKey.Location = New System.Drawing.Point(254, 163)
        Me.CancelKey.Name = "CancelKey"
        Me.CancelKey.Size = New System.Drawing.Size(88, 21)
        Me.CancelKey.TabIndex = 7
        Me.CancelKey.Text = "キャンセル"
        Me.CancelKey.UseVisualStyleBackColor = True
        '
        'HelpKey
        '
        Me.HelpKey.Location = New System.Drawing.Point(12, 163)
        Me.HelpKey.Name = "HelpKey"
        Me.HelpKey.Size = New System.Drawing.Size(131, 21)
        Me.HelpKey.TabIndex = 8
        Me.HelpKey.Text = "アクセスキーについて(&D):"
        Me.HelpKey.UseVisualStyleBackColor = True
        '
        'CardFormat
        '
        Me.CardFormat.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CardFormat.Location = New System.Drawing.Point(14, 77)
        Me.CardFormat.Multiline = True
        Me.CardFormat.Name = "CardFormat"
        Me.CardFormat.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.CardFormat.Size = New System.Drawing.Size(328, 70)
        Me.CardFormat.TabIndex = 5
        Me.CardFormat.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(172, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "秀丸エディタへの出力フォーマット(&F)"
        '
        'SetupWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(354, 195)
        Me.Controls.Add(Me.CardFormat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.HelpKey)
        Me.Controls.Add(Me.CancelKey)
        Me.Controls.Add(Me.OkKey)
        Me.Controls.Add(Me.SecretKey)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.AccessKey)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupWin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AccessKey As System.Windows.Forms.TextBox
    Friend WithEvents SecretKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OkKey As System.Windows.Forms.Button
    Friend WithEvents CancelKey As System.Windows.Forms.Button
    Friend WithEvents HelpKey As System.Windows.Forms.Button
    Friend WithEvents CardFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents HP As System.Windows.Forms.HelpProvider
End Class
