Imports System.Configuration
Imports System.Text
Imports BoatRaceCom
Imports Kcommon
Imports Xunit

''' <summary>BoatRaceDataAccess against the race-data site stand-in (data/racedata: 20261215 venues 01 and 12, term 2610).</summary>
Public Class RaceDataTests
    ''' <summary>
    ''' HD is the day the served test data holds; the programme, deadline and race tests read it,
    ''' while the empty-day and fantecho tests pass their own keys.
    ''' </summary>
    Private Const HD As String = "20261215"
    ''' <summary>
    ''' xUnit builds a new test-class instance for each test, so every test gets its own
    ''' BoatRaceDataAccess.
    ''' </summary>
    Private ReadOnly _Data As New BoatRaceDataAccess

    Public Sub New()
        ' EnsureStarted returns at once once port 8811 answers, so only the first test pays for
        ' starting the local web host.
        StubServer.EnsureStarted()
    End Sub

    ' 5桁オッズ文字列の pPos 番目
    Private Shared Function OddsAt(pOdds As String, pPos As Integer) As String
        ' Odds strings are five-character fields packed end to end, and Mid is 1-based, so field
        ' pPos starts at (pPos-1)*5+1; for example, pPos 3 reads characters 11 to 15.
        Return Mid(pOdds, (pPos - 1) * 5 + 1, 5)
    End Function

    <Fact>
    Public Async Function Bangumi_VenuesRacesEntriesAndHayami() As Task
        ' This checks that the data URL in the test config points at the local host, so a failure
        ' here means a config problem and not a parsing problem.
        Assert.Equal("http://127.0.0.1:8811/racedata/", ConfigurationManager.AppSettings("BoatRaceDataUrl"))
        Dim b = Await _Data.GetBangumiHyoAsync(HD, Nothing)
        ' UBound 2 gives slots 0 to 2, and the venues are read from 1 and 2; slot 0 is never
        ' checked, and the same holds for the race and entry arrays below.
        Assert.Equal(2, UBound(b))
        Assert.Equal({"01", "3", "0", "0", "第１２回桐生ナイター杯"}, {b(1).kaijyoNo, b(1).nichime, b(1).saishubiFlg, b(1).grade, b(1).title})
        Assert.Equal(3, UBound(b(1).raceInfo))
        Assert.Equal({"02", "特選", "1", "1056"}, {b(2).raceInfo(2).raceNo, b(2).raceInfo(2).raceName, b(2).raceInfo(2).shinnyuHoho, b(2).raceInfo(2).denwaShimekiri})
        Dim e = b(1).raceInfo(1).shussoHyo(1)
        Assert.Equal(6, UBound(b(1).raceInfo(1).shussoHyo))
        Assert.Equal({"1", "4001", "山田　太郎", "35", "群馬", "52.0", "A1", "23", "45"}, {e.teiban, e.torokuBango, e.senshuMei, e.nenrei, e.shibu, e.taijyu, e.kyubetsu, e.motorbango, e.boatbango})
        Assert.Equal({7.2D, 55.2D, 7.05D, 58D, 41.2D, 38.1D}, {e.zenkokuShoritsu, e.zenkoku2ritsu, e.tochiShoritsu, e.tochi2ritsu, e.motor2ritsu, e.boat2ritsu})
        Assert.Equal("3", e.seiseki(2, 1))
        ' An empty seiseki cell comes back as "" and not Nothing.
        Assert.Equal("", e.seiseki(3, 1))
        ' 早見：同じ選手のその日の他のレース（4001 は 1R と 2R）
        Assert.Equal("2", e.hayami)
        ' The link also runs the other way: a race-2 entry points back to race 1.
        Assert.Equal("1", b(1).raceInfo(2).shussoHyo(2).hayami)
        ' An entry whose racer has no other race that day gets "".
        Assert.Equal("", b(1).raceInfo(1).shussoHyo(2).hayami)
    End Function

    <Fact>
    Public Async Function Bangumi_DayWithoutProgramme_Empty() As Task
        Dim b = Await _Data.GetBangumiHyoAsync("20261216", Nothing)
        ' A day with no programme still returns an array, with only slot 0, and not Nothing.
        Assert.Equal(0, UBound(b))
    End Function

    <Fact>
    Public Async Function DeadLine_GradeAndRaces_VenueNotHeldIsNothing() As Task
        Dim d = Await _Data.GetDeadLineAsync(HD, "01")
        ' There are 13 slots: slot 0 holds the grade and slots 1 to 12 the races, with "" for a
        ' race that has no time.
        Assert.Equal(12, UBound(d))
        Assert.Equal({"0", "1512", "1540", "1610", ""}, {d(0), d(1), d(2), d(3), d(4)})
        ' A venue not held that day gives Nothing instead of an empty array.
        Assert.Null(Await _Data.GetDeadLineAsync(HD, "05"))
    End Function

    <Fact>
    Public Async Function RaceInfo_OddsResultPayoutsBoatsPrediction() As Task
        Dim r = Await _Data.GetBoatRaceWebInfo(HD, "01", "01", 511)
        With r.oddsInfo
            ' Dividing by five gives the field counts 6, 6, 30, 15, 15, 120 and 20 for the seven
            ' bet types.
            Assert.Equal({30, 30, 150, 75, 75, 600, 100}, {.odds1.Length, .odds2.Length, .odds3.Length, .odds4.Length, .odds5.Length, .odds6.Length, .odds7.Length})
            Assert.Equal("00016", OddsAt(.odds1, 1))
            Assert.Equal("00010", OddsAt(.odds2, 1))   ' 複勝 1.0-1.3 は下限
            ' Get2RTPos maps an ordered pair to a field position, so (1,2) and (2,1) read
            ' different odds.
            Assert.Equal("00046", OddsAt(.odds3, BoatRaceInfo.Get2RTPos(1, 2)))
            Assert.Equal("00059", OddsAt(.odds3, BoatRaceInfo.Get2RTPos(2, 1)))
            Assert.Equal({"9999", "1"}, {.odds6Time, .hatsubaiFlg6})
        End With
        Assert.Equal(0, r.chushiFlg)
        With r.kekkaInfo
            Assert.Equal({"1", "5"}, {.kakuteiFlg, .henkan})
            Assert.Equal({"3", "180"}, {.kekka2Kumiban3, .kekka2Kumiban3Haraimodoshi})
            Assert.Equal({"1-3-2", "1450", "4"}, {.kekka6Kumiban2, .kekka6Kumiban2Haraimodoshi, .kekka6Kumiban2Ninkii})
            Assert.Equal({"0", "1", ""}, {.kekka7Fuseiritsu, .kekka7Tokubarai, .kekka7Kumiban1})
        End With
        Assert.Equal(6, UBound(r.shussohyoInfo))
        With r.shussohyoInfo(3)
            Assert.Equal({"3", "F.02", "6.80", "37.10", "2", "60"}, {.teiban, .tenjiStart, .tenjiTime, .tenjiShukai, .kekkaSeiseki, .boatNo})
            Assert.Equal(0.18D, .averageStart)
        End With
        ' The result and past-result fields can hold marks such as "F", so they stay strings.
        Assert.Equal({"欠", "F"}, {r.shussohyoInfo(5).kekkaSeiseki, r.shussohyoInfo(5).seiseki(2, 1)})
        Assert.Equal(4, r.computerizedPredictionInfo.cpRate)
        Assert.Equal({"2-1", "1=2-3", "1-3-4"}, {r.computerizedPredictionInfo.cp2Rkaime4, r.computerizedPredictionInfo.cp3Rkaime4, r.computerizedPredictionInfo.cp3Rkaime6})
    End Function

    <Fact>
    Public Async Function RaceInfo_MissingOddsAndCancelledRace() As Task
        Dim r = Await _Data.GetBoatRaceWebInfo(HD, "01", "02", 511)
        ' Missing odds keep the five-character width as dashes, so later positions do not shift.
        Assert.Equal("-----", OddsAt(r.oddsInfo.odds3, BoatRaceInfo.Get2RTPos(6, 5)))
        ' This race has odds but no result yet, so kakuteiFlg is "0" and the result fields are "".
        Assert.Equal({"1512", "0", ""}, {r.oddsInfo.odds3Time, r.kekkaInfo.kakuteiFlg, r.kekkaInfo.kekka1Kumiban1})
        Dim c = Await _Data.GetBoatRaceWebInfo(HD, "12", "01", 511)
        Assert.Equal(1, c.chushiFlg)
        ' For a cancelled race the odds strings are "" and the sale flag is "0", but the entries
        ' still have their full seiseki arrays.
        Assert.Equal({"", "0"}, {c.oddsInfo.odds1, c.oddsInfo.hatsubaiFlg1})
        Assert.Equal("", c.shussohyoInfo(6).seiseki(7, 2))
    End Function

    <Fact>
    Public Async Function RaceInfo_NotReady_Retry() As Task
        ' A race whose data is not ready throws this exception instead of returning partial data.
        Await Assert.ThrowsAsync(Of BoatRaceDataRetryException)(Function() _Data.GetBoatRaceWebInfo(HD, "01", "03", 511))
    End Function

    <Fact>
    Public Async Function Fantecho_RecordsSlicedAsDBAccessReadsThem() As Task
        Dim f = Await _Data.GetFantechoAsync("2610", Nothing)
        Assert.Equal(4, UBound(f))
        Assert.Equal({"2610", "4001", "20260501", "20261031"}, {f(1).kikan, f(1).torokuBango, f(1).kikanFrom, f(1).kikanTo})
        ' naiyo is turned back into Shift-JIS bytes, because the offsets below count bytes, as
        ' DBAccess reads them, and not characters.
        Dim dtData = Encoding.GetEncoding("shift-jis").GetBytes(f(1).naiyo)
        Assert.Equal("ﾔﾏﾀﾞ ﾀﾛｳ", TypeChangeCom.byte2str(dtData, 17, 15).Trim)
        Assert.Equal({720, 150, 65}, {TypeChangeCom.byte2Int(dtData, 55, 4), TypeChangeCom.byte2Int(dtData, 69, 3), TypeChangeCom.byte2Int(dtData, 167, 2)})
        Assert.Equal("群馬県", TypeChangeCom.byte2str(dtData, 407, 6))
        ' A term with no records gives UBound 0, the same as an empty programme day.
        Assert.Equal(0, UBound(Await _Data.GetFantechoAsync("2604", Nothing)))
    End Function

    <Fact>
    Public Sub ShussoHyoInitialize_NoNothingString()
        Dim s As New BoatRaceDataAccess.ShussoHyoStruct
        s.Initialize()
        Dim o As Object = s
        ' Reflection covers every String field, so a String field added later is checked without
        ' editing this test.
        For Each fi In GetType(BoatRaceDataAccess.ShussoHyoStruct).GetFields()
            If fi.FieldType Is GetType(String) Then Assert.True(fi.GetValue(o) IsNot Nothing, fi.Name)
        Next
        ' seiseki is sized (7,2) and originalIndex 3, so the indexes used by the race tests stay
        ' in range.
        Assert.Equal({7, 2, 3}, {UBound(s.seiseki, 1), UBound(s.seiseki, 2), UBound(s.originalIndex)})
        Assert.Equal("", s.seiseki(7, 2))
    End Sub

    <Fact>
    Public Sub SortShussohyo_ByTeiban_EmptySlotStays()
        Dim s(4) As BoatRaceDataAccess.ShussoHyoStruct
        s(0).teiban = "x" : s(1).teiban = "2" : s(2).teiban = "1" : s(3).teiban = "" : s(4).teiban = "4"
        ' With 1 as the start index, slot 0 ("x") is left alone and the empty-teiban slot 3 keeps
        ' its place, while teibans 2, 1 and 4 come out as 1, 2 and 4.
        Dim r = _Data.GetSortShussohyo(1, s)
        Assert.Equal({"x", "1", "2", "", "4"}, r.Select(Function(x) x.teiban).ToArray)
    End Sub
End Class
