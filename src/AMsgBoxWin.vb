''' <summary>
''' Message box with a "don't show again" check box. The caller sets the fields, shows it with
''' ShowDialog, reads ButtonResult and CheckBoxResult, and closes it.
''' </summary>
Public Class AMsgBoxWin

    Public Title As String = ""
    Public Message As String = ""
    Public ShowCheckBox As Boolean = False
    Public CheckBoxTitle As String = ""
    ''' <summary>
    ''' MsgBoxStyle button value: YesNo shows はい and いいえ, anything else a single OK.
    ''' </summary>
    Public ShowMode As Integer = MsgBoxStyle.OkOnly
    ''' <summary>
    ''' The MsgBoxResult value of the button pressed.
    ''' </summary>
    Public ButtonResult As Integer = 0
    Public CheckBoxResult As Boolean = False

    Private Sub AMsgBoxWin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Title
        MessageLabel.Text = Message
        AlertCheck.Text = CheckBoxTitle
        AlertCheck.Visible = ShowCheckBox

        If ShowMode = MsgBoxStyle.YesNo Then
            Me.AcceptButton = YesKey
            Me.CancelButton = NoKey
        Else
            NoKey.Visible = False
            YesKey.Text = "OK"
            YesKey.DialogResult = DialogResult.OK
            YesKey.Left = NoKey.Left
            Me.AcceptButton = YesKey
            Me.CancelButton = YesKey
        End If
    End Sub

    Private Sub AMsgBoxWin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ButtonResult = Me.DialogResult
        CheckBoxResult = AlertCheck.Checked
    End Sub

End Class
