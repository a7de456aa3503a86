Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>Original exhibition times (周回/周り足/直線) from the kyoteibiyori page stand-in (data/biyori) through Selenium
''' and the msedgedriver stand-in: MainForm オリジナル展示一括情報取得 and race card 最新情報取得 with OriginalTenji on.</summary>
Public Class BiyoriJobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes each test's instance, so the driver is ended after every test, including
    ''' tests that never started one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' chromedriver を残さない
        DBAccess.DriverEnd()
    End Sub

    ' 艇番順に「周回/周り足/直線」
    Private Shared Function Tenji(pKaijyoNo As String, pRaceNo As String) As String()
        ' Tenji returns one "周回/周り足/直線" string per boat, in teiban order, so index 0 is boat 1 and
        ' the result compares directly with Race0101.
        Dim l As New List(Of String)
        Using cn = DBManager.GetConnectDB(), cm = cn.CreateCommand()
            cm.CommandText = "SELECT tenjiShukai, tenjiMawariashi, tenjiChokusen FROM ShussoHyo WHERE kaisaibi=@d AND kaijyoNo=@v AND raceNo=@r ORDER BY teiban"
            cm.Parameters.AddWithValue("@d", TEST_DAY)
            cm.Parameters.AddWithValue("@v", pKaijyoNo)
            cm.Parameters.AddWithValue("@r", pRaceNo)
            Using rd = cm.ExecuteReader()
                While rd.Read()
                    ' Convert.ToString turns DBNull into "", so a boat with no stored times reads
                    ' "//" instead of throwing.
                    l.Add(Convert.ToString(rd(0)) & "/" & Convert.ToString(rd(1)) & "/" & Convert.ToString(rd(2)))
                End While
            End Using
        End Using
        Return l.ToArray()
    End Function

    ' biyori/20261215/01/01.txt：艇 N は 38.1N / 4.7N / 7.3N（ページでは 5,1,6,4,3,2 の順）
    Private Shared ReadOnly Race0101 As String() = Enumerable.Range(1, 6).Select(Function(n) $"38.1{n}/4.7{n}/7.3{n}").ToArray()

    <Fact>
    Public Sub BulkFetch_StoresEachBoatsTimesForEveryRaceOfTheDay()
        LoadTestDay()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            ' Answer returns the message boxes raised during the click; an empty result means the
            ' bulk fetch finished without any message.
            Assert.Empty(Answer(Sub() frm.BtnIkkatsuShutokuOrijinaruTenji.PerformClick()))
        End Using
        ' Race 01/01 is checked in full; the next assertion only checks boat 1's 周回 in each of the
        ' five races, to prove that every race of the day was fetched.
        Assert.Equal(Race0101, Tenji("01", "01"))
        ' 全レース（01場 1～3R、12場 1～2R）：1号艇の周回
        Assert.Equal({"38.11", "38.21", "38.31", "39.11", "39.21"},
                     {Tenji("01", "01")(0), Tenji("01", "02")(0), Tenji("01", "03")(0), Tenji("12", "01")(0), Tenji("12", "02")(0)}.Select(Function(s) s.Split("/"c)(0)).ToArray())
    End Sub

    ' 出走表（カード2）の艇番順「周回/周り足/直線」：列 0 艇番、60～62 展示 周回・周り足・直線、行 3～8
    Private Shared Function CardTenji(pFrm As BoatRaceCardForm) As String()
        Dim g = pFrm.C1FlexGridRaceCard2
        ' Rows 3 to 8 hold the six boats. Ordering by the column-0 text works because boat numbers
        ' are single digits "1"…"6", which sort the same as strings or numbers.
        Return Enumerable.Range(3, 6).OrderBy(Function(r) CStr(g.Item(r, 0))).Select(Function(r) $"{g.Item(r, 60)}/{g.Item(r, 61)}/{g.Item(r, 62)}").ToArray()
    End Function

    <Fact>
    Public Sub Saishin_OriginalTenjiOn_StoresAndShowsPageTimes()
        LoadTestDay()
        Dim reg = AppProgramAdmin.RegistryCom
        ' The current OriginalTenji value is kept and restored in Finally, so a failed assertion
        ' does not leave the setting switched on for later tests.
        Dim old = reg.GetCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "0")
        reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "1")
        Try
            Using ctx As New UiContext, frm As New BoatRaceCardForm(TEST_DAY, "01", "01")
                frm.Show()
                Dim boxes = Answer(Sub()
                                       frm.BtnSaishin.PerformClick()
                                       ' 最新情報取得（非同期）が出走表を描き直すまで待つ
                                       Dim limit = Now.AddSeconds(60)
                                       ' The fetch redraws the grid asynchronously. DoEvents lets
                                       ' that work run on this UI thread, and after 60 seconds the
                                       ' loop gives up so that the assertion below reports the
                                       ' mismatch.
                                       Do Until CardTenji(frm).SequenceEqual(Race0101) OrElse Now > limit
                                           Application.DoEvents()
                                           Thread.Sleep(10)
                                       Loop
                                   End Sub)
                Assert.Empty(boxes)
                Assert.Equal(Race0101, CardTenji(frm))
            End Using
            ' Besides the grid, the times must also reach ShussoHyo in the database.
            Assert.Equal(Race0101, Tenji("01", "01"))
        Finally
            reg.SaveCurrentUserRegistry(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", old)
        End Try
    End Sub

    <Fact>
    Public Sub GetKyoteiBiyori_BoatRowMissing_ThatBoatKeepsItsTimes()
        LoadTestDay()
        ' レースデータの展示（3号艇 37.30/5.30/6.93）を入れてから、3号艇の列がないページ（biyori/20261215/01/02.txt）を読む
        WaitTask(New GetData().GetSaishin(0, TEST_DAY, "01", "02"))
        Assert.Empty(Answer(Sub() DBAccess.GetKyoteiBiyori(TEST_DAY, "01", "02")))
        ' Boats 1, 2, 4, 5 and 6 are overwritten with the page's 38.2N/4.8N/7.4N values, while
        ' boat 3, which has no row on the page, keeps 37.30/5.30/6.93.
        Assert.Equal({"38.21/4.81/7.41", "38.22/4.82/7.42", "37.30/5.30/6.93", "38.24/4.84/7.44", "38.25/4.85/7.45", "38.26/4.86/7.46"}, Tenji("01", "02"))
    End Sub
End Class
