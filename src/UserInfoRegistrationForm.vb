''' <summary>
''' ユーザー登録画面（ユーザーIDとシリアルNo.でライセンス認証を行う）
''' </summary>
Friend Class UserInfoRegistrationForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

    End Sub

    ''' <summary>
    ''' 登録（ライセンス認証）
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Try
            ' Clears the message from the previous attempt.
            Me.LblMsg.Text = ""
            ' Trim makes whitespace-only input count as empty. The user ID is checked first, so
            ' only one message shows at a time.
            If Trim(Me.TxtUserID.Text) = "" Then
                Me.LblMsg.Text = "ユーザーIDを入力してください。"
                Me.TxtUserID.Focus()
                Exit Sub
            End If
            If Trim(Me.TxtSerialNo.Text) = "" Then
                Me.LblMsg.Text = "シリアルNo.を入力してください。"
                Me.TxtSerialNo.Focus()
                Exit Sub
            End If

            ' The Finally block restores the default cursor whether authentication succeeds, fails
            ' or throws. Both values are trimmed before they are passed on.
            Me.Cursor = Cursors.WaitCursor
            ' 認証に成功した場合だけ、ユーザーIDとシリアルNo.がレジストリに保存される
            If AppProgramAdmin.AuthenticateCommander(Trim(Me.TxtUserID.Text), Trim(Me.TxtSerialNo.Text), True) Then
                ' Only a successful authentication closes the form with OK. On failure the form
                ' stays open so the user can try again.
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                ' 認証できなかった理由を表示して、画面はそのまま
                Me.LblMsg.Text = AppProgramAdmin.LicenseFailureMessage
            End If

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' キャンセル
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

End Class
