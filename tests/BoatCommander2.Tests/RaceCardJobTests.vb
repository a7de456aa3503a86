Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Xunit

''' <summary>The race card (BoatRaceCardForm): reading it, sorting the entries, a racer's past starts,
''' another race, the venue results, the web pages and the video forms.</summary>
Public Class RaceCardJobTests

    ' 最新情報まで取り込んだ開催日（01 桐生 1R：確定・同着・返還・特払、2R：オッズ欠けあり、12 住之江 1R：中止）
    Private Shared Sub LoadDay()
        LoadTestDay()
        Dim g As New GetData
        For Each r In {"0101", "0102", "1201"}
            WaitTask(g.GetSaishin(0, TEST_DAY, r.Substring(0, 2), r.Substring(2)))
        Next
    End Sub

    ''' <summary>
    ''' Inserts one bet row straight into Kaime, always for venue '01' on the test day: pKachishiki
    ''' is stored as text, pOdds goes to choseimaeKonyuOdds and pKin to toshikin. AddKaime("01", 1,
    ''' 6, "1-2-3", 20.3D, 200) is therefore a 200-yen 3連単 bet on race 1 computed at 20.3.
    ''' </summary>
    Private Shared Sub AddKaime(pRaceNo As String, pNoId As Integer, pKachishiki As Integer, pKaime As String, pOdds As Decimal, pKin As Integer)
        Using cn = DBManager.GetConnectDB(), cmd = cn.CreateCommand()
            cmd.CommandText = "INSERT INTO Kaime (kaisaibi,kaijyoNo,raceNo,noId,kachishiki,kaime,choseimaeKonyuOdds,toshikin) VALUES (@d,'01',@r,@n,@k,@m,@o,@t)"
            For Each p In {New SQLiteParameter("@d", TEST_DAY), New SQLiteParameter("@r", pRaceNo), New SQLiteParameter("@n", pNoId),
                           New SQLiteParameter("@k", pKachishiki.ToString()), New SQLiteParameter("@m", pKaime), New SQLiteParameter("@o", pOdds), New SQLiteParameter("@t", pKin)}
                cmd.Parameters.Add(p)
            Next
            ' The row is written and the connection closed before any card opens, so the form
            ' finds it through its own connection when it loads.
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' 表示されたカードを開き、画面の処理（タイマー等）を少し回す
    Private Shared Function OpenCard(pKaijyoNo As String, pRaceNo As String) As BoatRaceCardForm
        ' The card loads the race from the arguments alone; showing it and pumping lets load
        ' handlers and timers run before the caller reads any grid.
        Dim frm As New BoatRaceCardForm(TEST_DAY, pKaijyoNo, pRaceNo)
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>
    ''' Runs five rounds of DoEvents with a 20 ms sleep, about 100 ms in all, so queued window
    ''' messages and timer ticks run on the test thread; it waits for no condition, so slower work
    ''' is not guaranteed to have finished.
    ''' </summary>
    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>
    ''' Reads one column from row pFrom to pTo inclusive: Range starts at pFrom with pTo - pFrom + 1
    ''' items, so Col(grid, 107, 3, 8) returns six cells, rows 3 to 8, one per boat. pTo = pFrom - 1
    ''' gives an empty array and anything lower makes Range throw.
    ''' </summary>
    Private Shared Function Col(pGrid As C1FlexGridBase, pCol As Integer, pFrom As Integer, pTo As Integer) As String()
        Return Enumerable.Range(pFrom, pTo - pFrom + 1).Select(Function(r) CStr(pGrid(r, pCol))).ToArray()
    End Function

    <Fact>
    Public Sub Card_Open_ShowsHeaderEntriesPredictionOddsBetsPayoutsAndAnalysis()
        LoadDay()
        ' The bet has to exist before the card opens, because the allocation and total rows are
        ' built from Kaime when the race loads.
        AddKaime("01", 1, 6, "1-2-3", 20.3D, 200)
        Dim reg = AppProgramAdmin.RegistryCom
        ' The current user's registry is shared by every test and by the application, so both
        ' values are read first and put back in Finally even when an assertion fails.
        Dim oldPct = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", "100")
        Dim oldKachishiki = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", "6")
        ' With 80 %, the computed 20.3 becomes 20.3 × 0.8 = 16.24, shown as 16.2 in the bet row
        ' and as 1624 % in the total row, beside 2030 % for the unadjusted 20.3.
        reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", "80")
        reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", "6")    ' 3連単で開き、2連単に切り替える
        Try
            Assert.Empty(Answer(Sub()
                                    Using frm = OpenCard("01", "01")
                                        frm.RdoOddsKachishiki3.PerformClick()
                                        Assert.Equal("2026年12月15日 桐生 01R", frm.Text)
                                        Assert.Equal({"桐生 01#", "２０２６年１２月１５日", "1R", "進入自由", "一般", "第１２回桐生ナイター杯 ３日目 予選", "電話投票締切　１５：１２"},
                                                     Cells(frm.C1FlexGridRaceInfo1, 0, 0, 1, 2, 3, 4, 5, 6))
                                        Assert.Contains("電話投票", CStr(frm.C1FlexGridRaceInfo1(0, 7)))   ' 締切までの残り（または締切済み）
                                        Assert.Equal("発走予定　１５：１４", frm.C1FlexGridRaceInfo1(0, 8))
                                        ' 出走表 3 枚：選手（登録番号、氏名、級別）、展示（進入、ST、展示タイム）、結果（着順）
                                        Assert.Equal({"4001", "山田　太郎", "A1"}, Cells(frm.C1FlexGridRaceCard1, 3, 4, 5, 3))
                                        Assert.Equal({"1", ".08", "6.72"}, Cells(frm.C1FlexGridRaceCard2, 3, 57, 58, 59))
                                        Assert.Equal({"1着", "2着", "2着", "4着", "欠", "5着"}, Col(frm.C1FlexGridRaceCard3, 107, 3, 8))
                                        ' コンピュータ予想
                                        Assert.Contains("★★★★☆", CStr(frm.C1FlexGridCP(0, 0)))
                                        Assert.Equal({"1", "2", "1", "2", "3"}, Cells(frm.C1FlexGridCP, 3, 0, 1, 2, 3, 4))
                                        ' 2連単のオッズ表（30 点、安い順、的中は桃色）
                                        With frm.C1FlexGridType1OddsHyo
                                            Assert.Equal(" オッズ表［確定オッズ］", .Item(0, 0))
                                            ' Six boats give 6 × 5 = 30 ordered 2連単 pairs, and the
                                            ' grid has two heading rows above them.
                                            Assert.Equal(30 + 2, .Rows.Count)
                                            ' Row 2 is the first data row, the cheapest pair; the
                                            ' last column is the odds times 100, so 4.6 shows as
                                            ' 460.
                                            Assert.Equal({"1", "2", "4.6", "460"}, Cells(frm.C1FlexGridType1OddsHyo, 2, 1, 4, 8, 11))
                                            Assert.Equal("Output.Right.Pink.Black", .GetCellStyle(2, 11).Name)
                                        End With
                                        ' 資金配分表（計算・調整 80％・最新オッズ、購入金、払戻金）と合計
                                        Assert.Equal({"３連単", "1", "2", "3", "20.3", "16.2", "20.3", "200", "2,460"}, Cells(frm.C1FlexGridKaimeHyo, 2, 1, 2, 4, 6, 9, 10, 11, 13, 15))
                                        ' The last cell is the return less the stake: 2,460 − 200
                                        ' = 2,260 yen.
                                        Assert.Equal({"1 点", "2030 ％", "1624 ％", "2030 ％", "200 円", "2,460 円", "2,260 円"}, Cells(frm.C1FlexGridKaimeHyoTotal, 1, 0, 1, 2, 3, 4, 5, 6))
                                        ' 払戻（単勝、2連単の同着 2 行、3連複の特払、返還艇）
                                        With frm.C1FlexGridHaraimodoshi
                                            ' The dead heat for second place fills two 2連単 rows
                                            ' (rows 2 and 3 of column 6), and the refunded boat
                                            ' appears as a separate line in row 5.
                                            Assert.Equal({"160円", "460円", "560円", "特払70円", "返還艇：⑤"}, {.Item(2, 1), .Item(2, 6), .Item(3, 6), .Item(2, 17), .Item(5, 0)})
                                        End With
                                        ' 回収率最適化分析 1：2連複 1=2 と 2連単・3連単の合成オッズ、いちばん高いものが桃色
                                        frm.C1DockingTab1.SelectedTab = frm.C1DockingTabPage2
                                        ' Row 3 is the first data row; of the values in columns 2
                                        ' to 4, only the highest, 4.0, gets the pink style.
                                        Assert.Equal({"1", "2", "2.6", "2.6", "4.0"}, Cells(frm.C1FlexGridKishuRitsuBubseki1, 3, 0, 1, 2, 3, 4))
                                        Assert.Equal("Output.Right.Pink.Black", frm.C1FlexGridKishuRitsuBubseki1.GetCellStyle(3, 4).Name)
                                    End Using
                                End Sub))
        Finally
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", oldPct)
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", oldKachishiki)
        End Try
    End Sub

    <Fact>
    Public Sub Card_BetTypeWithMissingOdds_ListsOnlyCombinationsThatHaveOdds()
        LoadDay()
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    ' RdoOddsKachishiki7 switches the table to 3連複, whose 6C3 = 20
                                    ' combinations are the full set before missing odds are
                                    ' dropped.
                                    frm.RdoOddsKachishiki7.PerformClick()
                                    With frm.C1FlexGridType1OddsHyo
                                        ' 3連複 20 点のうち 4=5=6 はオッズが無い
                                        Assert.Equal(19 + 2, .Rows.Count)
                                        ' Columns 1, 3 and 5 of each data row are joined into a
                                        ' three-digit key, so the missing 4=5=6 would show up as
                                        ' "456".
                                        Assert.DoesNotContain("456", Enumerable.Range(2, 19).Select(Function(r) CStr(.Item(r, 1)) & CStr(.Item(r, 3)) & CStr(.Item(r, 5))))
                                        ' Race 2 is not yet settled, so the heading has no
                                        ' bracketed suffix, unlike race 1.
                                        Assert.Equal(" オッズ表", .Item(0, 0))
                                    End With
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub Card_BetOddsMovedSinceCalculation_MarksRiseAndFall()
        LoadDay()
        ' noId numbers the three rows, and kachishiki 3 with two-boat combinations puts them all
        ' under the same bet type.
        AddKaime("02", 1, 3, "2-1", 10.0D, 100)   ' 最新 5.9 → ▽
        AddKaime("02", 2, 3, "1-2", 4.0D, 100)    ' 最新 4.6 → ▲
        AddKaime("02", 3, 3, "1-3", 5.5D, 100)    ' 最新 5.5 → 印なし
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    With frm.C1FlexGridKaimeHyo
                                        ' Rows 2 to 4 are keyed by the boats in columns 2 and 5,
                                        ' so the assertions do not depend on the row order; column
                                        ' 12 holds the mark. A duplicate pair would make
                                        ' ToDictionary throw.
                                        Dim marks = Enumerable.Range(2, 3).ToDictionary(Function(r) CStr(.Item(r, 2)) & "-" & CStr(.Item(r, 5)), Function(r) CStr(.Item(r, 12)))
                                        ' A fall from 10.0 to 5.9 gives ▽ and a rise from 4.0 to
                                        ' 4.6 gives ▲, while 5.5 against 5.5 gives an empty cell.
                                        Assert.Equal("▽", marks("2-1"))
                                        Assert.Equal("▲", marks("1-2"))
                                        Assert.Equal("", marks("1-3"))
                                    End With
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub CardHeaderClick_SortsEntriesByThatColumn_AndBoatHeaderRestoresOrder()
        LoadDay()
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    ' 全国勝率の見出し：5.60 7.20 4.00 4.90 3.30 4.40 の高い順
                                    ClickCell(frm.C1FlexGridRaceCard1, 1, 27)
                                    Assert.Equal({"2", "1", "4", "6", "3", "5"}, Col(frm.C1FlexGridRaceCard1, 0, 3, 8))
                                    ' The third grid's registration numbers follow the same order,
                                    ' so one header click reorders all three entry grids together.
                                    Assert.Equal({"4001", "4003", "4008", "4010", "4007", "4009"}, Col(frm.C1FlexGridRaceCard3, 4, 3, 8))
                                    ' The boat-number heading cell (0, 0) of the second grid puts
                                    ' the boats back in order 1 to 6 in the first grid as well.
                                    ClickCell(frm.C1FlexGridRaceCard2, 0, 0)
                                    Assert.Equal({"1", "2", "3", "4", "5", "6"}, Col(frm.C1FlexGridRaceCard1, 0, 3, 8))
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub SeriesRate_LastDayOfASevenDayMeet_CountsTodaysEarlierRace()
        LoadDay()
        Using cn = DBManager.GetConnectDB(), cmd = cn.CreateCommand()
            ' 7 日目とし、2R の 2 号艇 4001 の今日の 1 走目（1R）を 6 着にする
            cmd.CommandText = "UPDATE KaisaiInfo SET nichime='7' WHERE kaisaibi=@d AND kaijyoNo='01';" &
                              "UPDATE ShussoHyo SET konsetsu71='6' WHERE kaisaibi=@d AND kaijyoNo='01' AND raceNo='02' AND torokuBango='4001'"
            ' One parameter serves both statements of the batch, which run in a single
            ' ExecuteNonQuery.
            cmd.Parameters.AddWithValue("@d", TEST_DAY)
            cmd.ExecuteNonQuery()
        End Using
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    ' Row 4 is boat 2 (row 3 is boat 1); 2 wins out of 5 starts
                                    ' shows as 40.0 with one decimal.
                                    Assert.Equal("40.0", frm.C1FlexGridRaceCard1(4, 53))   ' 今節 1 着率：1・2 日目の 1,2,3,1 着と今日の 6 着で 5 走 2 勝
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub TorokuBangoClick_ShowsRacersEarlierStarts()
        LoadDay()
        ' The dialog's title and rows are copied into these locals and checked only after the card
        ' has been closed.
        Dim title As String = Nothing
        Dim rows As New List(Of String())
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    ' 2 号艇 4001 山田 太郎：同じ日の 1R に出ている
                                    Assert.Empty(Dialog(Of ShussoRirekiForm)(Sub(d)
                                                                        title = d.Text
                                                                        ' Row 0 is the heading; each later row is read from
                                                                        ' columns 1 to 10.
                                                                        For r = 1 To d.C1FlexGridShussoHyo.Rows.Count - 1
                                                                            rows.Add(Enumerable.Range(1, 10).Select(Function(c) CStr(d.C1FlexGridShussoHyo(r, c))).ToArray())
                                                                        Next
                                                                    End Sub, Sub() ClickCell(frm.C1FlexGridRaceCard1, 4, 4)))
                                End Using
                            End Sub))
        Assert.Equal("出走履歴（4001:山田　太郎)", title)
        ' Assert.Single requires exactly one earlier start, the race 1 of the same day.
        Assert.Equal({"2026年12月15日", "桐生", "01R", "一般", "第１２回桐生ナイター杯", "3日目", "予選", "1", "1", "逃げ"}, Assert.Single(rows))
    End Sub

    <Fact>
    Public Sub RaceButtonsAndRaceSelect_LoadAnotherRace()
        LoadDay()
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "01")
                                    ' Race 2's boat 1 is 4003, which shows that the grids were
                                    ' reloaded and not only the title.
                                    frm.BtnNextRace.PerformClick()
                                    Assert.Equal("2026年12月15日 桐生 02R", frm.Text)
                                    Assert.Equal("4003", frm.C1FlexGridRaceCard1(3, 4))
                                    frm.BtnBeforeRace.PerformClick()
                                    ' The second press is made while on race 1, and the next two
                                    ' assertions require the card to remain on race 1.
                                    frm.BtnBeforeRace.PerformClick()    ' 1R より前は無い：そのまま
                                    Assert.Equal("2026年12月15日 桐生 01R", frm.Text)
                                    Assert.Equal("4001", frm.C1FlexGridRaceCard1(3, 4))
                                    ' レース選択：住之江（12）1R は 2 段目の 4 場目、1 行目
                                    Assert.Empty(Dialog(Of SelectRaceForm)(Sub(d)
                                                                      ' The cell is checked before it is clicked, so a
                                                                      ' change in the selector's layout fails here and not
                                                                      ' at a later assertion.
                                                                      Assert.Equal("01R", d.C1FlexGridRaceInfo(14, 9))
                                                                      ClickCell(d.C1FlexGridRaceInfo, 14, 9)
                                                                  End Sub, Sub() frm.BtnRaceSelect.PerformClick()))
                                    ' Choosing a race at another venue changes the venue as well
                                    ' as the race, in the title, in the header cell and in the
                                    ' entries.
                                    Assert.Equal("2026年12月15日 住之江 01R", frm.Text)
                                    Assert.Equal("住之江 12#", frm.C1FlexGridRaceInfo1(0, 0))
                                    Assert.Equal("4101", frm.C1FlexGridRaceCard1(3, 4))
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub AbsentBoat_AnalysisMarksItForTheRaceShown()
        LoadDay()
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "01")   ' 1R は 5 号艇が欠場（展示進入 K）、2R は欠場なし
                                    Dim g = frm.C1FlexGridKishuRitsuBubseki1
                                    ' Scans from row 3 to the last row, keeps rows whose column 2
                                    ' reads 欠場 and joins their columns 0 and 1 as "a=b" pairs with
                                    ' commas; the function reads the grid anew each time it is
                                    ' called.
                                    Dim absent = Function() String.Join(",", Enumerable.Range(3, g.Rows.Count - 3).Where(Function(r) CStr(g(r, 2)) = "欠場").Select(Function(r) g(r, 0) & "=" & g(r, 1)))
                                    Dim race1 = absent()
                                    frm.BtnNextRace.PerformClick()
                                    Dim race2 = absent()
                                    frm.BtnBeforeRace.PerformClick()
                                    ' Reading race 1 again after race 2 must give the same string
                                    ' as the first read, so the marks are rebuilt for each race
                                    ' shown and are not carried over from race 2.
                                    Assert.Equal({"1=5,2=5,3=5,4=5,5=6", "", "1=5,2=5,3=5,4=5,5=6"}, {race1, race2, absent()})
                                End Using
                            End Sub))
    End Sub

    <Fact>
    Public Sub KaijyoHaraimodoshiButton_ListsEveryRaceOfTheVenueWithResults()
        LoadDay()
        Dim title As String = Nothing
        Dim rows As New List(Of String())
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "02")
                                    Assert.Empty(Dialog(Of KaijyoHaraimodoshiIchiran)(Sub(d)
                                                                                 title = d.Text
                                                                                 ' Row 0 is the heading; each later row is read from
                                                                                 ' columns 0 to 13.
                                                                                 For r = 1 To d.C1FlexGridProgram.Rows.Count - 1
                                                                                     rows.Add(Enumerable.Range(0, 14).Select(Function(c) CStr(d.C1FlexGridProgram(r, c))).ToArray())
                                                                                 Next
                                                                             End Sub, Sub() frm.BtnKaijyoHaraimodoshi.PerformClick()))
                                End Using
                            End Sub))
        Assert.Equal("2026年12月15日 桐生の結果一覧", title)
        ' R、締切、（移動）、レース名、2連単 結果・払戻（同着は 2 行）・人気、3連単 結果・払戻・人気、返還
        Assert.Equal({"01R", "15時12分", "移動", "予選", "1", "2", "460円" & vbCr & "560円", "1" & vbCr & "2", "1", "2", "3", "1,230円" & vbCr & "1,450円", "3" & vbCr & "4", "5"}, rows(0))
        ' Race 2 has no result yet, so its 2連単 result cell (column 6) is empty.
        Assert.Equal({"02R", "15時40分", "一般戦", ""}, {rows(1)(0), rows(1)(1), rows(1)(3), rows(1)(6)})
        Assert.Equal("03R", rows(2)(0))
        ' Only the venue's three races appear, 01R to 03R, one row each.
        Assert.Equal(3, rows.Count)
    End Sub

    ' Mono は Process.Start(URL) の URL をまず PATH 上のプログラムの名前として探して実行する。
    ' その名前で自分のパスを書き出すだけのスクリプトを置けば、ブラウザを開かずに OS へ渡った URL が分かる
    Private Shared Function CatchUrls(pBin As String, pUrls As String()) As String
        ' Each script appends its own path ($0) as one line to this log, which lives in the same
        ' temporary directory.
        Dim log = Path.Combine(pBin, "opened.txt")
        For Each u In pUrls
            ' Each URL is used as a relative path under pBin, so "https:" and the later path
            ' segments become nested directories, created before the script file is written.
            Dim f = pBin & "/" & u
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            File.WriteAllText(f, "#!/bin/sh" & vbLf & "echo ""$0"" >> '" & log & "'" & vbLf)
            ' chmod must finish before the next step, because PATH lookup only runs files marked
            ' executable.
            Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("chmod", "+x """ & f & """") With {.UseShellExecute = False}).WaitForExit()
        Next
        Return log
    End Function

    <Fact>
    Public Sub WebButtonsAndVenueCell_HandRacePagesToOperatingSystem()
        LoadDay()
        Dim urls = {"https://www.boatrace.jp/owpc/pc/race/racelist?rno=1&jcd=01&hd=20261215",
                    "https://www.boatrace.jp/owpc/pc/race/beforeinfo?rno=1&jcd=01&hd=20261215",
                    "https://www.boatrace.jp/owpc/pc/data/stadium?jcd=01"}
        ' A GUID in the directory name keeps runs apart and lets Finally delete the whole tree.
        Dim bin = Path.Combine(Path.GetTempPath(), "bc2url" & Guid.NewGuid().ToString("N"))
        Dim log = CatchUrls(bin, urls)
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        ' The directory goes first in PATH, with ':' as the separator, so the scripts are found
        ' before any other program.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            Assert.Empty(Answer(Sub()
                                    Using frm = OpenCard("01", "01")
                                        frm.BtnBRRaceCard.PerformClick()
                                        frm.BtnBRChokuzen.PerformClick()
                                        ClickCell(frm.C1FlexGridRaceInfo1, 0, 0)
                                    End Using
                                End Sub))
            ' The launched scripts run on their own, so the log is polled up to 100 times at 50
            ' ms, about 5 s, until it has one line per URL.
            For i = 1 To 100
                If File.Exists(log) AndAlso File.ReadAllLines(log).Length >= urls.Length Then Exit For
                Threading.Thread.Sleep(50)
            Next
            ' Both lists are sorted because the scripts may finish in any order; each logged $0
            ' equals bin & "/" & url.
            Assert.Equal(urls.Select(Function(u) bin & "/" & u).OrderBy(Function(u) u), File.ReadAllLines(log).OrderBy(Function(u) u))
        Finally
            ' PATH is restored and the scripts are deleted even when the wait or the assertion
            ' fails.
            Environment.SetEnvironmentVariable("PATH", oldPath)
            Directory.Delete(bin, True)
        End Try
    End Sub

    <Fact>
    Public Sub VideoButtons_OpenLiveAndReplayFormsOfThisRace()
        LoadDay()
        Dim titles As String() = Nothing
        Assert.Empty(Answer(Sub()
                                Using frm = OpenCard("01", "01")
                                    frm.BtnLive.PerformClick()
                                    frm.BtnTRePlay.PerformClick()
                                    frm.BtnVRePlay.PerformClick()
                                    ' The three forms are shown by the clicks; pumping lets them
                                    ' appear before their visibility is read.
                                    Pump()
                                    ' Only visible owned forms count, recorded as type name and
                                    ' title; the expected order is the order of the three clicks.
                                    titles = frm.OwnedForms.Where(Function(f) f.Visible).Select(Function(f) f.GetType().Name & ":" & f.Text).ToArray()
                                    ' The owned forms are disposed here, so none of them stays
                                    ' open after the card is gone.
                                    For Each f In frm.OwnedForms
                                        f.Dispose()
                                    Next
                                End Using
                            End Sub))
        Assert.Equal({"LiveForm:ライブ(桐生)", "ReplayForm:展示リプレイ(2026年12月15日 桐生 01R)", "ReplayForm:本番リプレイ(2026年12月15日 桐生 01R)"}, titles)
    End Sub
End Class
