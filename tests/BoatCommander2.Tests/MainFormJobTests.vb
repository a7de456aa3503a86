Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Xunit

''' <summary>The main window's jobs: race list and its colours, venue filter, settings,
''' official site and clock, exit, race card from a row.</summary>
Public Class MainFormJobTests

    ''' <summary>
    ''' NP reaches private and protected members, both instance and static. It is used for the
    ''' protected On methods, the fields _RaceInfo, _Driver and _SessionId, and SetTimeColor.
    ''' </summary>
    Private Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    ' テスト日（01/01 確定・02 発売中・12/01 中止 の最新情報取込み済み）
    Private Shared Sub LoadDayWithResults()
        ' Each code splits into venue and race, for example "1201" becomes venue "12", race "01".
        ' WaitTask makes sure every result is stored before a form reads the database.
        LoadTestDay()
        Dim g As New GetData
        For Each vr In {"0101", "0102", "1201"}
            WaitTask(g.GetSaishin(0, TEST_DAY, vr.Substring(0, 2), vr.Substring(2, 2)))
        Next
    End Sub

    ' コントロールの保護された On～ を呼ぶ（ユーザー操作と同じくフォームのイベント配線を通る）
    Private Shared Sub Raise(pCtl As Control, pOn As String, pArgs As EventArgs)
        ' GetMethod matches the parameter type exactly, so pArgs must be of the exact EventArgs
        ' type that the On method declares, for example KeyPressEventArgs for OnKeyPress.
        pCtl.GetType().GetMethod(pOn, NP, Nothing, {pArgs.GetType()}, Nothing).Invoke(pCtl, {pArgs})
    End Sub


    ' セルを選んで入力し Enter で確定する
    Private Shared Sub TypeCell(pGrid As C1FlexGrid, pRow As Integer, pCol As Integer, pText As String)
        ' The first typed character opens the grid's TextBox editor, and Single requires exactly
        ' one such editor. The editor's text is then set to the whole value, because only one
        ' character was typed, and Enter commits it.
        ClickCell(pGrid, pRow, pCol)
        Raise(pGrid, "OnKeyPress", New KeyPressEventArgs(pText(0)))
        Dim editor = pGrid.Controls.OfType(Of TextBox)().Single()
        editor.Text = pText
        Raise(editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Reg(pSubKey As String, pName As String) As String
        ' "(none)" separates a value that was never written from one saved as "".
        Return AppProgramAdmin.RegistryCom.GetCurrentUserRegistry(pSubKey, pName, "(none)")
    End Function

    Private Shared Sub SetReg(pSubKey As String, pName As String, pValue As String)
        AppProgramAdmin.RegistryCom.SaveCurrentUserRegistry(pSubKey, pName, pValue)
    End Sub

    <Fact>
    Public Sub RaceList_ByDeadline_WithGradeEntryResultsRefundsClasses()
        LoadDayWithResults()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim g = frm.C1FlexGridProgram
            ' The grid has two header rows followed by five race rows.
            Assert.Equal(2 + 5, g.Rows.Count)
            ' 締切順：住之江 10:30, 10:58、桐生 15:12, 15:40, 16:10
            Assert.Equal({"住之江1R", "住之江2R", "桐生1R", "桐生2R", "桐生3R"}, Enumerable.Range(2, 5).Select(Function(r) CStr(g(r, 0)) & CStr(g(r, 1))))
            ' Row 3 is 住之江2R; columns 2 to 6 hold its deadline, the card link, the grade, the race
            ' name and the bet kind.
            Assert.Equal({"10時58分", "表示", "G2", "特選", "固定"}, Cells(g, 3, 2, 3, 4, 5, 6))
            ' 01/01：2着同着で２連単・３連単とも２組、５号艇返還
            Assert.Equal({"桐生", "一般", "予選", "自由", "1-2" & vbCr & "1-3", "460円" & vbCr & "560円", "1" & vbCr & "2",
                          "1-2-3" & vbCr & "1-3-2", "1,230円" & vbCr & "1,450円", "3" & vbCr & "4", "5"}, Cells(g, 4, 0, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13))
            ' Columns 14 to 19 hold each boat's class, and the B2 cell gets a style named after
            ' its value.
            Assert.Equal({"A1", "A2", "B1", "A2", "B1", "B2"}, Cells(g, 4, 14, 15, 16, 17, 18, 19))
            Assert.Equal("B2", g.GetCellStyle(4, 19).Name)
            ' 01/02 は未確定：結果は空
            Assert.Equal({"", "", Nothing}, Cells(g, 5, 7, 8, 13))
            ' Header row 0 names the group, and row 1 names the column within it; column 19 is
            ' headed by boat number "6".
            Assert.Equal({"２連単", "結果", "級別", "6"}, {g(0, 7), g(1, 7), g(0, 14), g(1, 19)})
        End Using
    End Sub

    <Fact>
    Public Sub CancelledRace_ShowsChushiAndCancelColourWhateverTheTime()
        LoadDayWithResults()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim g = frm.C1FlexGridProgram
            ' Row 2 is the cancelled 住之江1R, which shows 中止 in both the 2連単 and 3連単 result columns.
            Assert.Equal({"住之江", "1R", "中止", "", "中止", "", ""}, Cells(g, 2, 0, 1, 7, 8, 10, 11, 13))
            ' Style names join size, state and alignment. The cancel state is applied to the race
            ' cells as well as the result cells, regardless of the deadline.
            Assert.Equal("Big.TimeCancel.Center", g.GetCellStyle(2, 0).Name)
            Assert.Equal("Big.TimeCancel.Left", g.GetCellStyle(2, 5).Name)
        End Using
    End Sub

    ' 各行の締切を今から pSeconds(k) 秒後にして色付けを２回（点滅の On/Off が一巡）行い、行ごとのスタイル名を返す。
    ' 0 以上は 0.3 秒足して秒の切り捨て・丸めのどちらでもその秒数になるようにし、負は今より前の秒にする。
    Private Shared Function Bands(pForm As MainForm, pRows() As Integer, pSeconds() As Integer) As String()
        Dim fi = GetType(MainForm).GetField("_RaceInfo", NP)
        ' _RaceInfo is reached by reflection, and grid row r maps to element r - 1, so the first
        ' race row, 2, is element 1.
        Dim arr = DirectCast(fi.GetValue(pForm), Array)
        Dim dl = arr.GetType().GetElementType().GetField("denwaShimekiriDateTime", NP Or BindingFlags.Public)
        Dim now As DateTime = DateTime.Now
        For k = 0 To pRows.Length - 1
            ' The elements are structures. GetValue returns a boxed copy, SetValue changes that
            ' box, and arr.SetValue writes it back; without the write-back the array would keep
            ' the old deadline.
            Dim item As ValueType = CType(arr.GetValue(pRows(k) - 1), ValueType)
            dl.SetValue(item, If(pSeconds(k) >= 0, now.AddSeconds(pSeconds(k)).AddMilliseconds(300), now.AddSeconds(pSeconds(k))))
            arr.SetValue(item, pRows(k) - 1)
        Next
        Dim setTimeColor = GetType(MainForm).GetMethod("SetTimeColor", NP)
        Dim seen(pRows.Length - 1) As SortedSet(Of String)
        ' Two passes catch both halves of the blink. A band that does not blink gives one style
        ' name, and a blinking band gives "Off|On", sorted by the SortedSet.
        For pass = 1 To 2
            setTimeColor.Invoke(pForm, Nothing)
            For k = 0 To pRows.Length - 1
                If seen(k) Is Nothing Then seen(k) = New SortedSet(Of String)
                seen(k).Add(pForm.C1FlexGridProgram.GetCellStyle(pRows(k), 0).Name)
            Next
        Next
        Return seen.Select(Function(s) String.Join("|", s)).ToArray()
    End Function

    <Fact>
    Public Sub DeadlineColourBands_AtTheirEdges()
        LoadDayWithResults()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            ' Timer2 is stopped so that its ticks cannot run between the deadlines set here and
            ' the styles read back.
            frm.Timer2.Enabled = False
            Dim rows = {3, 4, 5, 6}   ' 中止でない４レース
            ' The edges read as follows. 300 s is TimeBefore. 299 to 121 s is Before1Off, steady.
            ' 120 to 61 s is band 1 blinking. 60 to 0 s is band 2 blinking. Any negative number of
            ' seconds is TimeOver.
            Assert.Equal({"Big.TimeBefore.Center", "Big.TimeBefore1Off.Center", "Big.TimeBefore1Off.Center", "Big.TimeBefore1Off.Center|Big.TimeBefore1On.Center"},
                         Bands(frm, rows, {300, 299, 121, 120}))
            Assert.Equal({"Big.TimeBefore1Off.Center|Big.TimeBefore1On.Center", "Big.TimeBefore2Off.Center|Big.TimeBefore2On.Center", "Big.TimeBefore2Off.Center|Big.TimeBefore2On.Center", "Big.TimeOver.Center"},
                         Bands(frm, rows, {61, 60, 0, -1}))
            ' 締切済みは結果の列も同じ色の組
            Assert.Equal("Big.TimeOver.Right", frm.C1FlexGridProgram.GetCellStyle(6, 8).Name)
        End Using
    End Sub

    <Fact>
    Public Sub VenueTree_FiltersListAndRootShowsAll()
        LoadDayWithResults()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim root = frm.tvwKaijyo.Nodes(0)
            ' Each child node shows the venue number, name, grade and day of the series.
            Assert.Equal({"01:桐生(一般:３日目)", "12:住之江(G2:最終日)"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Clicking the 住之江 node leaves only its two races, and clicking the root brings all
            ' five back.
            Raise(frm.tvwKaijyo, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(root.Nodes(1), MouseButtons.Left, 1, 0, 0))
            Dim g = frm.C1FlexGridProgram
            Assert.Equal({"住之江1R", "住之江2R"}, Enumerable.Range(2, g.Rows.Count - 2).Select(Function(r) CStr(g(r, 0)) & CStr(g(r, 1))))
            Raise(frm.tvwKaijyo, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(root, MouseButtons.Left, 1, 0, 0))
            Assert.Equal(2 + 5, g.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub VenueWithoutRaces_EmptyListNoError()
        LoadDayWithResults()
        ' Deleting venue 12's races while keeping its tree node tests the empty case. The grid
        ' must keep its two header rows and its headers, and no message box may appear.
        Using cn = DBManager.GetConnectDB(), cmd As New SQLiteCommand("DELETE FROM RaceInfo WHERE kaisaibi=@d AND kaijyoNo='12'", cn)
            cmd.Parameters.AddWithValue("@d", TEST_DAY)
            cmd.ExecuteNonQuery()
        End Using
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim msgs = Answer(Sub() Raise(frm.tvwKaijyo, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(frm.tvwKaijyo.Nodes(0).Nodes(1), MouseButtons.Left, 1, 0, 0)))
            Assert.Empty(msgs)
            Assert.Equal(2, frm.C1FlexGridProgram.Rows.Count)
            Assert.Equal("２連単", frm.C1FlexGridProgram(0, 7))
        End Using
    End Sub

    <Fact>
    Public Sub EnvSettings_SavedToRegistryOnOK()
        NewDatabase()
        ' The three switches are reset to "0" first, so the initial unchecked state does not
        ' depend on earlier runs.
        For Each n In {"TimeAlertSound1", "TimeAlertSound2", "OriginalTenji"}
            SetReg(AppProgramAdmin.REG_ENV_SUBKEY, n, "0")
        Next
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Assert.Empty(Dialog(Of EnvSetForm)(Sub(d)
                                        Assert.False(d.ChkTimeAlertSound1.Checked)
                                        d.ChkTimeAlertSound1.CheckState = CheckState.Checked
                                        d.ChkOriginalTenji.CheckState = CheckState.Checked
                                        d.BtnOK.PerformClick()
                                    End Sub, Sub() frm.ToolStripButtonEnvSet.PerformClick()))
        End Using
        ' Only the boxes that were ticked turn to "1", and TimeAlertSound2 stays "0". The next two
        ' lines restore the changed values.
        Assert.Equal({"1", "0", "1"}, {"TimeAlertSound1", "TimeAlertSound2", "OriginalTenji"}.Select(Function(n) Reg(AppProgramAdmin.REG_ENV_SUBKEY, n)))
        SetReg(AppProgramAdmin.REG_ENV_SUBKEY, "TimeAlertSound1", "0")
        SetReg(AppProgramAdmin.REG_ENV_SUBKEY, "OriginalTenji", "0")
    End Sub

    <Fact>
    Public Sub LoginSettings_ThreeProfilesActiveOneMasked_GetLoginInfo()
        NewDatabase()
        SetReg(AppProgramAdmin.REG_LOGIN_SUBKEY, "LoginInfo", "1")
        SetReg(AppProgramAdmin.REG_LOGIN_SUBKEY, "Dsp", "1")
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Assert.Empty(Dialog(Of LoginSetForm)(Sub(d)
                                          Assert.True(d.GroupBox1.Enabled)
                                          d.RdoLoginInfo2.Checked = True
                                          ' Choosing profile 2 enables only its group box.
                                          Assert.Equal({False, True, False}, {d.GroupBox1.Enabled, d.GroupBox2.Enabled, d.GroupBox3.Enabled})
                                          d.TxtKanyushaNo2.Text = " 87654321 "
                                          d.TxtAnshoNo2.Text = "4321"
                                          d.TxtNinsyoPassword2.Text = "ninsyo02"
                                          d.TxtTohyoPassword2.Text = "tohyo02"
                                          d.TxtBiko2.Text = "予備"
                                          d.RdoDsp2.Checked = True
                                          ' Profile 3's password stays masked while profile 2 is
                                          ' the one displayed.
                                          Assert.Equal("*"c, d.TxtTohyoPassword3.PasswordChar)
                                          d.BtnSetei.PerformClick()
                                      End Sub, Sub() frm.ToolStripButtonLoginSet.PerformClick()))
        End Using
        Assert.Equal({"2", "2", "予備"}, {Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "LoginInfo"), Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "Dsp"), Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "Biko2")})
        ' 暗証番号とパスワードは平文では保存されない
        Assert.Equal({False, False, False}, {Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "AnshoNo2") = "4321", Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "NinsyoPassword2") = "ninsyo02", Reg(AppProgramAdmin.REG_LOGIN_SUBKEY, "TohyoPassword2") = "tohyo02"})
        ' 入金・精算・投票が使う既定インスタンスの GetLoginInfo は使用中のプロファイル２を返す
        Using d As New LoginSetForm
            ' A new form reads the registry again, so this returns what BtnSetei saved, with the
            ' surrounding spaces of kn removed.
            Dim li = d.GetLoginInfo()
            Assert.Equal({"87654321", "4321", "ninsyo02", "tohyo02"}, {li.kn, li.an, li.np, li.tp})
        End Using
        SetReg(AppProgramAdmin.REG_LOGIN_SUBKEY, "LoginInfo", "1")
        SetReg(AppProgramAdmin.REG_LOGIN_SUBKEY, "Dsp", "1")
    End Sub

    <Fact>
    Public Sub OddsAdjustment_SavedPerBetType()
        NewDatabase()
        SetReg(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", "100")
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Assert.Empty(Dialog(Of OddsAdjustmentForm)(Sub(d)
                                                ' The dialog starts from the registry value set just
                                                ' above.
                                                Assert.Equal(100D, d.NumericUpDownOdds6AdjustmentPercentage.Value)
                                                d.NumericUpDownOdds6AdjustmentPercentage.Value = 85D
                                                d.BtnOK.PerformClick()
                                            End Sub, Sub() frm.ToolStripButtonOddsAdjustmentPercentage.PerformClick()))
        End Using
        ' The decimal 85 is saved as the text "85".
        Assert.Equal("85", Reg(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage"))
        SetReg(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds6AdjustmentPercentage", "100")
    End Sub

    <Fact>
    Public Sub SettingsCancelled_NothingSaved()
        NewDatabase()
        SetReg(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds3AdjustmentPercentage", "100")
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Assert.Empty(Dialog(Of OddsAdjustmentForm)(Sub(d)
                                                d.NumericUpDownOdds3AdjustmentPercentage.Value = 70D
                                                d.BtnCancel.PerformClick()
                                                ' Cancel sets DialogResult.No, and the registry
                                                ' keeps 100.
                                                Assert.Equal(DialogResult.No, d.DialogResult)
                                            End Sub, Sub() frm.ToolStripButtonOddsAdjustmentPercentage.PerformClick()))
        End Using
        Assert.Equal("100", Reg(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds3AdjustmentPercentage"))
    End Sub

    ' 既定のブラウザ・コントロールパネルはこの機械に無い：Process.Start に届いたことを、Mono が出す Win32Exception の箱で見る
    Private Shared Sub AssertHandedToOS(pItem As Func(Of MainForm, ToolStripItem))
        NewDatabase()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim msgs = Answer(Sub() pItem(frm).PerformClick())
            Assert.StartsWith("Win32Exception : ", Assert.Single(msgs))
        End Using
    End Sub

    <Fact>
    Public Sub OfficialSite_UrlHandedToTheOperatingSystem()
        AssertHandedToOS(Function(f) f.ToolStripButtonKeirinJP)
    End Sub

    <Fact>
    Public Sub Clock_DateTimeSettingsHandedToTheOperatingSystem()
        AssertHandedToOS(Function(f) f.ToolStripLabelTime)
    End Sub

    <Fact>
    Public Sub Exit_AsksThenEndsTheDrivers()
        NewDatabase()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            ' Declining the question keeps the form, both from BtnEnd and from Close.
            Assert.Equal({"終了しますか？"}, Answer(Sub() frm.BtnEnd.PerformClick(), pCancel:=True))
            Assert.True(frm.Visible)
            Assert.Equal({"終了しますか？"}, Answer(Sub() frm.Close(), pCancel:=True))
            Assert.False(frm.IsDisposed)

            ' 動いている２つのドライバー：オリジナル展示の Edge と投票サイトのログイン（data/bet/accounts.txt の 12345678、残高照会だけ）
            StubServer.EnsureStarted()
            DBAccess.DriverInit()
            Dim fiDrv = GetType(DBAccess).GetField("_Driver", NP)
            Dim drv As Object = fiDrv.GetValue(Nothing)
            Assert.NotNull(drv)
            Dim bet = AppProgramAdmin.BoatRaceBet
            ' Querying the balance logs in, which sets _SessionId; ending the program must clear
            ' it.
            bet.GetZandaka("BoatCommander2", New BoatRaceCom.BoatRaceBet.LoginInfoStruct With {.kn = "12345678", .an = "1234", .np = "ninsyo01", .tp = "tohyo01"})
            Dim fiSid = bet.GetType().GetField("_SessionId", NP)
            Assert.NotNull(fiSid.GetValue(bet))

            ' Confirming disposes the form, sets _Driver to Nothing, leaves the old driver object
            ' unusable and clears the session.
            Assert.Equal({"終了しますか？"}, Answer(Sub() frm.BtnEnd.PerformClick()))
            Assert.True(frm.IsDisposed)
            Assert.Null(fiDrv.GetValue(Nothing))
            Assert.ThrowsAny(Of Exception)(Function() drv.WindowHandles)
            Assert.Null(fiSid.GetValue(bet))
        End Using
    End Sub

    <Fact>
    Public Sub RaceRowColumn3_OpensCard_ListReloadsWhenItCloses()
        LoadDayWithResults()
        Using frm As New MainForm(TEST_DAY)
            frm.Show()
            Dim g = frm.C1FlexGridProgram
            ' 表示以外の列では開かない
            ClickCell(g, 4, 5)
            Assert.Empty(frm.OwnedForms)
            Answer(Sub() ClickCell(g, 4, 3))
            Dim card = DirectCast(Assert.Single(frm.OwnedForms), BoatRaceCardForm)
            Assert.Equal("2026年12月15日 桐生 01R", card.Text)
            ' The race name is changed while the card is open. The list keeps "予選" until the card
            ' closes, which shows that the list reloads when the card closes.
            Using cn = DBManager.GetConnectDB(), cmd As New SQLiteCommand("UPDATE RaceInfo SET raceName=@n WHERE kaisaibi=@d AND kaijyoNo='01' AND raceNo='01'", cn)
                cmd.Parameters.AddWithValue("@n", "優勝戦")
                cmd.Parameters.AddWithValue("@d", TEST_DAY)
                cmd.ExecuteNonQuery()
            End Using
            Assert.Equal("予選", g(4, 5))
            Answer(Sub() card.BtnClose.PerformClick())
            Assert.True(card.IsDisposed)
            Assert.Equal("優勝戦", g(4, 5))
        End Using
    End Sub

    <Fact>
    Public Sub OwnIndexSettings_EditedPointGrid_CardRecomputes()
        LoadDayWithResults()
        ' 105 must match the card form's own constant, so if one changes, the other must change
        ' with it.
        Const COL_ORIGINAL_SHISU2 As Integer = 105   ' BoatRaceCardForm._COL_ORIGINAL_SHISU2
        ' Teiban1Point starts at 0, so entering 12.5 adds exactly 12.5 to boat 1's index: a value
        ' of 40.0 before would read "52.5" after.
        SetReg("OriginalIndexNumberSet\Index2", "Teiban1Point", "0")
        Answer(Sub()
                   Using card As New BoatRaceCardForm(TEST_DAY, "01", "01")
                       card.Show()
                       Dim g = card.C1FlexGridRaceCard3
                       Dim before = CDec(g(3, COL_ORIGINAL_SHISU2))
                       Assert.Empty(Dialog(Of OriginalIndexNumberSetForm)(Sub(d)
                                                                   Assert.Equal("独自指数2設定", d.Text)
                                                                   ' Grid row 2, column 1 of the point grid is
                                                                   ' Teiban1Point.
                                                                   TypeCell(d.C1FlexGridTeibanPoint, 2, 1, "12.5")
                                                                   d.BtnOK.PerformClick()
                                                               End Sub, Sub() card.BtnIndex2Set.PerformClick()))
                       Assert.Equal("12.5", Reg("OriginalIndexNumberSet\Index2", "Teiban1Point"))
                       Assert.Equal((before + 12.5D).ToString("0.0"), g(3, COL_ORIGINAL_SHISU2))
                   End Using
               End Sub)
        SetReg("OriginalIndexNumberSet\Index2", "Teiban1Point", "0")
    End Sub

    <Fact>
    Public Sub SeriesScoreRate_CardRecomputes()
        LoadDayWithResults()
        Const COL_THIS_SERIESE_TOKUTENRITSU As Integer = 56   ' BoatRaceCardForm._COL_THIS_SERIESE_TOKUTENRITSU
        For i = 1 To 10
            ' All ten scores are reset to their REG_INI_TOKUTEN_VALUE_ORIGINAL defaults and
            ' enabled, so the baseline rate is 8.5.
            SetReg(AppProgramAdmin.REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten" & i & "Value", Tokuten.REG_INI_TOKUTEN_VALUE_ORIGINAL(i - 1).ToString)
            SetReg(AppProgramAdmin.REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten" & i, "1")
        Next
        Answer(Sub()
                   Using card As New BoatRaceCardForm(TEST_DAY, "01", "01")
                       card.Show()
                       Dim g = card.C1FlexGridRaceCard1
                       ' １号艇 4001 の今節（1,2 / 3,1）：(10+8+6+10)/4
                       Assert.Equal("8.5", g(3, COL_THIS_SERIESE_TOKUTENRITSU))
                       Assert.Empty(Dialog(Of SeriesTokutenRitsuSet)(Sub(d)
                                                              d.NumericUpDownOriginalTokuten1.Value = 20D
                                                              ' Unticking 3着 also disables its value box.
                                                              d.ChkOriginalTokuten3.CheckState = CheckState.Unchecked
                                                              Assert.False(d.NumericUpDownOriginalTokuten3.Enabled)
                                                              d.BtnOK.PerformClick()
                                                          End Sub, Sub() card.BtnSeriesTokutenRitsu.PerformClick()))
                       ' (20+8+20)/3：３着は得点にも出走数にも入らない
                       Assert.Equal("16.0", g(3, COL_THIS_SERIESE_TOKUTENRITSU))
                   End Using
               End Sub)
        ' Only the two values this test changed are put back.
        SetReg(AppProgramAdmin.REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1Value", "10")
        SetReg(AppProgramAdmin.REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3", "1")
    End Sub
End Class
