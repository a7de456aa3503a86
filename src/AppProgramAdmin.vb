' Holds the application-wide constants, registry key names, colours and shared helper instances,
' and checks the license against a configured license server. Activation calls
' AuthenticateCommander with save True. That call creates a random device token for this Windows
' user and posts the ID, serial, token and app version. On a YDATA reply it stores the ID, a
' DPAPI-protected serial and the returned status fields under the UserInfo registry subkey. Later,
' GetUserInfo reads back the stored ID and serial and repeats the call in check mode, which reuses
' the existing token and fails if none was ever created. LicenseFailureMessage and UserKbn are
' module state that each authentication attempt rewrites for callers to read.
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports BoatRaceCom
Imports Kcommon


''' <summary>
''' Because this is a Module, every Public and Friend member is reachable from the rest of the
''' project without qualification, so each helper instance below is a single shared object.
''' </summary>
Module AppProgramAdmin

    ''' <summary>
    ''' 出走表のオッズ情報取得状況をコマンダーのサイトへポスト用構造体
    ''' </summary>
    Structure ShushiStruct
        Dim kaisaibi As String
        Dim kaijyoNo As String
        Dim raceNo As String
        Dim denwashimekiri As String
        Dim konyuKin As Integer
        Dim haraimodoshiKin As Integer
        Dim shushiKin As Integer
    End Structure

    ''' <summary>
    ''' このソフトのソフトNo
    ''' </summary>
    Public SOFT_NO As String = "2"

    ''' <summary>
    ''' 表示するメッセージアドレス
    ''' </summary>
    Public URL_MSG_DATA As String = "http://www.vendor.example/usermsg/usermsg.txt"

    ''' <summary>
    ''' コマンダーサイトWebPHP
    ''' </summary>
    Public SITE_PHP_PG_URL As String = "http://www.vendor.example/admin/"

    ''' <summary>
    ''' コマンダーWebPHPユーザー利用情報照会API
    ''' </summary>
    Public PHP_PG_GET_USERINFO As String = "pg_get_userinfo.php"

    ''' <summary>
    ''' コマンダーWebPHPユーザー利用情報登録API
    ''' </summary>
    Public PHP_PG_USERINFO_REGISTATION As String = "pg_userinfo_registation.php"

    ''' <summary>
    ''' メール機能の差出人アドレス
    ''' </summary>
    Public MAIL_ADD_FROM As String = "information@vendor.example"
    ''' <summary>
    ''' メール機能の受信人アドレス(コマンダーのアドレス)
    ''' </summary>
    Public MAIL_ADD_TO As String = "admin@vendor.example"
    ''' <summary>
    ''' メール機能の受信人アドレス(OEM)
    ''' </summary>
    Public MAIL_ADD_TO_OEM As String = ""

    ''' <summary>
    ''' SMTPサーバーアドレス
    ''' </summary>
    Public MAIL_SMTP_SERVER As String = "smtp.vendor.example"
    ''' <summary>
    ''' SMTPサーバーログインアカウントID
    ''' </summary>
    Public MAIL_SMTP_SERVER_ACCOUNT_ID As String = "information@vendor.example"
    ''' <summary>
    ''' SMTPサーバーログインアカウントパスワード
    ''' </summary>
    Public MAIL_SMTP_SERVER_ACCOUNT_PWD As String = "<SMTP_PASSWORD>"
    ''' <summary>
    ''' SMTPサーバーポート番号
    ''' </summary>
    Public MAIL_SMTP_SERVER_PORT_NO As Integer = 587

    ''' <summary>
    ''' コマンダー外観色：ボタン背景色
    ''' </summary>
    Public BtnNormalColor As Color = SystemColors.ControlText
    ''' <summary>
    ''' コマンダー外観色：フォーカスあり背景色
    ''' </summary>
    Public BtnFocusColor As Color = SystemColors.ControlText

    ''' <summary>
    ''' コマンダー外観色：一覧表表枠色
    ''' </summary>
    Public BGCOLOR_HYO_WAKU As Brush = System.Drawing.Brushes.Silver
    ''' <summary>
    ''' コマンダー外観色：一覧表タイトル背景色
    ''' </summary>
    Public BGCOLOR_HYO_TITLE As Color = Color.CornflowerBlue
    ''' <summary>
    ''' コマンダー外観色：一覧表タイトル文字色
    ''' </summary>
    Public FRCOLOR_HYO_TITLE As Color = Color.White
    ''' <summary>
    ''' コマンダー外観色：一覧表ソート背景色
    ''' </summary>
    Public BGCOLOR_HYO_SORT As Color = Color.WhiteSmoke
    ''' <summary>
    ''' コマンダー外観色：一覧表ソート文字色
    ''' </summary>
    Public FRCOLOR_HYO_SORT As Color = Color.Black
    ''' <summary>
    ''' コマンダー外観色：一覧表内容背景色
    ''' </summary>
    Public BGCOLOR_HYO_NAIYO As Color = ColorTranslator.FromOle(RGB(255, 255, 192))
    ''' <summary>
    ''' コマンダー外観色：一覧表内容文字色
    ''' </summary>
    Public FRCOLOR_HYO_NAIYO As Color = Color.Black

    ''' <summary>
    ''' コマンダーのタイトル名
    ''' </summary>
    Public APP_TITLE As String = "BoatCommander2"
    ''' <summary>
    ''' コマンダーのプログラム名
    ''' </summary>
    Public APP_NAME As String = My.Application.Info.AssemblyName

    ''' <summary>
    ''' モニター幅サイズ
    ''' </summary>
    Public MONITOR_SIZE_W As Integer = 1920
    ''' <summary>
    ''' モニター高サイズ
    ''' </summary>
    Public MONITOR_SIZE_H As Integer = 1080
    ''' <summary>
    ''' モニター名
    ''' </summary>
    Public MONITOR_NAME As String = "フルＨＤ(FHD)"

    ''' <summary>
    ''' レジストリ会社キー
    ''' </summary>
    Public REG_COMPANY_KEY As String = "COMMANDER"
    ''' <summary>
    ''' レジストリアプリケーションキー
    ''' </summary>
    Public REG_APP_KEY As String = "BoatCommander2"
    ''' <summary>
    ''' セキュリティー情報サブキー
    ''' </summary>
    Public REG_SECURITY_SUBKEY As String = "UserInfo"

    ''' <summary>
    ''' 環境設定情報サブキー
    ''' </summary>
    Public REG_ENV_SUBKEY As String = "Env"
    ''' <summary>
    ''' ログイン情報サブキー
    ''' </summary>
    Public REG_LOGIN_SUBKEY As String = "Login"
    ''' <summary>
    ''' 資金配分金尻設定情報サブキー
    ''' </summary>
    Public REG_SHIKINHAIBUN_SUBKEY As String = "ShikinHaibun"
    ''' <summary>
    ''' 加味オッズ一覧表 ユーザー設定情報サブキー
    ''' </summary>
    Public REG_KAIME_ADD_SUBKEY As String = "KaimeAdd"

    ''' <summary>
    ''' The backslash makes this a two-level key path rather than a single subkey name, like the
    ''' Settings entries further down.
    ''' </summary>
    Public REG_FANTECHO As String = "info\FanTecho"

    ''' <summary>
    ''' 自動締切設定情報サブキー
    ''' </summary>
    Public REG_AUTOSET_SUBKEY As String = "AutoSet"

    ''' <summary>
    ''' 残高情報サブキー
    ''' </summary>
    Public REG_ZANDAKA_SUBKEY As String = "Zandaka"

    ''' <summary>
    ''' 入金と載せ金額情報サブキー
    ''' </summary>
    Public REG_NYUKIN_SUBKEY As String = "Nyukin"

    ''' <summary>
    ''' 自動入金と載せ金額情報サブキー
    ''' </summary>
    Public REG_AUTO_NYUKIN_SUBKEY As String = "AutoNyukin"

    ''' <summary>
    ''' オッズ表情報サブキー
    ''' </summary>
    Public REG_ODDS_HYO_SUBKEY As String = "OddsHyo"

    ''' <summary>
    ''' 回目一覧表情報サブキー
    ''' </summary>
    Public REG_KAIME_HYO_SUBKEY As String = "KaimeHyo"

    ''' <summary>
    ''' インデックス番号設定情報サブキー
    ''' </summary>
    Public REG_SETTINGS_INDEXNUMBER_SUBKEY As String = "Settings\IndexNumber"
    ''' <summary>
    ''' This is a sibling of the IndexNumber entry under the same Settings key.
    ''' </summary>
    Public REG_ORIGINAL_TOKUTENRITSU_SUBKEY As String = "Settings\OriginalTokutenRitsu"

    ''' <summary>
    ''' 期間情報サブキー
    ''' </summary>
    Public REG_PERIOD_SUBKEY As String = "Period"

    ''' <summary>
    ''' 加味オッズ一覧表のオッズ調整パーセンテージ
    ''' </summary>
    Public REG_INI_ODDS_ADJUSTMENT_PERCENTAGE As Integer = 100

    ''' <summary>
    ''' ユーザーNo
    ''' </summary>
    Public UserNo As String = ""

    ''' <summary>
    ''' ユーザー区分L:1 S:2 
    ''' </summary>
    Public UserKbn As String = "0"

    ''' <summary>
    ''' 丸め処理クラス
    ''' </summary>
    Public RoundingCom As New RoundingCom

    ''' <summary>
    ''' オッズ関連クラス
    ''' </summary>
    Public OddsCom As New OddsCom

    ''' <summary>
    ''' 買目計算用クラス
    ''' </summary>
    Public KaimeCom As New KaimeCom

    ''' <summary>
    ''' 共通の舟券式別ベットクラス
    ''' </summary>
    Public BoatRaceBet As New BoatRaceBet("1")

    ''' <summary>
    ''' 競艇データーアクセスクラス
    ''' </summary>
    Public BoatRaceDataAccess As New BoatRaceDataAccess

    ''' <summary>
    ''' 競艇情報クラス
    ''' </summary>
    Public BoatRaceInfo As New BoatRaceInfo

    ''' <summary>
    ''' 競艇公式サイトクラス
    ''' </summary>
    Public BoatRaceOfficialWeb As New BoatRaceOfficialWeb

    ''' <summary>
    ''' ライセンス登録・利用済状態HKEY_CURRENT_USER取得・設定クラス
    ''' </summary>
    Public RegistryUserCom As New RegistryCom(REG_COMPANY_KEY, REG_COMPANY_KEY)


    ''' <summary>
    ''' レジストリカレントユーザー設定クラス
    ''' </summary>
    Public RegistryCom As New RegistryCom(REG_COMPANY_KEY, REG_APP_KEY)

    ''' <summary>
    ''' 型変換クラス
    ''' </summary>
    Public TypeChangeCom As New TypeChangeCom

    ''' <summary>
    ''' Webクラス
    ''' </summary>
    Public WebCom As New WebCom

    ''' <summary>
    ''' メールクラス
    ''' </summary>
    Public MailCom As New MailCom

    ''' <summary>
    ''' 日付関数クラス
    ''' </summary>
    Public DateTimeCom As New DateTimeCom

    ''' <summary>
    ''' ライセンス検証で発生した失敗理由の表示文
    ''' </summary>
    Friend LicenseFailureMessage As String = ""

    ''' <summary>
    ''' コマンダー利用ユーザー情報の取得
    ''' </summary>
    Public Function GetUserInfo(ByRef pForm As Form) As Boolean
        ' Both values are written only by a successful activation in AuthenticateCommander; if
        ' either is missing, the user is treated as unlicensed without contacting the server.
        Dim userId = RegistryUserCom.GetCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseUserID", "")
        Dim serial = RegistryUserCom.GetCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseSerial", "")
        If userId = "" OrElse serial = "" Then Return False
        Try
            ' The serial was stored as Base64 of DPAPI CurrentUser output, so only the same
            ' Windows user can decrypt it; bad Base64 throws FormatException and a damaged or
            ' foreign blob throws CryptographicException, and both are caught below as a plain
            ' failure.
            Dim serialPlain = System.Text.Encoding.UTF8.GetString(
                ProtectedData.Unprotect(Convert.FromBase64String(serial),
                                        Nothing,
                                        DataProtectionScope.CurrentUser))
            ' Passing False runs the server check without creating a device token or rewriting the
            ' stored ID and serial; network and reply failures are handled inside
            ' AuthenticateCommander.
            Return AuthenticateCommander(userId, serialPlain, False)
        Catch ex As CryptographicException
            Return False
        Catch ex As FormatException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a server status word to the message shown to the user; any unknown word, including the
    ''' empty string from an empty reply, falls through to the generic mismatch text.
    ''' </summary>
    Private Function DescribeLicenseFailure(status As String) As String
        Select Case status
            Case "DELETED"
                Return "このユーザーIDは削除されています。管理者にお問い合わせください。"
            Case "DISABLED"
                Return "このライセンスは無効になっています。管理者にお問い合わせください。"
            Case "SERIAL_CHANGED"
                Return "シリアルNo.が変更されました。管理者に新しい番号をご確認ください。"
            Case "EXPIRED"
                Return "ライセンスの有効期限が切れています。管理者にお問い合わせください。"
            Case "ALREADY_ACTIVE"
                Return "このライセンスは既に認証済みです。別のPCで使う場合は管理者に端末登録の解除をご依頼ください。"
            Case "RESET"
                Return "端末登録が解除されています。"
            Case Else
                Return "ユーザーID、シリアルNo.、または端末の登録情報が一致しません。"
        End Select
    End Function

    ''' <summary>
    ''' Returns the plain device token for this Windows user, creating and storing one only when
    ''' create is True and none exists yet; with create False and nothing stored it returns an empty
    ''' string, which the caller treats as failure.
    ''' </summary>
    Private Function GetLicenseDeviceToken(create As Boolean) As String
        Dim protectedToken = RegistryUserCom.GetCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseDeviceToken", "")
        If protectedToken <> "" Then
            ' A stored token is returned whatever the value of create; a damaged stored value
            ' throws, and AuthenticateCommander catches it.
            Return System.Text.Encoding.UTF8.GetString(
                ProtectedData.Unprotect(Convert.FromBase64String(protectedToken),
                                        Nothing,
                                        DataProtectionScope.CurrentUser))
        End If
        If Not create Then Return ""

        ' bytes(31) declares 32 elements, so the token carries 256 random bits.
        Dim bytes(31) As Byte
        Using rng = RandomNumberGenerator.Create()
            rng.GetBytes(bytes)
        End Using
        ' BitConverter.ToString produces pairs such as A3-0F; removing the hyphens leaves 64
        ' uppercase hex characters, so bytes 0xA3, 0x0F become A30F.
        Dim token = BitConverter.ToString(bytes).Replace("-", "")
        Dim protectedPlain = ProtectedData.Protect(
            System.Text.Encoding.UTF8.GetBytes(token),
            Nothing,
            DataProtectionScope.CurrentUser)
        ' Only the DPAPI-protected form is saved, so another Windows account on the same machine
        ' cannot read the token sent to the server.
        RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY,
                                                "LicenseDeviceToken",
                                                Convert.ToBase64String(protectedPlain))
        Return token
    End Function

    ''' <summary>
    ''' Sends one license request and returns True only on a well-formed YDATA reply. With save True
    ''' this is an activation: it may create the device token and, on success, stores the user ID
    ''' and protected serial; with save False it only checks. LicenseFailureMessage is preset to the
    ''' connection text, so every early False or caught exception leaves that text unless a server
    ''' status replaces it.
    ''' </summary>
    Friend Function AuthenticateCommander(userId As String, serial As String, save As Boolean) As Boolean
        LicenseFailureMessage = "ライセンス認証サーバーに接続できません。ネットワーク接続をご確認ください。"
        Dim licenseUri As Uri = Nothing
        Dim configuredLicenseUrl = ConfigurationManager.AppSettings("CommanderLicenseUrl")
        If Not Uri.TryCreate(configuredLicenseUrl, UriKind.Absolute, licenseUri) OrElse
           (licenseUri.Scheme <> Uri.UriSchemeHttps AndAlso
            Not (licenseUri.Scheme = Uri.UriSchemeHttp AndAlso
                 licenseUri.Host = "127.0.0.1" AndAlso
                 licenseUri.Port = 8811)) OrElse
           licenseUri.UserInfo <> "" Then
            Return False
        End If

        Try
            ' In check mode with no stored token this returns empty, and the request is never
            ' sent.
            Dim deviceToken = GetLicenseDeviceToken(save)
            If deviceToken = "" Then Return False
            ' Each value is percent-encoded so that characters such as & or = inside the ID or
            ' serial cannot break the form body; Action is activate when saving and check
            ' otherwise.
            Dim post = System.Text.Encoding.UTF8.GetBytes(
                "UserID=" & Uri.EscapeDataString(userId) &
                "&SerialNo=" & Uri.EscapeDataString(serial) &
                "&Action=" & If(save, "activate", "check") &
                "&DeviceToken=" & Uri.EscapeDataString(deviceToken) &
                "&Version=" & Uri.EscapeDataString(My.Application.Info.Version.ToString()))
            Dim request = CType(System.Net.WebRequest.Create(licenseUri), System.Net.HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = post.Length
            ' Redirects are not followed, so the body is only ever posted to the URI validated
            ' above.
            request.AllowAutoRedirect = False
            ' Both timeouts are in milliseconds, 10 seconds each; a timeout raises WebException,
            ' which is caught below.
            request.Timeout = 10000
            request.ReadWriteTimeout = 10000

            Using rs = request.GetRequestStream()
                rs.Write(post, 0, post.Length)
            End Using
            Using resp = request.GetResponse()

                Using sr As New IO.StreamReader(resp.GetResponseStream)
                    ' Only the first line is read. Appending an empty string turns the Nothing
                    ' from an empty stream into an empty string, so parts always has at least one
                    ' element and reading parts(0) cannot fail. The separator is the two-character
                    ' sequence $|.
                    Dim parts = (sr.ReadLine() & "").Split(New String() {"$|"}, StringSplitOptions.None)
                    If parts(0) <> "YDATA" Then
                        LicenseFailureMessage = DescribeLicenseFailure(parts(0))
                        ' RESET clears the message, so the caller gets False with no error text to
                        ' show; other statuses keep the text from DescribeLicenseFailure.
                        If parts(0) = "RESET" Then LicenseFailureMessage = ""
                        Return False
                    End If
                    ' A YDATA reply must have exactly five fields after the marker: one digit,
                    ' eight digits, one or more digits, then eight digits. For example
                    ' YDATA$|1$|12345678$|2$|87654321 passes, while a first field of 10 fails. A
                    ' failing reply returns False with the connection message still set and writes
                    ' nothing to the registry.
                    If parts.Length <> 5 OrElse
                       Not Regex.IsMatch(parts(1), "^[0-9]$") OrElse
                       Not Regex.IsMatch(parts(2), "^[0-9]{8}$") OrElse
                       Not Regex.IsMatch(parts(3), "^[0-9]+$") OrElse
                       Not Regex.IsMatch(parts(4), "^[0-9]{8}$") Then
                        Return False
                    End If

                    ' Credentials are stored only after the server has accepted them, so a failed
                    ' activation leaves any earlier stored ID and serial untouched.
                    If save Then
                        Dim protectedSerial = ProtectedData.Protect(
                            System.Text.Encoding.UTF8.GetBytes(serial),
                            Nothing,
                            DataProtectionScope.CurrentUser)
                        RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseUserID", userId)
                        RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseSerial", Convert.ToBase64String(protectedSerial))
                    End If
                    ' These four fields are saved in both modes, so each successful check
                    ' refreshes them; UserKbn is also copied into the module field for the running
                    ' session.
                    RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "RiyoStatus", parts(1))
                    RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "YukoKigen", parts(2))
                    RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "UserKbn", parts(3))
                    RegistryUserCom.SaveCurrentUserRegistry(REG_SECURITY_SUBKEY, "LicenseServerDay", parts(4))
                    UserKbn = parts(3)
                    LicenseFailureMessage = ""
                End Using
            End Using

            Return True
        Catch ex As FormatException
            Return False
        Catch ex As Net.WebException
            Return False
        Catch ex As IO.IOException
            Return False
        Catch ex As CryptographicException
            Return False
        End Try
    End Function

End Module
