' Decides whether the program holds a valid serial. A serial string is kept DPAPI-encrypted with
' machine scope in the registry value InstallWindowsHandle, and GetSwPass reads and decrypts it.
' IsSwRegister passes that string through CheckSWPass to CheckSerial for a caller-supplied full
' key path. SaveSwPass encrypts and stores a serial, first replacing an empty or failing one with
' a random string, and also hands the same bytes to the shared registry helper in basMainCode.
' CheckSerial decodes the serial's case mask and Base64 body into two numbers, combines them and
' requires five option bits to be set.
Imports System.Security.Cryptography
Imports System.Security.AccessControl
Imports System.Security.Permissions

Module basSWCode
    ''' <summary>
    ''' Total length a serial must have in CheckSerial; GetSwPass and SaveSwPass also use it as the
    ''' number of random bytes they generate.
    ''' </summary>
    Public Const SERIAL_LENGTH As Integer = 27
    ''' <summary>
    ''' Bit masks tested against the option code, which is the part of the combined serial number
    ''' above its low 20 bits; CheckSerial rejects a serial unless every one of these bits is set.
    ''' </summary>
    Public Const HM_FLG As Integer = &H1
    Public Const HMEX_FLG As Integer = &H2
    Public Const HMME_FLG As Integer = &H4
    Public Const HMFC_FLG As Integer = &H8
    Public Const XFLG As Integer = &H8000

    ''' <summary>
    ''' レジストリに保存されたパスワードが正しいかを返す関数
    ''' </summary>
    Public Function IsSwRegister(ByVal CheckRegistoryKey As String) As Boolean

        Dim strSerial As String = ""
        Dim aryEncripted As Byte() = Nothing

        ' GetSwPass returns an empty string when reading or decrypting fails, so a registry or
        ' DPAPI error ends up here as not registered.
        strSerial = GetSwPass(CheckRegistoryKey)

        If strSerial = "" Then
            Return False
        End If

        Return CheckSWPass(strSerial)

    End Function

    ''' <summary>
    ''' パスワードが正しいかどうかを返す関数
    ''' </summary>
    Public Function CheckSWPass(ByVal Password As String) As Boolean

        Dim BeforeSerialNo As Long = 0


        If Password = "" Then
            Return False
        End If

        ' The serial number that CheckSerial returns through its ByRef argument is not used; only
        ' the pass or fail result matters.
        If Not CheckSerial(Password, BeforeSerialNo) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' パスワードを取得する関数。パスワードがなかった場合には作って作成する
    ''' </summary>
    Public Function GetSwPass(ByVal GetRegistoryKey As String) As String

        Dim aryEncripted As Byte() = Nothing
        Dim aryPassword As Byte() = Nothing
        Dim strSerial As String = ""
        Dim bnw As New Random()
        Dim aryBeforeRando As Byte() = Nothing
        Dim BeforeRando As String = ""

        ' Random fallback value: the bytes are decoded as UTF-8, so invalid sequences become
        ' replacement characters and the string length can differ from SERIAL_LENGTH.
        aryBeforeRando = New Byte(SERIAL_LENGTH - 1) {}
        bnw.NextBytes(aryBeforeRando)
        BeforeRando = System.Text.Encoding.UTF8.GetString(aryBeforeRando)

        Try

            ' Registry.GetValue takes a full path starting with the hive name and returns Nothing
            ' when the key or value is missing; that case stores the random string and returns it
            ' without decrypting. A value that is not binary fails the cast to Byte() and lands in
            ' the Catch.
            aryEncripted = My.Computer.Registry.GetValue(GetRegistoryKey, "InstallWindowsHandle", Nothing)
            If aryEncripted Is Nothing Then
                SaveSwPass(BeforeRando, GetRegistoryKey)
                strSerial = BeforeRando
            Else

                ' Decryption uses LocalMachine scope and no entropy, matching SaveSwPass, so the
                ' value only decrypts on the machine that wrote it.
                aryPassword = System.Security.Cryptography.ProtectedData.Unprotect(aryEncripted, Nothing, DataProtectionScope.LocalMachine)
                strSerial = System.Text.Encoding.UTF8.GetString(aryPassword)
            End If
            Return strSerial

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' パスワードをレジストリに保存する関数
    ''' </summary>
    Public Function SaveSwPass(ByVal Password As String, ByVal SaveRegistoryKey As String) As Boolean
        Dim aryPassword As Byte() = Nothing
        Dim aryEncripted As Byte() = Nothing

        Dim bnw As New Random()
        Dim aryBeforeRando As Byte() = Nothing
        Dim BeforeRando As String = ""

        aryBeforeRando = New Byte(SERIAL_LENGTH - 1) {}
        bnw.NextBytes(aryBeforeRando)
        BeforeRando = System.Text.Encoding.UTF8.GetString(aryBeforeRando)

        Try
            ' An empty password, or one that fails CheckSWPass, is swapped for the random string,
            ' so this method reaches the writes below with some value on every path.
            If Password = "" Then
                Password = BeforeRando
            End If

            If Not CheckSWPass(Password) Then
                Password = BeforeRando
            End If

            aryPassword = System.Text.Encoding.UTF8.GetBytes(Password)
            aryEncripted = System.Security.Cryptography.ProtectedData.Protect(aryPassword, Nothing, DataProtectionScope.LocalMachine)

            ' Because the value is a Byte array it is stored as binary data, which is the form
            ' GetSwPass casts back to Byte().
            My.Computer.Registry.SetValue(SaveRegistoryKey, "InstallWindowsHandle", aryEncripted)

            '*****************************
            '旧仕様の暗号化データは削除する
            '*****************************
            basMainCode.pclsRegistory.HKEY = clsRegistory.REGTOPKEY.HKEY_CURRENT_USER
            ' The shared pclsRegistory object is repointed to a fixed HKEY_CURRENT_USER subkey
            ' before its SetValue call, so any hive or subkey a caller had set on it is replaced.
            basMainCode.pclsRegistory.SubKey = "Software\Evdeza\FennoMex\Conf"

            basMainCode.pclsRegistory.SetValue("InstallWindowsHandle", aryEncripted)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 引数のシリアルキーが正しければ真を返す関数
    ''' </summary>
    Private Function CheckSerial(ByVal SerialKey As String, ByRef SerialNo As Long) As Boolean

        Dim SerialTemp() As String
        Dim UserPasswd As Integer
        Dim PasswdCheckStr As Integer
        Dim CheckStr As Long
        Dim OptionCode As Long
        Dim PasswdBinStr As String
        Dim UnConvNo As String
        Dim UnConvSerial As String
        Dim Counter5 As Integer


        Try

            '****************************
            'シリアルのフォーマットをチェック
            '****************************
            If Not SerialKey Like "[A-Z]*[0-2]-[0-9]*[0-9]" Then
                Return False
            End If

            If SerialKey.Length <> SERIAL_LENGTH Then
                Return False
            End If

            '*******************************
            'シリアルをオプション部分とシリアル部分を分割する
            '*******************************
            SerialTemp = Split(SerialKey, "-")

            '*******************************
            'オプションをバイナリー形式から10進数に変換
            'シリアル部分のどこを大文字にするかを決定
            '*******************************
            PasswdBinStr = Convert.ToString(CInt(SerialTemp(1)), 2).PadLeft(SerialTemp(0).Length, "0"c)

            UnConvSerial = SerialTemp(0)
            For Counter5 = 1 To UnConvSerial.Length - 1
                '**************************************
                '大文字小文字な文字をチェック
                '**************************************
                If "1" = Mid(PasswdBinStr, Counter5, 1) Then
                    Mid(UnConvSerial, Counter5, 1) = Mid(UnConvSerial, Counter5, 1).ToLower()
                End If
            Next

            '*******************************
            'シリアル部分をBASE64に変換
            '*******************************
            '最後の「1文字」が数字なので、文字を数字に変換してから処理
            UnConvSerial = Mid(UnConvSerial, 1, UnConvSerial.Length - 1) & New String("="c, CInt(Mid(UnConvSerial, UnConvSerial.Length, 1)))
            ' Encoding.GetEncoding(0) is the runtime's default encoding, so the decoded text
            ' depends on the machine's settings.
            UnConvSerial = System.Text.Encoding.GetEncoding(0).GetString(System.Convert.FromBase64String(UnConvSerial))

            '***************************************
            '必要なシリアル要素が入っているかチェックする。
            '***************************************
            If Not UnConvSerial Like "[A-Za-z][0-9]*[0-9][A-Za-z][0-9]*[0-9]" Then
                Return (False)
            End If

            '****************************
            'ヘッダ文字である「アルファベット大文字」を判別
            'ユーザーパスワードと、チェックコードを判別
            '****************************
            UnConvNo = Mid(UnConvSerial, 1, 1)
            CheckStr = 0
            UserPasswd = 0
            PasswdCheckStr = InStr(2, UnConvSerial, UnConvNo, CompareMethod.Text)
            'アルファベット大文字の右の数値が複数桁でないなら
            If PasswdCheckStr = 6 Then
                UserPasswd = CInt(Mid(UnConvSerial, 2, PasswdCheckStr - 2))
                CheckStr = CLng(Mid(UnConvSerial, PasswdCheckStr + 1))
            Else
                CheckStr = CLng(Mid(UnConvSerial, 2, PasswdCheckStr - 2))
                UserPasswd = CInt(Mid(UnConvSerial, PasswdCheckStr + 1))
            End If

            '***************************************
            '変換した数値をもとに通し番号を求める。
            '***************************************
            CheckStr = CheckStr * (Asc(UnConvNo) * 10) + UserPasswd

            ' The low 20 bits become the serial number returned through SerialNo; the bits above
            ' them form the option code. Example: 2534 gives serial number 2534 and option code 0,
            ' which the checks below reject.
            SerialNo = CheckStr Mod &H100000
            OptionCode = CheckStr >> 20

            '****************************
            'オプションいろいろ
            '****************************
            If (Not OptionCode And XFLG) > 0 Then
                Return (False)
            End If

            If (Not OptionCode And HM_FLG) > 0 Then
                Return (False)
            End If

            If (Not OptionCode And HMEX_FLG) > 0 Then
                Return (False)
            End If

            If (Not OptionCode And HMME_FLG) > 0 Then
                Return (False)
            End If

            If (Not OptionCode And HMFC_FLG) > 0 Then
                Return (False)
            End If

            Return True
        Catch ex As Exception
            ' Any conversion or decoding error above (non-numeric parts, bad Base64, overflow in
            ' CInt, CLng or the multiplication) counts as an invalid serial.
            Return False
        End Try

    End Function

End Module
