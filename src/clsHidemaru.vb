' Wraps Win32 window calls and registry reads for an external editor process, so a host program
' can position, parent and focus its dialogs over the editor's windows and can read the editor's
' version, tab mode, file-type and backup settings. Window handles come in from the caller as
' 32-bit integers. SearchWindow finds child windows by class name, and SetDialogShowMode climbs
' GetParent to the top window before it disables it. Major and Revision call GetVersion again on
' every read, and SetDialogShowMode checks Major and GetTabMode on each call. No field caches
' anything, so every registry value is read fresh each time.
Imports System.Web.HttpUtility

#Region "Header"

Public Class clsHidemaru

    'Const
    Private Const WM_USER = &H400
    Private Const WM_COMMAND = &H111         ' 二つのプログラムの間でコマンドメッセージを送る
    Private Const WM_SETREDRAW = &HB
    Private Const ERROR_SUCCESS = 0
    ''' <summary>
    ''' For a top-level window, SetWindowLong with this index replaces the owner window, not a child
    ''' parent; SetDialogShowMode uses it to make a dialog owned by the editor window.
    ''' </summary>
    Private Const GWL_HWNDPARENT As Short = -8
    Private Const GW_HWNDNEXT As Short = 2
    Private Const GW_CHILD As Short = 5

    Private Const REGSUBKEY_HIDEMARU = "Software\Hidemaruo\Hidemaru"
    Private Const REGSUBKEY_HIDEMARU_ENV = "Software\Hidemaruo\Hidemaru\Env"
    Private Const REGSUBKEY_HIDEMARU_CONF = "Software\Hidemaruo\Hidemaru\Config"

    Private Const REGKEY_VERSION = "RegVer"
    Private Const REGKEY_TABEDIT = "TabEdit"

End Class
#End Region


#Region " ＡＰＩ呼び出し宣言"

