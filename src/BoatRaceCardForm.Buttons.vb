' Handles the race card form's buttons: the shushi summary and race switching, shikin haibun,
' adding and clearing _Kaime rows, odds selection, and the login, nyukin, seisan and zandaka
' windows. The handlers share the form's state: _Kaisaibi, _KaijyoNo and _RaceNo pick the race,
' and _Kaime and _Odds hold its 1-based rows with slot 0 unused. When _Kaime changes, the usual
' order is to save it with KaimeRecord, reload it with DBAccess.GetKaime, sort it by _KaimeSort,
' then redraw with KaimeSet and KaimeTotalSet. Switching races reloads the odds text, shusso hyo,
' odds, _Kaime and payouts in a fixed sequence. Each handler except BtnClose_Click sends
' exceptions to ExceptionProcess.
Imports System.Text
Imports System.Data.SQLite

Imports Kcommon
Imports BoatRaceCom

Imports BoatCommander2.AppProgramAdmin
Imports BoatCommander2.DBManager
Imports BoatCommander2.DBAccess

Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

#Region "変数の定義"

#End Region


#Region "メニューボタン"

    ''' <summary>
    ''' Builds the totals for the current race, shows them in ShushiForm, and reloads the whole form
    ''' when the dialog returns OK. The balance is payout minus stake, so a 3000 payout against a
    ''' 5000 stake gives shushiKin = -2000.
    ''' </summary>
    Private Sub BtnShushi_Click(sender As System.Object, e As System.EventArgs) Handles BtnShushi.Click

        Try
            Dim totalHaraimodoshikin As Integer = 0
            Dim totalNyukin As Integer = 0

            ' When the konyu rireki lookup returns False, the totals are summed from the in-memory
            ' _Kaime rows instead.
            If DBAccess.GetKonyuRirekiShushi(_Kaisaibi,
                                             _KaijyoNo,
                                             _RaceNo,
                                             totalNyukin,
                                             totalHaraimodoshikin).Equals(False) Then
                ' _Kaime is 1-based, so slot 0 is skipped. When UBound is 0 there are no rows and
                ' both totals stay 0.
                For i As Integer = 1 To UBound(_Kaime)
                    totalNyukin += _Kaime(i).konyuKin
                    totalHaraimodoshikin += _Kaime(i).haraimodoshiKin
                Next
            End If

            Dim shushi As New ShushiStruct

            shushi.kaisaibi = _Kaisaibi
            shushi.kaijyoNo = _KaijyoNo
            shushi.raceNo = _RaceNo
            shushi.denwashimekiri = _Denwashimekiri
            shushi.konyuKin = totalNyukin
            shushi.haraimodoshiKin = totalHaraimodoshikin
            shushi.shushiKin = totalHaraimodoshikin - totalNyukin

            ' Only an OK result changes the form. The dialog then supplies a possibly different
            ' date, venue and race, and everything below is reloaded for it.
            Using shushiForm As New ShushiForm(0, shushi)

                If shushiForm.ShowDialog.Equals(DialogResult.OK) Then

                    _Kaisaibi = shushiForm.GetKaisaibi
                    _KaijyoNo = shushiForm.GetKaijyoNo
                    _RaceNo = shushiForm.GetRaceNo
                    ' Mid(…,1,4), Mid(…,5,2) and Mid(…,7,2) read _Kaisaibi as an 8-character year,
                    ' month and day string. If the string is shorter, Mid returns shorter or empty
                    ' pieces rather than throwing.
                    Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & " " & _RaceNo & "R"

                    ' Loads the odds text for each kachishiki value 1 to 7, the same range
                    ' GetOddsKachishiki maps from the radio buttons.
                    For kn As Integer = 1 To 7
                        _OddsMoji(kn) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, kn)
                    Next

                    ' This reload sequence is repeated in BtnBeforeRace_Click and
                    ' BtnNextRace_Click. A change in one place should be mirrored in the other
                    ' two.
                    _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                    ReadRaceInfo()
                    CalcNoryokuShisuMaxMin()
                    For i As Integer = 1 To 3
                        SetShussoHyo(i)
                    Next

                    ' The odds reload uses whichever kachishiki radio button is checked, so
                    ' switching races keeps the current odds view.
                    Dim kachishiki As Integer = GetOddsKachishiki()
                    _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, kachishiki, _OddsSort)
                    SetOdds()

                    ' The stored rows replace the in-memory _Kaime and are then re-sorted by
                    ' _KaimeSort before display.
                    _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                    _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()

                    KaimeTotalSet()

                    HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

                End If

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Maps the checked odds radio button to 1–7. If none is checked it returns 0, which callers
    ''' pass on to GetOddsInfo unchanged.
    ''' </summary>
    Private Function GetOddsKachishiki() As Integer

        Dim kachishiki As Integer = 0

        If RdoOddsKachishiki1.Checked Then
            kachishiki = 1
        ElseIf RdoOddsKachishiki2.Checked Then
            kachishiki = 2
        ElseIf RdoOddsKachishiki3.Checked Then
            kachishiki = 3
        ElseIf RdoOddsKachishiki4.Checked Then
            kachishiki = 4
        ElseIf RdoOddsKachishiki5.Checked Then
            kachishiki = 5
        ElseIf RdoOddsKachishiki6.Checked Then
            kachishiki = 6
        ElseIf RdoOddsKachishiki7.Checked Then
            kachishiki = 7
        End If

        Return kachishiki

    End Function


    ''' <summary>
    ''' Wired to BtnShikinhaibun. It returns at once when _Kaime has no rows. After an OK from
    ''' ShikinHaibunForm it redistributes, saves and reloads the rows.
    ''' </summary>
    Private Sub BtnCalc_Click(sender As System.Object, e As System.EventArgs) Handles BtnShikinhaibun.Click

        Try

            If UBound(_Kaime) = 0 Then

                Return

            End If

            Using frm As New ShikinHaibunForm()

                If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    ' Before KaimeShikinHaibun runs, each row's current odds becomes its
                    ' choseimaeKonyuOdds baseline and oddsHendo is reset to "-".
                    For i As Integer = 1 To UBound(_Kaime)

                        _Kaime(i).choseimaeKonyuOdds = _Kaime(i).odds
                        _Kaime(i).oddsHendo = "-"

                    Next

                    KaimeShikinHaibun()

                    ' 買い目情報を登録
                    KaimeRecord()

                    ' Reloading after KaimeRecord makes the grid show the stored rows, re-sorted,
                    ' not the array that was just edited.
                    _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                    _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()

                    KaimeTotalSet()

                End If

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' frm is created outside a Using block so the Finally clause can dispose it on the OK, cancel
    ''' and exception paths alike.
    ''' </summary>
    Private Sub BtnKaimeAdd_Click(sender As System.Object, e As System.EventArgs) Handles BtnKaimeAdd.Click

        Dim addkaime() As BoatRaceCom.KaimeCom.KaimeStruct

        Dim frm As KaimeAddForm = New KaimeAddForm(_Kaisaibi, _KaijyoNo, _RaceNo)

        Try
            ' Routes the dialog's clear button to this form's KaimeClear, so clearing acts on this
            ' form while the dialog is still open.
            AddHandler frm.BtnKaimeClear.Click, AddressOf Me.KaimeClear

            If frm.ShowDialog(Me).Equals(DialogResult.OK) Then

                addkaime = frm.GetAddkaime()

                ' Appends the dialog's rows, which are also read from index 1. For example, 3
                ' existing rows plus an addkaime upper bound of 2 resizes _Kaime to 5 and fills
                ' slots 4 and 5. An addkaime upper bound of 0 appends nothing.
                Dim number As Integer = UBound(_Kaime)
                ReDim Preserve _Kaime(number + UBound(addkaime))
                For i As Integer = 1 To UBound(addkaime)

                    number = number + 1
                    _Kaime(number) = addkaime(i)

                Next

                ' 買い目情報を登録
                KaimeRecord()

                _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                KaimeSet()

                KaimeTotalSet()

                ' After the new rows are saved, the shikin haibun dialog is offered only when rows
                ' exist. It follows the same baseline, redistribute, save and reload steps as
                ' BtnCalc_Click.
                If UBound(_Kaime) <> 0 Then

                    Using frm2 As New ShikinHaibunForm

                        If frm2.ShowDialog(Me).Equals(DialogResult.OK) Then

                            For i As Integer = 1 To UBound(_Kaime)

                                _Kaime(i).choseimaeKonyuOdds = _Kaime(i).odds
                                _Kaime(i).oddsHendo = "-"

                            Next

                            KaimeShikinHaibun()

                            ' 買い目情報を登録
                            KaimeRecord()

                            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                            _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                            KaimeSet()

                            KaimeTotalSet()

                        End If

                    End Using

                End If

            End If

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        Finally
            If Not frm Is Nothing Then frm.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Closing this form also closes any nyukin, seisan or zandaka windows shown with this form as
    ''' owner, because Show(Me) makes it their owner.
    ''' </summary>
    Private Sub BtnClose_Click(sender As System.Object, e As System.EventArgs) Handles BtnClose.Click

        Me.Close()

    End Sub


    Private Sub BtnLoginSet_Click(sender As System.Object, e As System.EventArgs) Handles BtnLoginSet.Click

        Try

            Using frm As New LoginSetForm()

                frm.ShowDialog()

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Creates the NyukinForm lazily and makes a new one once the previous instance is disposed,
    ''' which happens when a modeless form is closed. Assigning to the property name sets the Get
    ''' result.
    ''' </summary>
    Private ReadOnly Property NyukinFormInstance() As NyukinForm

        Get

            If _NyukinFormInstance Is Nothing OrElse _NyukinFormInstance.IsDisposed Then

                _NyukinFormInstance = New NyukinForm()

            End If

            NyukinFormInstance = _NyukinFormInstance

        End Get

    End Property


    Private Sub BtnNyukin_Click(sender As System.Object, e As System.EventArgs) Handles BtnNyukin.Click

        Try

            ' A window that is already visible is left as it is: this neither creates a second
            ' copy nor brings the existing one forward.
            If NyukinFormInstance.Visible.Equals(False) Then

                NyukinFormInstance.Show(Me)

            End If

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Same lazy, recreate-after-dispose pattern as NyukinFormInstance, applied to SeisanForm.
    ''' </summary>
    Private ReadOnly Property SeisanFormInstance() As SeisanForm

        Get

            If _SeisanFormInstance Is Nothing OrElse _SeisanFormInstance.IsDisposed Then

                _SeisanFormInstance = New SeisanForm()

            End If

            SeisanFormInstance = _SeisanFormInstance

        End Get

    End Property


    Private Sub BtnSeisan_Click(sender As System.Object, e As System.EventArgs) Handles BtnSeisan.Click

        Try

            ' Shows the seisan window owned by this form only when it is not already visible.
            If SeisanFormInstance.Visible.Equals(False) Then

                SeisanFormInstance.Show(Me)

            End If

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Same lazy, recreate-after-dispose pattern, applied to ZandakaForm.
    ''' </summary>
    Private ReadOnly Property ZandakaFormInstance() As ZandakaForm

        Get

            If _ZandakaFormInstance Is Nothing OrElse _ZandakaFormInstance.IsDisposed Then

                _ZandakaFormInstance = New ZandakaForm()

            End If

            ZandakaFormInstance = _ZandakaFormInstance

        End Get

    End Property


    Private Sub BtnZandaka_Click(sender As System.Object, e As System.EventArgs) Handles BtnZandaka.Click

        Try

            ' Shows the zandaka window owned by this form only when it is not already visible.
            If ZandakaFormInstance.Visible.Equals(False) Then

                ZandakaFormInstance.Show(Me)

            End If

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

