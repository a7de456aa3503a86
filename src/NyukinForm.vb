''' <summary>
''' Deposit form. The constructor fills the amount list with multiples of 1,000 and reselects the
''' index saved in the registry. On deposit, the controls are disabled and the login info and a
''' count of thousands are passed to NyukinShori. The chosen index is then saved back, and the
''' controls are re-enabled however the call ends.
''' </summary>
Friend Class NyukinForm
    Public Sub New()

        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        ' The item at index i is (i+1)*1000, so index 0 is 1,000 and index 998 is 999,000; the
        ' index alone encodes the amount.
        For cnt As Integer = 1 To 999
            Me.cboNmoney.Items.Add(cnt * 1000)
        Next
        ' The default "9" selects 10,000.
        Me.cboNmoney.SelectedIndex = CInt(RegistryCom.GetCurrentUserRegistry(REG_NYUKIN_SUBKEY, "NyukinIndex", "9"))

    End Sub

    Private Sub ButtonState(ByVal pEnable As Boolean)

        Try

            Me.cboNmoney.Enabled = pEnable
            Me.BtnNyuukin.Enabled = pEnable
            Me.BtnClose.Enabled = pEnable

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub
    ''' <summary>
    ''' 閉じる
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        Try

            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub
    ''' <summary>
    ''' 入金実行
    ''' </summary>
    Private Sub BtnNyuukin_Click(sender As Object, e As EventArgs) Handles BtnNyuukin.Click

        Try
            Try

                ' The outer Finally re-enables these even if NyukinShori throws.
                ButtonState(False)

                Dim LoginInfo As BoatRaceCom.BoatRaceBet.LoginInfoStruct = LoginSetForm.GetLoginInfo

                ' This is the count of thousands: index 9 gives 10, which matches the 10,000
                ' shown.
                Dim rnt As Integer = cboNmoney.SelectedIndex + 1

                AppProgramAdmin.BoatRaceBet.NyukinShori(APP_TITLE, APP_NAME, LoginInfo, Me, rnt)

                ' This is reached only when NyukinShori returns without throwing, so after a
                ' failure the earlier index stays stored.
                RegistryCom.SaveCurrentUserRegistry(REG_NYUKIN_SUBKEY, "NyukinIndex", cboNmoney.SelectedIndex.ToString)

                ' 履歴情報
                Dim sb As New Text.StringBuilder
                sb.Clear()

                Dim user_no As String = RegistryCom.GetCurrentUserRegistry(REG_SECURITY_SUBKEY, "UserNo", "")

                sb.Append(Now().ToString("yyyy/MM/dd HH:mm"))
                sb.Append(vbCrLf)
                sb.Append("入金指示実行(")
                sb.Append(user_no)
                sb.Append(")")
                sb.Append(vbCrLf)
                sb.Append("\")
                sb.Append(((cboNmoney.SelectedIndex + 1) * 1000).ToString("#,0"))

            Catch ex As Exception
                MessageBox.Show(ex.Message, APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End Try
        Finally
            ButtonState(True)
        End Try

    End Sub
End Class
