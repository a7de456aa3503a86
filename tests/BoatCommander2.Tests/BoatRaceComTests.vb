Imports Xunit
Imports BoatRaceCom

Public Class BoatRaceComTests

    '買目の位置＝オッズ文字列（5桁ずつ、艇番の昇順）の欄番号：各勝式の先頭・途中・最後、複系は艇番の順を問わない
    <Theory>
    <InlineData(3, "1-2", 1), InlineData(3, "3-4", 13), InlineData(3, "6-5", 30)>
    <InlineData(4, "1=2", 1), InlineData(4, "4=2", 7), InlineData(4, "5=6", 15)>
    <InlineData(5, "1=2", 1), InlineData(5, "3=5", 11), InlineData(5, "6=5", 15)>
    <InlineData(6, "1-2-3", 1), InlineData(6, "3-1-2", 41), InlineData(6, "6-5-4", 120)>
    <InlineData(7, "1=2=3", 1), InlineData(7, "4=3=2", 11), InlineData(7, "4=5=6", 20)>
    Public Sub Pos_IsFieldOfOddsString(kachishiki As Integer, kaime As String, expected As Integer)
        ' The boats are taken from characters 1, 3 and 5, so every kaime must be single digits
        ' with one separator, as in "1-2-3" or "4=3=2".
        Dim a As Integer = CInt(Mid(kaime, 1, 1)), b As Integer = CInt(Mid(kaime, 3, 1))
        Dim pos As Integer
        ' Any kachishiki other than 3 to 7 leaves pos at 0.
        Select Case kachishiki
            ' For 2連単 each first boat has five fields: "1-x" fills 1 to 5 and "2-x" fills 6 to 10,
            ' so "3-4" comes after 3-1 and 3-2 at 13, and "6-5" is the last field, 30.
            Case 3 : pos = BoatRaceInfo.Get2RTPos(a, b)
            Case 4 : pos = BoatRaceInfo.Get2RFPos(a, b)
            Case 5 : pos = BoatRaceInfo.GetKakuRFPos(a, b)
            ' For 3連単 each first boat has 20 fields: 1-x-x fills 1 to 20 and 2-x-x fills 21 to 40,
            ' so "3-1-2" is 41 and "6-5-4" is 120.
            Case 6 : pos = BoatRaceInfo.Get3RTPos(a, b, CInt(Mid(kaime, 5, 1)))
            Case 7 : pos = BoatRaceInfo.Get3RFPos(a, b, CInt(Mid(kaime, 5, 1)))
        End Select
        Assert.Equal(expected, pos)
    End Sub

    Private Shared Function O(kaime As String, odds As Decimal, ninki As Integer, unit As Integer, sel As Integer) As OddsCom.OddsStruct
        ' The struct starts from Nothing, so any field that is not set stays at its default.
        Dim w As OddsCom.OddsStruct = Nothing
        w.kaime = kaime : w.odds = odds : w.konyuNinki = ninki : w.haraimodoshiUnit = unit : w.selectFlg = sel
        Return w
    End Function

    <Theory>
    <InlineData(1, "1-2,1-3,2-1,3-1")>
    <InlineData(2, "3-1,2-1,1-2,1-3")>
    <InlineData(3, "2-1,3-1,1-2,1-3")>
    <InlineData(4, "1-2,3-1,1-3,2-1")>
    <InlineData(5, "1-3,3-1,1-2,2-1")>
    Public Sub GetSortOdds_OrdersBySortKey(key As Integer, expected As String)
        ' Element 0 is a dummy that must stay first, so only elements 1 and up are sorted. The
        ' expected orders show key 1 sorting by kaime, keys 2 and 3 putting odds and popularity in
        ' ascending order with 0 last, key 4 putting the payback unit 800 before 100, and key 5
        ' putting the selected lines first.
        Dim odds() As OddsCom.OddsStruct = {O("x", 0, 0, 0, 0),
            O("2-1", 3.5D, 1, 0, 0), O("1-3", 0, 0, 0, 1), O("1-2", 8D, 3, 800, 0), O("3-1", 1.5D, 2, 100, 1)}
        Dim sorted() As OddsCom.OddsStruct = New OddsCom().GetSortOdds(key, odds)
        Assert.Equal("x", sorted(0).kaime)
        Assert.Equal(expected, String.Join(",", sorted.Skip(1).Select(Function(s) s.kaime)))
    End Sub

    Private Shared Function K(kachishiki As Integer, kaime As String, choseimae As Decimal,
                              Optional choseiato As Decimal = 0, Optional odds As Decimal = 0,
                              Optional konyuKin As Integer = 0, Optional haraimodoshiKin As Integer = 0) As KaimeCom.KaimeStruct
        Dim w As KaimeCom.KaimeStruct = Nothing
        w.kachishiki = kachishiki : w.kaime = kaime : w.choseimaeKonyuOdds = choseimae : w.choseiatoKonyuOdds = choseiato
        w.odds = odds : w.konyuKin = konyuKin : w.haraimodoshiKin = haraimodoshiKin
        Return w
    End Function

    <Theory>
    <InlineData(1, "4,1-2,2-1,1-2-3")>
    <InlineData(2, "2-1,1-2-3,4,1-2")>
    <InlineData(3, "4,2-1,1-2-3,1-2")>
    <InlineData(4, "4,1-2,1-2-3,2-1")>
    <InlineData(5, "2-1,1-2-3,1-2,4")>
    <InlineData(10, "1-2,4,2-1,1-2-3")>
    Public Sub GetSortKaime_OrdersBySortKey(key As Integer, expected As String)
        ' Only elements 1 and up are compared. In the expected orders, key 1 groups by kachishiki
        ' (1, 3, 6). Keys 2, 3 and 4 rank choseimae, choseiato and odds in ascending order with 0
        ' last, for example 3, 5, 8 and then 0. Key 5 ranks stakes from 500 down, and key 10 puts
        ' the 1200 payback first.
        Dim kaime() As KaimeCom.KaimeStruct = {Nothing,
            K(6, "1-2-3", 10, 8, 12, 300), K(3, "2-1", 5, 5, 0, 500), K(3, "1-2", 0, 0, 4, 100, 1200), K(1, "4", 20, 3, 2, 0)}
        Dim sorted() As KaimeCom.KaimeStruct = New KaimeCom().GetSortKaime(key, kaime)
        Assert.Equal(expected, String.Join(",", sorted.Skip(1).Select(Function(s) s.kaime)))
    End Sub

    '調整率：２連単 100％、３連単 50％、３連複 80％
    Private Shared Function Cond(method As Integer, cap As Integer) As KaimeCom.ShikinHaibunConditionStruct
        Dim w As KaimeCom.ShikinHaibunConditionStruct = Nothing
        ' The array is indexed by kachishiki: 6 (３連単) gets 50, 7 (３連複) gets 80, and every other
        ' type gets 100. Index 0 is unused.
        w.oddsChoseiRitsu = {0, 100, 100, 100, 100, 100, 50, 80, 100}
        w.methodNo = method : w.maxBetKingaku = cap
        Return w
    End Function

    Private Shared Function KonyuKin(kaime() As KaimeCom.KaimeStruct) As Integer()
        Return kaime.Skip(1).Select(Function(s) s.konyuKin).ToArray
    End Function

    <Fact>
    Public Sub ShikinHaibun_Method1_FixedStakePerLine()
        Dim c = Cond(1, 100000)
        c.method1Kin = 300
        ' Each line with nonzero choseimae odds gets method1Kin. The line with odds 0 ends at 0
        ' even though 700 was set on it, so existing stakes are replaced, not kept.
        Dim r = New KaimeCom().ShikinHaibun(c, {Nothing, K(3, "1-2", 2), K(3, "1-3", 0, konyuKin:=700), K(6, "1-2-3", 40)}, "1")
        Assert.Equal({300, 0, 300}, KonyuKin(r))
    End Sub

    '損金1000＋利益1000：5.0倍 と 20.0倍×50％=10.0倍 の2点、合計900円でどちらが的中しても 900+2000 以上
    <Theory>
    <InlineData(100000, 600, 300)>
    <InlineData(500, 500, 300)>
    Public Sub ShikinHaibun_Method2_RecoversLossAndProfitOnAnyWinner(cap As Integer, kin1 As Integer, kin2 As Integer)
        Dim c = Cond(2, cap)
        c.method2Sonkin = 1000 : c.method2Rieki = 1000
        Dim r = New KaimeCom().ShikinHaibun(c, {Nothing, K(3, "1-2", 5), K(6, "1-2-3", 20), K(3, "2-1", 0)}, "1")
        ' With a cap of 500, the first line drops from 600 to 500 while the 300 line is
        ' unaffected. The line with odds 0 always gets 0.
        Assert.Equal({kin1, kin2, 0}, KonyuKin(r))
        ' The adjusted odds are stored on the line: 20 × 50% = 10.
        Assert.Equal(10D, r(2).choseiatoKonyuOdds)
    End Sub

    '総額5000円を 3.0倍 と 7.5倍×80％=6.0倍 に、払戻がほぼ揃うように（3300×3=9900、1700×6=10200）
    <Fact>
    Public Sub ShikinHaibun_Method3_SharesTotalForEqualPayback()
        Dim c = Cond(3, 100000)
        c.method3Sogaku = 5000
        ' "1=2=3" is kachishiki 7, so its 7.5 is scaled by 80%. The "1-3" line, with odds 0, takes
        ' no part in the split.
        Dim r = New KaimeCom().ShikinHaibun(c, {Nothing, K(3, "1-2", 3), K(3, "1-3", 0), K(7, "1=2=3", 7.5D)}, "1")
        Assert.Equal({3300, 0, 1700}, KonyuKin(r))
    End Sub

End Class