#End Region


#Region "オッズタブ"

    ''' <summary>
    ''' Marks every _Odds row from index 1 as selected and redraws. The flags live only in memory
    ''' and are replaced when _Odds is next reloaded.
    ''' </summary>
    Private Sub BtnAllOn_Click(sender As System.Object, e As System.EventArgs) Handles BtnAllOn.Click

        Try

            For i As Integer = 1 To UBound(_Odds)

                _Odds(i).selectFlg = 1

            Next

            SetOdds()

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Clears selectFlg on every _Odds row and redraws. With no rows, the loop is skipped and
    ''' SetOdds still runs.
    ''' </summary>
    Private Sub BtnAllOff_Click(sender As System.Object, e As System.EventArgs) Handles BtnAllOff.Click

        Try

            For i As Integer = 1 To UBound(_Odds)

                _Odds(i).selectFlg = 0

            Next

            SetOdds()

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

#End Region


#Region "前後レース"

    ''' <summary>
    ''' Moves to the highest raceNo below the current one at the same date and venue. The values are
    ''' bound as parameters, not concatenated into the SQL text.
    ''' </summary>
    Private Sub BtnBeforeRace_Click(sender As System.Object, e As System.EventArgs) Handles BtnBeforeRace.Click

        Try

            Dim sb As New StringBuilder

            sb.Clear()

            sb.Append("SELECT * from RaceInfo WHERE kaisaibi=")
            sb.Append("@kaisaibi")
            sb.Append(" AND kaijyoNo=")
            sb.Append("@kaijyoNo")
            sb.Append(" AND raceNo < ")
            sb.Append("@raceNo")
            sb.Append(" ORDER BY raceNo DESC LIMIT 1")

            Using cn As SQLiteConnection = DBManager.GetConnectDB()

                Using da As New SQLiteDataAdapter(sb.ToString(), cn)

                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    da.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)

                    Using dt As New DataTable

                        da.Fill(dt)

                        ' At the first race no row matches. Exit Sub then leaves every field
                        ' unchanged, and the enclosing Using blocks still dispose the table,
                        ' adapter and connection.
                        If dt.Rows.Count <> 1 Then

                            Exit Sub

                        End If

                        ' _RaceNo is set before the title and every reload below, because each of
                        ' them reads it.
                        _RaceNo = TypeChangeCom.DBNull2Str(dt.Rows(0)("raceNo"))

                        Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & " " & _RaceNo & "R"

                        For kn As Integer = 1 To 7

                            _OddsMoji(kn) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, kn)

                        Next

                        _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                        ReadRaceInfo()
                        CalcNoryokuShisuMaxMin()
                        For i As Integer = 1 To 3
                            SetShussoHyo(i)
                        Next

                        Dim kachishiki As Integer = GetOddsKachishiki()
                        _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, kachishiki, _OddsSort)
                        SetOdds()

                        _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                        _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                        KaimeSet()

                        KaimeTotalSet()

                        HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

                    End Using

                End Using

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Mirror of BtnBeforeRace_Click: it moves to the lowest raceNo above the current one and does
    ''' nothing at the last race.
    ''' </summary>
    Private Sub BtnNextRace_Click(sender As System.Object, e As System.EventArgs) Handles BtnNextRace.Click

        Try

            Dim sb As New StringBuilder

            sb.Clear()

            sb.Append("SELECT * from RaceInfo WHERE kaisaibi=")
            sb.Append("@kaisaibi")
            sb.Append(" AND kaijyoNo=")
            sb.Append("@kaijyoNo")
            sb.Append(" AND raceNo > ")
            sb.Append("@raceNo")
            sb.Append(" ORDER BY raceNo ASC LIMIT 1")

            Using cn As SQLiteConnection = DBManager.GetConnectDB()

                Using da As New SQLiteDataAdapter(sb.ToString(), cn)

                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    da.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)

                    Using dt As New DataTable

                        da.Fill(dt)

                        ' Zero rows means there is no later race, so the form keeps showing the
                        ' current one.
                        If dt.Rows.Count <> 1 Then

                            Exit Sub

                        End If

                        _RaceNo = TypeChangeCom.DBNull2Str(dt.Rows(0)("raceNo"))

                        Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & " " & _RaceNo & "R"

                        For kn As Integer = 1 To 7

                            _OddsMoji(kn) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, kn)

                        Next

                        _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                        ReadRaceInfo()
                        CalcNoryokuShisuMaxMin()
                        For i As Integer = 1 To 3
                            SetShussoHyo(i)
                        Next

                        Dim kachishiki As Integer = GetOddsKachishiki()
                        _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, kachishiki, _OddsSort)
                        SetOdds()

                        _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                        _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                        KaimeSet()

                        KaimeTotalSet()

                        HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

                    End Using

                End Using

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

