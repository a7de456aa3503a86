''' <summary>
''' Form whose BtnSeisan handler disables both buttons, gets login info from
''' LoginSetForm.GetLoginInfo and passes it with this form to
''' AppProgramAdmin.BoatRaceBet.SeisanShori, then shows any error in a message box.
''' </summary>
Friend Class SeisanForm
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.Icon = My.Resources.SoftIcon
    End Sub

    Private Sub ButtonState(pEnable As Boolean)
        Try
            Me.BtnSeisan.Enabled = pEnable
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

    Private Sub BtnSeisan_Click(sender As Object, e As EventArgs) Handles BtnSeisan.Click
        Try
            ' Both buttons stay disabled until the Finally block, so neither can be clicked while
            ' SeisanShori runs.
            ButtonState(False)
            Dim loginInfo As BoatRaceCom.BoatRaceBet.LoginInfoStruct = LoginSetForm.GetLoginInfo()
            Call AppProgramAdmin.BoatRaceBet.SeisanShori(AppProgramAdmin.APP_TITLE, AppProgramAdmin.APP_NAME, loginInfo, Me)
        Catch ex As Exception
            Call MessageBox.Show(ex.Message(), AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on success and on error, so the buttons are always re-enabled.
            ButtonState(True)
        End Try
    End Sub
End Class
