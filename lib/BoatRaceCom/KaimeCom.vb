''' <summary>
''' 買目計算用クラス（並べ替え、資金配分）
''' </summary>
Public Class KaimeCom

    ''' <summary>
    ''' 買目（資金配分表の1行）
    ''' </summary>
    Public Structure KaimeStruct
        Public noId As Integer
        ''' <summary>
        ''' ShikinHaibun also uses this code as the index into oddsChoseiRitsu, so the rate array
        ''' must reach at least this code.
        ''' </summary>
        Public kachishiki As Integer            '勝式 1:単勝 2:複勝 3:２連単 4:２連複 5:拡連複 6:３連単 7:３連複
        Public kachishikiMoji As String
        Public kaime As String                  '買目（OddsStruct.kaime と同じ形）
        Public choseimaeKonyuOdds As Decimal    '計算オッズ
        ''' <summary>
        ''' ShikinHaibun overwrites this from choseimaeKonyuOdds and the rate, and it is the only
        ''' odds value the allocation uses.
        ''' </summary>
        Public choseiatoKonyuOdds As Decimal    '調整オッズ
        Public odds As Decimal                  '最新オッズ
        Public oddsHendo As String
        ''' <summary>
        ''' ShikinHaibun sets this to a rounded amount capped by maxBetKingaku; 0 means not bought.
        ''' </summary>
        Public konyuKin As Integer              '購入金（100円単位）
        Public haraimodoshiUnit As Integer      '100円あたりの払戻金
        Public henkan As String
        Public haraimodoshiKin As Integer       '払戻金
        Public shushi As Integer
        Public haraimodoshiYotei As Integer
        Public zentaiShushiYotei As Integer
        Public kaishuritsuYotei As Decimal
        Public tohyoFlg As Integer              '1:投票した
    End Structure

    ''' <summary>
    ''' 資金配分の条件
    ''' </summary>
    Public Structure ShikinHaibunConditionStruct
        ''' <summary>
        ''' Read by kachishiki code, so a 3連複 bet needs an entry at index 7; a shorter array throws
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public oddsChoseiRitsu() As Integer     '勝式ごとのオッズ調整率（％）
        Public maxBetKingaku As Integer         '1買目の上限
        Public methodNo As Integer              '1:均等買い 2:損金回収＋利益 3:総額を払戻しが揃うように配分
        Public method1Kin As Integer
        Public method2Sonkin As Integer
        Public method2Rieki As Integer
        Public method3Sogaku As Integer
    End Structure

    '=========================================================
    '買目を並べ替える（添字1から。添字0はそのまま）
    ' pSortKbn 1:勝式・買目順 2:計算オッズの低い順 3:調整オッズの低い順 4:最新オッズの低い順
    '          5:購入金の多い順 10:払戻金の多い順
    ' 同じ値の中は勝式・買目順。オッズ0（オッズなし）はオッズ順で最後
    '=========================================================
    Public Function GetSortKaime(pSortKbn As Integer, pKaime() As KaimeStruct) As KaimeStruct()
        Try
            Dim wList As IEnumerable(Of KaimeStruct) = pKaime.Skip(1)
            Dim wSort As IOrderedEnumerable(Of KaimeStruct)
            Select Case pSortKbn
                Case 2
                    wSort = wList.OrderBy(Function(k) OddsCom.OddsSortKey(k.choseimaeKonyuOdds))
                Case 3
                    wSort = wList.OrderBy(Function(k) OddsCom.OddsSortKey(k.choseiatoKonyuOdds))
                Case 4
                    wSort = wList.OrderBy(Function(k) OddsCom.OddsSortKey(k.odds))
                Case 5
                    wSort = wList.OrderByDescending(Function(k) k.konyuKin)
                Case 10
                    wSort = wList.OrderByDescending(Function(k) k.haraimodoshiKin)
                Case Else
                    ' A constant key keeps every element tied, so the ThenBy keys alone give 勝式・買目
                    ' order; code 1 and any unknown code end here.
                    wSort = wList.OrderBy(Function(k) 0)
            End Select

            ' Skip(1) yields exactly UBound elements, filling indexes 1 to UBound; the input needs
            ' at least element 0 or the next assignment throws.
            Dim wKaime(UBound(pKaime)) As KaimeStruct
            wKaime(0) = pKaime(0)
            Dim wIdx As Integer = 0
            ' Ties on the main key are broken by kachishiki, then by position within that bet
            ' type, so equal odds put a 2連単 (3) before a 3連単 (6).
            For Each wKaimeInfo As KaimeStruct In wSort.ThenBy(Function(k) k.kachishiki) _
                                                        .ThenBy(Function(k) BoatRaceInfo.GetKaimePos(k.kaime))
                wIdx += 1
                wKaime(wIdx) = wKaimeInfo
            Next
            Return wKaime

        Catch ex As Exception
            Throw
        End Try
    End Function

    '=========================================================
    '資金配分：買目ごとの購入金を決める（調整オッズを使う。100円単位、上限 maxBetKingaku）
    ' 1:どの買目も method1Kin
    ' 2:どの買目が的中しても、払戻が 購入総額＋損金＋利益 以上になるように買う（1買目100円以上）
    ' 3:method3Sogaku を、どの買目が的中しても払戻がほぼ同じになるように配分する
    ' オッズ0の買目は0円
    '=========================================================
    Public Function ShikinHaibun(pCond As ShikinHaibunConditionStruct, pKaime() As KaimeStruct, pKbn As String) As KaimeStruct()
        Try
            ' KaimeStruct is a structure, so the cloned array holds copies and the edits below
            ' leave the caller's array unchanged.
            Dim wKaime() As KaimeStruct = DirectCast(pKaime.Clone(), KaimeStruct())

            ' 調整オッズ
            Dim wOddsGyakusuGokei As Decimal = 0
            For i As Integer = 1 To UBound(wKaime)
                With wKaime(i)
                    ' Odds 12.5 with rate 80 gives 12.5 × 80 / 100 = 10.0; a rate of 0 makes the
                    ' bet count as having no odds.
                    .choseiatoKonyuOdds = .choseimaeKonyuOdds * pCond.oddsChoseiRitsu(.kachishiki) / 100
                    ' Reset first so bets with zero odds stay at 0 under every method, and a
                    ' methodNo other than 1–3 returns all zeros.
                    .konyuKin = 0
                    If .choseiatoKonyuOdds > 0 Then
                        ' Only method 3 uses this sum of reciprocals, to scale each share.
                        wOddsGyakusuGokei += 1 / .choseiatoKonyuOdds
                    End If
                End With
            Next

            Select Case pCond.methodNo
                Case 1
                    For i As Integer = 1 To UBound(wKaime)
                        If wKaime(i).choseiatoKonyuOdds > 0 Then
                            ' Rounding is half away from zero, so method1Kin 250 gives 300 per
                            ' bet.
                            wKaime(i).konyuKin = HyakuEnTani(pCond.method1Kin, pCond.maxBetKingaku, False)
                        End If
                    Next

                Case 2
                    ' 購入総額が変わらなくなるまで買い直す（購入金は増える一方で上限があるので終わる）
                    Dim wSogaku As Integer = 0
                    Do
                        Dim wGokei As Integer = 0
                        For i As Integer = 1 To UBound(wKaime)
                            If wKaime(i).choseiatoKonyuOdds > 0 Then
                                ' Each bet must pay back the current total plus loss and profit;
                                ' with loss 1000, profit 500 and odds 10 and 5, the totals go 500,
                                ' 600, 800, 800 and end at 300 and 500 yen, paying 3000 and 2500
                                ' against 2300 needed.
                                Dim wHitsuyo As Decimal = (wSogaku + pCond.method2Sonkin + pCond.method2Rieki) / wKaime(i).choseiatoKonyuOdds
                                wKaime(i).konyuKin = HyakuEnTani(Math.Max(100, wHitsuyo), pCond.maxBetKingaku, True)
                                wGokei += wKaime(i).konyuKin
                            End If
                        Next
                        ' The loop stops when a pass reproduces the total it was computed from.
                        If wGokei = wSogaku Then Exit Do
                        wSogaku = wGokei
                    Loop

                Case 3
                    For i As Integer = 1 To UBound(wKaime)
                        If wKaime(i).choseiatoKonyuOdds > 0 Then
                            ' Shares are proportional to 1 / odds, so payouts come out roughly
                            ' equal; a total of 1000 with odds 2 and 4 (reciprocal sum 0.75) gives
                            ' 666.7 → 700 and 333.3 → 300, paying 1400 and 1200.
                            Dim wHaibun As Decimal = pCond.method3Sogaku / (wKaime(i).choseiatoKonyuOdds * wOddsGyakusuGokei)
                            wKaime(i).konyuKin = HyakuEnTani(wHaibun, pCond.maxBetKingaku, False)
                        End If
                    Next
            End Select

            Return wKaime

        Catch ex As Exception
            Throw
        End Try
    End Function

    '=========================================================
    '100円単位にする（pKiriage True:切り上げ False:四捨五入）。上限 pMax
    '=========================================================
    Private Shared Function HyakuEnTani(pKin As Decimal, pMax As Integer, pKiriage As Boolean) As Integer
        Dim wKin As Decimal
        If pKiriage Then
            ' Method 2 rounds up so that rounding never drops a payout below its target: 150 →
            ' 200.
            wKin = Math.Ceiling(pKin / 100) * 100
        Else
            ' Halves round away from zero: 250 → 300, 249 → 200.
            wKin = Math.Round(pKin / 100, MidpointRounding.AwayFromZero) * 100
        End If
        ' The cap applies after rounding, so it also limits amounts that were rounded up.
        Return CInt(Math.Min(wKin, pMax))
    End Function

End Class