#End Region


#Region "買い目リスト"


    ''' <summary>
    ''' On OK, _Kaime is reloaded from the database without calling KaimeRecord first. The display
    ''' therefore shows whatever the stored rows hold after the dialog closes.
    ''' </summary>
    Private Sub BtnOddsAdjustmentPercentage_Click(sender As System.Object, e As System.EventArgs) Handles BtnOddsAdjustmentPercentage.Click

        Try

            Using frm As New OddsAdjustmentForm()

                If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                    _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()

                    KaimeTotalSet()

                End If

            End Using

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Empties the shikin haibun table after confirmation. It returns early when there are no rows
    ''' or the user does not press OK.
    ''' </summary>
    Private Sub BtnKaimeHyoClear_Click(sender As System.Object, e As System.EventArgs) Handles BtnKaimeHyoClear.Click

        Try
            If UBound(_Kaime) < 1 Then
                Exit Sub
            End If

            If MessageBox.Show(Me,
                               "資金配分表をクリアします。よろしいでしょうか？",
                               APP_TITLE,
                               MessageBoxButtons.OKCancel,
                               MessageBoxIcon.Question).Equals(DialogResult.OK) = False Then
                Exit Sub
            End If

            ' ReDim _Kaime(0) leaves only the unused slot 0, so KaimeRecord saves a state with no
            ' rows before the reload.
            ReDim _Kaime(0)

            ' 買い目情報を登録
            KaimeRecord()

            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
            _Kaime = KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
            KaimeSet()

            KaimeTotalSet()

        Catch ex As System.Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

#End Region

End Class
