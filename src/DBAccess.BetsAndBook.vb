' Reads the stored bets of one race from SQLite and joins each bet to per-kind odds arrays and
' registry adjustment percentages to work out payout, profit and projected return. Separately, it
' totals the stake and realised payout from the purchase history table, and it scores how evenly
' the six boats compare. GetKaime and GetKonyuRirekiShushi share the same mapping from a
' kachishiki of 1 to 7 plus kaime text to a position in an odds array. They also share the rule
' that payout equals haraimodoshiUnit times stake divided by 100. Each opens its own connection
' through GetConnectDB and fetches odds through GetOddsInfo, so neither needs a prior call or
' shared state. GetRaceHonmeido works only on the entry data passed to it.
Imports System.Data.SQLite
Imports BoatRaceCom

Partial Module DBAccess
    '=========================================================
    '買い目情報を取得する
    '=========================================================
    Public Function GetKaime(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String) As KaimeCom.KaimeStruct()
        ' wK is 1-based: element 0 is never filled. With no matching rows, the result is a
        ' one-element array holding only that unused slot, so callers must iterate from 1 to
        ' UBound.
        Dim wK(0) As KaimeCom.KaimeStruct

        Try
            ' Index 0 stays 0. Indices 1 to 7 hold a whole-number percentage per kachishiki, read
            ' from the current user's registry with REG_INI_ODDS_ADJUSTMENT_PERCENTAGE as the
            ' default. CInt rounds a fractional registry value and throws on non-numeric text.
            Dim wAdjustmentPercentage(7) As Decimal
            For i As Integer = 1 To 7
                wAdjustmentPercentage(i) = CInt(RegistryCom.GetCurrentUserRegistry(
                    REG_SHIKINHAIBUN_SUBKEY, "Odds" & i.ToString() & "AdjustmentPercentage", REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString()))
            Next

            ' All seven odds arrays are loaded up front, one per kachishiki from 1 to 7, so each
            ' row below picks its entry by position without further queries.
            Dim wOdds1() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 1, 1)
            Dim wOdds2() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 2, 1)
            Dim wOdds2RT() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 3, 1)
            Dim wOdds2RF() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 4, 1)
            Dim wOddsKakuRF() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 5, 1)
            Dim wOdds3RT() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 6, 1)
            Dim wOdds3RF() As OddsCom.OddsStruct = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo, 7, 1)

            ' wTotalKonyuKin accumulates the stake over every row and is needed by the second
            ' loop, so projections cannot be computed inside the first loop. wCount is the 1-based
            ' write position into wK.
            Dim wTotalKonyuKin As Integer = 0
            Dim wCount As Integer = 0

            Dim wSQL As New System.Text.StringBuilder("")
            wSQL.Append("SELECT * FROM Kaime WHERE kaisaibi=@kaisaibi")
            wSQL.Append(" AND kaijyoNo=@kaijyoNo")
            wSQL.Append(" AND raceNo=@raceNo")
            ' Rows come back with the lowest pre-adjustment odds first, which fixes the order of
            ' the returned array.
            wSQL.Append(" ORDER BY choseimaeKonyuOdds ASC,kachishiki ASC,kaime ASC")

            Using wConnection As SQLiteConnection = GetConnectDB()
                Using wDataAdapter As New SQLiteDataAdapter(wSQL.ToString(), wConnection)
                    wDataAdapter.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    wDataAdapter.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                    wDataAdapter.SelectCommand.Parameters.AddWithValue("@raceNo", pRaceNo)
                    Using wDataTable As New DataTable()
                        wDataAdapter.Fill(wDataTable)
                        ' Sizing to the row count rather than count minus one gives slots 1 to n,
                        ' while slot 0 stays empty.
                        ReDim wK(wDataTable.Rows.Count)
                        For qi As Integer = 0 To wDataTable.Rows.Count - 1
                            wCount = wCount + 1

                            With wK(wCount)
                                .noId = TypeChangeCom.DBNull2Int(wDataTable.Rows(qi)("noId"))
                                .kachishiki = TypeChangeCom.DBNull2Int(wDataTable.Rows(qi)("kachishiki"))
                                .kachishikiMoji = BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                                .kaime = TypeChangeCom.DBNull2Str(wDataTable.Rows(qi)("kaime"))
                            End With
                            wK(wCount).choseimaeKonyuOdds = TypeChangeCom.DBNull2Dec(wDataTable.Rows(qi)("choseimaeKonyuOdds"))
                            ' Adjusted odds scale by the percentage for the row's kachishiki: 5.0
                            ' with 90 gives 5.0 * 90 / 100 = 4.5. A kachishiki of 0 picks the
                            ' unset slot and yields 0.
                            wK(wCount).choseiatoKonyuOdds = (wK(wCount).choseimaeKonyuOdds * wAdjustmentPercentage(wK(wCount).kachishiki)) / 100

                            Dim wPos As Integer
                            ' Each case turns the kaime text into a position in the matching odds
                            ' array. When the position is beyond that array's upper bound, odds,
                            ' haraimodoshiUnit and henkan keep their default values, and the row
                            ' still gets its stake figures. A kachishiki outside 1 to 7 matches no
                            ' case and likewise leaves them unset.
                            Select Case TypeChangeCom.DBNull2Int(wDataTable.Rows(qi)("kachishiki"))
                                Case 1
                                    ' For kachishiki 1 and 2, the whole kaime string is the
                                    ' position, so "4" selects element 4.
                                    wPos = CInt(wK(wCount).kaime)
                                    If wPos <= UBound(wOdds1) Then
                                        wK(wCount).odds = wOdds1(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds1(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds1(wPos).henkan
                                    End If
                                Case 2
                                    wPos = CInt(wK(wCount).kaime)
                                    If wPos <= UBound(wOdds2) Then
                                        wK(wCount).odds = wOdds2(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds2(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds2(wPos).henkan
                                    End If
                                Case 3
                                    ' Two-boat kinds read single digits at characters 1 and 3 and
                                    ' skip character 2, so a kaime whose first and third
                                    ' characters are 2 and 5 calls Get2RTPos(2, 5).
                                    wPos = BoatRaceInfo.Get2RTPos(CInt(Mid(wK(wCount).kaime, 1, 1)), CInt(Mid(wK(wCount).kaime, 3, 1)))
                                    If wPos <= UBound(wOdds2RT) Then
                                        wK(wCount).odds = wOdds2RT(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds2RT(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds2RT(wPos).henkan
                                    End If
                                Case 4
                                    wPos = BoatRaceInfo.Get2RFPos(CInt(Mid(wK(wCount).kaime, 1, 1)), CInt(Mid(wK(wCount).kaime, 3, 1)))
                                    If wPos <= UBound(wOdds2RF) Then
                                        wK(wCount).odds = wOdds2RF(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds2RF(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds2RF(wPos).henkan
                                    End If
                                Case 5
                                    wPos = BoatRaceInfo.GetKakuRFPos(CInt(Mid(wK(wCount).kaime, 1, 1)), CInt(Mid(wK(wCount).kaime, 3, 1)))
                                    If wPos <= UBound(wOddsKakuRF) Then
                                        wK(wCount).odds = wOddsKakuRF(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOddsKakuRF(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOddsKakuRF(wPos).henkan
                                    End If
                                Case 6
                                    ' Three-boat kinds read characters 1, 3 and 5 and skip
                                    ' characters 2 and 4.
                                    wPos = BoatRaceInfo.Get3RTPos(CInt(Mid(wK(wCount).kaime, 1, 1)), CInt(Mid(wK(wCount).kaime, 3, 1)), CInt(Mid(wK(wCount).kaime, 5, 1)))
                                    If wPos <= UBound(wOdds3RT) Then
                                        wK(wCount).odds = wOdds3RT(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds3RT(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds3RT(wPos).henkan
                                    End If
                                Case 7
                                    wPos = BoatRaceInfo.Get3RFPos(CInt(Mid(wK(wCount).kaime, 1, 1)), CInt(Mid(wK(wCount).kaime, 3, 1)), CInt(Mid(wK(wCount).kaime, 5, 1)))
                                    If wPos <= UBound(wOdds3RF) Then
                                        wK(wCount).odds = wOdds3RF(wPos).odds
                                        wK(wCount).haraimodoshiUnit = wOdds3RF(wPos).haraimodoshiUnit
                                        wK(wCount).henkan = wOdds3RF(wPos).henkan
                                    End If
                            End Select

                            '投資金、返戻金、収支計算
                            wK(wCount).konyuKin = TypeChangeCom.DBNull2Int(wDataTable.Rows(qi)("toshiKin"))
                            ' The race total includes rows whose odds were not matched, since the
                            ' stake is counted regardless.
                            wTotalKonyuKin = wTotalKonyuKin + wK(wCount).konyuKin
                            ' Payout is the unit payout scaled by stake in hundreds: unit 350 with
                            ' stake 300 gives 350 * 3 = 1050, and shushi is then 750. A row with
                            ' no matched odds has unit 0, so its payout is 0 and its shushi is
                            ' minus the stake. CInt rounds halves to even.
                            wK(wCount).haraimodoshiKin = CInt(wK(wCount).haraimodoshiUnit * (wK(wCount).konyuKin / 100))
                            wK(wCount).shushi = wK(wCount).haraimodoshiKin - wK(wCount).konyuKin
                        Next

                    End Using
                End Using
            End Using

            ' This loop runs only after every row's stake is summed, because each projection
            ' compares one row's hit against the outlay of the whole race.
            Dim wLoopTo As Integer = UBound(wK)
            For i As Integer = 1 To wLoopTo
                ' Projected figures use the raw odds, not the adjusted odds. Odds of 4.5 on a
                ' stake of 200 give 900; with a race total of 1000, zentaiShushiYotei is -100 and
                ' kaishuritsuYotei is 90.
                wK(i).haraimodoshiYotei = CInt(wK(i).odds * wK(i).konyuKin)
                wK(i).zentaiShushiYotei = wK(i).haraimodoshiYotei - wTotalKonyuKin
                ' A zero total, from no rows or from all stakes being 0, would divide by zero, so
                ' the return rate is set to 0 instead.
                If wTotalKonyuKin <> 0 Then
                    wK(i).kaishuritsuYotei = (wK(i).haraimodoshiYotei / wTotalKonyuKin) * 100
                Else
                    wK(i).kaishuritsuYotei = 0
                End If
            Next

        Catch ex As OverflowException
            ' An overflow anywhere above keeps whatever rows were filled, with their odds and
            ' kaime, but zeroes every money and projection field. If the overflow happens before
            ' the ReDim, wK has only slot 0 and this loop does nothing.
            For i As Integer = 1 To UBound(wK)
                With wK(i)
                    .konyuKin = 0
                    .haraimodoshiKin = 0
                    .shushi = 0
                    .haraimodoshiYotei = 0
                    .kaishuritsuYotei = 0
                    .zentaiShushiYotei = 0
                End With
            Next
        Catch ex As Exception
            ' Any other exception propagates to the caller, and the assignment in Finally does not
            ' suppress it.
            Throw
        Finally
            ' Setting the result in Finally is what lets the overflow path return the zeroed
            ' array.
            GetKaime = wK
        End Try
    End Function

    ''' <summary>
    ''' Totals stake and realised payout for one race from the purchase history table and returns
    ''' both through ByRef parameters. Both are reset to 0 first, so a False result leaves them at
    ''' 0.
    ''' </summary>
    Public Function GetKonyuRirekiShushi(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String,
                                         ByRef pToshiKin As Integer, ByRef pHaraimodoshi As Integer) As Boolean
        pToshiKin = 0
        pHaraimodoshi = 0
        Dim wKonyuRirekiKaimeList As New List(Of KaimeCom.KaimeStruct)

        Using wConnection As SQLiteConnection = GetConnectDB()
            Using wCommand As SQLiteCommand = wConnection.CreateCommand()
                wCommand.CommandText = "SELECT kachishiki,kaime,konyuKin FROM " & TABLE_KONYURIREKI & " WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo AND raceNo=@raceNo"
                wCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                wCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                wCommand.Parameters.AddWithValue("@raceNo", pRaceNo)
                Using wReader As SQLiteDataReader = wCommand.ExecuteReader()
                    Do While wReader.Read()
                        Dim wKaime As New KaimeCom.KaimeStruct
                        wKaime.kachishiki = TypeChangeCom.DBNull2Int(wReader.Item("kachishiki"))
                        wKaime.kaime = TypeChangeCom.DBNull2Str(wReader.Item("kaime"))
                        wKaime.konyuKin = TypeChangeCom.DBNull2Int(wReader.Item("konyuKin"))
                        wKonyuRirekiKaimeList.Add(wKaime)
                    Loop
                End Using
            End Using
        End Using

        ' False separates a race with no purchases from one with purchases but no payout; the
        ' latter returns True with pHaraimodoshi at 0.
        If wKonyuRirekiKaimeList.Count = 0 Then
            Return False
        End If

        ' Odds arrays are cached per kachishiki, so GetOddsInfo runs at most once per bet kind
        ' however many history rows share it. The last argument here is 0, unlike the 1 used in
        ' GetKaime.
        Dim wOddsList As New Dictionary(Of Integer, OddsCom.OddsStruct())
        For Each wKaime As KaimeCom.KaimeStruct In wKonyuRirekiKaimeList
            pToshiKin += wKaime.konyuKin

            If wOddsList.ContainsKey(wKaime.kachishiki) = False Then
                wOddsList(wKaime.kachishiki) = GetOddsInfo(pKaisaibi, pKaijyoNo, pRaceNo,
                                                    wKaime.kachishiki, 0)
            End If
            Dim wOddsAry() As OddsCom.OddsStruct = wOddsList(wKaime.kachishiki)
            ' wIndex starts at -1, so a kachishiki outside 1 to 7 fails the range check below.
            ' Such a row adds nothing to the payout, while its stake is still counted above.
            Dim wIndex As Integer = -1
            Select Case wKaime.kachishiki
                Case 1, 2
                    ' Kinds 1 and 2 rely on implicit conversion of the kaime string to Integer.
                    ' The other kinds pass single-character substrings, converted the same way, to
                    ' the position helpers.
                    wIndex = wKaime.kaime
                Case 3
                    wIndex = BoatRaceInfo.Get2RTPos(Mid(wKaime.kaime, 1, 1), Mid(wKaime.kaime, 3, 1))
                Case 4
                    wIndex = BoatRaceInfo.Get2RFPos(Mid(wKaime.kaime, 1, 1), Mid(wKaime.kaime, 3, 1))
                Case 5
                    wIndex = BoatRaceInfo.GetKakuRFPos(Mid(wKaime.kaime, 1, 1), Mid(wKaime.kaime, 3, 1))
                Case 6
                    wIndex = BoatRaceInfo.Get3RTPos(Mid(wKaime.kaime, 1, 1), Mid(wKaime.kaime, 3, 1), Mid(wKaime.kaime, 5, 1))
                Case 7
                    wIndex = BoatRaceInfo.Get3RFPos(Mid(wKaime.kaime, 1, 1), Mid(wKaime.kaime, 3, 1), Mid(wKaime.kaime, 5, 1))
            End Select
            ' The Nothing and range checks skip rows whose odds array or position is missing,
            ' rather than failing the whole total.
            If wOddsAry IsNot Nothing AndAlso wIndex >= 0 AndAlso
                wIndex <= UBound(wOddsAry) Then
                ' The same unit-per-100 payout rule as in GetKaime applies: unit 1200 on a stake
                ' of 500 adds 6000.
                pHaraimodoshi += CInt(wOddsAry(wIndex).haraimodoshiUnit * (wKaime.konyuKin / 100))
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Scores a six-boat race from 0 to 6 by counting how many of six variance checks, two for each
    ''' of three measures, come out small; each small variance lowers the result by one. Entries 1
    ''' to 6 of pShussoHyo are read, so the array needs an upper bound of at least 6, and pNichime
    ''' controls how many past days of seiseki enter the third measure.
    ''' </summary>
    Public Function GetRaceHonmeido(pShussoHyo() As BoatRaceCom.BoatRaceDataAccess.ShussoHyoStruct,
                                    pNichime As Integer) As Integer
        GetRaceHonmeido = -1
        Try
            Dim wTopMotor As Decimal
            Dim wTopAverage As Decimal
            Dim wWork1 As Decimal
            Dim wAvgMotor As Decimal
            Dim wAllAverage As Decimal
            Dim wWork2 As Decimal
            Dim wZenkokuShoritsuAry(6) As Decimal
            ' wPower0 counts the passed checks, at most 6.
            Dim wPower0 As Integer = 0
            Dim wSeisekiShoritsu As Decimal
            Dim wSeisekiCount As Integer
            Dim wShouritsuPoint As Decimal
            Dim wJun As Integer

            'ウェイト127,129,131,133,135,137
            '表3-5
            wTopMotor = 0
            ' The nested loop gives each boat a 1-based rank by descending noryokuShisu, with ties
            ' going to the lower index first. The ranks are therefore a permutation of 1 to 6, and
            ' exactly four boats land in the top 4. Example: values 50, 60, 60, 40, 70, 55 rank
            ' boat 5 first, boat 2 second, boat 3 third and boat 6 fourth.
            wAvgMotor = 0
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If pShussoHyo(qi).noryokuShisu < pShussoHyo(qj).noryokuShisu Then
                            wJun = wJun + 1
                        ElseIf pShussoHyo(qi).noryokuShisu = pShussoHyo(qj).noryokuShisu Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wTopMotor = wTopMotor + pShussoHyo(qi).noryokuShisu
                End If
                wAvgMotor = wAvgMotor + pShussoHyo(qi).noryokuShisu
            Next
            ' wTopAverage is the mean of the four top-ranked boats, and wAllAverage is the mean of
            ' all six.
            wTopAverage = wTopMotor / 4
            wAllAverage = wAvgMotor / 6

            wWork1 = 0
            wWork2 = 0
            ' The ranking is recomputed identically to select the same four boats, and this pass
            ' sums squared deviations from the respective means.
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If pShussoHyo(qi).noryokuShisu < pShussoHyo(qj).noryokuShisu Then
                            wJun = wJun + 1
                        ElseIf pShussoHyo(qi).noryokuShisu = pShussoHyo(qj).noryokuShisu Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wWork1 = wWork1 + CDec((pShussoHyo(qi).noryokuShisu - wTopAverage) ^ 2)
                End If
                wWork2 = wWork2 + CDec((pShussoHyo(qi).noryokuShisu - wAllAverage) ^ 2)
            Next
            ' Dividing by 4 and by 6 gives population variances. With the example above, the top
            ' values 70, 60, 60, 55 have a mean of 61.25 and a variance of 118.75 / 4 = 29.6875,
            ' which is not under 10 and adds nothing.
            wWork1 = wWork1 / 4
            wWork2 = wWork2 / 6

            ' The threshold of 10 applies to both noryokuShisu variances, and each one below it
            ' counts once.
            If wWork1 < 10 Then
                wPower0 = wPower0 + 1
            End If
            If wWork2 < 10 Then
                wPower0 = wPower0 + 1
            End If

            'ウェイト143
            '表3-6
            wTopMotor = 0
            ' The same rank, mean and variance procedure as above is applied here to
            ' zenkokuShoritsu.
            wAvgMotor = 0
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If pShussoHyo(qi).zenkokuShoritsu < pShussoHyo(qj).zenkokuShoritsu Then
                            wJun = wJun + 1
                        ElseIf pShussoHyo(qi).zenkokuShoritsu = pShussoHyo(qj).zenkokuShoritsu Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wTopMotor = wTopMotor + pShussoHyo(qi).zenkokuShoritsu
                End If
                wAvgMotor = wAvgMotor + pShussoHyo(qi).zenkokuShoritsu
            Next
            wTopAverage = wTopMotor / 4
            wAllAverage = wAvgMotor / 6

            wWork1 = 0
            wWork2 = 0
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If pShussoHyo(qi).zenkokuShoritsu < pShussoHyo(qj).zenkokuShoritsu Then
                            wJun = wJun + 1
                        ElseIf pShussoHyo(qi).zenkokuShoritsu = pShussoHyo(qj).zenkokuShoritsu Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wWork1 = wWork1 + CDec((pShussoHyo(qi).zenkokuShoritsu - wTopAverage) ^ 2)
                End If
                wWork2 = wWork2 + CDec((pShussoHyo(qi).zenkokuShoritsu - wAllAverage) ^ 2)
            Next
            wWork1 = wWork1 / 4
            wWork2 = wWork2 / 6

            ' zenkokuShoritsu uses a much smaller threshold of 0.5 for both variances.
            If wWork1 < 0.5 Then
                wPower0 = wPower0 + 1
            End If
            If wWork2 < 0.5 Then
                wPower0 = wPower0 + 1
            End If

            '表3-8
            For qi As Integer = 1 To 6
                ' Each boat gets a composite point of zenkokuShoritsu * 10 + tochiShoritsu +
                ' motor2ritsu / 3. For example, 6.0, 5.5 and 36 give 60 + 5.5 + 12 = 77.5.
                wShouritsuPoint = pShussoHyo(qi).zenkokuShoritsu * 10 +
                    pShussoHyo(qi).tochiShoritsu + pShussoHyo(qi).motor2ritsu / 3
                wSeisekiCount = 0
                wSeisekiShoritsu = 0
                ' Day d of seiseki is read only when pNichime exceeds d, so a pNichime of 1 uses
                ' none and at most days 1 to 5 are used. Each day has two slots, and only slots
                ' holding numeric text enter the average.
                If pNichime > 1 Then
                    If IsNumeric(pShussoHyo(qi).seiseki(1, 1)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(1, 1))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                    If IsNumeric(pShussoHyo(qi).seiseki(1, 2)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(1, 2))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                End If
                If pNichime > 2 Then
                    If IsNumeric(pShussoHyo(qi).seiseki(2, 1)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(2, 1))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                    If IsNumeric(pShussoHyo(qi).seiseki(2, 2)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(2, 2))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                End If
                If pNichime > 3 Then
                    If IsNumeric(pShussoHyo(qi).seiseki(3, 1)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(3, 1))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                    If IsNumeric(pShussoHyo(qi).seiseki(3, 2)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(3, 2))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                End If
                If pNichime > 4 Then
                    If IsNumeric(pShussoHyo(qi).seiseki(4, 1)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(4, 1))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                    If IsNumeric(pShussoHyo(qi).seiseki(4, 2)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(4, 2))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                End If
                If pNichime > 5 Then
                    If IsNumeric(pShussoHyo(qi).seiseki(5, 1)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(5, 1))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                    If IsNumeric(pShussoHyo(qi).seiseki(5, 2)) Then
                        wSeisekiShoritsu = wSeisekiShoritsu + CDec(pShussoHyo(qi).seiseki(5, 2))
                        wSeisekiCount = wSeisekiCount + 1
                    End If
                End If

                ' With no numeric results the average is 0, which adds the maximum of (10 - 0) * 5
                ' = 50 below.
                If wSeisekiCount <> 0 Then
                    wSeisekiShoritsu = wSeisekiShoritsu / wSeisekiCount
                Else
                    wSeisekiShoritsu = 0
                End If

                ' A lower average seiseki raises the point: results of 2 and 4 average 3 and add
                ' (10 - 3) * 5 = 35, so the example boat above reaches 112.5.
                wShouritsuPoint = wShouritsuPoint + ((10 - wSeisekiShoritsu) * 5)
                ' wZenkokuShoritsuAry holds the composite point in slots 1 to 6, and slot 0 is
                ' unused.
                wZenkokuShoritsuAry(qi) = wShouritsuPoint
            Next
            wTopMotor = 0
            wAvgMotor = 0

            ' The composite points go through the same top-4 and all-six variance procedure as the
            ' two earlier measures.
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If wZenkokuShoritsuAry(qi) < wZenkokuShoritsuAry(qj) Then
                            wJun = wJun + 1
                        ElseIf wZenkokuShoritsuAry(qi) = wZenkokuShoritsuAry(qj) Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wTopMotor = wTopMotor + wZenkokuShoritsuAry(qi)
                End If
                wAvgMotor = wAvgMotor + wZenkokuShoritsuAry(qi)
            Next
            wTopAverage = wTopMotor / 4
            wAllAverage = wAvgMotor / 6

            wWork1 = 0
            wWork2 = 0
            For qi As Integer = 1 To 6
                wJun = 1
                For qj As Integer = 1 To 6
                    If qj <> qi Then
                        If wZenkokuShoritsuAry(qi) < wZenkokuShoritsuAry(qj) Then
                            wJun = wJun + 1
                        ElseIf wZenkokuShoritsuAry(qi) = wZenkokuShoritsuAry(qj) Then
                            If qj < qi Then
                                wJun = wJun + 1
                            End If
                        End If
                    End If
                Next

                If wJun <= 4 Then
                    wWork1 = wWork1 + CDec((wZenkokuShoritsuAry(qi) - wTopAverage) ^ 2)
                End If
                wWork2 = wWork2 + CDec((wZenkokuShoritsuAry(qi) - wAllAverage) ^ 2)
            Next
            wWork1 = wWork1 / 4
            wWork2 = wWork2 / 6

            ' Composite points use a threshold of 100 for both variances.
            If wWork1 < 100 Then
                wPower0 = wPower0 + 1
            End If
            If wWork2 < 100 Then
                wPower0 = wPower0 + 1
            End If

            ' The result is 6 minus the number of passed checks, so it lies between 0 and 6.
            GetRaceHonmeido = 6 - wPower0
        Catch ex As Exception
            ' The -1 preset never reaches a caller on error, because the exception is rethrown.
            Throw
        End Try
    End Function

End Module
