' Runs the application's startup sequence when the form is first shown, then hands control to the
' main window. The Shown handler runs the steps in a fixed order: license and user checks, sleep
' prevention, browser registry settings, table checks, screen and network checks, version
' migration, data-access warm-up, an optional server message, today's data fetch, and a deadline
' update. Any blocking failure shows a message and ends the process with End. The process-wide
' execution state set in Shown is reset in FormClosing, after MainForm's modal loop returns and
' Close runs.
Imports System.IO
Imports Microsoft.Win32
Imports BoatRaceCom
Imports C1.Win.C1FlexGrid
Imports System.Net
Imports System.Runtime.InteropServices

Friend Class AppInitForm

    Private Enum EXECUTION_STATE As Integer
        ES_SYSTEM_REQUIRED = &H1
        ES_DISPLAY_REQUIRED = &H2
        ES_CONTINUOUS = &H80000000
    End Enum

    <DllImport("urlmon", CharSet:=CharSet.Unicode, ExactSpelling:=True,
  SetLastError:=True)>
    Private Shared Function CoInternetSetFeatureEnabled(
 ByVal FeatureEntry As Integer,
 ByVal dwFlags As Integer,
 ByVal fEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Passes fixed feature and flag values to urlmon's CoInternetSetFeatureEnabled, using Enabled
    ''' as the enable argument. The return code is ignored.
    ''' </summary>
    Public Shared Sub DisableNavigationSound(ByVal Enabled As Boolean)
        CoInternetSetFeatureEnabled(21, 2, Enabled)
    End Sub

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function SetThreadExecutionState(ByVal esFlags As Integer) As Long
    End Function

    ''' <summary>
    ''' Validates the stored user and license state in the registry before anything else starts.
    ''' Each stop condition ends the process directly.
    ''' </summary>
    Private Sub CheckUser()
        Try
            Dim msg As String
            If AppProgramAdmin.GetUserInfo(Me) = False Then
                ' A non-empty failure message ends the program. Only an empty one falls through to
                ' the registration dialog.
                If AppProgramAdmin.LicenseFailureMessage <> "" Then
                    MessageBox.Show(Me, AppProgramAdmin.LicenseFailureMessage & Environment.NewLine & "ソフトを終了します。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                End If
                '-------------------------------------------------------------------------------
                'UserInfoRegistrationFormを開いて、ユーザー登録を行う
                '-------------------------------------------------------------------------------
                Using frmX As New UserInfoRegistrationForm
                    ' Cancelling or closing registration without OK exits the application.
                    If frmX.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        End
                    End If
                End Using
            End If
            '-------------------------------------------------------------------------------
            '停止中ならば、ソフト起動時終了
            '-------------------------------------------------------------------------------
            If AppProgramAdmin.RegistryUserCom.GetCurrentUserRegistry(AppProgramAdmin.REG_SECURITY_SUBKEY, "RiyoStatus", "1") = "4" Then
                MessageBox.Show(Me, "申し訳ございませんが、現在、お客様のご都合により" & Chr(13) &
                                    "ソフトが利用停止となっております。" & Chr(13) & Chr(13) &
                                    "ご不明な点はサポートセンターにお問合せください。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Blanks the stored UserID before exiting.
                AppProgramAdmin.RegistryUserCom.SaveCurrentUserRegistry(AppProgramAdmin.REG_SECURITY_SUBKEY, "UserID", "")
                End
            End If
            '-------------------------------------------------------------------------------
            '期限が5日前でメッセージを表示する
            '-------------------------------------------------------------------------------
            msg = Chr(13) & Chr(10) &
                  "延長をご希望の方は下記サポートまで手続きをお願いいたします。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) &
                  "support@support-center.example"
            ' The default "99999999" sorts after any real yyyyMMdd string, so a missing expiry
            ' value never triggers the warnings. Plain string comparison works because both sides
            ' have a fixed eight-digit width.
            Dim strYukoKigen As String = AppProgramAdmin.RegistryUserCom.GetCurrentUserRegistry(AppProgramAdmin.REG_SECURITY_SUBKEY, "YukoKigen", "99999999")
            Dim LicenseServerDay As Date = Date.ParseExact(AppProgramAdmin.RegistryUserCom.GetCurrentUserRegistry(AppProgramAdmin.REG_SECURITY_SUBKEY, "LicenseServerDay", ""), "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
            If LicenseServerDay.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) > strYukoKigen Then
                MessageBox.Show(Me, "ソフトの利用期限が終了いたしました。" & msg, AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End
            ElseIf DateAdd(DateInterval.Day, 5, LicenseServerDay).ToString("yyyyMMdd") >= strYukoKigen Then
                ' The server day is within five days of expiry, for example with expiry three days
                ' after the server day.
                If LicenseServerDay.ToString("yyyyMMdd") = strYukoKigen Then
                    MessageBox.Show(Me, "ソフトの利用期限が本日で切れます。" & msg, AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    For i As Integer = 1 To 5
                        ' Finds the exact day offset. With expiry three days after the server day,
                        ' i=3 matches, and the message says three days remain.
                        If DateAdd(DateInterval.Day, i, LicenseServerDay).ToString("yyyyMMdd") = strYukoKigen Then
                            MessageBox.Show(Me, "ソフトの利用期限が後" & i.ToString & "日で切れます。" & msg, AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' Exceptions propagate to the Shown handler, which has no handler around CheckUser.
            Throw
        End Try
    End Sub

    Private Sub AppInitForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Calling with ES_CONTINUOUS alone clears the system-required flag set during startup, so
        ' normal sleep behaviour resumes.
        SetThreadExecutionState(EXECUTION_STATE.ES_CONTINUOUS)
    End Sub

    ''' <summary>
    ''' Async lets the awaited warm-up and data fetch yield to the message loop, while the other
    ''' steps run synchronously on the UI thread.
    ''' </summary>
    Private Async Sub AppInitForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        '初期処理
        Me.LblMsg.Text = "初期処理中・・・"
        ' Forces a repaint now, because the following synchronous steps block the UI thread.
        Me.LblMsg.Refresh()
        CheckUser()

        'スリープ防止
        SetThreadExecutionState(EXECUTION_STATE.ES_SYSTEM_REQUIRED Or EXECUTION_STATE.ES_CONTINUOUS)

        ''レジストリ変更
        Dim regkey As RegistryKey
        ''IEのナビゲート効果音無効
        DisableNavigationSound(True)

        '各テーブルが存在する場合とカラムがあるか確認して、ない場合はCREATE TABLEを実行する
        DBManager.CheckCreateTable()

        ' CreateSubKey opens the key if it exists and creates it otherwise.
        regkey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION", RegistryKeyPermissionCheck.ReadWriteSubTree)
        ' Writes the same DWORD for the executable name and its .vshost.exe variant, so both
        ' process names get the setting.
        regkey.SetValue(My.Application.Info.AssemblyName & ".exe", "11001", RegistryValueKind.DWord)
        regkey.SetValue(My.Application.Info.AssemblyName & ".vshost.exe", "11001", RegistryValueKind.DWord)
        regkey.Close()
        '---------------------------------------------------------------------------------------------
        ' 最優先画面のサイズチェック
        '---------------------------------------------------------------------------------------------
        Dim stDisplayArea As Size = SystemInformation.PrimaryMonitorSize

        ' Either dimension below the minimum is enough to refuse startup. The display control
        ' panel opens before exit.
        If stDisplayArea.Width < AppProgramAdmin.MONITOR_SIZE_W OrElse stDisplayArea.Height < AppProgramAdmin.MONITOR_SIZE_H Then
            MessageBox.Show(Me, "パソコンの解像度を" & AppProgramAdmin.MONITOR_NAME & "（" & AppProgramAdmin.MONITOR_SIZE_W.ToString & " X " & AppProgramAdmin.MONITOR_SIZE_H.ToString & "）以上に設定してください。" & Chr(13) &
                "解像度が必要な条件を満たさない場合はご利用できません。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            '解像度を変更する画面を開く
            System.Diagnostics.Process.Start("desk.cpl")
            End
        End If
        '---------------------------------------------------------------------------------------------
        ' ネットワークに接続されているか。
        '---------------------------------------------------------------------------------------------
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable = False Then
            MessageBox.Show(Me, "ネットワークに接続されていません。" & Chr(13) & "ネットワークの接続を確認後してください。" & Chr(13) & "確認後に、再度、ソフトをご起動してください。", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'バージョンアップにより作業するもの
        Using versionMigration As New VersionMigration
            ' Runs before any data access so that later steps see migrated state.
            versionMigration.Update()
        End Using

        ' Completes before ConfirmData, which depends on the data access layer.
        Await AppProgramAdmin.BoatRaceDataAccess.WarmUpAsync()

        ' Fetches an optional announcement. Any failure here, whether network, timeout or file IO,
        ' is silently ignored and startup continues.
        Try
            Dim myMsgDirPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.AssemblyName & "\msg"            '共通のアプリケーションデータ
            If My.Computer.FileSystem.DirectoryExists(myMsgDirPath) = False Then
                '共通のアプリケーションデータフォルダが存在しない場合は作成する
                My.Computer.FileSystem.CreateDirectory(myMsgDirPath)
            End If
            ' Appending the current timestamp makes each request URL differ.
            Dim url As String = AppProgramAdmin.URL_MSG_DATA & "?" & Now.ToString("yyyyMMddHHmmss")

            ''WebRequestの作成
            Dim webreq As WebRequest = WebRequest.Create(url)

            ''サーバーからの応答を受信するまでのタイムアウト時間（ミリ秒）
            '既定値は100000（100秒）
            webreq.Timeout = 5000

            ''text文字コードを指定する
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")

            'サーバーからの応答を受信するためのWebResponseを取得
            Using webres As WebResponse = webreq.GetResponse()
                Using respst As Stream = webres.GetResponseStream()
                    Using sr As New StreamReader(respst, enc)
                        Dim resStr As String = sr.ReadToEnd()

                        ' Whitespace-only or empty responses skip both the file write and the
                        ' dialog.
                        If resStr.Trim <> "" Then
                            ' Wraps the text in a minimal HTML page, turning CRLF line breaks into
                            ' br tags.
                            Dim str As String = "<html><body bgcolor='#FFFFFF'>" & Replace(resStr, vbCrLf, "<br>") & "</body></html>"
                            ' The False append flag overwrites any previous msg.html.
                            Using sw As StreamWriter = New StreamWriter(myMsgDirPath & "\msg.html", False, System.Text.Encoding.GetEncoding("UTF-8"))
                                sw.Write(str)
                            End Using
                            Using frmUserMsgForm As New UserMsgForm(myMsgDirPath & "\msg.html")
                                frmUserMsgForm.ShowDialog(Me)
                            End Using
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
        End Try

        Me.LblMsg.Text = "データ取得中・・・"
        Me.LblMsg.Refresh()
        '初期処理時データ取得
        Dim GetData As GetData = New GetData
        '今日の日付を取得する
        Dim PreYmd As String = Format(Now, "yyyyMMdd")
        Try
            ' Loads data for today's yyyyMMdd date. Any failure ends the application after showing
            ' exception detail.
            Await GetData.ConfirmData(PreYmd)
        Catch ex As Exception
            MessageBox.Show(Me, "起動時のデータ取得に失敗しました。" & Chr(13) &
                            "しばらく時間をおいて、再度、ソフトをご起動してください。" & Chr(13) & Chr(13) & ErrorModule.GetExceptionDetail(ex), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End Try
        ' Builds a borderless 350x100 notice window. Disposing it at End Using closes it once the
        ' deadline update finishes.
        Using frmPop As New Form
            frmPop.StartPosition = FormStartPosition.CenterScreen
            frmPop.ShowIcon = False
            frmPop.ControlBox = False
            frmPop.MinimizeBox = False
            frmPop.MaximizeBox = False
            frmPop.FormBorderStyle = FormBorderStyle.None
            frmPop.ShowInTaskbar = False
            frmPop.Height = 100
            frmPop.Width = 350
            frmPop.BackColor = Color.DarkBlue
            Dim LblPop As New Label
            LblPop.BackColor = Color.CornflowerBlue
            LblPop.ForeColor = Color.White
            frmPop.Controls.Add(LblPop)
            LblPop.Dock = DockStyle.Fill
            LblPop.TextAlign = ContentAlignment.MiddleCenter
            LblPop.Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
            ' Mid slices PreYmd at positions 1–4, 5–6 and 7–8 to produce the year, month and day
            ' text.
            LblPop.Text = String.Format("電話投票締切時刻の確認中・・・{0}（", vbCrLf) & Mid(PreYmd, 1, 4) & "年" & Mid(PreYmd, 5, 2) & "月" & Mid(PreYmd, 7, 2) & "日）"
            ' A modeless Show lets execution continue. Refresh paints the window before the
            ' blocking call below.
            frmPop.Show(Me)
            frmPop.Refresh()
            ' Runs synchronously while the notice stays visible.
            GetData.UpdateDeadLineTimeShoriStart(PreYmd)

        End Using

        Me.LblMsg.Text = ""
        Me.LblMsg.Refresh()
        ' Hides the startup form while MainForm runs modally. Close after it returns raises
        ' FormClosing.
        Me.Hide()
        Dim frmX As New MainForm(PreYmd)
        frmX.ShowDialog()
        '終了処理
        Me.Close()

    End Sub

End Class
