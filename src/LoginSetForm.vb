Imports System.Windows.Forms

' ログイン情報設定フォームクラス
Friend Class LoginSetForm

    ' チェック（ON）時の文字色
    Private FR_COLOR_CHK_ON As Color = SystemColors.Highlight

    ' チェック（OFF）時の文字色
    Private FR_COLOR_CHK_OFF As Color = SystemColors.ControlText


    ' コンストラクタ
    Sub New()
        MyBase.New()
        ' フォームデザイナにより必要です。
        InitializeComponent()

        ' Each Checked assignment below raises the matching CheckedChanged handler only when the
        ' state actually changes, and that handler sets the colours, group enabling and masking.
        ' If any read throws, the rest of the loading is skipped, ExceptionProcess receives the
        ' error, and the remaining boxes keep their designer values.
        Try

            ' ウィンドウアイコン
            Me.Icon = My.Resources.SoftIcon

            ' 表示設定
            If RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "Dsp", "1") = "1" Then
                ' A stored Dsp value other than "1" or "2" checks neither button here, so masking
                ' stays however the designer left it.
                Me.RdoDsp1.Checked = True
            ElseIf RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "Dsp", "1") = "2" Then
                Me.RdoDsp2.Checked = True
            End If

            ' ログイン情報を設定
            If RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "1" Then
                ' An unexpected LoginInfo value leaves the radio state untouched here, whereas
                ' GetLoginInfo falls back to set 1 for the same value.
                Me.RdoLoginInfo1.Checked = True
            ElseIf RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "2" Then
                Me.RdoLoginInfo2.Checked = True
            ElseIf RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "3" Then
                Me.RdoLoginInfo3.Checked = True
            End If

            ' ログイン情報１
            Me.TxtBiko1.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko1", "")
            ' Subscriber numbers and notes are plain registry strings. Only the PIN and the two
            ' passwords go through GetSecret.
            Me.TxtKanyushaNo1.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo1", "")
            ' GetSecret returns the stored text unchanged when it cannot be decoded and decrypted,
            ' so plain values still load into the box.
            Me.TxtAnshoNo1.Text = GetSecret("AnshoNo1")
            Me.TxtNinsyoPassword1.Text = GetSecret("NinsyoPassword1")
            Me.TxtTohyoPassword1.Text = GetSecret("TohyoPassword1")

            ' ログイン情報２
            Me.TxtBiko2.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko2", "")
            Me.TxtKanyushaNo2.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo2", "")
            Me.TxtAnshoNo2.Text = GetSecret("AnshoNo2")
            Me.TxtNinsyoPassword2.Text = GetSecret("NinsyoPassword2")
            Me.TxtTohyoPassword2.Text = GetSecret("TohyoPassword2")

            ' ログイン情報３
            Me.TxtBiko3.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko3", "")
            Me.TxtKanyushaNo3.Text = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo3", "")
            Me.TxtAnshoNo3.Text = GetSecret("AnshoNo3")
            Me.TxtNinsyoPassword3.Text = GetSecret("NinsyoPassword3")
            Me.TxtTohyoPassword3.Text = GetSecret("TohyoPassword3")

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' 「設定」（ボタン）クリック
    Private Sub BtnSetei_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSetei.Click

        ' All three sets are written whichever set is selected. Each field is trimmed first, so "
        ' 1234 " is saved as "1234".
        Try

            ' 表示設定
            If Me.RdoDsp1.Checked = True Then
                ' The values "1" and "2" written here must match the values the constructor
                ' compares against when it reloads the form.
                RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "Dsp", "1")
            ElseIf Me.RdoDsp2.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "Dsp", "2")
            End If

            ' ログイン情報
            If Me.RdoLoginInfo1.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1")
            ElseIf Me.RdoLoginInfo2.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "2")
            ElseIf Me.RdoLoginInfo3.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "3")
            End If

            ' ログイン情報１
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko1", Trim(Me.TxtBiko1.Text))
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo1", Trim(Me.TxtKanyushaNo1.Text))
            ' SaveSecret encrypts under the current user scope. Under another Windows user,
            ' Unprotect fails and GetSecret returns the raw Base64 text instead of the value.
            SaveSecret("AnshoNo1", Trim(Me.TxtAnshoNo1.Text))
            SaveSecret("NinsyoPassword1", Trim(Me.TxtNinsyoPassword1.Text))
            SaveSecret("TohyoPassword1", Trim(Me.TxtTohyoPassword1.Text))

            ' ログイン情報２
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko2", Trim(Me.TxtBiko2.Text))
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo2", Trim(Me.TxtKanyushaNo2.Text))
            SaveSecret("AnshoNo2", Trim(Me.TxtAnshoNo2.Text))
            SaveSecret("NinsyoPassword2", Trim(Me.TxtNinsyoPassword2.Text))
            SaveSecret("TohyoPassword2", Trim(Me.TxtTohyoPassword2.Text))

            ' ログイン情報３
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "Biko3", Trim(Me.TxtBiko3.Text))
            RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo3", Trim(Me.TxtKanyushaNo3.Text))
            SaveSecret("AnshoNo3", Trim(Me.TxtAnshoNo3.Text))
            SaveSecret("NinsyoPassword3", Trim(Me.TxtNinsyoPassword3.Text))
            SaveSecret("TohyoPassword3", Trim(Me.TxtTohyoPassword3.Text))

            ' Close runs only after every write has succeeded. If a write throws, keys already
            ' written stay changed and the form remains open.
            Me.Close()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' ログイン情報を取得
    Public Function GetLoginInfo() As BoatRaceCom.BoatRaceBet.LoginInfoStruct

        ' li is created before the Try so the Finally can always return it. After an exception,
        ' the caller receives whatever fields were filled up to that point.
        Dim li As New BoatRaceCom.BoatRaceBet.LoginInfoStruct

        Try

            ' ログイン情報
            Dim li_select As String = "1"
            ' li_select starts at "1" and keeps it for any value other than "2" or "3", so a
            ' missing or unexpected value reads set 1. For example, "2" builds the key names
            ' "KanyushaNo2", "AnshoNo2", "NinsyoPassword2" and "TohyoPassword2".
            If RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "1" Then
                li_select = "1"
            ElseIf RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "2" Then
                li_select = "2"
            ElseIf RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "LoginInfo", "1") = "3" Then
                li_select = "3"
            End If

            ' 加入者番号
            li.kn = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, "KanyushaNo" & li_select, String.Empty)

            ' 暗証番号
            li.an = GetSecret("AnshoNo" & li_select)

            ' 認証用パスワード
            li.np = GetSecret("NinsyoPassword" & li_select)

            ' 投票用パスワード
            li.tp = GetSecret("TohyoPassword" & li_select)

        Catch ex As Exception
            ' The error goes to ExceptionProcess rather than being rethrown from here, and the
            ' Finally still returns li.
            ExceptionProcess(ex)
        Finally
            GetLoginInfo = li
        End Try

    End Function

    ' 暗証番号・パスワードを保存（現在のユーザーの DPAPI で暗号化し Base64 で保存）
    Private Shared Sub SaveSecret(ByVal pName As String, ByVal pValue As String)
        ' The text is UTF-8 encoded, encrypted with no extra entropy under the current user scope,
        ' then Base64-encoded so the registry holds a string; GetSecret reverses these steps in
        ' the opposite order.
        RegistryCom.SaveCurrentUserRegistry(REG_LOGIN_SUBKEY, pName, Convert.ToBase64String(
            ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(pValue), Nothing, DataProtectionScope.CurrentUser)))
    End Sub

    ' 暗証番号・パスワードを取得（暗号化前に平文で保存された値はそのまま返す）
    Private Shared Function GetSecret(ByVal pName As String) As String
        ' A missing value comes back as String.Empty, the default passed here.
        Dim value = RegistryCom.GetCurrentUserRegistry(REG_LOGIN_SUBKEY, pName, String.Empty)
        Try
            ' This is the reverse of SaveSecret: Base64 to bytes, DPAPI decrypt, then UTF-8 bytes
            ' to text.
            Return System.Text.Encoding.UTF8.GetString(
                ProtectedData.Unprotect(Convert.FromBase64String(value), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As CryptographicException
            ' A value that is valid Base64 but not DPAPI output, such as a plain "1234", fails to
            ' decrypt and is returned exactly as stored.
            Return value
        Catch ex As FormatException
            ' Text that is not valid Base64 at all, such as one containing a space, is also
            ' returned as stored.
            Return value
        End Try
    End Function

    ' ログイン情報１選択
    Private Sub RdoLoginInfo1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLoginInfo1.CheckedChanged

        Try

            ' Enabling GroupBox1 also enables the set-1 boxes inside it, and the note box is
            ' toggled on its own. Radio buttons sharing a container are exclusive, so checking
            ' another set fires this handler with Checked False and disables set 1.
            If Me.RdoLoginInfo1.Checked = True Then
                Me.RdoLoginInfo1.ForeColor = FR_COLOR_CHK_ON
                Me.GroupBox1.Enabled = True
                Me.TxtBiko1.Enabled = True
            Else
                Me.RdoLoginInfo1.ForeColor = FR_COLOR_CHK_OFF
                Me.GroupBox1.Enabled = False
                Me.TxtBiko1.Enabled = False
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' ログイン情報２選択
    Private Sub RdoLoginInfo2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLoginInfo2.CheckedChanged

        Try

            ' Same rule as set 1: the checked set is highlighted and editable, and the other sets
            ' are greyed out.
            If Me.RdoLoginInfo2.Checked = True Then
                Me.RdoLoginInfo2.ForeColor = FR_COLOR_CHK_ON
                Me.GroupBox2.Enabled = True
                Me.TxtBiko2.Enabled = True
            Else
                Me.RdoLoginInfo2.ForeColor = FR_COLOR_CHK_OFF
                Me.GroupBox2.Enabled = False
                Me.TxtBiko2.Enabled = False
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' ログイン情報３選択
    Private Sub RdoLoginInfo3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoLoginInfo3.CheckedChanged

        Try

            ' Same rule for set 3; only the checked set's boxes are enabled.
            If Me.RdoLoginInfo3.Checked = True Then
                Me.RdoLoginInfo3.ForeColor = FR_COLOR_CHK_ON
                Me.GroupBox3.Enabled = True
                Me.TxtBiko3.Enabled = True
            Else
                Me.RdoLoginInfo3.ForeColor = FR_COLOR_CHK_OFF
                Me.GroupBox3.Enabled = False
                Me.TxtBiko3.Enabled = False
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' 「閉じる」クリック
    Private Sub BtnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnClose.Click

        Try

            ' Closes without writing anything, so edits made in the form are discarded.
            Me.Close()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ' 表示１（表示）選択
    Private Sub RdoDsp1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoDsp1.CheckedChanged

        ' Showing plain text clears the mask on all twelve number and password boxes. The note
        ' boxes are never masked by either handler.
        If Me.RdoDsp1.Checked = True Then
            Me.RdoDsp1.ForeColor = FR_COLOR_CHK_ON
            Me.TxtKanyushaNo1.PasswordChar() = ""
            Me.TxtAnshoNo1.PasswordChar() = ""
            Me.TxtNinsyoPassword1.PasswordChar() = ""
            Me.TxtTohyoPassword1.PasswordChar() = ""
            Me.TxtKanyushaNo2.PasswordChar() = ""
            Me.TxtAnshoNo2.PasswordChar() = ""
            Me.TxtNinsyoPassword2.PasswordChar() = ""
            Me.TxtTohyoPassword2.PasswordChar() = ""
            Me.TxtKanyushaNo3.PasswordChar() = ""
            Me.TxtAnshoNo3.PasswordChar() = ""
            Me.TxtNinsyoPassword3.PasswordChar() = ""
            Me.TxtTohyoPassword3.PasswordChar() = ""
        Else
            ' Unchecking does not mask the boxes itself; RdoDsp2's handler does that when its
            ' button becomes checked.
            Me.RdoDsp1.ForeColor = FR_COLOR_CHK_OFF
        End If

    End Sub

    ' 表示２（非表示）選択
    Private Sub RdoDsp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RdoDsp2.CheckedChanged

        ' Hiding masks the same twelve boxes with "*", so typed and loaded values display only as
        ' asterisks.
        If Me.RdoDsp2.Checked = True Then
            Me.RdoDsp2.ForeColor = FR_COLOR_CHK_ON
            Me.TxtKanyushaNo1.PasswordChar() = "*"
            Me.TxtAnshoNo1.PasswordChar() = "*"
            Me.TxtNinsyoPassword1.PasswordChar() = "*"
            Me.TxtTohyoPassword1.PasswordChar() = "*"
            Me.TxtKanyushaNo2.PasswordChar() = "*"
            Me.TxtAnshoNo2.PasswordChar() = "*"
            Me.TxtNinsyoPassword2.PasswordChar() = "*"
            Me.TxtTohyoPassword2.PasswordChar() = "*"
            Me.TxtKanyushaNo3.PasswordChar() = "*"
            Me.TxtAnshoNo3.PasswordChar() = "*"
            Me.TxtNinsyoPassword3.PasswordChar() = "*"
            Me.TxtTohyoPassword3.PasswordChar() = "*"
        Else
            Me.RdoDsp2.ForeColor = FR_COLOR_CHK_OFF
        End If

    End Sub

End Class
