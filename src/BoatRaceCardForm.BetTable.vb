' Implements the bet-list side of the race card form: totals and stake allocation for the
' in-memory _Kaime list, saving purchases and the race's income summary to SQLite, mouse handling
' for the odds and bet grids, and the countdown display that Timer2 refreshes. _Kaime is a 1-based
' array whose element 0 is unused, so UBound = 0 means no bets, and grid data row r maps to array
' index r - 1 because row 1 holds the clickable headers. Edits in the bet grid follow one cycle:
' change _Kaime, call KaimeRecord, reload with DBAccess.GetKaime, re-sort with the current
' _KaimeSort, then KaimeSet and KaimeTotalSet. Database work runs between DBManager.semaphore Wait
' and Release so it cannot overlap other code that waits on the same semaphore.
Imports BoatRaceCom
Imports System.Text
Imports System.Data.SQLite

Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills row 1 of the totals grid: bet count, three combined-odds percentages, total stake,
    ''' total payout and net result. Each percentage is 100 / sum(1/odds) over the entries whose
    ''' odds are non-zero. For example, odds 2.0 and 4.0 give 0.5 + 0.25 = 0.75 and 1 / 0.75 * 100 =
    ''' 133 %. If stakes are split in proportion to 1/odds, any hit returns that share of the total
    ''' stake.
    ''' </summary>
    Private Sub KaimeTotalSet()
        Dim sumKonyukin As Integer = 0
        Dim sumHaraimodoshiKin As Integer = 0
        Dim ChoseimaeKonyuOddsSum As Decimal = 0
        Dim ChoseiatoKonyuOddsSum As Decimal = 0
        Dim OddsSum As Decimal = 0
        Dim count As Integer = 0
        Try
            Dim n As Integer
            ' The cells are written in Finally, which still runs on this Exit Sub. An empty list
            ' therefore shows 0 bets, 0 % three times and 0 yen rather than stale totals.
            If UBound(_Kaime) = 0 Then
                Exit Sub
            End If

            For n = 1 To UBound(_Kaime)
                count += 1
                '投票前オッズがある場合
                If _Kaime(n).choseimaeKonyuOdds <> 0 Then
                    ChoseimaeKonyuOddsSum += 1 / _Kaime(n).choseimaeKonyuOdds
                End If
                If _Kaime(n).choseiatoKonyuOdds <> 0 Then
                    ChoseiatoKonyuOddsSum += 1 / _Kaime(n).choseiatoKonyuOdds
                End If
                If _Kaime(n).odds <> 0 Then
                    OddsSum += 1 / _Kaime(n).odds
                End If
                sumKonyukin += _Kaime(n).konyuKin
                sumHaraimodoshiKin += _Kaime(n).haraimodoshiKin
            Next n
            Exit Try
        Catch ex As Exception
            ExceptionProcess(ex)
        Finally
            C1FlexGridKaimeHyoTotal(1, 0) = count.ToString("#,0") & " 点"

            ' A zero sum means no entry had odds for this column, so a fixed 0 % is shown instead
            ' of dividing by zero.
            If ChoseimaeKonyuOddsSum <> 0 Then
                C1FlexGridKaimeHyoTotal(1, 1) = ((1 / ChoseimaeKonyuOddsSum) * 100).ToString("0") & " ％"
            Else
                C1FlexGridKaimeHyoTotal(1, 1) = "0 ％"
            End If

            If ChoseiatoKonyuOddsSum <> 0 Then
                C1FlexGridKaimeHyoTotal(1, 2) = ((1 / ChoseiatoKonyuOddsSum) * 100).ToString("0") & " ％"
            Else
                C1FlexGridKaimeHyoTotal(1, 2) = "0 ％"
            End If

            If OddsSum <> 0 Then
                C1FlexGridKaimeHyoTotal(1, 3) = ((1 / OddsSum) * 100).ToString("0") & " ％"
            Else
                C1FlexGridKaimeHyoTotal(1, 3) = "0 ％"
            End If

            C1FlexGridKaimeHyoTotal(1, 4) = sumKonyukin.ToString("#,0") & " 円"
            C1FlexGridKaimeHyoTotal(1, 5) = sumHaraimodoshiKin.ToString("#,0") & " 円"
            ' Net result is payout minus stake. For example, 1,500 yen returned on 1,000 yen
            ' staked shows 500 yen, and a loss shows as a negative number.
            C1FlexGridKaimeHyoTotal(1, 6) = (sumHaraimodoshiKin - sumKonyukin).ToString("#,0") & " 円"

        End Try
    End Sub
    ''' <summary>
    ''' Builds the allocation settings from the current user's registry and passes them with _Kaime
    ''' to KaimeCom.ShikinHaibun, whose result replaces _Kaime. A non-numeric registry value makes
    ''' CInt throw, and the exception goes to ExceptionProcess. Because _Kaime is only assigned on
    ''' the last step, a failure leaves it unchanged.
    ''' </summary>
    Private Sub KaimeShikinHaibun()
        Try

            ' The array is sized (8), so it has indices 0 to 8, but only 1 to 8 are filled. They
            ' come from the values Odds1AdjustmentPercentage through Odds8AdjustmentPercentage,
            ' with REG_INI_ODDS_ADJUSTMENT_PERCENTAGE as the default.
            Dim oddsChoseiRitsu(8) As Integer
            For i As Integer = 1 To 8
                oddsChoseiRitsu(i) = CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                    AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                    "Odds" & i.ToString & "AdjustmentPercentage", _
                    AppProgramAdmin.REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString))
            Next
            Dim shikinHaibunCondition As KaimeCom.ShikinHaibunConditionStruct
            shikinHaibunCondition.oddsChoseiRitsu = oddsChoseiRitsu
            shikinHaibunCondition.maxBetKingaku = _
                AppProgramAdmin.BoatRaceBet.GetMaxBetKingaku
            ' The method number defaults to 1. Only the amount fields for the chosen method are
            ' read, and the other fields keep their default values.
            shikinHaibunCondition.methodNo = CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                "ShikinHaibun", _
                "1"))
            If shikinHaibunCondition.methodNo = 1 Then
                ' The stored value is a step index, not an amount. For example, 0 becomes 100 and
                ' 4 becomes (4 + 1) * 100 = 500.
                shikinHaibunCondition.method1Kin = (CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                    AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                    "Kin1", _
                    "0")) + 1) * 100
            End If
            If shikinHaibunCondition.methodNo = 2 Then
                shikinHaibunCondition.method2Sonkin = CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                    AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                    "Kin2_Sonkin", _
                    "0"))
                shikinHaibunCondition.method2Rieki = CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                    AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                    "Kin2", _
                    "1000"))
            End If
            If shikinHaibunCondition.methodNo = 3 Then
                shikinHaibunCondition.method3Sogaku = CInt(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry( _
                    AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, _
                    "Kin3", _
                    "5000"))
            End If
            _Kaime = AppProgramAdmin.KaimeCom.ShikinHaibun(shikinHaibunCondition, _
                _Kaime, _
                "1")
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Saves every bet flagged tohyoFlg = 1 as a new purchase round in the purchase history table,
    ''' then rewrites the race's row in the income table from the stored totals. Both steps run
    ''' under the semaphore, each in its own transaction. Any error rolls that transaction back and
    ''' is rethrown to the caller.
    ''' </summary>
    Private Sub RecordShushi( _
        ByVal pKaisaibi As String, _
        ByVal pKaijyoNo As String, _
        ByVal pRaceNo As String, _
        ByVal pDenwashimekiri As String, _
        ByRef pKaime() As KaimeCom.KaimeStruct _
        )

        Dim item As Integer
        Dim toshiKin As Integer = 0
        Dim haraimodoshi As Integer = 0

        DBManager.semaphore.Wait()
        Try
            Using conn As SQLiteConnection = DBManager.GetConnectDB()

                Using tran As SQLiteTransaction = conn.BeginTransaction

                    Try
                        Dim konyuKai As Integer
                        Using command As SQLiteCommand = conn.CreateCommand
                            ' The next round number is the highest stored round for the race plus
                            ' one. IFNULL turns "no rows" into 0, so the first purchase becomes
                            ' round 1.
                            command.CommandText = "SELECT IFNULL(MAX(konyuKai),0) " & _
                                "FROM " & DBManager.TABLE_KONYURIREKI & " " & _
                                "WHERE kaisaibi=@kaisaibi AND " & _
                                "kaijyoNo=@kaijyoNo AND " & _
                                "raceNo=@raceNo"
                            command.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                            command.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                            command.Parameters.AddWithValue("@raceNo", pRaceNo)
                            konyuKai = CInt(command.ExecuteScalar) + 1
                        End Using

                        ' Line numbers restart at 1 in each round and count only flagged bets, so
                        ' skipped entries leave no gaps. All rows in the round share one
                        ' registration timestamp.
                        Dim gyoNo As Integer = 0
                        Dim torokuNichiji As String = Now.ToString("yyyy/MM/dd HH:mm:ss")
                        For item = 1 To UBound(pKaime)
                            If pKaime(item).tohyoFlg = 1 Then
                                gyoNo += 1
                                Using command As SQLiteCommand = conn.CreateCommand
                                    command.CommandText = "INSERT INTO " & DBManager.TABLE_KONYURIREKI & " " & _
                                        "(kaisaibi,kaijyoNo,raceNo,konyuKai,gyoNo,kachishiki,kaime,konyuKin,torokuNichiji) " & _
                                        "VALUES (@kaisaibi,@kaijyoNo,@raceNo,@konyuKai,@gyoNo,@kachishiki,@kaime,@konyuKin,@torokuNichiji)"
                                    command.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                    command.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                    command.Parameters.AddWithValue("@raceNo", pRaceNo)
                                    command.Parameters.AddWithValue("@konyuKai", konyuKai)
                                    command.Parameters.AddWithValue("@gyoNo", gyoNo)
                                    command.Parameters.AddWithValue("@kachishiki", pKaime(item).kachishiki)
                                    command.Parameters.AddWithValue("@kaime", pKaime(item).kaime)
                                    command.Parameters.AddWithValue("@konyuKin", pKaime(item).konyuKin)
                                    command.Parameters.AddWithValue("@torokuNichiji", torokuNichiji)
                                    command.ExecuteNonQuery()
                                End Using
                            End If
                        Next item

                        'コミット
                        tran.Commit()

                    Catch ex As Exception
                        'ロールバック
                        tran.Rollback()
                        Throw
                    End Try

                End Using

            End Using

            ' The purchase totals are fetched after the first connection is closed, so they
            ' include the rows just committed.
            DBAccess.GetKonyuRirekiShushi( _
                pKaisaibi, _
                pKaijyoNo, _
                pRaceNo, _
                toshiKin, _
                haraimodoshi)

            Dim SQL_SELECT As New StringBuilder("")
            SQL_SELECT.Append("SELECT * FROM ShushiHyo WHERE kaisaibi=@kaisaibi")
            SQL_SELECT.Append(" AND kaijyoNo=@kaijyoNo")
            SQL_SELECT.Append(" AND raceNo=@raceNo")

            Using conn As SQLiteConnection = DBManager.GetConnectDB()
                Using tran As SQLiteTransaction = conn.BeginTransaction
                    Try

                        Using da As New SQLiteDataAdapter(SQL_SELECT.ToString, conn)
                            da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                            da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                            da.SelectCommand.Parameters.AddWithValue("@raceNo", pRaceNo)

                            Using tbl As New DataTable

                                da.Fill(tbl)

                                ' This is an upsert. One existing row gets an UpdateCommand and is
                                ' edited in place. Otherwise a new row is added with the race key,
                                ' and an InsertCommand writes it when da.Update runs.
                                If tbl.Rows.Count = 1 Then
                                    da.UpdateCommand = DBManager.GetSqlUpdateCmd(conn, _
                                        DBManager.TABLE_SHUSHIHYO, _
                                        DBManager.COL_SHUSHIHYO)
                                Else
                                    da.InsertCommand = DBManager.GetSqlInsertCmd(conn, _
                                        DBManager.TABLE_SHUSHIHYO, _
                                        DBManager.COL_SHUSHIHYO)
                                    tbl.Rows.Add()
                                    tbl.Rows(0)("kaisaibi") = pKaisaibi
                                    tbl.Rows(0)("kaijyoNo") = pKaijyoNo
                                    tbl.Rows(0)("raceNo") = pRaceNo
                                End If
                                tbl.Rows(0)("denwashimekiri") = pDenwashimekiri
                                tbl.Rows(0)("toshiKin") = toshiKin
                                tbl.Rows(0)("haraimodoshi") = haraimodoshi
                                ' Profit is stored as payout minus investment, the same formula as
                                ' the net cell in KaimeTotalSet.
                                tbl.Rows(0)("rieki") = haraimodoshi - toshiKin
                                da.Update(tbl)

                            End Using

                        End Using
                        tran.Commit()

                    Catch ex As Exception
                        'ロールバック
                        tran.Rollback()
                        Throw
                    End Try
                End Using

            End Using

        Catch ex As Exception
            Throw

        Finally
            DBManager.semaphore.Release()
        End Try
    End Sub

    ''' <summary>
    ''' A race counts as bought if any in-memory bet is flagged as voted. Otherwise it counts as
    ''' bought if its income row has a stake above zero. The in-memory check returns before the
    ''' semaphore is taken, so the database is only queried when no bet is flagged.
    ''' </summary>
    Private Function KonyuZumiRace() As Boolean
        For item As Integer = 1 To UBound(_Kaime)
            If _Kaime(item).tohyoFlg = 1 Then
                Return True
            End If
        Next

        DBManager.semaphore.Wait()
        Try
            Using conn As SQLiteConnection = DBManager.GetConnectDB()
                Using cmd As SQLiteCommand = conn.CreateCommand
                    cmd.CommandText = "SELECT COUNT(*) " & _
                        "FROM " & DBManager.TABLE_SHUSHIHYO & " " & _
                        "WHERE kaisaibi=@kaisaibi AND " & _
                        "kaijyoNo=@kaijyoNo AND " & _
                        "raceNo=@raceNo AND " & _
                        "toshiKin>0"
                    cmd.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    cmd.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    cmd.Parameters.AddWithValue("@raceNo", _RaceNo)
                    If CLng(cmd.ExecuteScalar) > 0 Then
                        Return True
                    End If
                End Using
            End Using

        Finally
            DBManager.semaphore.Release()
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Empties _Kaime to index 0 only, then runs the usual save, reload, sort and redraw cycle. The
    ''' grid and totals then show what the database returns for the race.
    ''' </summary>
    Private Sub KaimeClear( _
        ByVal eventSender As System.Object, _
        ByVal eventArgs As System.EventArgs)

        Try

            ReDim _Kaime(0)
            KaimeRecord()
            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
            _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
            KaimeSet()
            KaimeTotalSet()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub LblClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Me.Close()

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds _Kaime without the entry at pDelDataIndex. For example, with three bets and index
    ''' 2, the result holds the old 1 and old 3 at 1 and 2. When only one bet exists, the list is
    ''' emptied whatever index is passed.
    ''' </summary>
    Private Sub DeleteKaime(ByVal pDelDataIndex As Integer)

        Try

            Dim max As Integer = UBound(_Kaime)
            If max = 1 Then
                ReDim _Kaime(0)
                Exit Sub
            End If

            Dim tmpKaime(max - 1) As KaimeCom.KaimeStruct
            Dim index As Integer
            Dim tmpIndex As Integer = 0
            For item As Integer = 1 To UBound(_Kaime)
                If item <> pDelDataIndex Then
                    tmpIndex += 1
                    tmpKaime(tmpIndex) = _Kaime(item)
                End If
            Next item

            ' ReDim without Preserve clears the array, so the kept entries are copied back from
            ' tmpKaime afterwards.
            ReDim _Kaime(max - 1)

            For index = 1 To max - 1
                _Kaime(index) = tmpKaime(index)
            Next index
            Exit Try

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Header row 1 re-sorts the odds table by the clicked column. Columns 1–6 use sort mode 1,
    ''' column 7 uses 5, column 8 uses 3, column 11 uses 4, and other columns do nothing. Row 0 is
    ''' ignored.
    ''' </summary>
    Private Sub C1FlexGridType1OddsHyo_MouseClick( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles C1FlexGridType1OddsHyo.MouseClick

        Try
            Dim row As Integer
            Dim col As Integer

            row = C1FlexGridType1OddsHyo.MouseRow
            col = C1FlexGridType1OddsHyo.MouseCol

            If row = 1 Then

                '有効な勝式を取得
                Dim kachishiki As Integer = GetOddsKachishiki()

                If col >= 1 And col <= 6 Then
                    _OddsSort = 1
                    OddsSort(_OddsSort)
                    SetOdds()
                ElseIf col = 7 Then
                    _OddsSort = 5
                    OddsSort(_OddsSort)
                    SetOdds()
                ElseIf col = 8 Then
                    _OddsSort = 3
                    OddsSort(_OddsSort)
                    SetOdds()
                ElseIf col = 11 Then
                    _OddsSort = 4
                    OddsSort(_OddsSort)
                    SetOdds()
                End If
                Exit Try

            ElseIf row < 2 Then
                Exit Try
            End If

            ' A left click on column 7 toggles the clicked row between the empty and filled box
            ' and keeps _Odds(row - 1).selectFlg in step with it.
            If col = 7 Then

                If e.Button = MouseButtons.Left Then
                    If CStr(C1FlexGridType1OddsHyo(row, col).ToString) = "□" Then
                        C1FlexGridType1OddsHyo(row, col) = "■"
                        _Odds(row - 1).selectFlg = 1
                    Else
                        C1FlexGridType1OddsHyo(row, col) = "□"
                        _Odds(row - 1).selectFlg = 0
                    End If
                    Exit Try
                End If

            Else

                ' A click elsewhere on an unselected row marks that entry and the entries above
                ' it. It stops at the first entry already selected. For example, clicking grid row
                ' 5 walks _Odds 4, 3, 2, 1, and if 2 is already selected only 4 and 3 are marked.
                ' SetOdds then redraws the grid.
                If CStr(C1FlexGridType1OddsHyo(row, 7).ToString) = "□" Then
                    For rowIndex As Integer = row - 1 To 1 Step -1
                        If _Odds(rowIndex).selectFlg <> 1 Then
                            _Odds(rowIndex).selectFlg = 1
                        Else
                            Exit For
                        End If
                    Next rowIndex
                    SetOdds()
                    Exit Try
                End If

            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Header row 1 picks the bet sort mode: columns 1–8 use 1, 9 uses 2, 10 uses 3, 11 uses 4, 13
    ''' or 14 use 5, and 15 uses 10. The choice is kept in _KaimeSort so later reloads keep this
    ''' order.
    ''' </summary>
    Private Sub C1FlexGridKaimeHyo_MouseClick( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles C1FlexGridKaimeHyo.MouseClick

        Try
            Dim row As Integer
            row = C1FlexGridKaimeHyo.MouseRow

            If row = 1 Then
                Dim headerCol As Integer = C1FlexGridKaimeHyo.MouseCol
                If headerCol >= 1 And headerCol <= 8 Then
                    _KaimeSort = 1
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                ElseIf headerCol = 9 Then
                    _KaimeSort = 2
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                ElseIf headerCol = 10 Then
                    _KaimeSort = 3
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                ElseIf headerCol = 11 Then
                    _KaimeSort = 4
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                ElseIf headerCol = 13 Or headerCol = 14 Then
                    _KaimeSort = 5
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                ElseIf headerCol = 15 Then
                    _KaimeSort = 10
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                End If
                Exit Try

            ElseIf row < 2 Then
                Exit Try
            End If

            Dim col As Integer
            col = C1FlexGridKaimeHyo.MouseCol
            ' Column 8 deletes the clicked bet. The list is then saved, reloaded and re-sorted, so
            ' the grid matches the database.
            If col = 8 Then

                'クリアボタンがクリックされた

                DeleteKaime(row - 1)
                KaimeRecord()
                _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                KaimeSet()
                KaimeTotalSet()
                Exit Try

            End If

            ' Column 14 opens the amount dialog, prefilled from column 13 of the same row. Nothing
            ' changes unless the dialog returns OK.
            If col = 14 Then

                Dim konyuKin As Integer
                konyuKin = CInt(FlexGridCom.GetCellValue( _
                    C1FlexGridKaimeHyo, _
                    row, _
                    13))

                Using choKonyuKinChangeForm As New KonyuKinChangeForm(konyuKin)
                    If choKonyuKinChangeForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                        Exit Try
                    End If
                    konyuKin = choKonyuKinChangeForm.GetKonyuKin

                    _Kaime(row - 1).konyuKin = konyuKin

                    KaimeRecord()
                    _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                    _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)
                    KaimeSet()
                    KaimeTotalSet()
                End Using

            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every Timer2 tick. _DrawaStatus remembers which style set is applied, so steady
    ''' states are painted once: 1 cancelled, 2 phone betting closed, 3 before the first alert, 4
    ''' first alert window. States 5 and 6 repaint on every tick so their colour can blink.
    ''' </summary>
    Private Sub SetTimeColor()
        Try
            _NowNow = Now
            _NnowYyyyMMddHHmmss = _NowNow.ToString("yyyyMMddHHmmss")
            If _ChushiFlg = 1 Then
                If _DrawaStatus <> 1 Then
                    C1FlexGridRaceInfo1(0, _ColIndex2) = " このレースは中止です"
                    C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeCancel.Center")
                    C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeCancel.Center")
                    C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex3, "Big.TimeCancel.Center")
                    _DrawaStatus = 1
                End If

            Else
                ' Both sides are fixed-width yyyyMMddHHmmss digit strings, so comparing them as
                ' strings orders them by time.
                If _DenwaShimekiriDateTime.ToString("yyyyMMddHHmmss") < _NnowYyyyMMddHHmmss Then
                    If _DrawaStatus <> 2 Then
                        C1FlexGridRaceInfo1(0, _ColIndex2) = " このレースは電話投票が締め切られました"
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeOver.Center")
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeOver.Center")
                        _DrawaStatus = 2
                    End If

                Else
                    ' Seconds left until phone betting closes. The branches below expect
                    ' _TimeAlertSecond1 above _TimeAlertSecond2 above _TimeAlertSecond3.
                    _TimeAlertDiff = DateDiff(DateInterval.Second, _NowNow, _DenwaShimekiriDateTime)
                    C1FlexGridRaceInfo1(0, _ColIndex2) = GetFunByoMoji(_TimeAlertDiff)

                    If _TimeAlertDiff >= _TimeAlertSecond1 Then
                        'TimeOrverアラート前の色
                        If _DrawaStatus <> 3 Then
                            C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeBefore.Center")
                            C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeBefore.Center")
                            _DrawaStatus = 3
                        End If

                    ElseIf _TimeAlertDiff < _TimeAlertSecond1 And _TimeAlertDiff > _TimeAlertSecond2 Then
                        '1回目のTimeOrverアラート前の色
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeBefore1Off.Center")
                        If _DrawaStatus <> 4 Then
                            C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeBefore1Off.Center")
                            _DrawaStatus = 4
                        End If

                    ElseIf _TimeAlertDiff <= _TimeAlertSecond2 And _TimeAlertDiff > _TimeAlertSecond3 Then
                        'TimeOrverアラート前の色
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                        _DrawaStatus = 5

                    ElseIf _TimeAlertDiff <= _TimeAlertSecond3 Then
                        '2回目のTimeOrverアラート前の色
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex1, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex2, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                        _DrawaStatus = 6

                    End If

                    If _TimeAlertSound1 = 1 Then
                        ' The five-second window means a tick anywhere from 60 down to 56 seconds
                        ' triggers the sound. Clearing the flag keeps it from replaying on later
                        ' ticks. The two-minute sound below works the same way.
                        If _TimeAlertDiff > 55 And _TimeAlertDiff <= 60 Then
                            My.Computer.Audio.Play(My.Resources.tohyo1m, AudioPlayMode.Background)
                            _TimeAlertSound1 = 0
                        End If
                    End If

                    If _TimeAlertSound2 = 1 Then
                        If _TimeAlertDiff > 115 And _TimeAlertDiff <= 120 Then
                            My.Computer.Audio.Play(My.Resources.tohyo2m, AudioPlayMode.Background)
                            _TimeAlertSound2 = 0
                        End If
                    End If

                    ' Flipping between On and Off on each tick makes the style name alternate.
                    ' That produces the blinking in states 5 and 6.
                    If _DenwaShimekiriAlertColor = "On" Then
                        _DenwaShimekiriAlertColor = "Off"
                    Else
                        _DenwaShimekiriAlertColor = "On"
                    End If

                End If

                ' The start-time column turns to the over style after the start time. It switches
                ' to the alert style once fewer than _TimeAlertSecond3 seconds remain.
                If _ShussoDateTime.ToString("yyyyMMddHHmmss") < _NnowYyyyMMddHHmmss Then
                    C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex3, "Big.TimeOver.Center")
                Else
                    _TimeAlertDiff = DateDiff(DateInterval.Second, _NowNow, _ShussoDateTime)
                    If _TimeAlertDiff >= _TimeAlertSecond3 Then
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex3, "Big.TimeBefore.Center")
                    Else
                        C1FlexGridRaceInfo1.SetCellStyle(0, _ColIndex3, "Big.TimeBefore1Off.Center")
                    End If
                End If
            End If

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits a count of seconds into hours, minutes and seconds and builds the countdown sentence,
    ''' leaving out zero parts. For example, 3725 gives 1 hour 2 minutes 5 seconds, and 120 gives
    ''' only 2 minutes. When every part is zero an empty string is returned, so the cell clears at
    ''' the deadline.
    ''' </summary>
    Private Function GetFunByoMoji( _
        ByVal pByo As Long) As String

        Dim outputString As New System.Text.StringBuilder(" 電話投票締切まで")
        Dim hour As Long = pByo \ 3600     '時
        Dim wrkHour As Long = pByo Mod 3600

        Dim min As Long = wrkHour \ 60     '分
        Dim sec As Long = wrkHour Mod 60   '秒

        If hour <> 0 Then
            outputString.Append(hour.ToString)
            outputString.Append("時間")
        End If

        If min <> 0 Then
            outputString.Append(min.ToString)
            outputString.Append("分")
        End If

        If sec <> 0 Then
            outputString.Append(sec.ToString)
            outputString.Append("秒")
        End If

        outputString.Append("です｡")

        If hour <> 0 OrElse min <> 0 OrElse sec <> 0 Then
            Return outputString.ToString
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Every tick redraws the countdown text and colours; sound playback and blinking also advance
    ''' only here.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        SetTimeColor()
    End Sub

End Class
