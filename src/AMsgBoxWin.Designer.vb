<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AMsgBoxWin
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.AlertCheck = New System.Windows.Forms.CheckBox
        Me.YesKey = New System.Windows.Forms.Button
        Me.NoKey = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.Location = New System.Drawing.Point(12, 12)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(376, 60)
        Me.MessageLabel.TabIndex = 0
        '
        'AlertCheck
        '
        Me.AlertCheck.AutoSize = True
        Me.AlertCheck.Location = New System.Drawing.Point(14, 80)
        Me.AlertCheck.Name = "AlertCheck"
        Me.AlertCheck.TabIndex = 1
        Me.AlertCheck.UseVisualStyleBackColor = True
        '
        'YesKey
        '
        Me.YesKey.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.YesKey.Location = New System.Drawing.Point(206, 110)
        Me.YesKey.Name = "YesKey"
        Me.YesKey.Size = New System.Drawing.Size(88, 21)
        Me.YesKey.TabIndex = 2
        Me.YesKey.Text = "はい(&Y)"
        Me.YesKey.UseVisualStyleBackColor = True
        '
        'NoKey
        '
        Me.NoKey.DialogResult = System.Windows.Forms.DialogResult.No
        Me.NoKey.Location = New System.Drawing.Point(300, 110)
        Me.NoKey.Name = "NoKey"
        Me.NoKey.Size = New System.Drawing.Size(88, 21)
        Me.NoKey.TabIndex = 3
        Me.NoKey.Text = "いいえ(&N)"
        Me.NoKey.UseVisualStyleBackColor = True
        '
        'AMsgBoxWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 143)
        Me.Controls.Add(Me.NoKey)
        Me.Controls.Add(Me.YesKey)
        Me.Controls.Add(Me.AlertCheck)
        Me.Controls.Add(Me.MessageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AMsgBoxWin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents AlertCheck As System.Windows.Forms.CheckBox
    Friend WithEvents YesKey As System.Windows.Forms.Button
    Friend WithEvents NoKey As System.Windows.Forms.Button
End Class
