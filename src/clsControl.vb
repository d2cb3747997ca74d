' WinForms helpers: they show a HelpProvider popup near the mouse or the control, measure button
' captions, read a window title through Win32 GetWindowText, save and restore form bounds under
' HKEY_CURRENT_USER, move or resize a control, and read a ListView selection. Option Compare Text
' makes string comparisons in this file case-insensitive. SetFormRect and SaveFormRect share one
' key layout and the value names Left, Top, Width and Height, so bounds saved in one mode can be
' restored in the same mode.
Option Compare Text
Imports System.Runtime.InteropServices

Public Class clsControl
    ''' <summary>
    ''' Layout sizes in pixels; GetMaxButtonWidth adds FORMMARGIN to each measured caption and
    ''' compares the result with BUTTONWIDTH.
    ''' </summary>
    Public FORMMARGIN As Integer = 12
    Public FORMMARGIN_H As Integer = 6
    Public FORMMARGIN_W As Integer = 24
    Public BUTTONHEIGHT As Integer = 21
    Public BUTTONWIDTH As Integer = 88

    Private mintNodeIndex As Integer

    ''' <summary>
    ''' ANSI entry point: the String buffer is marshalled as ANSI text, and the characters Windows
    ''' writes are copied back into it.
    ''' </summary>
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer

    ''' <summary>
    ''' ヘルプポップアップを表示
    ''' </summary>
    Public Sub ShowPopupHelp(ByVal HP As System.Windows.Forms.HelpProvider, ByVal ctrl As Control)

        Dim MousePoint As New Point

        '********************
        'マウスポインタを取得
        '********************
        MousePoint = Control.MousePosition
        '' マウスポインタを「クライアント座標」に変換
        Dim ClientP As Point = ctrl.PointToClient(MousePoint)
        '' マウスポインタがControlクライアント領域内にあれば
        Dim ret As Boolean = ctrl.ClientRectangle.Contains(ClientP)

        If ret Then
            '********************************
            'マウスカーソルの位置に表示
            '********************************
            Help.ShowPopup(ctrl, HP.GetHelpString(ctrl), MousePoint)
        Else
            '********************************
            'コントロールの位置に表示
            '********************************
            Help.ShowPopup(ctrl, HP.GetHelpString(ctrl), ctrl.PointToScreen(New Point(ctrl.Size.Width / 2, ctrl.Size.Height)))

        End If

    End Sub

    ''' <summary>
    ''' フォームタイトルバーの高さを返す
    ''' </summary>
    Public Function GetFormTitleHeight() As Integer
        Return SystemInformation.CaptionHeight
    End Function

    ''' <summary>
    ''' ボタンの最大幅を返す
    ''' </summary>
    Function GetMaxButtonWidth(ByVal AForm As Form, ByVal DLabel As Label) As Integer
        Dim AControl As Control = Nothing
        Dim RtnWidth As Integer = 0

        ' The label acts as a measuring tool: with AutoSize on, its Width follows each caption
        ' assigned to it, and it is left holding the last button's text.
        DLabel.AutoSize = True

        DLabel.Text = ""

        ' Only the form's direct children are visited; buttons inside panels or group boxes are
        ' not measured.
        For Each AControl In AForm.Controls

            If TypeOf AControl Is Button Then
                DLabel.Text = AControl.Text
                If RtnWidth < DLabel.Width + FORMMARGIN Then RtnWidth = DLabel.Width + FORMMARGIN
            End If
        Next

        ' The result is -1 unless the widest caption plus margin exceeds BUTTONWIDTH. Example: a
        ' 70-pixel caption gives 82 and so -1; a 95-pixel caption gives 107, which is returned.
        If RtnWidth > BUTTONWIDTH Then
            Return RtnWidth
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' ウィンドウハンドルからタイトルを取得
    ''' </summary>
    ''' <param name="AHandle">ウィンドウハンドル</param>
    ''' <returns>ウィンドウタイトル</returns>
    Public Function GetWindowTitle(ByVal AHandle As Object) As String

        Dim buf As String = ""
        Dim wLoc = 0

        ' 256 null characters give Windows a fixed buffer; the title is whatever precedes the
        ' first null left in it.
        buf = New String(ControlChars.NullChar, 256)
        wLoc = GetWindowText(AHandle, buf, buf.Length)

        '■ヌル文字が出たら、出力を終了
        wLoc = InStr(1, buf, ControlChars.NullChar)
        ' If no null remains in the buffer, an empty string is returned rather than the buffer
        ' contents.
        If wLoc <> 0 Then
            Return Left(buf, wLoc - 1)
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Selects what SetFormRect and SaveFormRect handle: ALLPOINT covers position and size, LTPOINT
    ''' only the position.
    ''' </summary>
    Enum SFRMODE
        ALLPOINT = 0
        LTPOINT
    End Enum

    ''' <summary>
    ''' フォームの大きさと位置を設定
    ''' </summary>
    Sub SetFormRect(ByVal RegKey As String, ByRef AForm As Form, ByVal Mode As SFRMODE)

        ' Values live under HKEY_CURRENT_USER, RegKey, then the form's Name, so two forms with the
        ' same Name share one entry.
        Dim strKey As String = RegKey & "\" & AForm.Name
        Dim intLeft As Integer = 0
        Dim intTop As Integer = 0
        Dim intWidth As Integer = 0
        Dim intHeight As Integer = 0

        Select Case Mode
            Case SFRMODE.ALLPOINT

                ' The default size is three quarters of the primary screen's working area, for
                ' example 1440 × 780 for a 1920 × 1040 area; the Double result is rounded into the
                ' Integer.
                intWidth = (Screen.PrimaryScreen.WorkingArea.Width * 0.75)
                intHeight = (Screen.PrimaryScreen.WorkingArea.Height * 0.75)

                ' A saved value wins; the computed default is used when the value name or the key
                ' itself is absent, for which Registry.GetValue returns Nothing.
                AForm.Width = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Width", intWidth), intWidth)
                AForm.Height = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Height", intHeight), intHeight)

                ' The centring default is computed from the size just applied, so a restored size
                ' also shifts the default position. Example: a 1440-wide form on a 1920-wide area
                ' gets Left 240.
                intLeft = (Screen.PrimaryScreen.WorkingArea.Width - AForm.Width) / 2
                intTop = (Screen.PrimaryScreen.WorkingArea.Height - AForm.Height) / 2

                AForm.Left = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Left", intLeft), intLeft)
                AForm.Top = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Top", intTop), intTop)

            Case SFRMODE.LTPOINT

                ' Only the position is restored here; the form keeps its current size, and the
                ' centring default is based on it.
                intLeft = (Screen.PrimaryScreen.WorkingArea.Width - AForm.Width) / 2
                intTop = (Screen.PrimaryScreen.WorkingArea.Height - AForm.Height) / 2

                AForm.Left = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Left", intLeft), intLeft)
                AForm.Top = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\" & strKey, "Top", intTop), intTop)

        End Select

    End Sub

    ''' <summary>
    ''' フォームの大きさと位置を保存
    ''' </summary>
    Sub SaveFormRect(ByVal RegKey As String, ByRef AForm As Form, ByVal Mode As SFRMODE)

        ' Uses the same key and value names that SetFormRect reads; the Integer values are stored
        ' as DWORD entries.
        Dim strKey As String = RegKey & "\" & AForm.Name

        Select Case Mode

            Case SFRMODE.ALLPOINT
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Left", AForm.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Top", AForm.Top)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Width", AForm.Width)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Height", AForm.Height)

            Case SFRMODE.LTPOINT
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Left", AForm.Left)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\" & strKey, "Top", AForm.Top)

        End Select

    End Sub

    ''' <summary>
    ''' 表示位置，大きさの移動
    ''' </summary>
    Sub Move(ByVal AControl As Object, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer)
        ' Passing -1 for any argument keeps the control's current value, so -1 itself cannot be
        ' set. Point and Size are value types, so changing X on the Location property would only
        ' alter a copy; whole structures are built and assigned back.
        Dim MoveLocation As New Point
        Dim MoveSize As New Size

        ' AControl is typed Object, so Location, Size and their assignment are resolved at run
        ' time, and any object lacking them throws there.
        MoveLocation.X = AControl.Location.X
        If X <> -1 Then
            MoveLocation.X = X
        End If

        MoveLocation.Y = AControl.Location.Y
        If Y <> -1 Then
            MoveLocation.Y = Y
        End If

        MoveSize.Width = AControl.Size.Width
        If Width <> -1 Then
            MoveSize.Width = Width
        End If

        MoveSize.Height = AControl.Size.Height
        If Height <> -1 Then
            MoveSize.Height = Height
        End If

        '***************************************
        '構造体の中にある Location を変更する場合
        '変数に保管してから設定する必要がある？
        '***************************************
        AControl.location = MoveLocation

        '***************************************
        '構造体の中にある Size を変更する場合
        '変数に保管してから設定する必要がある？
        '***************************************
        AControl.size = MoveSize

    End Sub


    '**********************************
    '現在選択されているリスト番号を返す
    '**********************************
    Function GetListViewSelectIndex(ByVal AListView As ListView) As Integer

        ' Returns the first entry of SelectedIndices, or -1 when nothing is selected; with
        ' MultiSelect on, any further selected items are ignored.
        Dim count As Integer = -1
        Dim iCol As Integer
        Dim IdxCol As ListView.SelectedIndexCollection

        count = -1

        '選択されているアイテムのインデックス番号のコレクションを取得
        IdxCol = AListView.SelectedIndices

        For Each iCol In IdxCol
            count = iCol
            Return count
        Next

        Return count

    End Function


End Class
