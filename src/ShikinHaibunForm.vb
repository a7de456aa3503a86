''' <summary>
''' 資金配分設定画面（1：1点あたりの金額、2：損金＋目標利益、3：総額）
''' 決定した内容は REG_SHIKINHAIBUN_SUBKEY に保存し、呼出し元が KaimeShikinHaibun で読む
''' </summary>
Friend Class ShikinHaibunForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Try
            Me.Icon = My.Resources.SoftIcon

            ' Index i holds (i + 1) * 100 yen, the same step index that KaimeShikinHaibun reads.
            For cnt As Integer = 1 To 999
                ' Adds 999 items, so indices 0 to 998 show 100 to 99,900. For example, index 4
                ' shows "500".
                Me.cboKin1.Items.Add((cnt * 100).ToString("#,0"))
            Next

            ' レジストリ取得
            GetReg()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' レジストリの値を取得
    ''' </summary>
    Private Sub GetReg()

        Try
            ' Any stored value other than "2" or "3" selects method 1. This includes the default
            ' "1" used when the entry is missing. Setting Checked raises CheckedChanged, which
            ' enables only that method's inputs.
            Select Case RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "ShikinHaibun", "1")
                Case "2"
                    Me.RdoShikinHaibun2.Checked = True
                Case "3"
                    Me.RdoShikinHaibun3.Checked = True
                Case Else
                    Me.RdoShikinHaibun1.Checked = True
            End Select
            ' Kin1 is stored as a list index, not a yen amount. Non-numeric text makes CInt throw.
            ' An index outside 0 to 998 makes SelectedIndex throw. Either way the catch skips the
            ' loads that follow, and those controls keep their designer values.
            Me.cboKin1.SelectedIndex = CInt(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin1", "0"))
            ' When an entry is missing, the defaults 0, 1000 and 5000 apply. A stored value
            ' outside a control's Minimum to Maximum range throws, as above.
            Me.NumericUpDownKin2Sonkin.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin2_Sonkin", "0"))
            Me.NumericUpDownKin2.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin2", "1000"))
            Me.NumericUpDownKin3.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin3", "5000"))

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' レジストリの値を保存
    ''' </summary>
    Private Sub SaveReg()

        Try
            ' Writes "1", "2" or "3" to match the values GetReg reads. If no button were checked,
            ' the previous ShikinHaibun value would stay in the registry.
            If Me.RdoShikinHaibun1.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "ShikinHaibun", "1")
            ElseIf Me.RdoShikinHaibun2.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "ShikinHaibun", "2")
            ElseIf Me.RdoShikinHaibun3.Checked = True Then
                RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "ShikinHaibun", "3")
            End If
            ' Writes the index, not the amount, so a reader must turn index i into (i + 1) * 100.
            ' The value is -1 if nothing is selected.
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin1", Me.cboKin1.SelectedIndex.ToString)
            ' All amounts are written, including those of the methods not chosen, so they come
            ' back when the form opens again.
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin2_Sonkin", CStr(Me.NumericUpDownKin2Sonkin.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin2", CStr(Me.NumericUpDownKin2.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Kin3", CStr(Me.NumericUpDownKin3.Value))

        Catch ex As Exception
            ' Rethrown so that BtnOK_Click's catch reports the error before DialogResult is set.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' 配分方法の選択（選んだ方法の金額だけ入力できる）
    ''' </summary>
    Private Sub RdoShikinHaibun_CheckedChanged(sender As Object, e As EventArgs) Handles RdoShikinHaibun1.CheckedChanged, RdoShikinHaibun2.CheckedChanged, RdoShikinHaibun3.CheckedChanged

        ' Runs for both the button turning off and the one turning on. Each line reads the current
        ' Checked states, so the last call leaves the inputs of the checked method enabled.
        Me.cboKin1.Enabled = Me.RdoShikinHaibun1.Checked
        Me.NumericUpDownKin2Sonkin.Enabled = Me.RdoShikinHaibun2.Checked
        Me.BtnKin2Sonkin.Enabled = Me.RdoShikinHaibun2.Checked
        Me.NumericUpDownKin2.Enabled = Me.RdoShikinHaibun2.Checked
        Me.NumericUpDownKin3.Enabled = Me.RdoShikinHaibun3.Checked

    End Sub

    ''' <summary>
    ''' 収支表から損金を取得（収支表をOKで閉じたときだけ、損金に入る）
    ''' </summary>
    Private Sub BtnKin2Sonkin_Click(sender As Object, e As EventArgs) Handles BtnKin2Sonkin.Click

        Try
            ' The Using block disposes the modal form after GetSonkin has been read from it.
            Using shushiForm As New ShushiForm(1, New ShushiStruct)
                If shushiForm.ShowDialog(Me) = DialogResult.OK Then
                    ' Only the upper bound is clamped, so a loss larger than Maximum is entered as
                    ' Maximum instead of throwing on assignment.
                    Me.NumericUpDownKin2Sonkin.Value = Math.Min(shushiForm.GetSonkin, Me.NumericUpDownKin2Sonkin.Maximum)
                End If
            End Using

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        Try
            ' Nothing is saved, so the registry keeps the values it had before the form opened.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' OKボタン押下（購入金割合決定）
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Try
            ' SaveReg runs first. If it throws, the catch reports the error and the form stays
            ' open without an OK result.
            SaveReg()
            ' 呼び出し元のフォームに結果を返す
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

End Class
