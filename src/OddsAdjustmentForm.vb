''' <summary>
''' オッズ調整%数設定画面
''' </summary>
Friend Class OddsAdjustmentForm

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Try
            ' The icon is set before GetReg, so if loading it throws, the registry values are not
            ' read and the Catch below handles the error.
            Me.Icon = My.Resources.SoftIcon

            ' レジストリ取得
            GetReg()

            ' The dialog result starts as No, and only BtnOK_Click sets it to OK, so closing with
            ' Cancel or the title bar never reports OK to the caller.
            Me.DialogResult = DialogResult.No

        Catch ex As Exception
            ' Errors are passed to ErrorModule.ExceptionProcess instead of being rethrown, so
            ' construction still finishes and the form can be shown.
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' レジストリの値を取得
    ''' </summary>
    Private Sub GetReg()

        ' Each of the seven spinners reads its own value name under REG_SHIKINHAIBUN_SUBKEY, using
        ' REG_INI_ODDS_ADJUSTMENT_PERCENTAGE as the default when the name is absent. The string is
        ' converted with CType to Integer. A non-numeric string, or a number outside the spinner's
        ' Minimum and Maximum, throws. The Catch then skips the rest, so if Odds3 fails, Odds4 to
        ' Odds7 keep their designer values.
        Try
            ' レジストリから取得
            NumericUpDownOdds1AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds1AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds2AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds2AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds3AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds3AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds4AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds4AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds5AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds5AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds6AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)
            NumericUpDownOdds7AdjustmentPercentage.Value = CType(RegistryCom.GetCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds7AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()), Integer)

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' レジストリの値を保存
    ''' </summary>
    Private Sub SaveReg()

        ' The value names must match those read in GetReg. A failure partway through leaves the
        ' earlier names already written and the later ones unchanged.
        Try
            ' レジストリに保存
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds1AdjustmentPercentage", CStr(NumericUpDownOdds1AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds2AdjustmentPercentage", CStr(NumericUpDownOdds2AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds3AdjustmentPercentage", CStr(NumericUpDownOdds3AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds4AdjustmentPercentage", CStr(NumericUpDownOdds4AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds5AdjustmentPercentage", CStr(NumericUpDownOdds5AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", CStr(NumericUpDownOdds6AdjustmentPercentage.Value))
            RegistryCom.SaveCurrentUserRegistry(REG_SHIKINHAIBUN_SUBKEY, "Odds7AdjustmentPercentage", CStr(NumericUpDownOdds7AdjustmentPercentage.Value))


        Catch ex As Exception
            ' SaveReg handles its own exception, so BtnOK_Click still reports OK and closes even
            ' when a write failed.
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        Try
            ' Closing here leaves DialogResult at the No set in the constructor, and nothing is
            ' written to the registry.
            Me.Close()

        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OKボタン押下
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Try
            ' 呼び出し元のフォームに結果を返す
            SaveReg()
            ' OK is set only after SaveReg has run, so a caller that checks for OK sees the
            ' spinner values already written under the same names GetReg reads.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ' This catches errors from setting DialogResult or closing the form, because errors
            ' inside SaveReg are already handled there.
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub
End Class
