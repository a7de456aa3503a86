Imports System.Globalization
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

''' <summary>The betting jobs (login settings, deposit, settlement, balance, buying) through the program's forms against the betting stand-in
''' (data/bet/accounts.txt 20000001–20000005, one account per test; balances compared before/after).</summary>
Public Class BetJobTests
    Implements IDisposable

    Private Const REG_KEY As String = "Software\COMMANDER\BoatCommander2\"
    Private ReadOnly _Saved As New Dictionary(Of String, Dictionary(Of String, Object))

    Public Sub New()
        StubServer.EnsureStarted()
        ' ログイン情報・入金額の設定を控えておき、Dispose で戻す
        For Each k In {"Login", "Nyukin"}
            Using r = Registry.CurrentUser.OpenSubKey(REG_KEY & k)
                _Saved(k) = If(r Is Nothing, Nothing, r.GetValueNames().ToDictionary(Function(n) n, Function(n) r.GetValue(n)))
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each k In _Saved
            Registry.CurrentUser.DeleteSubKeyTree(REG_KEY & k.Key, False)
            If k.Value Is Nothing Then Continue For
            Using r = Registry.CurrentUser.CreateSubKey(REG_KEY & k.Key)
                For Each v In k.Value
                    r.SetValue(v.Key, v.Value)
                Next
            End Using
        Next
    End Sub

    ' ログイン設定画面のログイン情報 pNo に入力し、それを選んで「設定」
    Private Shared Sub SaveLogin(pKn As String, Optional pTp As String = "tohyo02", Optional pNo As Integer = 1)
        Using frm As New LoginSetForm
            frm.Show()
            For Each v In New Dictionary(Of String, String) From {{"KanyushaNo", pKn}, {"AnshoNo", "2222"}, {"NinsyoPassword", "ninsyo02"}, {"TohyoPassword", pTp}}
                frm.Controls.Find("Txt" & v.Key & pNo, True)(0).Text = v.Value
            Next
            CType(frm.Controls.Find("RdoLoginInfo" & pNo, True)(0), RadioButton).Checked = True
            frm.BtnSetei.PerformClick()
        End Using
    End Sub

    ' 残高照会画面の「照会実行」を押して表示された購入限度額
    Private Shared Function Zandaka(pFrm As ZandakaForm) As Integer
        Answer(Sub() pFrm.BtnZandaka.PerformClick())
        Return Integer.Parse(pFrm.LblZandaka.Text, NumberStyles.AllowThousands)
    End Function

    Private Shared Function Zandaka() As Integer
        Using frm As New ZandakaForm
            frm.Show()
            Return Zandaka(frm)
        End Using
    End Function

    ' TEST_DAY 01場 1R の買目表（Kaime）："券種,買目,オッズ,購入金額"
    Private Shared Sub SaveKaime(ParamArray pLines() As String)
        Using cn = DBManager.GetConnectDB(), cmd = cn.CreateCommand()
            cmd.CommandText = "INSERT INTO Kaime (kaisaibi,kaijyoNo,raceNo,noId,kachishiki,kaime,choseimaeKonyuOdds,toshikin) VALUES (@d,'01','01',@no,@k,@m,@o,@kin)"
            For i = 0 To pLines.Length - 1
                Dim c = pLines(i).Split(","c)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@d", TEST_DAY)
                cmd.Parameters.AddWithValue("@no", i + 1)
                cmd.Parameters.AddWithValue("@k", c(0))
                cmd.Parameters.AddWithValue("@m", c(1))
                cmd.Parameters.AddWithValue("@o", CDec(c(2)))
                cmd.Parameters.AddWithValue("@kin", CInt(c(3)))
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ' 01場 1R の購入履歴（券種,買目,購入金額）と収支表の行（投資,払戻,収支）
    Private Shared Function Recorded() As String()
        Dim rows As New List(Of String)
        Using cn = DBManager.GetConnectDB(), cmd = cn.CreateCommand()
            cmd.CommandText = "SELECT * FROM (SELECT kachishiki||','||kaime||','||konyuKin FROM KonyuRireki WHERE kaisaibi=@d AND kaijyoNo='01' AND raceNo='01' ORDER BY gyoNo) " &
                "UNION ALL SELECT toshiKin||','||haraimodoshi||','||rieki FROM ShushiHyo WHERE kaisaibi=@d AND kaijyoNo='01' AND raceNo='01'"
            cmd.Parameters.AddWithValue("@d", TEST_DAY)
            Using rd = cmd.ExecuteReader()
                Do While rd.Read()
                    rows.Add(rd.GetString(0))
                Loop
            End Using
        End Using
        Return rows.ToArray()
    End Function

    ' 出走表の「舟券購入」を押す（出てきたメッセージにはすべて既定のボタンで答える）
    Private Shared Function Tohyo() As List(Of String)
        Using card As New BoatRaceCardForm(TEST_DAY, "01", "01")
            card.Show()
            Return Answer(Sub() card.BtnTohyo.PerformClick())
        End Using
    End Function

    <Fact>
    Public Sub LoginSet_ChosenProfileFeedsZandakaForm()
        SaveLogin("20000003", pNo:=1)
        SaveLogin("20000001", pNo:=2)

        Assert.Equal(7000, Zandaka())
    End Sub

    <Fact>
    Public Sub LoginSet_WrongPassword_ZandakaFormShowsRefusal()
        SaveLogin("20000001", "wrong")
        Using frm As New ZandakaForm
            frm.Show()
            Dim msgs = Answer(Sub() frm.BtnZandaka.PerformClick())
            Assert.Contains("ログインできません", Assert.Single(msgs))
            Assert.True(frm.BtnZandaka.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Nyukin_FromMainForm_RaisesBalanceShownInZandakaForm()
        LoadTestDay()
        SaveLogin("20000002")
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            frm.ToolStripButtonZandaka.PerformClick()
            frm.ToolStripButtonNyukin.PerformClick()
            Dim zandakaFrm = Application.OpenForms.OfType(Of ZandakaForm)().Single()
            Dim nyukinFrm = Application.OpenForms.OfType(Of NyukinForm)().Single()
            Try
                Dim before = Zandaka(zandakaFrm)
                nyukinFrm.cboNmoney.SelectedIndex = 4

                Dim msgs = Answer(Sub() nyukinFrm.BtnNyuukin.PerformClick())

                Assert.Contains("入金指示を受け付けました。（5,000円）", Assert.Single(msgs))
                Assert.Equal(before + 5000, Zandaka(zandakaFrm))
            Finally
                zandakaFrm.Close()
                nyukinFrm.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Seisan_EmptiesBalanceShownInZandakaForm()
        SaveLogin("20000003")
        Dim before = Zandaka()
        Using frm As New SeisanForm
            frm.Show()
            Dim msgs = Answer(Sub() frm.BtnSeisan.PerformClick())
            Assert.Equal("精算指示を受け付けました。（精算金額 " & before.ToString("#,0") & "円）", Assert.Single(msgs))
        End Using
        Assert.Equal(0, Zandaka())
    End Sub

    <Fact>
    Public Sub Tohyo_BuysBetTable_LowersBalanceAndRecordsShushi()
        LoadTestDay()
        WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "01"))
        SaveLogin("20000004")
        SaveKaime("3,1-2,4.6,1000", "3,2-1,5.9,500", "3,1-3,5.5,0")
        Dim before = Zandaka()

        Dim msgs = Tohyo()

        Assert.Equal(3, msgs.Count)   ' 購入しますか？、投票内容の確認、受付
        Assert.Contains("投票を受け付けました。", msgs(2))
        Assert.Equal(before - 1500, Zandaka())
        ' 投票した２行が購入履歴に、レースが収支表に（1-2 は 460円の払戻：4,600円）
        Assert.Equal({"3,1-2,1000", "3,2-1,500", "1500,4600,3100"}, Recorded())
    End Sub

    <Fact>
    Public Sub Tohyo_BalanceTooLow_RefusedAndNothingRecorded()
        LoadTestDay()
        SaveLogin("20000005")
        SaveKaime("3,1-2,4.6,100000")
        Dim before = Zandaka()

        Dim msgs = Tohyo()

        Assert.Contains("購入限度額が不足しています。", msgs.Last())
        Assert.Equal(before, Zandaka())
        Assert.Empty(Recorded())
    End Sub

    <Fact>
    Public Sub Tohyo_LineOverMaxBetKingaku_RefusedBeforeAnyRequest()
        LoadTestDay()
        SaveLogin("20000005")
        SaveKaime("3,1-2,4.6,100100")

        Dim msgs = Tohyo()

        ' 購入の確認も、ログインして残高を聞いた後の投票内容の確認も出ない
        Assert.Equal("購入金額が100,000円超の買目があります。" & vbCr & "投票することができません。", Assert.Single(msgs))
        Assert.Empty(Recorded())
    End Sub
End Class
