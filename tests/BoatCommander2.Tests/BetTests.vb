Imports System.Windows.Forms
Imports BoatRaceCom
Imports Xunit

''' <summary>BoatRaceBet against the betting-service stand-in (data/bet/accounts.txt: one account per test, balances compared before/after).</summary>
Public Class BetTests
    ''' <summary>
    ''' xUnit creates a new BetTests object for each test, so each test gets its own BoatRaceBet
    ''' built with "1". Balances are still shared through the server, which is why each test uses
    ''' its own account.
    ''' </summary>
    Private ReadOnly _Bet As New BoatRaceBet("1")

    Public Sub New()
        ' The server is started in the constructor so that it answers the first GetZandaka of
        ' every test.
        StubServer.EnsureStarted()
    End Sub

    ''' <summary>
    ''' Only kn and tp vary. kn selects the account, and tp keeps "tohyo01" unless a test passes
    ''' another value, as WrongPassword_Refused does with "wrong".
    ''' </summary>
    Private Shared Function Login(kn As String, Optional tp As String = "tohyo01") As BoatRaceBet.LoginInfoStruct
        Return New BoatRaceBet.LoginInfoStruct With {.kn = kn, .an = "1111", .np = "ninsyo01", .tp = tp}
    End Function

    ' 3連単 1-2-3 に pKin 円、1-3-2 に 0 円（投票しない）
    Private Shared Function Kaime(pKin As Integer) As KaimeCom.KaimeStruct()
        ' k(2) holds three elements, and element 0 stays at its default because the lines are read
        ' from index 1. The 0-yen line checks that a line without a stake is not voted.
        Dim k(2) As KaimeCom.KaimeStruct
        k(1).kachishiki = 6 : k(1).kaime = "1-2-3" : k(1).konyuKin = pKin
        k(2).kachishiki = 6 : k(2).kaime = "1-3-2" : k(2).konyuKin = 0
        Return k
    End Function

    <Fact>
    Public Sub Tohyo_VotesLinesWithStake_LowersBalance()
        Dim li = Login("10000001")
        Dim before = _Bet.GetZandaka("test", li)
        Dim k = Kaime(1000)
        Answer(Sub() _Bet.TohyoShori("title", "test", "01", "01", k, li, 0))
        ' Only the line with a stake gets tohyoFlg 1, and the balance falls by exactly the 1000
        ' staked: a balance of 5000 before would read 4000 after.
        Assert.Equal({1, 0}, {k(1).tohyoFlg, k(2).tohyoFlg})
        Assert.Equal(before - 1000, _Bet.GetZandaka("test", li))
    End Sub

    <Fact>
    Public Sub Tohyo_OverBalance_Refused()
        Dim li = Login("10000002")
        Dim before = _Bet.GetZandaka("test", li)
        ' The stake is 100 more than the balance, so the vote is refused as a whole: no flag is
        ' set and nothing is deducted.
        Dim k = Kaime(before + 100)
        Dim ex = Assert.Throws(Of BoatRaceBetStopException)(Sub() Answer(Sub() _Bet.TohyoShori("title", "test", "01", "01", k, li, 0)))
        Assert.Contains("購入限度額が不足", ex.Message)
        Assert.Equal(0, k(1).tohyoFlg)
        Assert.Equal(before, _Bet.GetZandaka("test", li))
    End Sub

    <Fact>
    Public Sub Tohyo_UserCancels_NothingVoted()
        Dim li = Login("10000005")
        Dim before = _Bet.GetZandaka("test", li)
        Dim k = Kaime(1000)
        ' Passing True to Answer declines the confirmation, so the vote stops with the message
        ' "キャンセル" and the balance is left as it was.
        Dim ex = Assert.Throws(Of BoatRaceBetStopException)(Sub() Answer(Sub() _Bet.TohyoShori("title", "test", "01", "01", k, li, 0), True))
        Assert.Equal("キャンセル", ex.Message)
        Assert.Equal(0, k(1).tohyoFlg)
        Assert.Equal(before, _Bet.GetZandaka("test", li))
    End Sub

    <Fact>
    Public Sub Nyukin_RaisesBalanceByThousands()
        Dim li = Login("10000003")
        Dim before = _Bet.GetZandaka("test", li)
        ' The deposit is given in thousands: 10 raises the balance by 10 × 1000 = 10000.
        Answer(Sub() _Bet.NyukinShori("title", "test", li, Nothing, 10))
        Assert.Equal(before + 10000, _Bet.GetZandaka("test", li))
    End Sub

    <Fact>
    Public Sub Seisan_EmptiesBalance()
        Dim li = Login("10000006")
        Answer(Sub() _Bet.SeisanShori("title", "test", li, Nothing))
        ' Settlement takes out the whole balance, so 0 is expected whatever the balance was
        ' before.
        Assert.Equal(0, _Bet.GetZandaka("test", li))
    End Sub

    <Fact>
    Public Sub WrongPassword_Refused()
        ' With a wrong tp, even the balance query fails at login and throws, rather than returning
        ' a value.
        Dim ex = Assert.Throws(Of BoatRaceBetStopException)(Sub() _Bet.GetZandaka("test", Login("10000004", "wrong")))
        Assert.Contains("ログインできません", ex.Message)
    End Sub
End Class
