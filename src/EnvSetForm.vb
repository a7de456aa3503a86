''' <summary>
''' Dialog that shows three on/off settings as check boxes, loading them from the current user's
''' registry under REG_ENV_SUBKEY when built and writing them back only when OK is pressed. Each
''' setting is stored as the string "1" when checked and "0" otherwise. The dialog result starts as
''' Cancel and becomes OK only after saving, so a caller can tell whether the values were written.
''' </summary>
Friend Class EnvSetForm
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'Form アイコン設定
        Me.Icon = My.Resources.SoftIcon

        '初期値はキャンセル
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler ChkTimeAlertSound1.CheckStateChanged, AddressOf ControlCom.ChkBox_CheckStateChanged
        AddHandler ChkTimeAlertSound2.CheckStateChanged, AddressOf ControlCom.ChkBox_CheckStateChanged
        AddHandler ChkOriginalTenji.CheckStateChanged, AddressOf ControlCom.ChkBox_CheckStateChanged
        ' Because the handlers are attached first, each check state set during loading raises
        ' CheckStateChanged into the shared ControlCom handler whenever the state actually
        ' changes.
        Call GetReg()
    End Sub

    Private Sub GetReg()

        'レジストリより取得
        Dim sTimeAlertSound1 As String = RegistryCom.GetCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound1", "0")
        Dim sTimeAlertSound2 As String = RegistryCom.GetCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound2", "0")
        Dim sOriginalTenji As String = RegistryCom.GetCurrentUserRegistry(REG_ENV_SUBKEY, "OriginalTenji", "0")

        'チェック設定
        'TimeAlertSound1
        If sTimeAlertSound1 = "1" Then
            ChkTimeAlertSound1.CheckState = CheckState.Checked
        Else
            ' Any stored value other than exactly "1", including the "0" default for a missing
            ' value, leaves the box unchecked.
            ChkTimeAlertSound1.CheckState = CheckState.Unchecked
        End If

        'TimeAlertSound2
        If sTimeAlertSound2 = "1" Then
            ChkTimeAlertSound2.CheckState = CheckState.Checked
        Else
            ChkTimeAlertSound2.CheckState = CheckState.Unchecked
        End If

        'OriginalTenji
        If sOriginalTenji = "1" Then
            ChkOriginalTenji.CheckState = CheckState.Checked
        Else
            ChkOriginalTenji.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub SaveReg()

        'チェックキー設定
        Dim sTimeAlertSound1 As String = "0"
        ' Every value defaults to "0", so only a fully Checked box saves "1"; an Indeterminate box
        ' saves "0".
        Dim sTimeAlertSound2 As String = "0"
        Dim sOriginalTenji As String = "0"

        'TimeAlertSound1
        If ChkTimeAlertSound1.CheckState = CheckState.Checked Then sTimeAlertSound1 = "1"

        'TimeAlertSound2
        If ChkTimeAlertSound2.CheckState = CheckState.Checked Then sTimeAlertSound2 = "1"

        'OriginalTenji
        If ChkOriginalTenji.CheckState = CheckState.Checked Then sOriginalTenji = "1"

        'レジストリへ記録
        RegistryCom.SaveCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound1", sTimeAlertSound1)
        RegistryCom.SaveCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound2", sTimeAlertSound2)
        RegistryCom.SaveCurrentUserRegistry(REG_ENV_SUBKEY, "OriginalTenji", sOriginalTenji)
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        'レジストリ設定
        SaveReg()
        ' Set before Close so the caller sees OK, replacing the Cancel set in the constructor.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Closes without saving; the result stays Cancel.
        Me.Close()
    End Sub

End Class
