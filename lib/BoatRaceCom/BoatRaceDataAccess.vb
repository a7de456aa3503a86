Imports System.Configuration
Imports System.Globalization
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' レースデータ取得クラス
''' 公式レースデータサイト（App.config appSettings "BoatRaceDataUrl"）から番組表・期別成績・
''' 電話投票締切時刻・オッズ・結果・コンピュータ予想を取得し、出走表の並べ替えを行う。
''' 応答はタブ区切りのテキスト（期別成績のみ Shift-JIS の固定長レコード）。
''' 配列は全て 1 始まり（0 番目は未使用）。
''' </summary>
Public Class BoatRaceDataAccess

    ''' <summary>出走表（1艇分）</summary>
    Public Structure ShussoHyoStruct
        ''' <summary>
        ''' String fields hold text exactly as received. GetBangumiHyoAsync fills only the entry
        ''' columns it knows about and leaves every other field as Initialize set it.
        ''' </summary>
        Public teiban, torokuBango, chumoku, senshuMei, senshuMeiKana, nenrei, shibu, shusshin, taijyu, shincho, ketuekigta, yoseiki As String
        Public kyubetsu, kyubetsuZenki, kyubetsuZenZenki, kyubetsuSeni, noryokushisuSeni, kibetsuKikanFrom, kibetsuKikanTo As String
        Public motorbango, boatbango, choseiJyuryo, tilt, propeller, buhinkokan As String
        Public tenjiShinnyu, tenjiStart, tenjiTime, tenjiShuKai, tenjiMawariashi, tenjiChokusen, hayami As String
        Public kekkaShinnyu, kekkaStart, kekkaKimarite, kekkaSeiseki As String

        ''' <summary>
        ''' No parser in this class writes any Integer field, so after Initialize they stay 0 until
        ''' a caller fills them.
        ''' </summary>
        Public countF, countL, sex, noryokuShisu, noryokuShisuZenki, shussoKaisu As Integer
        Public kibetsu1chakuKaisu, kibetsu2chakuKaisu, kibetsuShussoKaisu, kibetsuYushutsuKaisu, kibetsuYushoKaisu As Integer
        Public shinnyuBetsu1chakuKaisu, shinnyuBetsu2chakuKaisu, shinnyuBetsu3chakuKaisu, shinnyuBetsu4chakuKaisu, shinnyuBetsu5chakuKaisu, shinnyuBetsu6chakuKaisu, shinnyuBetsuShinnyuKaisu As Integer
        Public seriesChaku1Count, seriesChaku2Count, seriesChaku3Count, seriesChaku4Count, seriesChaku5Count, seriesChaku6Count As Integer
        Public seriesChakuFCount, seriesChakuLCount, seriesChakuSCount, seriesChakuKCount As Integer
        Public averageStartJyuni, noryokuShisuJyuni, noryokuShisuZenkiJyuni, zenkokuShoritsuJyuni, zenkoku2ritsuJyuni, zenkoku3ritsuJyuni As Integer
        Public tochiShoritsuJyuni, tochi2ritsuJyuni, tochi3ritsuJyuni, motor2ritsuJyuni, motor3ritsuJyuni, boat2ritsuJyuni, boat3ritsuJyuni As Integer
        Public seriesTokutenritsuJyuni, tenjiStartJyuni, tenjiTimeJyuni, tenjiShuKaiJyuni, tenjiMawariashiJyuni, tenjiChokusenJyuni As Integer
        Public ninki1ValueOdds2RTJyuni, ninki2ValueOdds2RTJyuni, ninkiTValueOdds2RTJyuni As Integer
        Public ninki1ValueOdds3RTJyuni, ninki2ValueOdds3RTJyuni, ninki3ValueOdds3RTJyuni, ninkiTValueOdds3RTJyuni As Integer

        ''' <summary>
        ''' The Decimal fields that are parsed come from ToDec, so a missing or unreadable column
        ''' becomes 0.
        ''' </summary>
        Public averageStart, zenkokuShoritsu, zenkoku2ritsu, zenkoku3ritsu, tochiShoritsu, tochi2ritsu, tochi3ritsu As Decimal
        Public motor2ritsu, motor3ritsu, boat2ritsu, boat3ritsu As Decimal
        Public kibetsuStarttiming, kibetsuZenkokuShoRitsu, kibetsuFukushoRitsu, kibetsu1chakuRitsu, kibetsu2RenRitsu, kibetsu3RenRitsu As Decimal
        Public kibetsuSttApproach1chakuRitsu, kibetsuSttApproach2RenRitsu, kibetsuSttApproach3RenRitsu As Decimal
        Public seriesTokutenritsu, series1Chakuritsu, series2Renritsu, series3Renritsu As Decimal
        Public ninki1ValueOdds2RT, ninki2ValueOdds2RT, ninkiTValueOdds2RT As Decimal
        Public ninki1ValueOdds3RT, ninki2ValueOdds3RT, ninki3ValueOdds3RT, ninkiTValueOdds3RT As Decimal

        ''' <summary>今節成績 (節の日 1～7, その日の走目 1～2)</summary>
        Public seiseki(,) As String
        ''' <summary>オリジナル指数 (1～3)</summary>
        Public originalIndex() As Decimal

        ''' <summary>
        ''' 初期化：文字列は全て ""、数値は全て 0、今節成績(7,2)は ""、オリジナル指数(3)は 0
        ''' </summary>
        Public Sub Initialize()
            ' A new Structure starts with Nothing strings and Nothing arrays, so Initialize is
            ' needed before string comparisons or SetSeiseki. GetBangumiHyoAsync calls it for each
            ' entry row.
            teiban = "" : torokuBango = "" : chumoku = "" : senshuMei = "" : senshuMeiKana = "" : nenrei = "" : shibu = "" : shusshin = "" : taijyu = "" : shincho = "" : ketuekigta = "" : yoseiki = ""
            kyubetsu = "" : kyubetsuZenki = "" : kyubetsuZenZenki = "" : kyubetsuSeni = "" : noryokushisuSeni = "" : kibetsuKikanFrom = "" : kibetsuKikanTo = ""
            motorbango = "" : boatbango = "" : choseiJyuryo = "" : tilt = "" : propeller = "" : buhinkokan = ""
            tenjiShinnyu = "" : tenjiStart = "" : tenjiTime = "" : tenjiShuKai = "" : tenjiMawariashi = "" : tenjiChokusen = "" : hayami = ""
            kekkaShinnyu = "" : kekkaStart = "" : kekkaKimarite = "" : kekkaSeiseki = ""

            countF = 0 : countL = 0 : sex = 0 : noryokuShisu = 0 : noryokuShisuZenki = 0 : shussoKaisu = 0
            kibetsu1chakuKaisu = 0 : kibetsu2chakuKaisu = 0 : kibetsuShussoKaisu = 0 : kibetsuYushutsuKaisu = 0 : kibetsuYushoKaisu = 0
            shinnyuBetsu1chakuKaisu = 0 : shinnyuBetsu2chakuKaisu = 0 : shinnyuBetsu3chakuKaisu = 0 : shinnyuBetsu4chakuKaisu = 0 : shinnyuBetsu5chakuKaisu = 0 : shinnyuBetsu6chakuKaisu = 0 : shinnyuBetsuShinnyuKaisu = 0
            seriesChaku1Count = 0 : seriesChaku2Count = 0 : seriesChaku3Count = 0 : seriesChaku4Count = 0 : seriesChaku5Count = 0 : seriesChaku6Count = 0
            seriesChakuFCount = 0 : seriesChakuLCount = 0 : seriesChakuSCount = 0 : seriesChakuKCount = 0
            averageStartJyuni = 0 : noryokuShisuJyuni = 0 : noryokuShisuZenkiJyuni = 0 : zenkokuShoritsuJyuni = 0 : zenkoku2ritsuJyuni = 0 : zenkoku3ritsuJyuni = 0
            tochiShoritsuJyuni = 0 : tochi2ritsuJyuni = 0 : tochi3ritsuJyuni = 0 : motor2ritsuJyuni = 0 : motor3ritsuJyuni = 0 : boat2ritsuJyuni = 0 : boat3ritsuJyuni = 0
            seriesTokutenritsuJyuni = 0 : tenjiStartJyuni = 0 : tenjiTimeJyuni = 0 : tenjiShuKaiJyuni = 0 : tenjiMawariashiJyuni = 0 : tenjiChokusenJyuni = 0
            ninki1ValueOdds2RTJyuni = 0 : ninki2ValueOdds2RTJyuni = 0 : ninkiTValueOdds2RTJyuni = 0
            ninki1ValueOdds3RTJyuni = 0 : ninki2ValueOdds3RTJyuni = 0 : ninki3ValueOdds3RTJyuni = 0 : ninkiTValueOdds3RTJyuni = 0

            averageStart = 0 : zenkokuShoritsu = 0 : zenkoku2ritsu = 0 : zenkoku3ritsu = 0 : tochiShoritsu = 0 : tochi2ritsu = 0 : tochi3ritsu = 0
            motor2ritsu = 0 : motor3ritsu = 0 : boat2ritsu = 0 : boat3ritsu = 0
            kibetsuStarttiming = 0 : kibetsuZenkokuShoRitsu = 0 : kibetsuFukushoRitsu = 0 : kibetsu1chakuRitsu = 0 : kibetsu2RenRitsu = 0 : kibetsu3RenRitsu = 0
            kibetsuSttApproach1chakuRitsu = 0 : kibetsuSttApproach2RenRitsu = 0 : kibetsuSttApproach3RenRitsu = 0
            seriesTokutenritsu = 0 : series1Chakuritsu = 0 : series2Renritsu = 0 : series3Renritsu = 0
            ninki1ValueOdds2RT = 0 : ninki2ValueOdds2RT = 0 : ninkiTValueOdds2RT = 0
            ninki1ValueOdds3RT = 0 : ninki2ValueOdds3RT = 0 : ninki3ValueOdds3RT = 0 : ninkiTValueOdds3RT = 0

            ' NewSeiseki gives bounds (7,2). SetSeiseki writes only days 1–7 and runs 1–2; row 0
            ' and column 0 stay "".
            seiseki = NewSeiseki()
            ' ReDim with upper bound 3 yields four zeros, indexes 0 to 3.
            ReDim originalIndex(3)
        End Sub
    End Structure

    ''' <summary>コンピュータ予想</summary>
    Public Structure ComputerizedPredictionInfoStruct
        ''' <summary>自信度 0～5</summary>
        Public cpRate As Integer
        ''' <summary>２連予想 "1-2" / "1=2"</summary>
        Public cp2Rkaime1, cp2Rkaime2, cp2Rkaime3, cp2Rkaime4 As String
        ''' <summary>３連予想 "1-2-3" / "1=2-3"</summary>
        Public cp3Rkaime1, cp3Rkaime2, cp3Rkaime3, cp3Rkaime4, cp3Rkaime5, cp3Rkaime6 As String
    End Structure

    ''' <summary>オッズ情報（勝式 1～7：オッズ文字列、取得時刻 HHMM(9999=確定)、発売フラグ）</summary>
    Public Structure OddsInfoStruct
        ''' <summary>
        ''' Each oddsN is the PackOdds result for bet type N: one fixed-width field per combination,
        ''' in BoatRaceInfo position order.
        ''' </summary>
        Public odds1, odds2, odds3, odds4, odds5, odds6, odds7 As String
        Public odds1Time, odds2Time, odds3Time, odds4Time, odds5Time, odds6Time, odds7Time As String
        Public hatsubaiFlg1, hatsubaiFlg2, hatsubaiFlg3, hatsubaiFlg4, hatsubaiFlg5, hatsubaiFlg6, hatsubaiFlg7 As String
    End Structure

    ''' <summary>結果情報（確定、返還艇、勝式毎の不成立・特払・組番・払戻金・人気）</summary>
    Public Structure KekkaInfoStruct
        Public kakuteiFlg, henkan As String
        ''' <summary>
        ''' KumibanN numbers follow the order of the harai rows for that bet type. ToStruct only
        ''' fills names that exist here, so a harai row beyond the declared count is dropped. For
        ''' example, a third harai row for type 1 has no kekka1Kumiban3 to land in.
        ''' </summary>
        Public kekka1Fuseiritsu, kekka1Tokubarai, kekka1Kumiban1, kekka1Kumiban1Haraimodoshi, kekka1Kumiban2, kekka1Kumiban2Haraimodoshi As String
        Public kekka2Fuseiritsu, kekka2Tokubarai, kekka2Kumiban1, kekka2Kumiban1Haraimodoshi, kekka2Kumiban2, kekka2Kumiban2Haraimodoshi, kekka2Kumiban3, kekka2Kumiban3Haraimodoshi As String
        Public kekka3Fuseiritsu, kekka3Tokubarai, kekka3Kumiban1, kekka3Kumiban1Haraimodoshi, kekka3Kumiban1Ninkii, kekka3Kumiban2, kekka3Kumiban2Haraimodoshi, kekka3Kumiban2Ninkii As String
        Public kekka4Fuseiritsu, kekka4Tokubarai, kekka4Kumiban1, kekka4Kumiban1Haraimodoshi, kekka4Kumiban1Ninkii, kekka4Kumiban2, kekka4Kumiban2Haraimodoshi, kekka4Kumiban2Ninkii As String
        Public kekka5Fuseiritsu, kekka5Tokubarai As String
        Public kekka5Kumiban1, kekka5Kumiban1Haraimodoshi, kekka5Kumiban1Ninkii, kekka5Kumiban2, kekka5Kumiban2Haraimodoshi, kekka5Kumiban2Ninkii As String
        Public kekka5Kumiban3, kekka5Kumiban3Haraimodoshi, kekka5Kumiban3Ninkii, kekka5Kumiban4, kekka5Kumiban4Haraimodoshi, kekka5Kumiban4Ninkii As String
        Public kekka5Kumiban5, kekka5Kumiban5Haraimodoshi, kekka5Kumiban5Ninkii As String
        Public kekka6Fuseiritsu, kekka6Tokubarai, kekka6Kumiban1, kekka6Kumiban1Haraimodoshi, kekka6Kumiban1Ninkii, kekka6Kumiban2, kekka6Kumiban2Haraimodoshi, kekka6Kumiban2Ninkii As String
        Public kekka7Fuseiritsu, kekka7Tokubarai, kekka7Kumiban1, kekka7Kumiban1Haraimodoshi, kekka7Kumiban1Ninkii, kekka7Kumiban2, kekka7Kumiban2Haraimodoshi, kekka7Kumiban2Ninkii As String
    End Structure

    ''' <summary>レース当日の選手情報（1艇分：出走表・展示・結果）</summary>
    Public Structure ShussohyoInfoStruct
        ''' <summary>
        ''' GetBoatRaceWebInfo builds this through SetBoat, one instance per boat number.
        ''' </summary>
        Public teiban As String
        Public countF, countL As Integer
        Public averageStart, zenkokuShoritsu, zenkoku2ritsu, zenkoku3ritsu, tochiShoritsu, tochi2ritsu, tochi3ritsu As Decimal
        Public motorNo As String
        Public motor2ritsu, motor3ritsu As Decimal
        Public boatNo As String
        Public boat2ritsu, boat3ritsu As Decimal
        Public choseiJyuryo, tilt, propeller, buhinkokan As String
        Public tenjiShinnyu, tenjiStart, tenjiTime, tenjiShukai, tenjiMawariashi, tenjiChokusen As String
        ''' <summary>今節成績 (節の日 1～7, その日の走目 1～2)</summary>
        Public seiseki(,) As String
        Public kekkaShinnyu, kekkaStart, kekkaKimarite, kekkaSeiseki As String
    End Structure

    ''' <summary>レース毎の最新情報</summary>
    Public Structure BoatRaceWebInfoStruct
        ''' <summary>1=レース中止</summary>
        Public chushiFlg As Integer
        Public oddsInfo As OddsInfoStruct
        Public kekkaInfo As KekkaInfoStruct
        ''' <summary>艇毎（1～）</summary>
        Public shussohyoInfo() As ShussohyoInfoStruct
        Public computerizedPredictionInfo As ComputerizedPredictionInfoStruct
    End Structure

    ''' <summary>期別成績（1選手分）。naiyo は登録番号より後ろの固定長レコード</summary>
    Public Structure FantechoStruct
        ''' <summary>
        ''' kikanFrom and kikanTo are slices of naiyo taken by Shift-JIS byte offset, so they repeat
        ''' data that is already inside naiyo.
        ''' </summary>
        Public kikan, torokuBango, kikanFrom, kikanTo, naiyo As String
    End Structure

    ''' <summary>番組表（1レース分）</summary>
    Public Structure BangumiRaceStruct
        ''' <summary>
        ''' raceNo is zero-padded to two digits when parsed.
        ''' </summary>
        Public raceNo, raceName, shinnyuHoho, denwaShimekiri As String
        Public shussoHyo() As ShussoHyoStruct
    End Structure

    ''' <summary>番組表（1会場分）</summary>
    Public Structure BangumiHyoStruct
        ''' <summary>
        ''' kaijyoNo is zero-padded to two digits when parsed. raceInfo starts with an empty slot 0.
        ''' </summary>
        Public kaijyoNo, nichime, saishubiFlg, grade, title As String
        Public raceInfo() As BangumiRaceStruct
    End Structure

    ' 通信は全スレッドで共有（HttpClient は同時呼び出し可）
    Private Shared ReadOnly _Client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(30)}
    ''' <summary>
    ''' Only the fantecho data uses this encoding. Its offsets count Shift-JIS bytes, so decoding
    ''' and re-encoding must both use it.
    ''' </summary>
    Private Shared ReadOnly _Sjis As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' 接続の事前確立（失敗しても例外は出さない）
    ''' </summary>
    Public Async Function WarmUpAsync() As Task
        ' This requests the base URL and reads only the headers, then disposes the response at
        ' once. Any exception is swallowed, including one raised while building the URL.
        Try
            Using res As HttpResponseMessage = Await _Client.GetAsync(GetUrl(""), HttpCompletionOption.ResponseHeadersRead).ConfigureAwait(False)
            End Using
        Catch ex As Exception
            '接続できなくても起動処理は続ける
        End Try
    End Function

    ''' <summary>
    ''' 期別成績の取得 GET fantecho?kikan=YYMM（Shift-JIS 固定長、1行1選手、先頭4バイトが登録番号）
    ''' </summary>
    ''' <param name="pKikan">期間 YYMM</param>
    ''' <returns>1 始まりの配列（データがなければ要素 0 のみ）</returns>
    Public Async Function GetFantechoAsync(pKikan As String, Optional pCancel As CancellationToken = Nothing) As Task(Of FantechoStruct())
        Try
            ' A 404 yields Nothing, and the method then returns the one-element array.
            Dim data() As Byte = Await GetDataAsync("fantecho?kikan=" & pKikan, pCancel).ConfigureAwait(False)
            Dim fantecho(0) As FantechoStruct
            If data Is Nothing Then
                Return fantecho
            End If
            Dim cnt As Integer = 0
            ' The whole body is decoded as Shift-JIS and split on LF. Each line loses a trailing
            ' CR, and blank lines are skipped.
            For Each line As String In _Sjis.GetString(data).Split(ChrW(10))
                line = line.TrimEnd(ChrW(13))
                If line.Trim = "" Then
                    Continue For
                End If
                ' The first four characters are the registration number. A non-blank line shorter
                ' than four characters makes Substring throw.
                Dim naiyo As String = line.Substring(4)
                ' The offsets below count bytes, and a full-width character takes two bytes in
                ' Shift-JIS, so the text is re-encoded rather than cut by character.
                Dim naiyoByte() As Byte = _Sjis.GetBytes(naiyo)
                cnt += 1
                ' The array grows by one element per record, and cnt is both the count and the
                ' index of the new record.
                ReDim Preserve fantecho(cnt)
                With fantecho(cnt)
                    .kikan = pKikan
                    .torokuBango = line.Substring(0, 4)
                    '期間(自)・期間(至)は登録番号より後ろの 176・184 バイト目から各8バイト
                    .kikanFrom = _Sjis.GetString(naiyoByte, 175, 8)
                    ' The offsets 175 and 183 are the zero-based forms of bytes 176 and 184. A
                    ' record whose tail is shorter than 191 bytes (183 + 8) makes GetString throw.
                    .kikanTo = _Sjis.GetString(naiyoByte, 183, 8)
                    .naiyo = naiyo
                End With
            Next
            Return fantecho
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 番組表の取得 GET bangumi?hd=yyyyMMdd（その日に開催する全会場・全レース・出走選手）
    ''' </summary>
    ''' <returns>1 始まりの会場配列（開催がなければ要素 0 のみ）</returns>
    Public Async Function GetBangumiHyoAsync(pKaisaibi As String, Optional pCancel As CancellationToken = Nothing) As Task(Of BangumiHyoStruct())
        Try
            Dim bangumiHyo(0) As BangumiHyoStruct
            ' ToText turns a 404 into "", so there are no rows and only element 0 is returned.
            Dim text As String = ToText(Await GetDataAsync("bangumi?hd=" & pKaisaibi, pCancel).ConfigureAwait(False))
            Dim ccnt As Integer = 0
            Dim rcnt As Integer = 0
            ' Rows are dispatched on their first field, and unknown tags are ignored. Each race
            ' row attaches to the latest jo row, and each entry row to the latest race row, so a
            ' jo row must precede its races and a race row must precede its entries.
            For Each f() As String In SplitLines(text)
                Select Case f(0)
                    Case "jo"
                        '会場：jo 会場No 日目 最終日フラグ グレード タイトル
                        ccnt += 1
                        ReDim Preserve bangumiHyo(ccnt)
                        With bangumiHyo(ccnt)
                            ' The venue number is zero-padded, so "1" becomes "01". raceNo below
                            ' is padded the same way.
                            .kaijyoNo = Fld(f, 1).PadLeft(2, "0"c)
                            .nichime = Fld(f, 2)
                            .saishubiFlg = Fld(f, 3)
                            .grade = Fld(f, 4)
                            .title = Fld(f, 5)
                            ' The empty slot 0 makes UBound + 1 equal 1 for the first race.
                            ReDim .raceInfo(0)
                        End With
                    Case "race"
                        'レース：race レースNo レース名 進入方法 電話投票締切
                        rcnt = UBound(bangumiHyo(ccnt).raceInfo) + 1
                        ReDim Preserve bangumiHyo(ccnt).raceInfo(rcnt)
                        With bangumiHyo(ccnt).raceInfo(rcnt)
                            .raceNo = Fld(f, 1).PadLeft(2, "0"c)
                            .raceName = Fld(f, 2)
                            .shinnyuHoho = Fld(f, 3)
                            .denwaShimekiri = Fld(f, 4)
                            ReDim .shussoHyo(0)
                        End With
                    Case "entry"
                        '出走：entry 艇番 登録番号 氏名 年齢 支部 体重 級別 全国勝率 全国2率 当地勝率 当地2率 モーター モーター2率 ボート ボート2率 今節成績(12,カンマ区切り)
                        Dim tcnt As Integer = UBound(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo) + 1
                        ReDim Preserve bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt)
                        With bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt)
                            ' Initialize runs before any field is set, so unlisted columns read ""
                            ' or 0 and seiseki exists for SetSeiseki.
                            .Initialize()
                            .teiban = Fld(f, 1)
                            .torokuBango = Fld(f, 2)
                            .senshuMei = Fld(f, 3)
                            .nenrei = Fld(f, 4)
                            .shibu = Fld(f, 5)
                            .taijyu = Fld(f, 6)
                            .kyubetsu = Fld(f, 7)
                            .zenkokuShoritsu = ToDec(Fld(f, 8))
                            .zenkoku2ritsu = ToDec(Fld(f, 9))
                            .tochiShoritsu = ToDec(Fld(f, 10))
                            .tochi2ritsu = ToDec(Fld(f, 11))
                            .motorbango = Fld(f, 12)
                            .motor2ritsu = ToDec(Fld(f, 13))
                            .boatbango = Fld(f, 14)
                            .boat2ritsu = ToDec(Fld(f, 15))
                            ' SetSeiseki maps cell i to day i\2+1 and run i Mod 2+1, and reads at
                            ' most 14 cells.
                            SetSeiseki(.seiseki, Fld(f, 16))
                        End With
                End Select
            Next

            '早見：同じ選手のその日の他のレース番号
            For ccnt = 1 To UBound(bangumiHyo)
                With bangumiHyo(ccnt)
                    For rcnt = 1 To UBound(.raceInfo)
                        For tcnt As Integer = 1 To UBound(.raceInfo(rcnt).shussoHyo)
                            For r2 As Integer = 1 To UBound(.raceInfo)
                                ' The hayami = "" test stops later races from overwriting a race
                                ' number that was already found.
                                If r2 <> rcnt AndAlso .raceInfo(rcnt).shussoHyo(tcnt).hayami = "" Then
                                    For t2 As Integer = 1 To UBound(.raceInfo(r2).shussoHyo)
                                        If .raceInfo(r2).shussoHyo(t2).torokuBango = .raceInfo(rcnt).shussoHyo(tcnt).torokuBango Then
                                            ' CInt drops the padding, so "09" becomes "9". A
                                            ' raceNo that is not numeric makes CInt throw.
                                            .raceInfo(rcnt).shussoHyo(tcnt).hayami = CInt(.raceInfo(r2).raceNo).ToString
                                        End If
                                    Next
                                End If
                            Next
                        Next
                    Next
                End With
            Next
            Return bangumiHyo
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 会場のグレードと電話投票締切時刻の取得 GET deadline?hd=yyyyMMdd&amp;jcd=NN
    ''' </summary>
    ''' <returns>(0)=グレード、(1)～(12)=各レースの締切 HHMM（なければ ""）。その日の開催がなければ Nothing</returns>
    Public Async Function GetDeadLineAsync(pKaisaibi As String, pKaijyoNo As String) As Task(Of String())
        Try
            ' Nothing here is the default CancellationToken, so this request can only end by
            ' completing, failing or timing out.
            Dim data() As Byte = Await GetDataAsync("deadline?hd=" & pKaisaibi & "&jcd=" & pKaijyoNo, Nothing).ConfigureAwait(False)
            If data Is Nothing Then
                ' When the day has no data, Nothing is returned, not an array of "".
                Return Nothing
            End If
            ' There are 13 slots: 0 holds the grade and 1–12 hold race deadlines. All of them
            ' start as "".
            Dim deadLine(12) As String
            For i As Integer = 0 To 12
                deadLine(i) = ""
            Next
            For Each f() As String In SplitLines(ToText(data))
                If f(0) = "grade" Then
                    deadLine(0) = Fld(f, 1)
                ElseIf ToInt(f(0)) >= 1 AndAlso ToInt(f(0)) <= 12 Then
                    deadLine(ToInt(f(0))) = Fld(f, 1)
                End If
            Next
            Return deadLine
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' レース毎の最新情報の取得 GET race?hd=yyyyMMdd&amp;jcd=NN&amp;rno=NN
    ''' </summary>
    ''' <param name="pGetKbn">取得区分（ビット）：1,2,4…64=勝式1～7のオッズ、128=結果・中止、256=選手情報・展示・コンピュータ予想。511=全て</param>
    ''' <returns>準備ができていない（データがない）・取得できないレースは BoatRaceDataRetryException</returns>
    Public Async Function GetBoatRaceWebInfo(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String, pGetKbn As Integer) As Task(Of BoatRaceWebInfoStruct)
        Try
            Dim data() As Byte = Await GetDataAsync("race?hd=" & pKaisaibi & "&jcd=" & pKaijyoNo & "&rno=" & pRaceNo, Nothing).ConfigureAwait(False)
            If data Is Nothing Then
                ' Unlike the other getters, a 404 here becomes a retry exception, not an empty
                ' result.
                Throw New BoatRaceDataRetryException("レースデータがまだありません。(" & pKaisaibi & " " & pKaijyoNo & " " & pRaceNo & "R)")
            End If

            Dim raceInfo As New BoatRaceWebInfoStruct
            ' オッズ・結果は項目名で集め、最後に構造体へ入れる（無い項目は ""、フラグは "0"）
            Dim values As New Dictionary(Of String, String)
            values("kakuteiFlg") = "0"
            For k As Integer = 1 To 7
                values("hatsubaiFlg" & k) = "0"
                values("kekka" & k & "Fuseiritsu") = "0"
                values("kekka" & k & "Tokubarai") = "0"
            Next
            ' This holds per-bet-type counters for harai rows, indexed by bet type. A bet type
            ' above 7 makes the index throw.
            Dim haraiCnt(7) As Integer
            Dim boats(0) As ShussohyoInfoStruct
            ' Slots 0–3 take the 2-leg predictions and slots 4–9 take the 3-leg ones.
            Dim yoso(10) As String

            For Each f() As String In SplitLines(ToText(data))
                ' The second field means the bet type on odds and result rows and the boat number
                ' on boat rows. If it is not a number, it becomes 0.
                Dim k As Integer = ToInt(Fld(f, 1))
                Select Case f(0)
                    Case "odds"
                        'odds 勝式 時刻 発売フラグ オッズ(組番順、空白区切り)
                        If k >= 1 AndAlso k <= 7 AndAlso (pGetKbn And (1 << (k - 1))) <> 0 Then
                            values("odds" & k & "Time") = Fld(f, 2)
                            values("hatsubaiFlg" & k) = Fld(f, 3)
                            ' Space-separated odds tokens (empties removed) are handed to PackOdds
                            ' in the site's combination order.
                            values("odds" & k) = PackOdds(k, Fld(f, 4).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
                        End If
                    Case "chushi", "kakutei", "henkan", "fuseiritsu", "tokubarai", "harai"
                        If (pGetKbn And 128) <> 0 Then
                            Select Case f(0)
                                Case "chushi"
                                    raceInfo.chushiFlg = ToInt(Fld(f, 1))
                                Case "kakutei"
                                    values("kakuteiFlg") = Fld(f, 1)
                                Case "henkan"
                                    values("henkan") = Fld(f, 1)
                                Case "fuseiritsu"
                                    ' With k 0 or above 7, the key matches no struct field, so the
                                    ' flag is lost.
                                    values("kekka" & k & "Fuseiritsu") = "1"
                                Case "tokubarai"
                                    values("kekka" & k & "Tokubarai") = "1"
                                Case "harai"
                                    'harai 勝式 組番 払戻金 人気（同着は同じ勝式の行を重ねる）
                                    haraiCnt(k) += 1
                                    ' Two harai rows for type 6 (a dead heat) produce
                                    ' kekka6Kumiban1 and kekka6Kumiban2.
                                    Dim key As String = "kekka" & k & "Kumiban" & haraiCnt(k)
                                    values(key) = Fld(f, 2)
                                    ' Separators and currency marks are removed, so "1,230円"
                                    ' becomes "1230".
                                    values(key & "Haraimodoshi") = Fld(f, 3).Replace(",", "").Replace("円", "").Replace("¥", "")
                                    values(key & "Ninkii") = Fld(f, 4)
                            End Select
                        End If
                    Case "boat", "tenji", "chaku", "yoso"
                        If (pGetKbn And 256) <> 0 Then
                            If f(0) = "yoso" Then
                                'yoso 自信度 2連予想(カンマ区切り) 3連予想(カンマ区切り)
                                raceInfo.computerizedPredictionInfo.cpRate = ToInt(Fld(f, 1))
                                Dim cp2() As String = Fld(f, 2).Split(","c)
                                Dim cp3() As String = Fld(f, 3).Split(","c)
                                ' Predictions missing from the row become "" in their slots.
                                For i As Integer = 0 To 3
                                    yoso(i) = If(i <= UBound(cp2), cp2(i).Trim, "")
                                Next
                                For i As Integer = 0 To 5
                                    yoso(4 + i) = If(i <= UBound(cp3), cp3(i).Trim, "")
                                Next
                            ElseIf k >= 1 Then
                                If k > UBound(boats) Then
                                    ReDim Preserve boats(k)
                                End If
                                ' SetBoat takes the element ByRef, so the first row for a boat
                                ' replaces the default struct in place.
                                SetBoat(boats(k), f)
                            End If
                        End If
                End Select
            Next

            raceInfo.oddsInfo = ToStruct(Of OddsInfoStruct)(values)
            raceInfo.kekkaInfo = ToStruct(Of KekkaInfoStruct)(values)
            For i As Integer = 1 To UBound(boats)
                ' Slots for boat numbers that never appeared still have seiseki Nothing. A
                ' synthetic row holding only the number fills them, and its missing columns read
                ' "" or 0.
                If boats(i).seiseki Is Nothing Then
                    SetBoat(boats(i), {"boat", i.ToString})
                End If
            Next
            raceInfo.shussohyoInfo = boats
            With raceInfo.computerizedPredictionInfo
                ' If() covers the case where no yoso row arrived and the slots are still Nothing.
                .cp2Rkaime1 = If(yoso(0), "") : .cp2Rkaime2 = If(yoso(1), "") : .cp2Rkaime3 = If(yoso(2), "") : .cp2Rkaime4 = If(yoso(3), "")
                .cp3Rkaime1 = If(yoso(4), "") : .cp3Rkaime2 = If(yoso(5), "") : .cp3Rkaime3 = If(yoso(6), "")
                .cp3Rkaime4 = If(yoso(7), "") : .cp3Rkaime5 = If(yoso(8), "") : .cp3Rkaime6 = If(yoso(9), "")
            End With
            Return raceInfo
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' オリジナル展示（一周・まわり足・直線）の取得：レース情報のうち選手情報だけを取得する
    ''' </summary>
    Public Async Function GetOriginalTenji(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String) As Task(Of BoatRaceWebInfoStruct)
        Try
            ' Only bit 256 is requested, so the odds and result strings come back as "" and their
            ' flags as "0".
            Return Await GetBoatRaceWebInfo(pKaisaibi, pKaijyoNo, pRaceNo, 256).ConfigureAwait(False)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 出走表の並べ替え（1：艇番順）。0 番目は動かさない。艇番のない枠はその位置のまま
    ''' </summary>
    Public Function GetSortShussohyo(pSortKbn As Integer, pShussoHyo() As ShussoHyoStruct) As ShussoHyoStruct()
        Try
            Dim sortData(UBound(pShussoHyo)) As ShussoHyoStruct
            ' Slot 0 is copied unchanged and never takes part in the sort.
            sortData(0) = pShussoHyo(0)
            ' The sort key is the numeric boat number, or the element's own index when the number
            ' is not numeric. ThenBy(index) keeps ties in input order. For example, numbers "3",
            ' "", "1" give keys 3, 2, 1 and the order 3, 2, 1.
            Dim order = Enumerable.Range(1, UBound(pShussoHyo)).
                OrderBy(Function(i) If(IsNumeric(pShussoHyo(i).teiban), CInt(pShussoHyo(i).teiban), i)).ThenBy(Function(i) i).ToArray
            For i As Integer = 0 To order.Length - 1
                sortData(i + 1) = pShussoHyo(order(i))
            Next
            Return sortData
        Catch ex As Exception
            Throw
        End Try
    End Function

    '---------------------------------------------------------------------------------------------
    ' 以下、内部処理
    '---------------------------------------------------------------------------------------------

    ''' <summary>基本URL（App.config BoatRaceDataUrl）に相対パスを付ける</summary>
    Private Shared Function GetUrl(pPath As String) As String
        ' Trimming first means a base URL with or without a trailing "/" gets exactly one "/"
        ' before pPath.
        Return ConfigurationManager.AppSettings("BoatRaceDataUrl").TrimEnd("/"c) & "/" & pPath
    End Function

    ''' <summary>
    ''' 取得。404（データなし）は Nothing、それ以外の失敗は BoatRaceDataRetryException
    ''' </summary>
    Private Shared Async Function GetDataAsync(pPath As String, pCancel As CancellationToken) As Task(Of Byte())
        Dim url As String = GetUrl(pPath)
        ' A client timeout shows up as TaskCanceledException while pCancel is not set, and only
        ' that case is turned into a retry exception. Cancellation by the caller passes through
        ' unchanged.
        Try
            Using res As HttpResponseMessage = Await _Client.GetAsync(url, pCancel).ConfigureAwait(False)
                ' A 404 means the data does not exist yet, and Nothing lets each caller choose
                ' between returning empty and throwing.
                If res.StatusCode = HttpStatusCode.NotFound Then
                    Return Nothing
                End If
                If Not res.IsSuccessStatusCode Then
                    Throw New BoatRaceDataRetryException("レースデータを取得できませんでした。(" & CInt(res.StatusCode) & " " & url & ")")
                End If
                ' The body is read inside the Using block, before the response is disposed.
                Return Await res.Content.ReadAsByteArrayAsync().ConfigureAwait(False)
            End Using
        Catch ex As HttpRequestException
            ' Connection failures become retry exceptions, with the URL added for the log.
            Throw New BoatRaceDataRetryException("レースデータを取得できませんでした。(" & ex.Message & " " & url & ")")
        Catch ex As TaskCanceledException When Not pCancel.IsCancellationRequested
            'タイムアウト
            Throw New BoatRaceDataRetryException("レースデータの取得がタイムアウトしました。(" & url & ")")
        End Try
    End Function

    Private Shared Function ToText(pData() As Byte) As String
        ' Everything except fantecho is decoded as UTF-8, and Nothing becomes "".
        Return If(pData Is Nothing, "", Encoding.UTF8.GetString(pData))
    End Function

    ''' <summary>タブ区切りの行（空行と # で始まる行は除く）</summary>
    Private Shared Iterator Function SplitLines(pText As String) As IEnumerable(Of String())
        ' Lines are split on LF with the trailing CR trimmed, and lines starting with # are
        ' skipped. Split always yields at least one element, so callers can read f(0) directly.
        For Each line As String In pText.Split(ChrW(10))
            line = line.TrimEnd(ChrW(13))
            If line.Trim <> "" AndAlso Not line.StartsWith("#") Then
                Yield line.Split(ChrW(9))
            End If
        Next
    End Function

    Private Shared Function Fld(f() As String, i As Integer) As String
        ' A missing column reads as "" instead of throwing, which lets short rows pass.
        Return If(i <= UBound(f), f(i).Trim, "")
    End Function

    Private Shared Function ToInt(s As String) As Integer
        Dim v As Integer
        ' When parsing fails, v is left at 0. The invariant culture and integer style reject text
        ' such as "1.5".
        Integer.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, v)
        Return v
    End Function

    Private Shared Function ToDec(s As String) As Decimal
        Dim v As Decimal
        ' NumberStyles.Number accepts a sign, a decimal point and group commas: "6.54" gives 6.54
        ' and "1,234.5" gives 1234.5, while unreadable text gives 0.
        Decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, v)
        Return v
    End Function

    ''' <summary>今節成績 (7,2) を "" で用意する</summary>
    Private Shared Function NewSeiseki() As String(,)
        ' Both indexes run from 0, so the array is 8 by 3.
        Dim seiseki(7, 2) As String
        For x As Integer = 0 To 7
            For y As Integer = 0 To 2
                seiseki(x, y) = ""
            Next
        Next
        Return seiseki
    End Function

    ''' <summary>カンマ区切りの今節成績（1日目1走目,1日目2走目,2日目1走目…）を入れる</summary>
    Private Shared Sub SetSeiseki(pSeiseki(,) As String, pText As String)
        Dim cells() As String = pText.Split(","c)
        ' Cells map in pairs to days: i=0 goes to (1,1), i=1 to (1,2), and i=13 to (7,2). Cells
        ' after the 14th are ignored.
        For i As Integer = 0 To Math.Min(UBound(cells), 13)
            pSeiseki(i \ 2 + 1, i Mod 2 + 1) = cells(i).Trim
        Next
    End Sub

    ''' <summary>
    ''' 1艇分の行を入れる
    ''' boat  艇番 F数 L数 平均ST 全国勝率 全国2率 全国3率 当地勝率 当地2率 当地3率 モーター 2率 3率 ボート 2率 3率 今節成績(14,カンマ区切り)
    ''' tenji 艇番 調整重量 チルト プロペラ 部品交換 進入 展示ST 展示タイム 一周 まわり足 直線
    ''' chaku 艇番 進入 ST 決まり手 着順
    ''' </summary>
    Private Shared Sub SetBoat(ByRef pBoat As ShussohyoInfoStruct, f() As String)
        ' The first row seen for a boat creates the struct: all strings "", numbers 0, the boat
        ' number from this row, and an empty seiseki. A non-Nothing seiseki marks the struct as
        ' created, so later boat, tenji or chaku rows update only their own fields.
        If pBoat.seiseki Is Nothing Then
            pBoat = ToStruct(Of ShussohyoInfoStruct)(New Dictionary(Of String, String))
            pBoat.teiban = Fld(f, 1)
            pBoat.seiseki = NewSeiseki()
        End If
        With pBoat
            Select Case f(0)
                Case "boat"
                    .countF = ToInt(Fld(f, 2))
                    .countL = ToInt(Fld(f, 3))
                    .averageStart = ToDec(Fld(f, 4))
                    .zenkokuShoritsu = ToDec(Fld(f, 5))
                    .zenkoku2ritsu = ToDec(Fld(f, 6))
                    .zenkoku3ritsu = ToDec(Fld(f, 7))
                    .tochiShoritsu = ToDec(Fld(f, 8))
                    .tochi2ritsu = ToDec(Fld(f, 9))
                    .tochi3ritsu = ToDec(Fld(f, 10))
                    .motorNo = Fld(f, 11)
                    .motor2ritsu = ToDec(Fld(f, 12))
                    .motor3ritsu = ToDec(Fld(f, 13))
                    .boatNo = Fld(f, 14)
                    .boat2ritsu = ToDec(Fld(f, 15))
                    .boat3ritsu = ToDec(Fld(f, 16))
                    SetSeiseki(.seiseki, Fld(f, 17))
                Case "tenji"
                    .choseiJyuryo = Fld(f, 2)
                    .tilt = Fld(f, 3)
                    .propeller = Fld(f, 4)
                    .buhinkokan = Fld(f, 5)
                    .tenjiShinnyu = Fld(f, 6)
                    .tenjiStart = Fld(f, 7)
                    .tenjiTime = Fld(f, 8)
                    .tenjiShukai = Fld(f, 9)
                    .tenjiMawariashi = Fld(f, 10)
                    .tenjiChokusen = Fld(f, 11)
                Case "chaku"
                    .kekkaShinnyu = Fld(f, 2)
                    .kekkaStart = Fld(f, 3)
                    .kekkaKimarite = Fld(f, 4)
                    .kekkaSeiseki = Fld(f, 5)
            End Select
        End With
    End Sub

    ''' <summary>構造体の文字列項目を項目名で設定する（無い項目は ""）</summary>
    Private Shared Function ToStruct(Of T As Structure)(pValues As Dictionary(Of String, String)) As T
        ' Object 型の変数だと VB が箱の複製に設定してしまうので ValueType で持つ
        Dim o As ValueType = New T
        ' Only public String fields are written, and other field types keep their defaults.
        ' SetValue writes into the box held by o, and DirectCast unboxes the filled copy.
        For Each fi As Reflection.FieldInfo In GetType(T).GetFields()
            If fi.FieldType Is GetType(String) Then
                Dim v As String = Nothing
                fi.SetValue(o, If(pValues.TryGetValue(fi.Name, v), v, ""))
            End If
        Next
        Return DirectCast(o, T)
    End Function

    ''' <summary>
    ''' サイトの組番順（1-2,1-3…6-5 のような昇順）のオッズを、BoatRaceInfo.Get*Pos の位置に
    ''' 5桁（オッズ×10）で並べた文字列にする。オッズのない組番は "-----"。
    ''' 複勝・拡連複の範囲 "1.2-1.5" は下限。
    ''' </summary>
    Private Shared Function PackOdds(pKachishiki As Integer, pOdds() As String) As String
        ' keta is the character width of one combination's field in the packed string.
        Dim keta As Integer = BoatRaceInfo.GetMaxOddsKeta
        ' Keying by position makes the output follow BoatRaceInfo order, whatever order the
        ' combinations are generated in.
        Dim fields As New SortedDictionary(Of Integer, String)
        Dim n As Integer = 0
        ' The nested loops generate combinations in the site's ascending order. n advances only on
        ' valid combinations, so the nth odds token belongs to the nth combination.
        For a As Integer = 1 To 6
            For b As Integer = 0 To 6
                For c As Integer = 0 To 6
                    Dim pos As Integer
                    Select Case pKachishiki
                        ' For types 1 and 2, only a varies, giving 6 single boats.
                        Case 1, 2
                            If b <> 0 OrElse c <> 0 Then Continue For
                            pos = a
                        Case 3
                            ' Type 3 takes ordered pairs with a ≠ b, which is 30 combinations.
                            If b = 0 OrElse b = a OrElse c <> 0 Then Continue For
                            pos = BoatRaceInfo.Get2RTPos(a, b)
                        Case 4, 5
                            ' Types 4 and 5 take unordered pairs with a < b, which is 15
                            ' combinations.
                            If b <= a OrElse c <> 0 Then Continue For
                            pos = If(pKachishiki = 4, BoatRaceInfo.Get2RFPos(a, b), BoatRaceInfo.GetKakuRFPos(a, b))
                        Case 6
                            ' Type 6 takes ordered triples of three different boats, which is 120
                            ' combinations.
                            If b = 0 OrElse c = 0 OrElse b = a OrElse c = a OrElse c = b Then Continue For
                            pos = BoatRaceInfo.Get3RTPos(a, b, c)
                        Case Else
                            ' Any other type takes a < b < c, which is 20 combinations.
                            If b <= a OrElse c <= b Then Continue For
                            pos = BoatRaceInfo.Get3RFPos(a, b, c)
                    End Select
                    ' When the site sends fewer tokens than combinations, the rest read "" and
                    ' become dashes.
                    Dim odds As String = If(n <= UBound(pOdds), pOdds(n), "")
                    n += 1
                    ' For a range such as "1.2-1.5", the part before the dash is kept, so the
                    ' lower bound 1.2 is used.
                    If odds.IndexOf("-"c) > 0 Then
                        odds = odds.Substring(0, odds.IndexOf("-"c))
                    End If
                    Dim value As Decimal
                    If Decimal.TryParse(odds, NumberStyles.Number, CultureInfo.InvariantCulture, value) Then
                        ' The value is multiplied by 10, rounded, capped at the largest number
                        ' keta digits can hold, and zero-padded. With keta 5, "12.3" becomes
                        ' "00123" and 99999.9 is capped at "99999".
                        fields(pos) = Math.Min(CInt(Math.Round(value * 10)), CInt(10 ^ keta) - 1).ToString.PadLeft(keta, "0"c)
                    Else
                        ' Any token that cannot be parsed, such as "-----" or "", fills the field
                        ' with keta dashes.
                        fields(pos) = New String("-"c, keta)
                    End If
                Next
            Next
        Next
        ' Values are joined in ascending position order, giving one fixed-width field after
        ' another.
        Return String.Concat(fields.Values)
    End Function

End Class
