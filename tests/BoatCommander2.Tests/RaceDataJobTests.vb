Imports System.Data.SQLite
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The jobs that rest on the race data, each run from the form that offers it against the race-data stand-in
''' (data/racedata/20261215): the start's data steps, change the day, 一括情報取得, 番組表再取得, 過去データ取込,
''' データベース初期化, 最新情報取得, 結果一覧最新取得; then the retry path and the stored odds/payout rules.
''' </summary>
Public Class RaceDataJobTests

    ' 非同期のハンドラーが終わるまで UI メッセージを回す
    Private Shared Sub Pump(pDone As Func(Of Boolean))
        ' Waits at most 60 s and never fails on timeout; a condition that never came true shows up
        ' in the assertions that follow.
        Dim limit = Now.AddSeconds(60)
        Do Until pDone() OrElse Now > limit
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Function Sql(pSql As String, ParamArray pPrm() As Object) As String
        Using cn = DBManager.GetConnectDB(), cmd As New SQLiteCommand(pSql, cn)
            For i = 0 To pPrm.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, pPrm(i))
            Next
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    Private Shared Function Race(pCol As String, pKaijyoNo As String, pRaceNo As String) As String
        ' pCol is pasted into the SQL text while the day, venue and race are bound, so one helper
        ' reads any RaceInfo column, e.g. Race("kekka6", "01", "01").
        Return Sql("SELECT " & pCol & " FROM RaceInfo WHERE kaisaibi=@p0 AND kaijyoNo=@p1 AND raceNo=@p2", TEST_DAY, pKaijyoNo, pRaceNo)
    End Function

    ' 一覧の 1 行（場, R, 締切, 2連単 結果/払戻/人気, 3連単 結果/払戻/人気, 返還）
    Private Shared Function ListRow(pGrid As C1.Win.C1FlexGrid.C1FlexGrid, pRow As Integer) As String
        ' Keeps columns 0 to 2 and 7 to 13, joins them with "|" and turns each vbCr into "/", so a
        ' two-line dead-heat cell reads "1-2/1-3".
        Return String.Join("|", {0, 1, 2, 7, 8, 9, 10, 11, 12, 13}.Select(Function(c) CStr(pGrid(pRow, c)))).Replace(vbCr, "/")
    End Function

    <Fact>
    Public Sub StartDataSteps_StoreTermDataProgrammeAndDeadlines()
        Using New UiContext
            LoadTestDay()
        End Using
        Assert.Equal("4", Sql("SELECT COUNT(*) FROM FanTecho WHERE kikan='2610'"))
        ' Ordering by kaijyoNo fixes the order of group_concat, so "0|3" is venue 01 and then
        ' venue 12.
        Assert.Equal("0|3", Sql("SELECT group_concat(grade,'|') FROM (SELECT grade FROM KaisaiInfo WHERE kaisaibi=@p0 ORDER BY kaijyoNo)", TEST_DAY))
        ' Five races of six boats each give 30 entry rows.
        Assert.Equal("30", Sql("SELECT COUNT(*) FROM ShussoHyo WHERE kaisaibi=@p0", TEST_DAY))
        ' 番組表の締切（01/03 1608、12/02 1056）は締切時刻の更新で置き換わる
        Assert.Equal({"1512", "1610", "1058"}, {Race("denwaShimekiri", "01", "01"), Race("denwaShimekiri", "01", "03"), Race("denwaShimekiri", "12", "02")})
    End Sub

    <Fact>
    Public Sub ChangeDay_DownloadsTheChosenDayAndListsIt()
        Using New UiContext
            StubServer.EnsureStarted()
            ' A new database leaves only what the day change downloads, so the list can contain
            ' nothing else.
            NewDatabase()
            Using frm As New MainForm("20261214")
                frm.Show()
                Dim g = frm.C1FlexGridProgram
                Assert.Equal(2, g.Rows.Count)
                Assert.Empty(Dialog(Of SelectKaisaibiForm)(Sub(f)
                                                               f.oKaisaiDate.Value = New Date(2026, 12, 15)
                                                               f.BtnOK.PerformClick()
                                                           End Sub,
                                                           Sub()
                                                               frm.BtnKaisaibi.PerformClick()
                                                               ' Seven rows are the two rows above the first race
                                                               ' plus the five races, so the wait ends once every
                                                               ' race is listed.
                                                               Pump(Function() g.Rows.Count = 7)
                                                           End Sub))
                Assert.Equal("2026年12月15日", frm.BtnKaisaibi.Text)
                Assert.Equal({"01:桐生(一般:３日目)", "12:住之江(G2:最終日)"}, frm.tvwKaijyo.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
                ' 日を変えても締切は番組表のまま（更新しない）
                Assert.Equal("住之江|2R|10時56分|||||||", ListRow(g, 3))
                Assert.Equal("桐生|3R|16時08分|||||||", ListRow(g, 6))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BulkFetch_ListShowsResultsDeadHeatRefundAndCancel()
        Using New UiContext
            LoadTestDay()
            Using frm As New MainForm(TEST_DAY)
                frm.Show()
                Assert.Empty(Answer(Sub() frm.BtnIkkatsuShutoku.PerformClick()))
                Dim g = frm.C1FlexGridProgram
                ' A cancelled race shows 中止 in both the 2連単 and the 3連単 result columns.
                Assert.Equal("住之江|1R|10時30分|中止|||中止|||", ListRow(g, 2))
                ' The dead heat puts two results in each cell, with the popularity values 1/2 and
                ' 3/4 and the refunded boat 5 last.
                Assert.Equal("桐生|1R|15時12分|1-2/1-3|460円/560円|1/2|1-2-3/1-3-2|1,230円/1,450円|3/4|5", ListRow(g, 4))
                Assert.Equal("桐生|2R|15時40分|||||||", ListRow(g, 5))
            End Using
        End Using
        ' 一括取得は購入時オッズも書く
        Assert.Equal(Race("odds6Saishin", "01", "02"), Race("odds6Konyu", "01", "02"))
    End Sub

    <Fact>
    Public Sub ReloadProgramme_ReplacesTheStoredDayThenFetches()
        Using New UiContext
            LoadTestDay()
            ' The wrong names and the missing race 2 must both be repaired by the reload, which is
            ' why the list has six rows before the click.
            Sql("UPDATE ShussoHyo SET senshuMei='x' WHERE kaisaibi=@p0", TEST_DAY)
            Sql("DELETE FROM RaceInfo WHERE kaisaibi=@p0 AND kaijyoNo='01' AND raceNo='02'", TEST_DAY)
            Using frm As New MainForm(TEST_DAY)
                frm.Show()
                Dim g = frm.C1FlexGridProgram
                Assert.Equal(6, g.Rows.Count)
                Assert.Empty(Answer(Sub()
                                        frm.BtnBangumihyo.PerformClick()
                                        ' Waits for all seven rows and for a result in row 4, so
                                        ' it covers both the programme reload and the fetch that
                                        ' follows.
                                        Pump(Function() g.Rows.Count = 7 AndAlso CStr(g(4, 7)) <> "")
                                    End Sub))
                Assert.Equal("桐生|1R|15時12分|1-2/1-3|460円/560円|1/2|1-2-3/1-3-2|1,230円/1,450円|3/4|5", ListRow(g, 4))
                Assert.Equal("桐生|2R|15時40分|||||||", ListRow(g, 5))
                Assert.Equal("桐生|3R|16時10分|||||||", ListRow(g, 6))
            End Using
        End Using
        Assert.Equal("山田　太郎", Sql("SELECT senshuMei FROM ShussoHyo WHERE kaisaibi=@p0 AND kaijyoNo='01' AND raceNo='01' AND teiban='1'", TEST_DAY))
        ' Race 2's odds time being set proves the fetch ran for a race that had been deleted
        ' before the reload.
        Assert.Equal("1512", Race("odds3SaishinTime", "01", "02"))
    End Sub

    <Fact>
    Public Sub ImportPeriod_FetchesEveryDayAndKeepsThePeriod()
        Dim reg = AppProgramAdmin.RegistryCom
        Dim oldFrom = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "From", "")
        Dim oldTo = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "To", "")
        Try
            Using New UiContext
                StubServer.EnsureStarted()
                NewDatabase()
                Using frm As New MainForm(TEST_DAY)
                    frm.Show()
                    Assert.Equal({"取込処理が終了しました"}, Dialog(Of SelectPeriodForm)(Sub(f)
                                                                                      f.DateTimePickerFrom.Value = New Date(2026, 12, 14)
                                                                                      f.DateTimePickerTo.Value = New Date(2026, 12, 15)
                                                                                      f.BtnOK.PerformClick()
                                                                                  End Sub,
                                                                                  Sub()
                                                                                      frm.ToolStripButtonKakoDaraTorikomi.PerformClick()
                                                                                      ' The wait ends only when venue 01's race 1 is
                                                                                      ' settled, which happens only when the results of
                                                                                      ' the chosen period are stored.
                                                                                      Pump(Function() Race("kakuteiFlg", "01", "01") = "1")
                                                                                  End Sub))
                End Using
            End Using
            ' The chosen From and To days are kept in the registry in yyyyMMdd form.
            Assert.Equal({"20261214", "20261215"}, {reg.GetCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "From", ""), reg.GetCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "To", "")})
            Assert.Equal("5", Sql("SELECT COUNT(*) FROM RaceInfo"))
            ' kekka6 holds combination:payout:popularity entries joined by "/", so 1-2-3 paid
            ' 1,230 yen at popularity 3.
            Assert.Equal("1-2-3:1230:3/1-3-2:1450:4", Race("kekka6", "01", "01"))
            ' 過去データ取込は締切時刻を更新しない（番組表の 1608 のまま）
            Assert.Equal("1608", Race("denwaShimekiri", "01", "03"))
        Finally
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "From", oldFrom)
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_PERIOD_SUBKEY, "To", oldTo)
        End Try
    End Sub

    <Fact>
    Public Sub InitialiseDatabase_EmptiesItAndReloadsTheDay()
        Using New UiContext
            LoadTestDay()
            WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "01"))
            ' A bet row is added so that clearing Kaime by the initialisation can be checked
            ' afterwards.
            Sql("INSERT INTO Kaime (kaisaibi,kaijyoNo,raceNo) VALUES (@p0,'01','01')", TEST_DAY)
            Dim files = 0
            Using frm As New MainForm(TEST_DAY)
                frm.Show()
                Dim g = frm.C1FlexGridProgram
                ' Race 1's result is on screen before the initialisation, so the empty row after
                ' it shows the reload replaced it.
                Assert.Equal("1-2/1-3", CStr(g(4, 7)).Replace(vbCr, "/"))
                Assert.Equal({"全てのデータが削除されますが、よろしいですか？", "初期化が完了しました"},
                             Dialog(Of DataBaseMaintenanceForm)(Sub(f)
                                                                    files = f.lstvwDB.Items.Count
                                                                    f.BtnInitDB.PerformClick()
                                                                End Sub,
                                                                Sub()
                                                                    frm.ToolStripButtonDataBaseMaintenance.PerformClick()
                                                                    ' The form reloads the day after the wipe, and the
                                                                    ' wait ends when its seven rows are back.
                                                                    Pump(Function() g.Rows.Count = 7)
                                                                End Sub))
                Assert.Equal(1, files)
                Assert.Equal("桐生|1R|15時12分|||||||", ListRow(g, 4))
                Assert.Equal("桐生|3R|16時10分|||||||", ListRow(g, 6))
            End Using
        End Using
        ' Both the bets and the settled flag are gone, while the programme itself has been loaded
        ' again.
        Assert.Equal("0", Sql("SELECT COUNT(*) FROM Kaime"))
        Assert.Equal("0", Race("kakuteiFlg", "01", "01"))
    End Sub

    <Fact>
    Public Sub RaceCardRefresh_ShowsOddsPredictionAndPayouts()
        Dim reg = AppProgramAdmin.RegistryCom
        Dim oldTenji = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "0")
        Dim oldKachishiki = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", "6")
        reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "0")
        reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", "3")
        Try
            Using New UiContext
                LoadTestDay()
                ' The deadline is set to a wrong value so that the refresh has to write 1512 back,
                ' as checked after the form closes.
                Sql("UPDATE RaceInfo SET denwaShimekiri='1500' WHERE kaisaibi=@p0 AND kaijyoNo='01' AND raceNo='01'", TEST_DAY)
                Using frm As New BoatRaceCardForm(TEST_DAY, "01", "01")
                    frm.Show()
                    Dim odds = frm.C1FlexGridType1OddsHyo
                    Assert.Empty(Answer(Sub()
                                            frm.BtnSaishin.PerformClick()
                                            ' More than three rows means the odds data has
                                            ' arrived; the heading rows alone would not pass.
                                            Pump(Function() odds.Rows.Count > 3)
                                        End Sub))
                    Assert.Equal({"1", "2", "4.6", "460"}, {CStr(odds(2, 1)), CStr(odds(2, 4)), CStr(odds(2, 8)), CStr(odds(2, 11))})
                    Assert.Equal("1|2|1|2|3", String.Join("|", Enumerable.Range(0, 5).Select(Function(c) CStr(frm.C1FlexGridCP(3, c)))))
                    Dim h = frm.C1FlexGridHaraimodoshi
                    Assert.Equal({"460円", "560円", "特払70円", "返還艇：⑤"}, {CStr(h(2, 6)), CStr(h(3, 6)), CStr(h(2, 17)), CStr(h(5, 0))})
                End Using
            End Using
            Assert.Equal("1512", Race("denwaShimekiri", "01", "01"))
        Finally
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", oldTenji)
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", oldKachishiki)
        End Try
    End Sub

    <Fact>
    Public Sub VenueResultsRefresh_FetchesThatVenueOnly()
        Using New UiContext
            LoadTestDay()
            Using frm As New KaijyoHaraimodoshiIchiran(TEST_DAY, "01")
                frm.Show()
                Dim g = frm.C1FlexGridProgram
                ' Only this venue is fetched, which the flags checked after the form closes
                ' confirm.
                Assert.Empty(Answer(Sub() frm.BtnSaishin2.PerformClick()))
                Assert.Equal("01R|15時12分|移動|予選|1|2|460円/560円|1/2|1|2|3|1,230円/1,450円|3/4|5",
                             String.Join("|", Enumerable.Range(0, 14).Select(Function(c) CStr(g(1, c)))).Replace(vbCr, "/"))
            End Using
        End Using
        ' Venue 12's race 1 is cancelled in the data, yet its flag stays 0 because this screen
        ' fetched venue 01 alone.
        Assert.Equal({"1", "0"}, {Race("kakuteiFlg", "01", "01"), Race("chushiFlg", "12", "01")})
    End Sub

    <Fact>
    Public Sub GetSaishin_RaceNotReady_LeavesTheDatabaseUnchanged()
        Using New UiContext
            LoadTestDay()
            ' quote() turns a NULL odds or result into the text NULL, so a NULL column does not
            ' make the whole snapshot NULL and the before and after strings can be compared.
            Dim before = Sql("SELECT quote(R.odds1Saishin)||R.kakuteiFlg||R.chushiFlg||quote(R.kekka3)||group_concat(S.kekkaSeiseki||S.tenjiTime) FROM RaceInfo R JOIN ShussoHyo S USING (kaisaibi,kaijyoNo,raceNo) WHERE R.kaisaibi=@p0 AND R.kaijyoNo='01' AND R.raceNo='03'", TEST_DAY)
            WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "03"))
            Assert.Equal(before, Sql("SELECT quote(R.odds1Saishin)||R.kakuteiFlg||R.chushiFlg||quote(R.kekka3)||group_concat(S.kekkaSeiseki||S.tenjiTime) FROM RaceInfo R JOIN ShussoHyo S USING (kaisaibi,kaijyoNo,raceNo) WHERE R.kaisaibi=@p0 AND R.kaijyoNo='01' AND R.raceNo='03'", TEST_DAY))
            ' No prediction is stored for a race that is not ready.
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM ComputerizedPrediction WHERE raceNo='03'"))
        End Using
    End Sub

    <Fact>
    Public Sub StoredOdds_ReadAtTheirCombinationPositions_MissingOnesLeftOut()
        Using New UiContext
            LoadTestDay()
            WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "02"))
        End Using
        ' サイトの組番順（1-2,1-3…2-1…）が BoatRaceInfo の位置に入っている
        Assert.Equal(5.9D, DBAccess.GetOddsValue(3, "2-1", DBAccess.GetOddsMoji(TEST_DAY, "01", "02", 3)))
        Assert.Equal(526.3D, DBAccess.GetOddsValue(6, "6-5-3", DBAccess.GetOddsMoji(TEST_DAY, "01", "02", 6)))
        Assert.Equal(1.4D, DBAccess.GetOddsValue(5, "1-4", DBAccess.GetOddsMoji(TEST_DAY, "01", "02", 5)))
        ' オッズのない 6-5（2連単）は一覧に出ない
        Dim o = DBAccess.GetOddsInfo(TEST_DAY, "01", "02", 3, 1)
        ' UBound 29 means indices 0 to 29; index 0 is skipped, leaving 29 pairs, 30 less the
        ' missing 6-5.
        Assert.Equal(29, UBound(o))
        Assert.DoesNotContain(o.Skip(1), Function(x) x.kaime = "6-5")
        ' Race 2 is not settled, so no combination has a payout.
        Assert.Equal(0, o.Skip(1).Sum(Function(x) x.haraimodoshiUnit))
    End Sub

    <Fact>
    Public Sub StoredPayouts_DeadHeatRefundAndSpecialPayout()
        Using New UiContext
            LoadTestDay()
            WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "01"))
        End Using
        ' kekka2 holds boat:payout entries, kekka3 the two dead-heat pairs with payout and
        ' popularity, henkan the refunded boat; with the trio special payout the flag is 1 and
        ' kekka7 stays empty.
        Assert.Equal({"1:110/2:140/3:180", "1-2:460:1/1-3:560:2", "5", "1", ""},
                     {Race("kekka2", "01", "01"), Race("kekka3", "01", "01"), Race("henkan", "01", "01"), Race("tokubaraiFlg7", "01", "01"), Race("kekka7", "01", "01")})
        Dim unit = Function(k As Integer, kaime As String) DBAccess.GetOddsInfo(TEST_DAY, "01", "01", k, 1).Single(Function(x) x.kaime = kaime)
        ' 2着同着：1-2 と 1-3 がどちらも的中、5号艇を含む組番は返還、3連複は特払い
        Assert.Equal({460, 560, 0, 100, 180}, {unit(3, "1-2").haraimodoshiUnit, unit(3, "1-3").haraimodoshiUnit, unit(3, "2-1").haraimodoshiUnit, unit(3, "5-1").haraimodoshiUnit, unit(2, "3").haraimodoshiUnit})
        Assert.Equal("1", unit(3, "1-5").henkan)
        ' The special payout of 70 goes to every trio combination, 4=5=6 included.
        Assert.Equal({70, 70}, {unit(7, "1=2=3").haraimodoshiUnit, unit(7, "4=5=6").haraimodoshiUnit})
        Assert.Equal("1", unit(7, "4=5=6").tokubarai)
    End Sub
End Class
