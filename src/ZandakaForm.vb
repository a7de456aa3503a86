''' <summary>
''' Shows the account balance on request. The balance button disables both buttons and gets login
''' details from LoginSetForm.GetLoginInfo. It then asks AppProgramAdmin.BoatRaceBet.GetZandaka for
''' the balance and shows it with thousands separators. Errors appear in a message box instead of
''' going through ExceptionProcess. The Finally block re-enables both buttons so the user can retry
''' or close.
''' </summary>
Friend Class ZandakaForm
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.Icon = My.Resources.SoftIcon
    End Sub

    Private Sub ButtonState(pEnable As Boolean)
        Try
            Me.BtnZandaka.Enabled = pEnable
            Me.BtnClose.Enabled = pEnable
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 残高照会実行
    ''' </summary>
    Private Sub BtnZandaka_Click(sender As Object, e As EventArgs) Handles BtnZandaka.Click
        Try
            ButtonState(False)
            Dim loginInfo As BoatRaceCom.BoatRaceBet.LoginInfoStruct = LoginSetForm.GetLoginInfo()
            Me.LblZandaka.Text = AppProgramAdmin.BoatRaceBet.GetZandaka(AppProgramAdmin.APP_NAME, loginInfo).ToString("#,0")
        Catch ex As Exception
            Call MessageBox.Show(ex.Message(), AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ButtonState(True)
        End Try
    End Sub
End Class
