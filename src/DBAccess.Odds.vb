Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports AppProgramAdmin

Partial Module DBAccess


    ''' <summary>
    ''' オッズ情報を取得する
    ''' </summary>
    ''' <param name="pKachisiki">勝敗式(１：単勝，２：複勝，３：2連単、...</param>
    Public Function GetOddsInfo(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String, pKachisiki As Integer, pSort As Integer) As BoatRaceCom.OddsCom.OddsStruct()
        ' Holds the result, which the Finally block hands back as the function value. It is
        ' replaced as a whole by ReDim in the selected case and again by each GetSortOdds call, so
        ' the caller gets whichever array was assigned here last.
        Dim wodds() As BoatRaceCom.OddsCom.OddsStruct
        ' Starting with one slot makes an empty result come back with an upper bound of 0, which
        ' the check after the Select relies on.
        ReDim wodds(0)
        ' Any exception from the query, the column reads, the parsing or the sorts goes to the
        ' Catch, which rethrows it. The Finally assignment only returns wodds when the method
        ' completes normally.
        Try
            'DBからオッズ情報を取得する

            ' 払戻結果
            Dim wtansho As String = ""
            ' Each result string, starting with the single-win one above, comes from its own kekka
            ' column. It is later split on "/" into key:amount entries, and only the string for
            ' the selected bet type is ever parsed.
            Dim wfukusho As String = ""
            Dim wnirentan As String = ""
            Dim wnirenpuku As String = ""
            Dim wkakurenpuku As String = ""
            Dim wsanrentan As String = ""
            Dim wsanrenpuku As String = ""

            ' ｵｯｽﾞ情報
            Dim wTansyoOdds As String = ""
            ' Each purchase-odds string holds one fixed-width slice per combination. A numeric
            ' slice becomes konyuOdds after division by 10, but these strings never decide whether
            ' a combination is listed.
            Dim wFukusyoOdds As String = ""
            Dim wNirentanOdds As String = ""
            Dim wNirenpukuOdds As String = ""
            Dim wKakurenpukuOdds As String = ""
            Dim wSanrentanOdds As String = ""
            Dim wSanrenpukuOdds As String = ""

            ' ｵｯｽﾞ情報最新
            Dim wTansyoOddsSaishin As String = ""
            ' The latest-odds strings are sliced the same way as the purchase-odds strings. A
            ' numeric slice here is required for a combination to appear in the result at all, and
            ' its value becomes odds.
            Dim wFukusyoOddsSaishin As String = ""
            Dim wNirentanOddsSaishin As String = ""
            Dim wNirenpukuOddsSaishin As String = ""
            Dim wKakurenpukuOddsSaishin As String = ""
            Dim wSanrentanOddsSaishin As String = ""
            Dim wSanrenpukuOddsSaishin As String = ""

            ' Flags default to "0" so that a missing row cannot trigger the confirmed-result
            ' branches below.
            Dim wkakuteiFlg As String = "0"
            ' Each hatsubai flag gates payout handling for one bet type. Only the flag that
            ' matches pKachisiki is read, and it must equal "1" exactly, together with kakuteiFlg.
            Dim wTansyoHatsubai As String = "0"
            Dim wFukusyoHatsubai As String = "0"
            Dim wNirentanHatsubai As String = "0"
            Dim wNirenpukuHatsubai As String = "0"
            Dim wKakurenpukuHatsubai As String = "0"
            Dim wSanrentanHatsubai As String = "0"
            Dim wSanrenpukuHatsubai As String = "0"
            ' When the fuseiritsu flag for a bet type is "1", every slot of that type gets a 100
            ' refund before any other payout rule is considered.
            Dim wTansyoFuseiritsuFlg As String = "0"
            Dim wFukusyoFuseiritsuFlg As String = "0"
            Dim wNirentanFuseiritsuFlg As String = "0"
            Dim wNirenpukuFuseiritsuFlg As String = "0"
            Dim wKakurenpukuFuseiritsuFlg As String = "0"
            Dim wSanrentanFuseiritsuFlg As String = "0"
            Dim wSanrenpukuFuseiritsuFlg As String = "0"
            ' A tokubarai flag of "1" is checked only when the fuseiritsu flag of the same bet
            ' type is not "1", and it then sets 70 on every slot of that type.
            Dim wTansyoTokubaraiFlg As String = "0"
            Dim wFukusyoTokubaraiFlg As String = "0"
            Dim wNirentanTokubaraiFlg As String = "0"
            Dim wNirenpukuTokubaraiFlg As String = "0"
            Dim wKakurenpukuTokubaraiFlg As String = "0"
            Dim wSanrentanTokubaraiFlg As String = "0"
            Dim wSanrenpukuTokubaraiFlg As String = "0"

            ' This holds the boats whose combinations are refunded, matched by character search in
            ' the per-boat refund loops.
            Dim wTargetHenkanList As String = ""

            ' The three key values are bound as parameters, so the values passed in never become
            ' part of the SQL text.
            Dim wQuery As New System.Text.StringBuilder("")
            wQuery.Append("SELECT * from RaceInfo WHERE kaisaibi=@kaisaibi")
            wQuery.Append(" AND kaijyoNo=@kaijyoNo")
            wQuery.Append(" AND raceNo=@raceNo")

            ' The nested Using blocks dispose the table, the adapter and the connection in reverse
            ' order when reading ends, including when Fill throws.
            Using wConnect As SQLiteConnection = DBManager.GetConnectDB
                ' Fill opens a closed connection itself and returns it to its earlier state
                ' afterwards, so no explicit Open call is needed before reading.
                Using wAdapter As New SQLiteDataAdapter(wQuery.ToString, wConnect)
                    ' Null arguments are bound as empty strings instead of DBNull.
                    wAdapter.SelectCommand.Parameters.AddWithValue("@kaisaibi", If(pKaisaibi, ""))
                    wAdapter.SelectCommand.Parameters.AddWithValue("@kaijyoNo", If(pKaijyoNo, ""))
                    wAdapter.SelectCommand.Parameters.AddWithValue("@raceNo", If(pRaceNo, ""))
                    Using wDT As New DataTable
                        ' SELECT * returns every column of RaceInfo. Each column named below must
                        ' exist, because indexing a DataRow by a missing column name throws, and
                        ' that exception reaches the caller through the Catch.
                        wAdapter.Fill(wDT)
                        ' Values are read only when exactly one row matches. With no row or
                        ' duplicate rows, every string stays empty and kakuteiFlg stays "0", so no
                        ' combination is listed and no payouts are set.
                        If wDT.Rows.Count = 1 Then
                            ' Every column goes through TypeChangeCom.DBNull2Str before
                            ' assignment. The kekka columns are numbered 1 to 7 in the same order
                            ' as the Case values below, so kekka3 feeds Case 3 and so on.
                            wtansho = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka1"))
                            wfukusho = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka2"))
                            wnirentan = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka3"))
                            wnirenpuku = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka4"))
                            wkakurenpuku = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka5"))
                            wsanrentan = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka6"))
                            wsanrenpuku = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kekka7"))
                            ' kakuteiFlg is only ever compared with "1". Any other stored text,
                            ' such as "0", "2" or a padded value, leaves the race treated as
                            ' unconfirmed and no payouts are set.
                            wkakuteiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("kakuteiFlg"))
                            ' オッズ情報
                            wTansyoOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds1Konyu"))
                            wFukusyoOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds2Konyu"))
                            wNirentanOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds3Konyu"))
                            wNirenpukuOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds4Konyu"))
                            wKakurenpukuOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds5Konyu"))
                            wSanrentanOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds6Konyu"))
                            wSanrenpukuOdds = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds7Konyu"))

                            ' The Saishin columns use the same per-combination layout as the Konyu
                            ' columns. For any combination, both strings are cut at the same
                            ' offset.
                            wTansyoOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds1Saishin"))
                            wFukusyoOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds2Saishin"))
                            wNirentanOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds3Saishin"))
                            wNirenpukuOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds4Saishin"))
                            wKakurenpukuOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds5Saishin"))
                            wSanrentanOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds6Saishin"))
                            wSanrenpukuOddsSaishin = TypeChangeCom.DBNull2Str(wDT.Rows(0)("odds7Saishin"))

                            ' The hatsubaiFlg, fuseiritsuFlg and tokubaraiFlg columns also run 1
                            ' to 7 by bet type. All seven sets are read, even though the chosen
                            ' Case uses only its own set.
                            wTansyoHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg1"))
                            wFukusyoHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg2"))
                            wNirentanHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg3"))
                            wNirenpukuHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg4"))
                            wKakurenpukuHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg5"))
                            wSanrentanHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg6"))
                            wSanrenpukuHatsubai = TypeChangeCom.DBNull2Str(wDT.Rows(0)("hatsubaiFlg7"))
                            wTansyoFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg1"))
                            wFukusyoFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg2"))
                            wNirentanFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg3"))
                            wNirenpukuFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg4"))
                            wKakurenpukuFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg5"))
                            wSanrentanFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg6"))
                            wSanrenpukuFuseiritsuFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("fuseiritsuFlg7"))
                            wTansyoTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg1"))
                            wFukusyoTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg2"))
                            wNirentanTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg3"))
                            wNirenpukuTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg4"))
                            wKakurenpukuTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg5"))
                            wSanrentanTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg6"))
                            wSanrenpukuTokubaraiFlg = TypeChangeCom.DBNull2Str(wDT.Rows(0)("tokubaraiFlg7"))
                            ' The henkan column is shared by every bet type, so the same refunded
                            ' boats apply whichever pKachisiki is requested.
                            wTargetHenkanList = TypeChangeCom.DBNull2Str(wDT.Rows(0)("henkan"))
                        End If
                    End Using
                End Using
            End Using

            ' These two buffers are reused for every slice in whichever bet type is selected. They
            ' are overwritten before each use.
            Dim wKonyuOdds As String = ""
            Dim wKakuteiOdds As String = ""

            ' Each pKachisiki value from 1 to 7 selects one bet type. Any other value matches no
            ' Case, so wodds keeps its single empty slot and is returned without sorting.
            Select Case pKachisiki
                Case 1
                    ' 単勝
                    Dim wTansyoOddsInfo(0 To 6) As BoatRaceCom.OddsCom.OddsStruct
                    ' The single-win array has slots 0 to 6, so GetMaxKyosoSu must return 6 or
                    ' less. A larger value would make the slot write below go out of bounds.
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu()
                        ' For single-boat bets, the slot, the slice position and the boat number
                        ' are the same value. For example, boat 4 uses slot 4 and the fourth slice
                        ' of each odds string.
                        Dim wPos As Integer = wIdx
                        ' Each combination's odds take a fixed-width slice of the stored string,
                        ' starting at (position - 1) * width + 1. For example, with a width of 4,
                        ' position 3 starts at character 9.
                        Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                        ' Mid returns a shorter or empty string when the stored string ends before
                        ' this slice. The IsNumeric check below then leaves that combination
                        ' unset.
                        wKonyuOdds = Mid(wTansyoOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                        ' The latest-odds slice is taken at the same offset as the purchase slice,
                        ' so both values always describe the same boat.
                        wKakuteiOdds = Mid(wTansyoOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                        ' A combination is listed only when its latest odds are numeric. If only
                        ' the purchase odds are present, the combination still gets no kaime and
                        ' is dropped from the result.
                        If IsNumeric(wKakuteiOdds) Then
                            ' The With block writes into the array element at slot wPos. Slots
                            ' whose latest slice was not numeric keep their default state with an
                            ' empty kaime.
                            With wTansyoOddsInfo(wPos)
                                ' A non-empty kaime is the only test the collection loop at the
                                ' end of this Case uses to decide which slots are returned.
                                .kaime = wIdx.ToString()
                                If IsNumeric(wKonyuOdds) Then
                                    ' Odds are stored in tenths. For example, "0123" becomes 12.3.
                                    ' When the purchase slice is not numeric, konyuOdds keeps its
                                    ' default of 0.
                                    .konyuOdds = CDec(wKonyuOdds) / 10
                                End If
                                ' IsNumeric has already passed for this slice, so CDec does not
                                ' fail here. For example, a slice of "0035" gives odds of 3.5.
                                .odds = CDec(wKakuteiOdds) / 10
                                ' Payout fields start at "nothing paid, not refunded". They are
                                ' changed below only after the race is confirmed.
                                .haraimodoshiUnit = 0
                                .henkan = "0"
                                .tokubarai = "0"
                                ' mark holds one character per boat in the combination: one here,
                                ' two for pair bets and three for trifecta bets.
                                .mark = "無"
                            End With
                        End If
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wTansyoHatsubai = "1" Then
                        ' The three outcomes take precedence in this order. The fuseiritsu flag
                        ' refunds every combination, the tokubarai flag pays 70 on every
                        ' combination, and only when neither is set are per-boat refunds and the
                        ' payout list applied. Nothing here runs unless both kakuteiFlg and the
                        ' hatsubai flag for this bet type are "1".
                        If wTansyoFuseiritsuFlg = "1" Then
                            ' UBound of the single-win array is 6, so slots 1 to 6 are visited and
                            ' slot 0 is left alone.
                            For wIdx As Integer = 1 To UBound(wTansyoOddsInfo)
                                With wTansyoOddsInfo(wIdx)
                                    ' The loop covers every slot, including ones whose kaime is
                                    ' still empty. Those slots are dropped later by the kaime
                                    ' filter, so the amount they get here does not reach the
                                    ' caller.
                                    .haraimodoshiUnit = 100
                                    ' A value of 100 with henkan "1" marks a combination as
                                    ' refunded. The payout string is not read in this branch, so
                                    ' no combination gets a listed amount.
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wTansyoTokubaraiFlg = "1" Then
                                ' This branch reads neither the henkan boat list nor the payout
                                ' string. When tokubarai is "1", no listed amount is applied to
                                ' any combination.
                                For wIdx As Integer = 1 To UBound(wTansyoOddsInfo)
                                    With wTansyoOddsInfo(wIdx)
                                        ' Every slot gets henkan "0" and tokubarai "1" with 70 in
                                        ' haraimodoshiUnit. The loop overwrites values set by the
                                        ' odds loop above.
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                ' A blank or whitespace-only henkan value skips per-boat refunds,
                                ' so only the payout list below changes amounts.
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wTansyoOddsInfo)
                                        ' For a slot with an empty kaime, InStr with a zero-length
                                        ' search string returns 1 when the henkan string is not
                                        ' empty. Such a slot is therefore marked as refunded too,
                                        ' and the kaime filter drops it afterwards.
                                        With wTansyoOddsInfo(wIdx)
                                            ' InStr returns the 1-based match position, so any
                                            ' non-zero result counts as a hit. A boat is refunded
                                            ' if its number appears anywhere in the henkan string.
                                            ' With CompareMethod.Text, case is ignored.
                                            If InStr(wTargetHenkanList, wTansyoOddsInfo(wIdx).kaime, CompareMethod.Text) Then
                                                ' For example, with a henkan value of "25", boats 2
                                                ' and 5 get 100 with henkan "1", while boats 1, 3, 4
                                                ' and 6 keep the 0 set by the odds loop.
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wtansho, "/")
                                ' The payout list is applied after the per-boat refund marks, so a
                                ' combination named in the list ends with henkan "0" and its
                                ' listed amount, even if one of its boats is in the refund list.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    ' Each entry in the result string must have the form
                                    ' key:amount and entries are separated by "/". For example,
                                    ' "3:150" sets 150 on boat 3.
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    ' Entries whose key is not numeric are skipped. This covers an
                                    ' empty result string, which Split turns into one empty entry.
                                    If IsNumeric(wDetail(0)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = CInt(wDetail(0))
                                        ' The numeric key is used directly as the array index, so
                                        ' it must lie within the array bounds of 0 to 6.
                                        With wTansyoOddsInfo(wPos)
                                            ' The amount is converted with str2Int and replaces
                                            ' the 0 or refund value set earlier for this
                                            ' combination.
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            ' An entry with a numeric key but no ":" splits into a
                                            ' single part. Reading wDetail(1) above then throws
                                            ' IndexOutOfRangeException, which reaches the caller
                                            ' through the Catch.
                                            .henkan = "0"
                                            ' If the same key appears twice in the result string,
                                            ' the later entry's amount is kept, because each entry
                                            ' overwrites its slot.
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' wCount is both the number of listed combinations found so far and the index
                    ' at which the next one is stored in wodds.
                    Dim wCount As Integer = 0
                    ' The scan runs in slot order, so before any sorting wodds holds the
                    ' combinations in boat order.
                    For wIdx As Integer = 1 To UBound(wTansyoOddsInfo)
                        If wTansyoOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ' The first match replaces the single starting slot with a
                                ' two-slot array, so results start at index 1. Later matches grow
                                ' the array one slot at a time with Preserve. For example, three
                                ' matches leave indices 1 to 3 filled and index 0 empty. The other
                                ' bet types use the same pattern.
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            ' The slot is stored after every payout rule above has run, so the
                            ' returned entry carries its final amount and flags.
                            wodds(wCount) = wTansyoOddsInfo(wIdx)
                        End If
                    Next

                ' Place bets follow the same slicing, slot layout and payout order as single wins.
                ' Only the source strings and flags differ.
                Case 2
                    ' 複勝
                    Dim wFukusyoOddsInfo(0 To 6) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu()
                        Dim wPos As Integer = wIdx
                        ' For boat 6, the slice starts at 5 × GetMaxOddsKeta + 1, just after the
                        ' five slices for boats 1 to 5.
                        Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                        wKonyuOdds = Mid(wFukusyoOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                        wKakuteiOdds = Mid(wFukusyoOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                        ' As for single wins, a boat appears in the place result only when its
                        ' latest slice is numeric.
                        If IsNumeric(wKakuteiOdds) Then
                            With wFukusyoOddsInfo(wPos)
                                .kaime = wIdx.ToString()
                                If IsNumeric(wKonyuOdds) Then
                                    ' A purchase slice such as "0150" gives a konyuOdds of 15. A
                                    ' non-numeric purchase slice leaves konyuOdds at its default.
                                    .konyuOdds = CDec(wKonyuOdds) / 10
                                End If
                                .odds = CDec(wKakuteiOdds) / 10
                                .haraimodoshiUnit = 0
                                .henkan = "0"
                                .tokubarai = "0"
                                .mark = "無"
                            End With
                        End If
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wFukusyoHatsubai = "1" Then
                        ' The refund-all check runs first, so the tokubarai flag and the per-boat
                        ' refunds are ignored whenever this flag is "1".
                        If wFukusyoFuseiritsuFlg = "1" Then
                            For wIdx As Integer = 1 To UBound(wFukusyoOddsInfo)
                                With wFukusyoOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wFukusyoTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wFukusyoOddsInfo)
                                    With wFukusyoOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wFukusyoOddsInfo)
                                        With wFukusyoOddsInfo(wIdx)
                                            ' Each place kaime is a single digit, so the whole
                                            ' kaime is the search text. With a henkan value of
                                            ' "3", only boat 3 matches.
                                            If InStr(wTargetHenkanList, wFukusyoOddsInfo(wIdx).kaime, CompareMethod.Text) Then
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wfukusho, "/")
                                ' Several boats can be listed for this bet type. For example,
                                ' "1:110/4:130" sets 110 on boat 1 and 130 on boat 4, and every
                                ' other boat keeps what the steps above set.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    If IsNumeric(wDetail(0)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = CInt(wDetail(0))
                                        ' A key of 0 passes the numeric check and writes to slot
                                        ' 0, which the collection loop never reads.
                                        With wFukusyoOddsInfo(wPos)
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' The collected place results start at index 1, as in the single-win case,
                    ' ready for the shared sort after the Select.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wFukusyoOddsInfo)
                        If wFukusyoOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wFukusyoOddsInfo(wIdx)
                        End If
                    Next
                ' The 0 To 30 array leaves slot 0 empty. With six boats racing it gives one slot
                ' to each ordered pair of distinct boats, 6 × 5 = 30.
                Case 3
                    ' 二連単
                    Dim wNirentanOddsInfo(0 To 30) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                        For wIdx2 As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                            ' Skipping equal boats means pairs such as "3-3" are never looked up,
                            ' so Get2RTPos is only called with two different boats.
                            If wIdx <> wIdx2 Then
                                ' The same position is used for the character offset into both
                                ' odds strings and for the array slot, so the stored string order
                                ' must match Get2RTPos.
                                Dim wPos As Integer = BoatRaceInfo.Get2RTPos(CInt(wIdx), CInt(wIdx2))
                                ' Get2RTPos must return a value from 1 to 30. A result of 0 would
                                ' give a start of 1 minus the width, which Mid rejects with an
                                ' exception.
                                Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                                wKonyuOdds = Mid(wNirentanOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                wKakuteiOdds = Mid(wNirentanOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                ' A pair is listed only when its latest slice is numeric. Missing
                                ' trailing data leaves the later pairs out of the result.
                                If IsNumeric(wKakuteiOdds) Then
                                    With wNirentanOddsInfo(wPos)
                                        ' Boat numbers are single digits, so the first boat is at
                                        ' character 1 and the second at character 3. The refund
                                        ' check and payout parsing below rely on this layout.
                                        .kaime = wIdx.ToString & "-" & wIdx2.ToString
                                        If IsNumeric(wKonyuOdds) Then
                                            .konyuOdds = CDec(wKonyuOdds) / 10
                                        End If
                                        ' For example, a latest slice of "1234" gives odds of
                                        ' 123.4 for this ordered pair.
                                        .odds = CDec(wKakuteiOdds) / 10
                                        .haraimodoshiUnit = 0
                                        .henkan = "0"
                                        .tokubarai = "0"
                                        ' Two mark characters match the two boats in an
                                        ' ordered-pair kaime.
                                        .mark = "無無"
                                    End With
                                End If
                            End If
                        Next
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wNirentanHatsubai = "1" Then
                        If wNirentanFuseiritsuFlg = "1" Then
                            ' UBound of 30 covers every ordered-pair slot. Slots that were never
                            ' filled also get the refund values here, but they keep an empty
                            ' kaime.
                            For wIdx As Integer = 1 To UBound(wNirentanOddsInfo)
                                With wNirentanOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wNirentanTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wNirentanOddsInfo)
                                    With wNirentanOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wNirentanOddsInfo)
                                        With wNirentanOddsInfo(wIdx)
                                            ' Only characters 1 and 3 are tested, which are the
                                            ' two boat digits of an "a-b" kaime. A combination is
                                            ' refunded if either boat appears in the henkan
                                            ' string.
                                            If InStr(wTargetHenkanList, Mid(wNirentanOddsInfo(wIdx).kaime, 1, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wNirentanOddsInfo(wIdx).kaime, 3, 1), CompareMethod.Text) Then
                                                ' For example, a henkan value of "4" refunds "2-4",
                                                ' "4-1" and every other pair with a 4 in either
                                                ' place, while "1-2" keeps its current amount.
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wnirentan, "/")
                                ' Each entry of the ordered-pair result string is split on ":".
                                ' For example, "1-3:1230" gives the key "1-3" and the amount
                                ' "1230", and characters 1 and 3 of the key give boats 1 and 3.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    ' A key written without a separator, such as "13", has an
                                    ' empty third character. It fails the numeric check below and
                                    ' is skipped.
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    ' The payout key is read as digits at characters 1 and 3. Keys
                                    ' that are not numeric at those places are skipped.
                                    If IsNumeric(Mid(wDetail(0), 1, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 3, 1)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = BoatRaceInfo.Get2RTPos(CInt(Mid(wDetail(0), 1, 1)), CInt(Mid(wDetail(0), 3, 1)))
                                        ' The slot comes from the same Get2RTPos call as the odds
                                        ' loop, so a listed pair updates the entry built there.
                                        With wNirentanOddsInfo(wPos)
                                            ' The listed amount replaces the 0 or refund value. An
                                            ' entry for a pair whose latest odds were not numeric
                                            ' still writes its slot, but that slot is not
                                            ' returned.
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Ordered-pair results are gathered in slot order, so their pre-sort order
                    ' follows Get2RTPos.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wNirentanOddsInfo)
                        If wNirentanOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wNirentanOddsInfo(wIdx)
                        End If
                    Next
                ' The 0 To 15 array gives one slot to each unordered pair of distinct boats when
                ' six boats race, 6 × 5 / 2 = 15, with slot 0 left empty.
                Case 4
                    ' 二連複
                    Dim wNirenpukuOddsInfo(0 To 15) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                        ' The inner loop starts one past the first boat, so each unordered pair is
                        ' visited once with the smaller number first.
                        For wIdx2 As Integer = wIdx + 1 To BoatRaceInfo.GetMaxKyosoSu
                            If wIdx < wIdx2 Then
                                ' Get2RFPos is always called here with the smaller boat number
                                ' first, for example (2, 5) and never (5, 2).
                                Dim wPos As Integer = BoatRaceInfo.Get2RFPos(CInt(wIdx), CInt(wIdx2))
                                Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                                wKonyuOdds = Mid(wNirenpukuOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                wKakuteiOdds = Mid(wNirenpukuOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                If IsNumeric(wKakuteiOdds) Then
                                    With wNirenpukuOddsInfo(wPos)
                                        ' For pair bets where order does not matter, "=" separates
                                        ' the boats, but they still sit at characters 1 and 3 as
                                        ' the refund check and payout parsing expect.
                                        .kaime = wIdx.ToString & "=" & wIdx2.ToString
                                        ' The single-line If sets konyuOdds only for a numeric
                                        ' purchase slice. Otherwise konyuOdds stays at its default
                                        ' while odds is still filled.
                                        If IsNumeric(wKonyuOdds) Then .konyuOdds = CDec(wKonyuOdds) / 10
                                        .odds = CDec(wKakuteiOdds) / 10
                                        .haraimodoshiUnit = 0
                                        .henkan = "0"
                                        .tokubarai = "0"
                                        ' Two mark characters, one for each boat in the unordered
                                        ' pair.
                                        .mark = "無無"
                                    End With
                                End If
                            End If
                        Next
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wNirenpukuHatsubai = "1" Then
                        ' When this flag is "1", all 15 slots get the refund values, whether or
                        ' not they were filled by the odds loop.
                        If wNirenpukuFuseiritsuFlg = "1" Then
                            For wIdx As Integer = 1 To UBound(wNirenpukuOddsInfo)
                                With wNirenpukuOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wNirenpukuTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wNirenpukuOddsInfo)
                                    With wNirenpukuOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wNirenpukuOddsInfo)
                                        With wNirenpukuOddsInfo(wIdx)
                                            ' For example, a henkan value of "1" refunds the five
                                            ' pairs from "1=2" to "1=6", and pairs without boat 1
                                            ' keep their current amount.
                                            If InStr(wTargetHenkanList, Mid(wNirenpukuOddsInfo(wIdx).kaime, 1, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wNirenpukuOddsInfo(wIdx).kaime, 3, 1), CompareMethod.Text) Then
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wnirenpuku, "/")
                                ' An unordered-pair entry looks like "2=5:480". The boat digits
                                ' are read at characters 1 and 3, and the amount after ":" becomes
                                ' haraimodoshiUnit.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    If IsNumeric(Mid(wDetail(0), 1, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 3, 1)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = BoatRaceInfo.Get2RFPos(CInt(Mid(wDetail(0), 1, 1)), CInt(Mid(wDetail(0), 3, 1)))
                                        ' The payout key must list the smaller boat first only if
                                        ' Get2RFPos requires that order, because the slot must
                                        ' match the one filled by the odds loop.
                                        With wNirenpukuOddsInfo(wPos)
                                            ' The amount is read with TypeChangeCom.str2Int, like
                                            ' every other bet type, and clears any refund or
                                            ' tokubarai mark on the pair.
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Unordered-pair results start at index 1 in the order of their Get2RFPos
                    ' slots.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wNirenpukuOddsInfo)
                        If wNirenpukuOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wNirenpukuOddsInfo(wIdx)
                        End If
                    Next
                ' The same 15-slot layout is used as for unordered pairs, but the slots are
                ' numbered by GetKakuRFPos.
                Case 5
                    ' 拡連複
                    Dim wKakurenpukuOddsInfo(0 To 15) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                        For wIdx2 As Integer = wIdx + 1 To BoatRaceInfo.GetMaxKyosoSu
                            If wIdx < wIdx2 Then
                                ' Positions come from GetKakuRFPos, separate from the pair
                                ' function above, so the stored string for this bet type must
                                ' follow its order.
                                Dim wPos As Integer = BoatRaceInfo.GetKakuRFPos(CInt(wIdx), CInt(wIdx2))
                                Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                                wKonyuOdds = Mid(wKakurenpukuOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                wKakuteiOdds = Mid(wKakurenpukuOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                If IsNumeric(wKakuteiOdds) Then
                                    With wKakurenpukuOddsInfo(wPos)
                                        ' The kaime uses the same "a=b" text as the unordered-pair
                                        ' bet type, so the character positions used by the refund
                                        ' check and payout parsing are the same.
                                        .kaime = wIdx.ToString & "=" & wIdx2.ToString
                                        If IsNumeric(wKonyuOdds) Then .konyuOdds = CDec(wKonyuOdds) / 10
                                        .odds = CDec(wKakuteiOdds) / 10
                                        .haraimodoshiUnit = 0
                                        .henkan = "0"
                                        .tokubarai = "0"
                                        .mark = "無無"
                                    End With
                                End If
                            End If
                        Next
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wKakurenpukuHatsubai = "1" Then
                        ' The refund-all flag for this bet type is independent of the flags of the
                        ' other pair types.
                        If wKakurenpukuFuseiritsuFlg = "1" Then
                            For wIdx As Integer = 1 To UBound(wKakurenpukuOddsInfo)
                                With wKakurenpukuOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wKakurenpukuTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wKakurenpukuOddsInfo)
                                    With wKakurenpukuOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wKakurenpukuOddsInfo)
                                        With wKakurenpukuOddsInfo(wIdx)
                                            ' The same two-character test is used as for the other
                                            ' pair types. For example, a henkan value of "6"
                                            ' refunds "1=6" through "5=6".
                                            If InStr(wTargetHenkanList, Mid(wKakurenpukuOddsInfo(wIdx).kaime, 1, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wKakurenpukuOddsInfo(wIdx).kaime, 3, 1), CompareMethod.Text) Then
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wkakurenpuku, "/")
                                ' Several entries can be listed for this bet type. Each numeric
                                ' entry sets its own pair, so "1=2:150/1=3:240/2=3:330" sets
                                ' amounts on three pairs and leaves the rest unchanged.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    If IsNumeric(Mid(wDetail(0), 1, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 3, 1)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = BoatRaceInfo.GetKakuRFPos(CInt(Mid(wDetail(0), 1, 1)), CInt(Mid(wDetail(0), 3, 1)))
                                        ' The slot comes from the same GetKakuRFPos call as the
                                        ' odds loop, so a listed pair updates the entry built
                                        ' there when the boats are given in the same order.
                                        With wKakurenpukuOddsInfo(wPos)
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Results for this bet type start at index 1, in GetKakuRFPos slot order.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wKakurenpukuOddsInfo)
                        If wKakurenpukuOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wKakurenpukuOddsInfo(wIdx)
                        End If
                    Next
                ' The 0 To 120 array gives one slot to each ordered triple of distinct boats when
                ' six boats race, 6 × 5 × 4 = 120, with slot 0 left empty.
                Case 6
                    ' 三連単
                    Dim wSanrentanOddsInfo(0 To 120) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                        For wIdx2 As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                            If wIdx <> wIdx2 Then
                                ' The innermost loop runs only for pairs of different first and
                                ' second boats, and its own check excludes a repeat of either.
                                For wIdx3 As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                                    ' All three boats must differ, so combinations with a repeated
                                    ' boat are never looked up.
                                    If wIdx <> wIdx3 And wIdx2 <> wIdx3 Then
                                        ' Get3RTPos must return a value from 1 to 120, because the
                                        ' result is both the array index and the slice number in
                                        ' both odds strings.
                                        Dim wPos As Integer = BoatRaceInfo.Get3RTPos(CInt(wIdx), CInt(wIdx2), CInt(wIdx3))
                                        Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                                        wKonyuOdds = Mid(wSanrentanOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                        wKakuteiOdds = Mid(wSanrentanOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                        If IsNumeric(wKakuteiOdds) Then
                                            With wSanrentanOddsInfo(wPos)
                                                ' The three boats sit at characters 1, 3 and 5,
                                                ' which the refund check and payout parsing below
                                                ' depend on.
                                                .kaime = wIdx.ToString & "-" & wIdx2.ToString & "-" & wIdx3.ToString
                                                ' Purchase odds are set only for a numeric purchase
                                                ' slice, as in the other bet types.
                                                If IsNumeric(wKonyuOdds) Then .konyuOdds = CDec(wKonyuOdds) / 10
                                                .odds = CDec(wKakuteiOdds) / 10
                                                .haraimodoshiUnit = 0
                                                .henkan = "0"
                                                .tokubarai = "0"
                                                ' Three mark characters, one for each boat in the
                                                ' trifecta kaime.
                                                .mark = "無無無"
                                            End With
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wSanrentanHatsubai = "1" Then
                        If wSanrentanFuseiritsuFlg = "1" Then
                            ' UBound of 120 makes this loop cover every trifecta slot.
                            For wIdx As Integer = 1 To UBound(wSanrentanOddsInfo)
                                With wSanrentanOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wSanrentanTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wSanrentanOddsInfo)
                                    With wSanrentanOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wSanrentanOddsInfo)
                                        With wSanrentanOddsInfo(wIdx)
                                            ' A trifecta is refunded if any of its three boats
                                            ' appears in the henkan string.
                                            If InStr(wTargetHenkanList, Mid(wSanrentanOddsInfo(wIdx).kaime, 1, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wSanrentanOddsInfo(wIdx).kaime, 3, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wSanrentanOddsInfo(wIdx).kaime, 5, 1), CompareMethod.Text) Then
                                                ' For example, a henkan value of "6" refunds
                                                ' "6-1-2", "1-6-2" and "1-2-6" alike, because all
                                                ' three boat positions are tested.
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wsanrentan, "/")
                                ' A trifecta entry looks like "1-2-3:4560". Boats are read at
                                ' characters 1, 3 and 5 and kept in that order for Get3RTPos.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    ' A key shorter than five characters, such as "1-2", leaves
                                    ' the fifth character empty. That entry fails the check below
                                    ' and is skipped.
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    ' All three digit positions must be numeric, or the payout
                                    ' entry is ignored.
                                    If IsNumeric(Mid(wDetail(0), 1, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 3, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 5, 1)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = BoatRaceInfo.Get3RTPos(CInt(Mid(wDetail(0), 1, 1)), CInt(Mid(wDetail(0), 3, 1)), CInt(Mid(wDetail(0), 5, 1)))
                                        With wSanrentanOddsInfo(wPos)
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' Trifecta results are gathered in Get3RTPos slot order before sorting.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wSanrentanOddsInfo)
                        If wSanrentanOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wSanrentanOddsInfo(wIdx)
                        End If
                    Next
                ' The 0 To 20 array gives one slot to each unordered trio of distinct boats when
                ' six boats race, 6 × 5 × 4 / 6 = 20, with slot 0 left empty.
                Case 7
                    ' 三連複
                    Dim wSanrenpukuOddsInfo(0 To 20) As BoatRaceCom.OddsCom.OddsStruct
                    For wIdx As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                        For wIdx2 As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                            ' Only pairs with the first boat lower than the second go on to the
                            ' innermost loop.
                            If wIdx < wIdx2 Then
                                For wIdx3 As Integer = 1 To BoatRaceInfo.GetMaxKyosoSu
                                    ' Together with the check on the outer pair, this keeps only
                                    ' strictly ascending triples, so each unordered trio is
                                    ' visited once.
                                    If wIdx2 < wIdx3 Then
                                        ' Get3RFPos is only called with three boats in ascending
                                        ' order, for example (1, 3, 5).
                                        Dim wPos As Integer = BoatRaceInfo.Get3RFPos(CInt(wIdx), CInt(wIdx2), CInt(wIdx3))
                                        Dim wPosKeta As Integer = ((wPos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1
                                        wKonyuOdds = Mid(wSanrenpukuOdds, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                        wKakuteiOdds = Mid(wSanrenpukuOddsSaishin, wPosKeta, BoatRaceInfo.GetMaxOddsKeta)
                                        If IsNumeric(wKakuteiOdds) Then
                                            With wSanrenpukuOddsInfo(wPos)
                                                ' Boats are written in ascending order with "="
                                                ' between them, so the refund check and payout
                                                ' parsing use characters 1, 3 and 5.
                                                .kaime = wIdx.ToString & "=" & wIdx2.ToString & "=" & wIdx3.ToString
                                                If IsNumeric(wKonyuOdds) Then .konyuOdds = CDec(wKonyuOdds) / 10
                                                ' For example, a latest slice of "0890" gives odds
                                                ' of 89.0 for this trio.
                                                .odds = CDec(wKakuteiOdds) / 10
                                                .haraimodoshiUnit = 0
                                                .henkan = "0"
                                                .tokubarai = "0"
                                                .mark = "無無無"
                                            End With
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next

                    ' 確定時、払戻情報を設定する
                    If wkakuteiFlg = "1" And wSanrenpukuHatsubai = "1" Then
                        ' When this flag is "1", all 20 slots get the refund values, and the
                        ' payout string is not read.
                        If wSanrenpukuFuseiritsuFlg = "1" Then
                            For wIdx As Integer = 1 To UBound(wSanrenpukuOddsInfo)
                                With wSanrenpukuOddsInfo(wIdx)
                                    .haraimodoshiUnit = 100
                                    .henkan = "1"
                                    .tokubarai = "0"
                                End With
                            Next
                        Else
                            If wSanrenpukuTokubaraiFlg = "1" Then
                                For wIdx As Integer = 1 To UBound(wSanrenpukuOddsInfo)
                                    With wSanrenpukuOddsInfo(wIdx)
                                        .haraimodoshiUnit = 70
                                        .henkan = "0"
                                        .tokubarai = "1"
                                    End With
                                Next
                            Else
                                If Trim(wTargetHenkanList) <> "" Then
                                    ' 返還対象の艇を含む買い目は返還とする
                                    For wIdx As Integer = 1 To UBound(wSanrenpukuOddsInfo)
                                        With wSanrenpukuOddsInfo(wIdx)
                                            ' For example, a henkan value of "2" refunds every
                                            ' trio containing boat 2, such as "1=2=3" and "2=4=6".
                                            If InStr(wTargetHenkanList, Mid(wSanrenpukuOddsInfo(wIdx).kaime, 1, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wSanrenpukuOddsInfo(wIdx).kaime, 3, 1), CompareMethod.Text) _
                                                OrElse InStr(wTargetHenkanList, Mid(wSanrenpukuOddsInfo(wIdx).kaime, 5, 1), CompareMethod.Text) Then
                                                .haraimodoshiUnit = 100
                                                .henkan = "1"
                                                .tokubarai = "0"
                                            End If
                                        End With
                                    Next
                                End If
                                ' 払い戻し対象の掲示馬を指定する
                                Dim wKaimeList() As String = Split(wsanrenpuku, "/")
                                ' A trio entry looks like "1=2=3:890". Its digits at characters 1,
                                ' 3 and 5 are passed to Get3RFPos in the order written.
                                For wIdx As Integer = 0 To UBound(wKaimeList)
                                    Dim wDetail() As String = Split(wKaimeList(wIdx), ":")
                                    If IsNumeric(Mid(wDetail(0), 1, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 3, 1)) = True _
                                       AndAlso IsNumeric(Mid(wDetail(0), 5, 1)) = True Then
                                        ' 掲示板馬指定時
                                        Dim wPos As Integer = BoatRaceInfo.Get3RFPos(CInt(Mid(wDetail(0), 1, 1)), CInt(Mid(wDetail(0), 3, 1)), CInt(Mid(wDetail(0), 5, 1)))
                                        ' A key written in another order, such as "3=1=2", reaches
                                        ' Get3RFPos in that order, so whether it lands on the slot
                                        ' built for "1=2=3" depends on that function.
                                        With wSanrenpukuOddsInfo(wPos)
                                            .haraimodoshiUnit = TypeChangeCom.str2Int(wDetail(1))
                                            .henkan = "0"
                                            .tokubarai = "0"
                                        End With
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' Trio results start at index 1 in Get3RFPos slot order, like the other bet
                    ' types, so the shared sort below treats them the same way.
                    Dim wCount As Integer = 0
                    For wIdx As Integer = 1 To UBound(wSanrenpukuOddsInfo)
                        If wSanrenpukuOddsInfo(wIdx).kaime <> "" Then
                            wCount += 1
                            If wCount = 1 Then
                                ReDim wodds(1)
                            Else
                                ReDim Preserve wodds(wCount)
                            End If
                            wodds(wCount) = wSanrenpukuOddsInfo(wIdx)
                        End If
                    Next
            End Select

            ' The result array is 1-based and slot 0 is never filled, so an upper bound of 0 means
            ' no combination had numeric latest odds. Sorting and ranking are skipped and the
            ' caller gets a single empty slot.
            If UBound(wodds) <> 0 Then
                ' 並べ替え

                wodds = OddsCom.GetSortOdds(2, wodds)
                ' Ranks follow the order left by the key 2 sort. For example, three results get
                ' konyuNinki 1, 2 and 3 in that sorted order, starting at index 1 because slot 0
                ' is empty.
                For wIdx As Integer = 1 To UBound(wodds)
                    wodds(wIdx).konyuNinki = wIdx
                Next

                ' The caller's order is applied last, so konyuNinki still shows the rank from the
                ' key 2 sort and not the position in the returned array.
                wodds = OddsCom.GetSortOdds(pSort, wodds)
            End If

        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its original stack trace,
            ' so the caller gets the failure and not a partly built array.
            Throw
        Finally
            ' When the method completes normally, this returns either the sorted array, filled
            ' from index 1, or the single empty slot when nothing was listed.
            GetOddsInfo = wodds
        End Try
    End Function
End Module