Partial Public Class clsHidemaru

    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function GetParent Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Private Declare Function EnableWindow Lib "user32" (ByVal hwnd As Integer, ByVal fEnable As Integer) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function ApiSetFocus Lib "user32" Alias "SetFocus" (ByVal HWnd As Integer) As Integer
    Private Declare Function GetWindow Lib "user32" (ByVal HWnd As Integer, ByVal wCmd As Integer) As Integer
    ''' <summary>
    ''' Under a Declare statement, a ByVal String buffer is copied back after the call, which is how
    ''' SearchWindow receives the class name text into its pre-filled buffer.
    ''' </summary>
    Private Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal HWnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    ''' <summary>
    ''' The return value is the thread id (zero on failure), while the owning process id comes back
    ''' through the ByRef argument.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Private Declare Function IsWindowEnabled Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer

End Class
#End Region


#Region " 定数定義"
Partial Public Class clsHidemaru
    ''' <summary>
    ''' Private message number &amp;H400 + &amp;HD7 = &amp;H4D7, understood only by the receiving
    ''' window; ChangeToolbarHeight posts it.
    ''' </summary>
    Private Const WM_REARRANGE_WINDOW = WM_USER + &HD7
End Class
#End Region

#Region "WINAPI構造体"

Partial Public Class clsHidemaru
''' <summary>
''' Sequential layout makes the four Integer fields match the native RECT order, so GetWindowRect
''' can fill them in place with screen coordinates.
''' </summary>
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> Public Structure RECT
        Dim Left As Integer      '// x position of upper-left corner 
        Dim Top As Integer      '// y position of upper-left corner 
        Dim Right As Integer      '// x position of lower-right corner 
        Dim Bottom As Integer     '// y position of lower-right corner 
    End Structure
End Class

#End Region

#Region "公開プロシージャー"

Partial Public Class clsHidemaru

    Public Function GetInstallPath() As String
        Return My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Hidemaru", "InstallLocation", "")
    End Function
    Public Function GetMacroPath() As String
        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Env", "MacroPath", "")
    End Function
    ''' <summary>
    ''' Looks among the direct children of HMHandle's parent for the 32-bit client class first, then
    ''' the 64-bit one, and gives keyboard focus to the first match; nothing happens when neither is
    ''' found.
    ''' </summary>
    Public Sub SetClientFocus(ByVal HMHandle As Integer)
        Dim ret As Integer = 0

        ret = SearchWindow(GetParent(HMHandle), "HM32CLIENT")
        If ret = 0 Then
            ret = SearchWindow(GetParent(HMHandle), "HM64CLIENT")
        End If
        If ret Then
            ret = ApiSetFocus(ret)
        End If
    End Sub
    ''' <summary>
    ''' Builds a version string. The RegVer DWORD from the current-user key is turned into hex text;
    ''' if it is 0 or missing, the executable's file version with its dots removed is used, and
    ''' "711" is the fallback. When the first three characters are below 650, the remaining part is
    ''' read as hex and rewritten in decimal, e.g. RegVer &amp;H6400A gives "6400A", then "640"
    ''' followed by &amp;H0A = 10, so "64010".
    ''' </summary>
    Private Function GetVersion() As String

        Dim hmRegver As Integer
        Dim hmFullPath As String
        Dim hmVersion As String

        hmVersion = ""
        hmFullPath = ""
        hmRegver = 0

        ' バージョンの取得。
        hmRegver = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru", REGKEY_VERSION, 0)
        If hmRegver = 0 Then

            hmFullPath = GetHidemaruFilePath()
            If hmFullPath <> "" Then
                ' レジストリに無いときはファイルから取得
                hmVersion = GetFileVersionInfo(hmFullPath)
                ' A file without a version resource yields Nothing, which VB compares equal to "",
                ' so that case also ends in the "711" fallback.
                If (hmVersion <> "") Then
                    hmVersion = hmVersion.Replace(".", "")
                Else
                    hmVersion = "711"
                End If
            Else
                hmVersion = "711"
            End If
        Else
            hmVersion = Hex(hmRegver)
        End If

        If CInt(Mid(hmVersion, 1, 3)) < 650 Then
            hmVersion = Mid(hmVersion, 1, 3) & CStr(Val("&H" & Mid(hmVersion, 4)))
        End If
        Return hmVersion
    End Function
    Private Function GetFileVersionInfo(ByVal FileName As String) As String
        Dim VersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(FileName)
        Return VersionInfo.FileVersion
    End Function
    ''' <summary>
    ''' Returns True only when the path names an existing file; On Error Resume Next makes any
    ''' exception fall through to the False default.
    ''' </summary>
    Private Function CheckFile(ByVal Filename As String) As Boolean

        On Error Resume Next

        If My.Computer.FileSystem.FileExists(Filename) Then
            CheckFile = True
        Else
            CheckFile = False
        End If
    End Function
    ''' <summary>
    ''' Appends the executable name to InstallLocation from the machine-wide uninstall key and
    ''' returns that path only if the file exists; otherwise it returns "".
    ''' </summary>
    Private Function GetHidemaruFilePath() As String

        Dim fullpath As String
        Dim subKey As String

        fullpath = ""
        subKey = ""

        subKey = "Software\Microsoft\Windows\CurrentVersion\Uninstall\Hidemaru"

        GetRegValue(REGTOPKEY.HKEY_LOCAL_MACHINE, subKey, "InstallLocation", "", fullpath)
        If fullpath <> "" Then
            fullpath = fullpath & "\hidemaru.exe"
            If CheckFile(fullpath) Then
                GetHidemaruFilePath = fullpath
                Exit Function
            End If
        End If

        GetHidemaruFilePath = ""
    End Function
    Private Enum REGTOPKEY
        HKEY_CLASSES_ROOT = &H80000000
        HKEY_CURRENT_USER = &H80000001
        HKEY_LOCAL_MACHINE = &H80000002
        HKEY_USERS = &H80000003
        HKEY_PERFORMANCE_DATA = &H80000004
        HKEY_CURRENT_CONFIG = &H80000005
        HKEY_DYN_DATA = &H80000006
    End Enum
    ''' <summary>
    ''' Value is set to DefValue before any check, so every False return leaves the caller's default
    ''' in place. Only HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE are mapped to a path, and 0
    ''' (Nothing) is rejected. True means the value was present, because a missing key or name reads
    ''' back as Nothing here.
    ''' </summary>
    Private Function GetRegValue(ByVal HKEY As REGTOPKEY, ByVal SubKey As String, ByVal KeyName As String, ByVal DefValue As Object, ByRef Value As Object) As Boolean
        On Error Resume Next
        Dim retval As Object
        Dim regkey As String
        regkey = ""
        Value = DefValue
        If HKEY = Nothing Then
            Return False
        End If

        If SubKey = "" Then
            Return False
        End If

        Select Case HKEY
            Case REGTOPKEY.HKEY_CURRENT_USER
                regkey = "HKEY_CURRENT_USER\" & SubKey
            Case REGTOPKEY.HKEY_LOCAL_MACHINE
                regkey = "HKEY_LOCAL_MACHINE\" & SubKey
        End Select

        retval = My.Computer.Registry.GetValue(regkey, KeyName, Nothing)
        If retval Is Nothing Then
            Return False
        End If

        Value = retval
        Return True
    End Function

    ''' <summary>
    ''' Tries the parent window first, then the first top-level window with the given class name,
    ''' and finally falls back to the handle itself, so the result is nonzero whenever a nonzero
    ''' handle is passed in.
    ''' </summary>
    Public Function GetTopHidemaruHwnd(ByVal HidemaruHandle As Integer) As Integer
        Dim TopHwnd As Integer = 0
        TopHwnd = GetParent(HidemaruHandle)
        If TopHwnd = Nothing Then
            TopHwnd = FindWindow("Hidemaru32Class", Nothing)
        End If
        If TopHwnd = Nothing Then
            TopHwnd = HidemaruHandle
        End If
        Return TopHwnd
    End Function
    ''' <summary>
    ''' Only when Major is 8 or more and tab mode is on does it climb GetParent to the outermost
    ''' window. SetMode True makes the dialog owned by that window and disables it, returning the
    ''' earlier enabled state, or -1 if the window was already disabled. SetMode False re-enables a
    ''' disabled window and restores client focus. In the legacy path, and with SetMode False,
    ''' RetVal is never assigned, so the result is 0.
    ''' </summary>
    Public Function SetDialogShowMode(ByVal HidemaruHwnd As Integer, ByVal DialogHwnd As Integer, ByVal SetMode As Boolean) As Integer
        Dim enable As Integer = 0
        Dim setval As Integer = 0
        Dim tmpval As Integer = 0
        Dim tmphwnd As Integer = 0
        Dim RetVal As Integer

        tmpval = HidemaruHwnd
        If Major >= 8 And GetTabMode() Then
            Do
                tmphwnd = GetParent(HidemaruHwnd)
                If tmphwnd = 0 Then Exit Do
                HidemaruHwnd = tmphwnd
            Loop

            enable = IsWindowEnabled(HidemaruHwnd)

            If SetMode Then
                If enable <> 0 Then
                    ' 一応無効化されていないかをチェックしておく。
                    If DialogHwnd <> Nothing Then
                        setval = SetWindowLong(DialogHwnd, GWL_HWNDPARENT, HidemaruHwnd)
                    End If
                    EnableWindow(HidemaruHwnd, 0)
                    RetVal = enable
                Else
                    If DialogHwnd <> Nothing Then
                        setval = SetWindowLong(DialogHwnd, GWL_HWNDPARENT, HidemaruHwnd)
                    End If
                    RetVal = -1
                End If
            Else
                ' モードを元に戻す場合で秀丸が無効のときは有効にしておく。
                If enable = 0 Then
                    EnableWindow(HidemaruHwnd, 1)
                    ' The client is looked for beside the handle as it was passed, before the climb.
                    SetClientFocus(tmpval)
                End If
            End If
        Else
            ' 従来動作
            If DialogHwnd <> Nothing Then
                setval = SetWindowLong(DialogHwnd, GWL_HWNDPARENT, HidemaruHwnd)
            End If
        End If
        Return RetVal
    End Function
    ''' <summary>
    ''' Converts the native left/top/right/bottom into a location and size; e.g. Left 100, Right 700
    ''' gives Width 600. Any error jumps to ErrorTrap, and HMRECT is then left unchanged.
    ''' </summary>
    Public Function WindowRect(ByVal HMHandle As Integer, ByRef HMRECT As Rectangle) As Boolean

        On Error GoTo ErrorTrap

        Dim retval As Integer
        Dim hmCliRect As RECT = Nothing
        Dim hmCliPoint As Point = Nothing
        Dim hmCliSize As Size = Nothing
        retval = 0

        retval = GetWindowRect(HMHandle, hmCliRect)
        If retval = 0 Then
            Return False
        End If

        hmCliPoint.X = hmCliRect.Left
        hmCliPoint.Y = hmCliRect.Top
        hmCliSize.Width = hmCliRect.Right - hmCliRect.Left
        hmCliSize.Height = hmCliRect.Bottom - hmCliRect.Top

        HMRECT.Location = hmCliPoint
        HMRECT.Size = hmCliSize

        Return True

ErrorTrap:

        Return False

    End Function
    ''' <summary>
    ''' Places AForm over the parent window's rectangle without resizing it. The width is clamped to
    ''' the range 400 up to three quarters of the primary screen width, and the height to 266 up to
    ''' three quarters of the screen height; the 400 and 266 checks come last, so they win on small
    ''' screens. The form is centred horizontally and set one third of the way down the free space.
    ''' Example: parent at (100,50), 1000x800, form 400x300 on a 1920x1080 screen gives x =
    ''' 600\2+100 = 400 and y = 500\3+50 = 216.
    ''' </summary>
    Public Function ShowCenter(ByVal ParentHandle As Integer, ByVal AForm As Form) As Boolean

        Dim ret As Integer
        Dim hmCliRect As RECT = Nothing
        Dim hmLeft As Integer = 0
        Dim hmTop As Integer = 0
        Dim hmWidth As Integer = 0
        Dim hmHeight As Integer = 0
        ret = 0

        On Error Resume Next

        If AForm Is Nothing Then
            ShowCenter = False
            Exit Function
        End If
        If ParentHandle = Nothing Then
            ParentHandle = GetParent(ParentHandle)
        End If
        ' If GetWindowRect fails, hmCliRect stays all zeros and the clamps produce a 400x266 area
        ' at the screen origin.
        ret = GetWindowRect(ParentHandle, hmCliRect)

        hmLeft = hmCliRect.Left
        hmTop = hmCliRect.Top
        hmWidth = hmCliRect.Right - hmCliRect.Left
        If hmWidth > Screen.PrimaryScreen.Bounds.Width * 3 \ 4 Then hmWidth = Screen.PrimaryScreen.Bounds.Width * 3 \ 4
        If hmWidth < 400 Then hmWidth = 400
        hmHeight = hmCliRect.Bottom - hmCliRect.Top
        If hmHeight > Screen.PrimaryScreen.Bounds.Height * 3 \ 4 Then hmHeight = Screen.PrimaryScreen.Bounds.Height * 3 \ 4
        If hmHeight < 266 Then hmHeight = 266

        AForm.SetBounds((hmWidth - AForm.Width) \ 2 + hmLeft, (hmHeight - AForm.Height) \ 3 + hmTop, AForm.Width, AForm.Height)

        Return True
    End Function

    ''' <summary>
    ''' Tab mode is bit 0 of the TabEdit value; for example, 3 gives True and 2 gives False. A
    ''' missing value reads as 0.
    ''' </summary>
    Public Function GetTabMode() As Boolean
        Dim TabMode As Integer
        TabMode = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Env", REGKEY_TABEDIT, 0)
        Return TabMode And &H1
    End Function

    ''' <summary>
    ''' The message is posted, not sent, so it returns before the target window handles it. True
    ''' only means the message was queued.
    ''' </summary>
    Public Function ChangeToolbarHeight(ByVal Hwnd As Integer) As Boolean
        Dim stat As Integer = 0

        stat = PostMessage(Hwnd, WM_REARRANGE_WINDOW, 0, 0)
        If stat = Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' The command code travels in wParam and lParam is always posted as 0. The result reports only
    ''' whether PostMessage queued the message.
    ''' </summary>
    Public Function SendCommand(ByVal hwnd As Integer, ByVal CommandCode As Integer, Optional ByRef lParam As Integer = Nothing) As Boolean

        Dim result As Integer = 0

        result = PostMessage(hwnd, WM_COMMAND, CommandCode, 0)
        If result = 0 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Finds the process that owns the window and tests its lower-cased executable name by
    ''' substring. One named executable gives True and another gives False. Any other process gives
    ''' True only when DebugMode is set.
    ''' </summary>
    Public Function CheckHidemaruHwnd(ByVal Hwnd As Integer, ByVal DebugMode As Boolean) As Boolean
        Dim Value As Integer
        Dim ret As Integer
        Dim ModuleName As String

        If Hwnd = Nothing Then
            Return False
        End If

        ' The window belongs to another process, so its executable is named from that process.
        ret = GetWindowThreadProcessId(Hwnd, Value)
        If ret = Nothing Then
            Return False
        End If
        ModuleName = LCase(Process.GetProcessById(Value).ProcessName & ".exe")
        If ModuleName = "" Then
            Return False
        End If

        If ModuleName.IndexOf("hidemaru.exe") <> -1 Then
            Return True
        ElseIf ModuleName.IndexOf("turukame.exe") <> -1 Then
            Return False
        Else
            If DebugMode Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the part of the version string after its first three characters: read as hex into a
    ''' number when the prefix is below 650, and otherwise returned as a string.
    ''' </summary>
    Public ReadOnly Property Revision() As Object
        Get
            Dim hmVersion As String = ""
            hmVersion = GetVersion()
            If CShort(Left(hmVersion, 3)) < 650 Then
                Return Val("&H" & Mid(hmVersion, 4))
            Else
                Return Mid(hmVersion, 4)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only the first character of the version string is returned, so "711" yields "7"; callers
    ''' compare it numerically through late binding.
    ''' </summary>
    Public ReadOnly Property Major() As Object
        Get
            Dim hmVersion As String = ""
            hmVersion = GetVersion()
            Return Left(hmVersion, 1)
        End Get
    End Property

    ''' <summary>
    ''' InStrRev finds the last dot, and the extension keeps that dot (e.g. "a.txt" gives ".txt").
    ''' Its subkey's default value, read by passing Nothing as the name, is the type name; a missing
    ''' dot or an empty value gives "Default".
    ''' </summary>
    Public Function GetFileType(ByVal FileName As String) As String
        GetFileType = Nothing
        Dim ret As Integer = 0
        Dim FileExt As String = ""
        Dim FileType As String = ""
        ret = InStrRev(FileName, ".")
        If ret = Nothing Then
            GetFileType = "Default"
            Exit Function
        End If
        FileExt = Mid(FileName, ret)
        If FileExt = "" Then
            GetFileType = "Default"
            Exit Function
        End If
        FileType = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\" & FileExt, Nothing, "")
        If FileType = "" Then
            GetFileType = "Default"
        Else
            GetFileType = FileType
        End If
    End Function

    ''' <summary>
    ''' The "Default" type is stored directly under the editor's root key, while any other type
    ''' lives under its Config subkey. The Backup value is returned, or 0 when it is absent.
    ''' </summary>
    Public Function FileType_Backup(ByVal FileType As String) As Integer
        Dim regpath As String = ""

        If FileType = "Default" Then
            regpath = "HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\" & FileType
        Else
            regpath = "HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Config\" & FileType
        End If
        Return My.Computer.Registry.GetValue(regpath, "Backup", 0)

    End Function

    ''' <summary>
    ''' Selects which field BackupEnv extracts from the packed BackupEnv registry value; a value
    ''' outside these members, such as -1, makes BackupEnv return the raw value.
    ''' </summary>
    Public Enum HM_BACKUPENV
        Series      '系列[  1-        1落] レジストリ=上位8bit-256 に来る値
        HowTo       '日付  [上位8bit-256]は日時ではなく、世代番号を指定
        MakeDir     '指定したパスの下に、ファイルテの置かれているフォルダと同じフォルダを作成。
        Intensiveflg	        '送る場所	[ １件落着/容量削減]		レジストリ＝上位14bits,(ENVNUM_INTENSIVE)
        Intensive       '(env->uFullBackupIntensives*64)
    End Enum

    '新型バックアップの設定レジストリ値を取得する。 pszFullPath に指定してある NULL 終端のフルパスからファイルの種類を
    '判 定し、それに対応するタイプ別設定を返す。 (hidemaru.regにて規定されている HmEnvSet_Backup特殊レジストリ値を返す) 
    'GetEnvNum_TypeBackup関数風味のもの, ただし２項目だけ取り出すのがペースの関数 
    Public Function BackupEnv(ByVal Mode As HM_BACKUPENV) As Integer

        Dim BackupEnvRegValue As Integer = 0 'レジストリ値
        Dim Series As Integer = 0

        ' If() keeps the registry result unless it is Nothing, so &H300 applies both when the
        ' value is missing and when GetValue returns Nothing.
        BackupEnvRegValue = If(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Env", "BackupEnv", &H300), &H300)

        Select Case Mode
            Case HM_BACKUPENV.Series
                ' The "/" operator produces a Double that is converted back to Integer, and
                ' subtracting then re-adding &H100 leaves the second byte in the range 0 to 255.
                ' Example: &H300 gives 3 - 256 = -253, then -253 + 256 = 3.
                Series = ((BackupEnvRegValue And &HFF00) / &H100) - &H100
                If Series < 0 Then Series = Series + &H100
                Return Series
            Case HM_BACKUPENV.HowTo
                ' The masked cases return the bit's own weight, not 1: e.g. &H320 gives 32 for
                ' Intensive and 0 for Intensiveflg.
                Return (BackupEnvRegValue And &HF)
            Case HM_BACKUPENV.MakeDir
                Return (BackupEnvRegValue And &H10)
            Case HM_BACKUPENV.Intensiveflg
                Return (BackupEnvRegValue And &H40)
            Case HM_BACKUPENV.Intensive
                Return (BackupEnvRegValue And &H20)
            Case Else
                Return BackupEnvRegValue
        End Select

    End Function

    ''' <summary>
    ''' Returns 0 when the Intensive bit (&amp;H20) is clear and 1 when the IntensiveBackup value is
    ''' nonzero. Otherwise it compares the raw BackupEnv value with &amp;H10000: e.g. &amp;H320
    ''' gives 2 and &amp;H10320 gives 3.
    ''' </summary>
    Public Function BackupType() As Integer
        Dim HowTo As Integer = 0

        If BackupEnv(HM_BACKUPENV.Intensive) = 0 Then
            Return 0
        Else
            If IntensiveBackup() = True Then
                Return 1
            Else
                HowTo = BackupEnv(-1)
                If HowTo < &H10000 Then
                    Return 2
                Else
                    Return 3
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' True for any nonzero IntensiveBackup value; a missing value reads as 0, which gives False.
    ''' </summary>
    Public Function IntensiveBackup() As Boolean
        Dim ret As Integer = 0
        ret = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Env", "IntensiveBackup", 0)
        If ret = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function BackupPath() As String
        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Hidemaruo\Hidemaru\Env", "BackupPath", "")
    End Function

    ''' <summary>
    ''' Walks only the direct children of ParentHwnd, in z-order, and returns the first whose class
    ''' name equals TargetClassName exactly; it returns 0 when nothing matches or the parent has no
    ''' children.
    ''' </summary>
    Private Function SearchWindow(ByVal ParentHwnd As Integer, ByVal TargetClassName As String) As Integer
        Dim hmget As Integer = 0
        Dim hmClass As String = ""
        Dim ret As Integer = 0

        hmget = GetWindow(ParentHwnd, GW_CHILD)
        While hmget <> 0
            ' A 255-character buffer is refilled on every pass, and GetClassName returns how many
            ' characters it wrote, so Left(hmClass, ret) trims the padding before the comparison.
            hmClass = Space(255)
            ret = GetClassName(hmget, hmClass, Len(hmClass))

            If TargetClassName = Left(hmClass, ret) Then
                SearchWindow = hmget
                Exit Function
            End If
            hmget = GetWindow(hmget, GW_HWNDNEXT)
        End While

        SearchWindow = 0
    End Function

End Class

#End Region
