' Sets up the form's boat-number check boxes and three bet-type lists, and restores the user's
' last filter values from the current-user registry. It then turns button clicks into a list of
' picked entries in _Addkaime and closes the form with DialogResult.OK. SetGamen_layout_KaimeAdd
' reads each setting under REG_KAIME_ADD_SUBKEY, and KaimeAdd_FormClosing writes the same keys
' back, so the two must keep matching key names and value formats. The three expand handlers each
' fetch odds rows with DBAccess.GetOddsInfo and filter them in one of three ways: by a minimum
' odds with a count cap, by an odds range, or by position in the returned list.
Imports BoatRaceCom.OddsCom
Imports BoatRaceCom.CommonConst
Imports BoatCommander2.RaceInfoModule
Imports BoatRaceCom.KaimeCom
Imports Kcommon.TextCom
Imports Kcommon.LogOutputWinCom
Imports Kcommon.ProgramName
Imports Kcommon.ErrProcess
Imports Kcommon.DBCom
Imports Kcommon.ExcelCom
Imports BoatCommander2.AppProgramAdmin

Partial Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 画面コントロール初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGamen_layout_KaimeAdd()

        ' Every step shares one Try, so an exception at any line skips all later setup, including
        ' the remaining registry restores.
        Try

            ' All 48 boat check boxes (F1 Chaku1–3, F2 Chaku1–2, ChkBox and Nagashi1–2, six each)
            ' start in the unchecked colours with the labels 1 to 6.
            Me.ChkF1Chaku1ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo1.Text = "１号艇"

            Me.ChkF1Chaku1ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo2.Text = "２号艇"

            Me.ChkF1Chaku1ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo3.Text = "３号艇"

            Me.ChkF1Chaku1ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo4.Text = "４号艇"

            Me.ChkF1Chaku1ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo5.Text = "５号艇"

            Me.ChkF1Chaku1ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku1ShaNo6.Text = "６号艇"

            Me.ChkF1Chaku2ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo1.Text = "１号艇"

            Me.ChkF1Chaku2ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo2.Text = "２号艇"

            Me.ChkF1Chaku2ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo3.Text = "３号艇"

            Me.ChkF1Chaku2ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo4.Text = "４号艇"

            Me.ChkF1Chaku2ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo5.Text = "５号艇"

            Me.ChkF1Chaku2ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku2ShaNo6.Text = "６号艇"

            Me.ChkF1Chaku3ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo1.Text = "１号艇"

            Me.ChkF1Chaku3ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo2.Text = "２号艇"

            Me.ChkF1Chaku3ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo3.Text = "３号艇"

            Me.ChkF1Chaku3ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo4.Text = "４号艇"

            Me.ChkF1Chaku3ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo5.Text = "５号艇"

            Me.ChkF1Chaku3ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF1Chaku3ShaNo6.Text = "６号艇"

            Me.ChkF2Chaku1ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo1.Text = "１号艇"

            Me.ChkF2Chaku1ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo2.Text = "２号艇"

            Me.ChkF2Chaku1ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo3.Text = "３号艇"

            Me.ChkF2Chaku1ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo4.Text = "４号艇"

            Me.ChkF2Chaku1ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo5.Text = "５号艇"

            Me.ChkF2Chaku1ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku1ShaNo6.Text = "６号艇"

            Me.ChkF2Chaku2ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo1.Text = "１号艇"

            Me.ChkF2Chaku2ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo2.Text = "２号艇"

            Me.ChkF2Chaku2ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo3.Text = "３号艇"

            Me.ChkF2Chaku2ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo4.Text = "４号艇"

            Me.ChkF2Chaku2ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo5.Text = "５号艇"

            Me.ChkF2Chaku2ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkF2Chaku2ShaNo6.Text = "６号艇"

            Me.ChkBoxShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo1.Text = "１号艇"

            Me.ChkBoxShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo2.Text = "２号艇"

            Me.ChkBoxShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo3.Text = "３号艇"

            Me.ChkBoxShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo4.Text = "４号艇"

            Me.ChkBoxShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo5.Text = "５号艇"

            Me.ChkBoxShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkBoxShaNo6.Text = "６号艇"

            Me.ChkNagashi1ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo1.Text = "１号艇"

            Me.ChkNagashi1ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo2.Text = "２号艇"

            Me.ChkNagashi1ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo3.Text = "３号艇"

            Me.ChkNagashi1ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo4.Text = "４号艇"

            Me.ChkNagashi1ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo5.Text = "５号艇"

            Me.ChkNagashi1ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi1ShaNo6.Text = "６号艇"

            Me.ChkNagashi2ShaNo1.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo1.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo1.Text = "１号艇"

            Me.ChkNagashi2ShaNo2.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo2.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo2.Text = "２号艇"

            Me.ChkNagashi2ShaNo3.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo3.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo3.Text = "３号艇"

            Me.ChkNagashi2ShaNo4.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo4.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo4.Text = "４号艇"

            Me.ChkNagashi2ShaNo5.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo5.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo5.Text = "５号艇"

            Me.ChkNagashi2ShaNo6.ForeColor = FRCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo6.BackColor = BGCOLOR_SHABAN_CHKOFF
            Me.ChkNagashi2ShaNo6.Text = "６号艇"

            ' Items are added for codes 1 to 7 in order, so a list index is always the code minus
            ' one. The click handlers add 1 back to get the Kachishiki value.
            With Me.cboNinkiKakeshiki
                .Items.Clear()
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(1))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(2))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(3))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(4))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(5))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(6))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(7))
            End With
            ' The stored string goes through CInt. Text that is not numeric throws
            ' InvalidCastException, and an index outside 0 to 6 throws
            ' ArgumentOutOfRangeException. The default "5" selects the sixth item, which is code
            ' 6.
            Me.cboNinkiKakeshiki.SelectedIndex = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "NinkiKakeshiki", "5"))
            ' NumericUpDown.Value throws ArgumentOutOfRangeException when the stored number lies
            ' outside the control's Minimum and Maximum. The defaults give a first-time range of
            ' positions 1 to 50.
            Me.NumericUpDownNinkiNinkiF.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "NinkiNinkiF", "1"))
            Me.NumericUpDownNinkiNinkiT.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "NinkiNinkiT", "50"))

            ' Filled the same way as cboNinkiKakeshiki, so index plus 1 again gives the code
            ' passed to GetOddsInfo.
            With Me.cboOddsHaniKakeshiki
                .Items.Clear()
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(1))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(2))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(3))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(4))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(5))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(6))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(7))
            End With
            Me.cboOddsHaniKakeshiki.SelectedIndex = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsHaniKakeshiki", "5"))
            ' CDec is used here because these odds bounds can hold fractions. The defaults give an
            ' odds range of 50 to 200.
            Me.NumericUpDownOddsHaniOddsF.Value = CDec(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsHaniOddsF", "50"))
            Me.NumericUpDownOddsHaniOddsT.Value = CDec(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsHaniOddsT", "200"))

            With Me.cboOddsBorderKaimeKakeshiki
                .Items.Clear()
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(1))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(2))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(3))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(4))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(5))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(6))
                .Items.Add(BoatRaceInfo.GetKachishikiMoji(7))
            End With
            ' Defaults to code 6, a minimum odds of 50 and a cap of 50 entries for the odds-border
            ' expansion.
            Me.cboOddsBorderKaimeKakeshiki.SelectedIndex = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsBorderKaimeKakeshiki", "5"))
            Me.NumericUpDownOddsBorderOdds.Value = CDec(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsBorderOdds", "50"))
            Me.NumericUpDownOddsBorderTensu.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, "OddsBorderTensu", "50"))

        Catch ex As Exception

            ' Any error is handed to ExceptionProcess, and the form still opens with whatever was
            ' set before the failure.
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' フォーメーション１を展開するボタンマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnF1Tenkai2RT_Click(sender As Object, e As EventArgs) _
                Handles BtnF1Tenkai2RT.Click

        Try
            ' The form closes with OK only when Formation1Tenkai2T returns 1. For any other value
            ' the form stays open and DialogResult is left unchanged.
            If Me.Formation1Tenkai2T = 1 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' フォーメーション１を展開するボタンマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnF1Tenkai3RT_Click(sender As Object, e As EventArgs) _
                Handles BtnF1Tenkai3RT.Click

        Try
            ' Same pattern as BtnF1Tenkai2RT_Click. It closes only on a return value of 1 from
            ' Formation1Tenkai3T.
            If Me.Formation1Tenkai3T = 1 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' フォーメーション１を展開するボタンマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnF1Tenkai3RF_Click(sender As Object, e As EventArgs) _
                Handles BtnF1Tenkai3RF.Click

        Try
            ' Same pattern. Only a result of 1 from Formation1Tenkai3F closes the form.
            If Me.Formation1Tenkai3F = 1 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' フォーメーション２を展開するボタンマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnF2Tenkai3RF_Click(sender As Object, e As EventArgs) _
                Handles BtnF2Tenkai3RF.Click

        Try
            ' Same pattern, for formation 2. Only a result of 1 from Formation2Tenkai3F closes the
            ' form.
            If Me.Formation2Tenkai3F = 1 Then
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 画面クローズ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub KaimeAddForm_FormClosing(sender As Object, e As FormClosingEventArgs) _
                Handles MyBase.FormClosing

        ' Runs on every close, whether it came from an OK button or from the window being
        ' dismissed, so the last values shown are always saved.
        Try

            ' List settings are stored as SelectedIndex, not as the code, because
            ' SetGamen_layout_KaimeAdd writes them straight back into SelectedIndex.
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "NinkiKakeshiki", Me.cboNinkiKakeshiki.SelectedIndex.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "NinkiNinkiF", Me.NumericUpDownNinkiNinkiF.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "NinkiNinkiT", Me.NumericUpDownNinkiNinkiT.Value.ToString)

            ' The decimal odds bounds are saved with ToString and read back with CDec when the
            ' form is set up.
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsHaniKakeshiki", Me.cboOddsHaniKakeshiki.SelectedIndex.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsHaniOddsF", Me.NumericUpDownOddsHaniOddsF.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsHaniOddsT", Me.NumericUpDownOddsHaniOddsT.Value.ToString)

            ' These key names must match those read in SetGamen_layout_KaimeAdd exactly, or the
            ' saved value is ignored and the default is used.
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsBorderKaimeKakeshiki", Me.cboOddsBorderKaimeKakeshiki.SelectedIndex.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsBorderOdds", Me.NumericUpDownOddsBorderOdds.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_KAIME_ADD_SUBKEY, _
                                      "OddsBorderTensu", Me.NumericUpDownOddsBorderTensu.Value.ToString)

        Catch ex As Exception

            ' A failed save skips the later saves, but the close itself is not cancelled because
            ' e.Cancel is never set.
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' オッズ境界で買い目を展開するマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnOddsBorderTenkai_Click(sender As Object, e As EventArgs) _
                Handles BtnOddsBorderTenkai.Click

        Try
            ' The result array is reset to a single slot, index 0, which stays unused. Picked
            ' entries are stored from index 1, and if nothing matches only this empty slot
            ' remains.
            _Addkaime = New BoatRaceCom.KaimeCom.KaimeStruct(0) {}
            Dim BoundaryOddsF As Decimal = Me.NumericUpDownOddsBorderOdds.Value
            Dim BoundaryTensuu As Integer = CInt(Me.NumericUpDownOddsBorderTensu.Value)
            ' The list index plus 1 gives the code. For example, index 5 gives code 6, which is
            ' passed both to GetOddsInfo and into each entry.
            Dim Kachishiki As Integer = Me.cboOddsBorderKaimeKakeshiki.SelectedIndex + 1

            ' Reading starts at index 1, so element 0 of the returned array is never examined.
            Dim KaimeolddsList As BoatRaceCom.OddsCom.OddsStruct() =
               DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, Kachishiki, 3)
            Dim KaimeCount As Integer = 0

            ' Rows are taken in the order GetOddsInfo returns them, so the cap below keeps the
            ' first matches in that order, not the highest or lowest odds.
            For KBindex As Integer = 1 To UBound(KaimeolddsList, 1)
                ' Not odds < border means odds >= border, so a row exactly at the border is kept.
                ' With border 50, odds of 50 pass and 49.9 do not.
                If Not KaimeolddsList(KBindex).odds < BoundaryOddsF Then
                    KaimeCount += 1
                    ' The first match uses ReDim without Preserve, which drops the placeholder and
                    ' sizes the array to indices 0 and 1. Each later match grows the array by one
                    ' with Preserve.
                    If KaimeCount = 1 Then
                        ReDim _Addkaime(KaimeCount)
                    Else
                        ReDim Preserve _Addkaime(KaimeCount)
                    End If
                    _Addkaime(KaimeCount).kachishiki = Kachishiki
                    _Addkaime(KaimeCount).kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(Kachishiki)
                    _Addkaime(KaimeCount).kaime = KaimeolddsList(KBindex).kaime
                    _Addkaime(KaimeCount).choseimaeKonyuOdds = KaimeolddsList(KBindex).odds
                    ' The loop stops as soon as the count reaches the cap. With a cap of 50, the
                    ' 50th matching row is stored and the loop ends. A cap of 0 is never reached
                    ' after the first increment, so every matching row is kept.
                    If KaimeCount = BoundaryTensuu Then
                        Exit For
                    End If
                End If
            Next
            ' The form closes with OK even when no row matched, leaving _Addkaime with only slot
            ' 0.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' オッズ範囲で買い目を展開するマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnOddsHaniTenkai_Click(sender As Object, e As EventArgs) _
                Handles BtnOddsHaniTenkai.Click

        Try
            ' The same reset as the odds-border handler, so entries again start at index 1.
            _Addkaime = New BoatRaceCom.KaimeCom.KaimeStruct(0) {}
            Dim BoundaryOddsF As Decimal = Me.NumericUpDownOddsHaniOddsF.Value
            Dim BoundaryOddsT As Decimal = Me.NumericUpDownOddsHaniOddsT.Value
            Dim Kachishiki As Integer = Me.cboOddsHaniKakeshiki.SelectedIndex + 1

            Dim KaimeolddsList As BoatRaceCom.OddsCom.OddsStruct() =
               DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, Kachishiki, 3)
            Dim KaimeCount As Integer = 0

            For KBindex As Integer = 1 To UBound(KaimeolddsList, 1)
                ' Both bounds are inclusive. With 50 and 200, odds of exactly 50 and exactly 200
                ' are kept. If the lower bound is set above the upper bound, nothing matches and
                ' the form still closes with OK.
                If KaimeolddsList(KBindex).odds >= BoundaryOddsF _
                    And KaimeolddsList(KBindex).odds <= BoundaryOddsT Then
                    KaimeCount += 1
                    If KaimeCount = 1 Then
                        ReDim _Addkaime(KaimeCount)
                    Else
                        ' The array grows by one slot per match, and the existing entries are kept
                        ' by Preserve.
                        ReDim Preserve _Addkaime(KaimeCount)
                    End If
                    _Addkaime(KaimeCount).kachishiki = Kachishiki
                    _Addkaime(KaimeCount).kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(Kachishiki)
                    _Addkaime(KaimeCount).kaime = KaimeolddsList(KBindex).kaime
                    _Addkaime(KaimeCount).choseimaeKonyuOdds = KaimeolddsList(KBindex).odds
                End If
            Next
            ' There is no cap here, so every row in the range is added.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 人気範囲で買い目を展開するマウスクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnNinkiTenkai_Click(sender As Object, e As EventArgs) _
                Handles BtnNinkiTenkai.Click

        Try
            _Addkaime = New BoatRaceCom.KaimeCom.KaimeStruct(0) {}
            ' The position bounds are Decimal values from the spin boxes and are compared against
            ' the Integer counter.
            Dim BoundaryNinkiF As Decimal = Me.NumericUpDownNinkiNinkiF.Value
            Dim BoundaryNinkiT As Decimal = Me.NumericUpDownNinkiNinkiT.Value
            Dim Kachishiki As Integer = Me.cboNinkiKakeshiki.SelectedIndex + 1

            Dim KaimeolddsList As BoatRaceCom.OddsCom.OddsStruct() =
               DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, Kachishiki, 3)
            Dim KaimeCount As Integer = 0
            ' This counter rises by one on every row, so it always equals KBindex. It holds a
            ' row's position in the returned order, not a value read from the data.
            Dim TenkaiKaimeCount As Integer = 0

            For KBindex As Integer = 1 To UBound(KaimeolddsList, 1)
                TenkaiKaimeCount += 1
                ' With bounds 1 and 50 over 120 returned rows, rows 1 to 50 are kept. The loop
                ' still runs over the remaining 70 rows, because there is no early exit.
                If TenkaiKaimeCount >= BoundaryNinkiF _
                    And TenkaiKaimeCount <= BoundaryNinkiT Then
                    KaimeCount += 1
                    If KaimeCount = 1 Then
                        ' The first kept row replaces the placeholder array, and later rows are
                        ' added with ReDim Preserve, the same as in the odds handlers.
                        ReDim _Addkaime(KaimeCount)
                    Else
                        ReDim Preserve _Addkaime(KaimeCount)
                    End If
                    _Addkaime(KaimeCount).kachishiki = Kachishiki
                    _Addkaime(KaimeCount).kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(Kachishiki)
                    _Addkaime(KaimeCount).kaime = KaimeolddsList(KBindex).kaime
                    _Addkaime(KaimeCount).choseimaeKonyuOdds = KaimeolddsList(KBindex).odds
                End If
            Next
            ' The form closes with OK whether or not any position fell inside the range.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

            ExceptionProcess(ex)
        End Try

    End Sub

End Class
