<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class AboutWin
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents AppIcon As System.Windows.Forms.PictureBox
    Public WithEvents _Label1_3 As System.Windows.Forms.Label
    Public WithEvents HMVer As System.Windows.Forms.Label
    Public WithEvents _Label1_2 As System.Windows.Forms.Label
    Public WithEvents _Label2_1 As System.Windows.Forms.Label
    Public WithEvents _Label2_0 As System.Windows.Forms.Label
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents AppCopyright As System.Windows.Forms.Label
    Public WithEvents AppTitle As System.Windows.Forms.Label
    Public WithEvents AppVer As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutWin))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.AppIcon = New System.Windows.Forms.PictureBox
        Me.OkKey = New System.Windows.Forms.Button
        Me._Label1_3 = New System.Windows.Forms.Label
        Me.HMVer = New System.Windows.Forms.Label
        Me._Label1_2 = New System.Windows.Forms.Label
        Me._Label2_1 = New System.Windows.Forms.Label
        Me._Label2_0 = New System.Windows.Forms.Label
        Me._Label1_1 = New System.Windows.Forms.Label
        Me.AppCopyright = New System.Windows.Forms.Label
        Me.AppTitle = New System.Windows.Forms.Label
        Me.AppVer = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SupportFormKey = New System.Windows.Forms.LinkLabel
        Me.SupportSiteKey = New System.Windows.Forms.LinkLabel
        Me.RegValue = New System.Windows.Forms.Label
        Me.RegKey = New System.Windows.Forms.Button
        CType(Me.AppIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AppIcon
        '
        Me.AppIcon.BackColor = System.Drawing.SystemColors.Control
        Me.AppIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.AppIcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AppIcon.Image = CType(resources.GetObject("AppIcon.Image"), System.Drawing.Image)
        Me.AppIcon.InitialImage = Nothing
        Me.AppIcon.Location = New System.Drawing.Point(12, 12)
        Me.AppIcon.Name = "AppIcon"
        Me.AppIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AppIcon.Size = New System.Drawing.Size(33, 33)
        Me.AppIcon.TabIndex = 12
        Me.AppIcon.TabStop = False
        '
        'OkKey
        '
        Me.OkKey.BackColor = System.Drawing.SystemColors.Control
        Me.OkKey.Cursor = System.Windows.Forms.Cursors.Default
        Me.OkKey.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OkKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OkKey.Location = New System.Drawing.Point(294, 13)
        Me.OkKey.Name = "OkKey"
        Me.OkKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OkKey.Size = New System.Drawing.Size(88, 21)
        Me.OkKey.TabIndex = 11
        Me.OkKey.Text = "OK"
        Me.OkKey.UseVisualStyleBackColor = True
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_3.Location = New System.Drawing.Point(45, 59)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(233, 2)
        Me._Label1_3.TabIndex = 15
        '
        'HMVer
        '
        Me.HMVer.BackColor = System.Drawing.SystemColors.Control
        Me.HMVer.Cursor = System.Windows.Forms.Cursors.Default
        Me.HMVer.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HMVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HMVer.Location = New System.Drawing.Point(56, 240)
        Me.HMVer.Name = "HMVer"
        Me.HMVer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HMVer.Size = New System.Drawing.Size(131, 15)
        Me.HMVer.TabIndex = 13
        Me.HMVer.Text = "Ver"
        Me.HMVer.Visible = False
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_2.Location = New System.Drawing.Point(12, 168)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(337, 2)
        Me._Label1_2.TabIndex = 10
        '
        '_Label2_1
        '
        Me._Label2_1.AutoSize = True
        Me._Label2_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_1.Location = New System.Drawing.Point(16, 144)
        Me._Label2_1.Name = "_Label2_1"
        Me._Label2_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_1.Size = New System.Drawing.Size(111, 12)
        Me._Label2_1.TabIndex = 8
        Me._Label2_1.Text = "最新バージョンはこちら:"
        '
        '_Label2_0
        '
        Me._Label2_0.AutoSize = True
        Me._Label2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label2_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_0.Location = New System.Drawing.Point(16, 116)
        Me._Label2_0.Name = "_Label2_0"
        Me._Label2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_0.Size = New System.Drawing.Size(124, 12)
        Me._Label2_0.TabIndex = 7
        Me._Label2_0.Text = "サポートフォーラムはこちら:"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(12, 96)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(323, 2)
        Me._Label1_1.TabIndex = 5
        '
        'AppCopyright
        '
        Me.AppCopyright.BackColor = System.Drawing.SystemColors.Control
        Me.AppCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.AppCopyright.ForeColor = System.Drawing.Color.Black
        Me.AppCopyright.Location = New System.Drawing.Point(43, 76)
        Me.AppCopyright.Name = "AppCopyright"
        Me.AppCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AppCopyright.Size = New System.Drawing.Size(244, 14)
        Me.AppCopyright.TabIndex = 0
        Me.AppCopyright.Text = "copyright (c) 2001 - 2006 Example Co."
        Me.AppCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AppTitle
        '
        Me.AppTitle.AutoEllipsis = True
        Me.AppTitle.BackColor = System.Drawing.SystemColors.Control
        Me.AppTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.AppTitle.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AppTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AppTitle.Location = New System.Drawing.Point(56, 12)
        Me.AppTitle.Name = "AppTitle"
        Me.AppTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AppTitle.Size = New System.Drawing.Size(283, 22)
        Me.AppTitle.TabIndex = 1
        Me.AppTitle.Text = "ｱﾌﾟﾘｹｰｼｮﾝ ﾀｲﾄﾙ"
        '
        'AppVer
        '
        Me.AppVer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AppVer.AutoSize = True
        Me.AppVer.BackColor = System.Drawing.SystemColors.Control
        Me.AppVer.Cursor = System.Windows.Forms.Cursors.Default
        Me.AppVer.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AppVer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AppVer.Location = New System.Drawing.Point(125, 34)
        Me.AppVer.Name = "AppVer"
        Me.AppVer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AppVer.Size = New System.Drawing.Size(32, 16)
        Me.AppVer.TabIndex = 2
        Me.AppVer.Text = "Ver"
        Me.AppVer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 186)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 12)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "シリアルキーの登録状態:"
        '
        'SupportFormKey
        '
        Me.SupportFormKey.AutoSize = True
        Me.SupportFormKey.Location = New System.Drawing.Point(154, 116)
        Me.SupportFormKey.Name = "SupportFormKey"
        Me.SupportFormKey.Size = New System.Drawing.Size(174, 12)
        Me.SupportFormKey.TabIndex = 25
        Me.SupportFormKey.TabStop = True
        Me.SupportFormKey.Text = "http://www.vendor.example/forum/"
        '
        'SupportSiteKey
        '
        Me.SupportSiteKey.AutoSize = True
        Me.SupportSiteKey.Location = New System.Drawing.Point(154, 144)
        Me.SupportSiteKey.Name = "SupportSiteKey"
        Me.SupportSiteKey.Size = New System.Drawing.Size(124, 12)
        Me.SupportSiteKey.TabIndex = 26
        Me.SupportSiteKey.TabStop = True
        Me.SupportSiteKey.Text = "http://download.vendor.example/"
        '
        'RegValue
        '
        Me.RegValue.BackColor = System.Drawing.SystemColors.Info
        Me.RegValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RegValue.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RegValue.Location = New System.Drawing.Point(118, 182)
        Me.RegValue.Name = "RegValue"
        Me.RegValue.Size = New System.Drawing.Size(100, 21)
        Me.RegValue.TabIndex = 27
        Me.RegValue.Text = "未登録"
        Me.RegValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegKey
        '
        Me.RegKey.Location = New System.Drawing.Point(220, 182)
        Me.RegKey.Name = "RegKey"
        Me.RegKey.Size = New System.Drawing.Size(88, 21)
        Me.RegKey.TabIndex = 28
        Me.RegKey.Text = "登録(&R)..."
        Me.RegKey.UseVisualStyleBackColor = True
        '
        'AboutWin
        '
        Me.AcceptButton = Me.OkKey
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.OkKey
        Me.ClientSize = New System.Drawing.Size(394, 213)
        Me.Controls.Add(Me.RegKey)
        Me.Controls.Add(Me.RegValue)
        Me.Controls.Add(Me.SupportSiteKey)
        Me.Controls.Add(Me.SupportFormKey)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.AppIcon)
        Me.Controls.Add(Me.OkKey)
        Me.Controls.Add(Me._Label1_3)
        Me.Controls.Add(Me.HMVer)
        Me.Controls.Add(Me._Label1_2)
        Me.Controls.Add(Me._Label2_1)
        Me.Controls.Add(Me._Label2_0)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me.AppCopyright)
        Me.Controls.Add(Me.AppTitle)
        Me.Controls.Add(Me.AppVer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(418, 739)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutWin"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ﾊﾞｰｼﾞｮﾝ情報"
        CType(Me.AppIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OkKey As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SupportFormKey As System.Windows.Forms.LinkLabel
    Friend WithEvents SupportSiteKey As System.Windows.Forms.LinkLabel
    Friend WithEvents RegValue As System.Windows.Forms.Label
    Friend WithEvents RegKey As System.Windows.Forms.Button
#End Region 
End Class
