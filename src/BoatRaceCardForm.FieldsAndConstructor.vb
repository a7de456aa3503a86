' Builds a race-card window for one race, identified by a date string, a venue number and a race
' number. The constructor first turns off both timers and sets up every grid: double buffering,
' shared cell-hover and owner-draw handlers, styles, and a clear of each grid. It then loads the
' start list, odds, odds status messages, bet lines and payouts through DBAccess, and enables the
' timers as the last step of its Try block. The selected odds bet type (1 to 7) is stored in the
' current-user registry under "Kachishiki". The constructor reads that value to check the matching
' radio button, and the shared CheckedChanged handler writes the new choice back and reloads the
' odds with the same DBAccess.GetOddsInfo and SetOdds pair. Arrays sized New T(7) have eight
' slots, but only indexes 1 to 7 are filled, so slot 0 stays unused.
Imports C1.Win.C1FlexGrid
Imports BoatRaceCom

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form


#Region "共通変数・定数の宣言"

#Region "クラス変数の宣言"

    'オブジェクト
    ''' <summary>
    ''' 時間アラートサウンド１(起動時に準備)
    ''' </summary>
    Private _TimeAlertSound1 As Integer = 0
    ''' <summary>
    ''' 時間アラートサウンド２(起動時に準備)
    ''' </summary>
    Private _TimeAlertSound2 As Integer = 0

    'データのある各グリッドの列
    Private _ColIndex1 As Integer = 6
    Private _ColIndex2 As Integer = 7
    Private _ColIndex3 As Integer = 8

    ''' <summary>
    ''' C1FlexGridの枠文字色(チェック「ON」
    ''' </summary>
    Private FR_COLOR_CHK_ON As System.Drawing.Color = System.Drawing.SystemColors.Highlight
    ''' <summary>
    ''' C1FlexGridの枠文字色(チェック「OFF」
    ''' </summary>
    Private FR_COLOR_CHK_OFF As System.Drawing.Color = System.Drawing.SystemColors.ControlText

    ''' <summary>
    ''' Timer1処理状況ステータス
    ''' </summary>
    Private _DrawaStatus As Integer = 0

#End Region
    '時間アラートチェック秒
    Private _TimeAlertSecond1 As Integer = 300
    ''' <summary>
    ''' With the 300 above, these thresholds step down from 300 to 120 to 60 seconds, that is five,
    ''' two and one minute.
    ''' </summary>
    Private _TimeAlertSecond2 As Integer = 120
    Private _TimeAlertSecond3 As Integer = 60

    ''' <summary>
    ''' 投票締切アラートの背景色
    ''' </summary>
    Private _DenwaShimekiriAlertColor As String = "Off"

    ''' <summary>
    ''' レース抽出時のレース中止フラグ
    ''' </summary>
    Private _ChushiFlg As Integer = 1

    ''' <summary>
    ''' オッズ倍率(添え字０無効)
    ''' </summary>
    Private _OddsAdjustmentPercentage As Decimal() = New Decimal(7) {}
#End Region

    'オッズ表示用ソート順番
    Private _KaimeSort As Integer = 1       '買い目表表示用ソート順番
    ''' <summary>
    ''' _OddsSort is passed unchanged to every DBAccess.GetOddsInfo call in the constructor and in
    ''' the radio handler, so the odds always load in this order.
    ''' </summary>
    Private _OddsSort As Integer = 3        '高い順
    Private _TimeAlartFlg As String = "0"

    ''' <summary>
    ''' Each array has slots 0 to 7 to match the seven bet types numbered from 1. The constructor
    ''' fills _OddsMoji only for 1 to 7.
    ''' </summary>
    Private _OddsTime As String() = New String(7) {}
    Private _kekkaMoji As String() = New String(7) {}
    Private _OddsMoji As String() = New String(7) {}    '添え字０無効

    '能力指数補正時の上下変動値の最大最小値を計算する
    Private _NoryokuShisuMax As Integer = 0
    Private _NoryokuShisuMin As Integer = 0
    ''' <summary>
    ''' Held as Decimal, unlike the Integer max and min above it, so arithmetic that uses it stays
    ''' in Decimal.
    ''' </summary>
    Private _WidthNoryokuShisu As Decimal = 30

    'シェア
    Private GetData As New GetData

    'C1FlexGridカード
    Dim _COL_TEIBAN As Integer = 0
    ''' <summary>
    ''' Fixed column positions in the race card grids. Code that reads or writes a card cell by
    ''' these constants depends on the grid layout keeping the same order.
    ''' </summary>
    Dim _COL_KYUBETSU_ZENZENKI As Integer = 1
    Dim _COL_KYUBETSU_ZENKI As Integer = 2
    Dim _COL_KYUBETSU As Integer = 3
    Dim _COL_TOROKUBANGO As Integer = 4
    Dim _COL_SENSHU_SIMEI_KANJI As Integer = 5
    Dim _COL_SENSHU_SIMEI_KANA As Integer = 6
    Dim _COL_SEX As Integer = 7 '性別
    Dim _COL_AGE As Integer = 8 '年齢
    Dim _COL_HEIGHT As Integer = 9 '身長
    Dim _COL_WEIGHT As Integer = 10 '体重
    Dim _COL_BLOOD As Integer = 11
    Dim _COL_SHIBU As Integer = 12
    Dim _COL_SHUSSHIN As Integer = 13
    Dim _COL_YOSEIKI As Integer = 14

    Dim _COL_KIBETSU_SHORITSU As Integer = 15
    Dim _COL_KIBETSU_FUKUSHORITSU As Integer = 16
    Dim _COL_KIBETSU_1CHAKU_KAISU As Integer = 17
    Dim _COL_KIBETSU_2CHAKU_KAISU As Integer = 18
    Dim _COL_KIBETSU_SHUSSO_KAISU As Integer = 19
    Dim _COL_KIBETSU_YUSHUTSU_KAISU As Integer = 20
    Dim _COL_KIBETSU_YUSHO_KAISU As Integer = 21
    Dim _COL_F_COUNT As Integer = 22
    Dim _COL_L_COUNT As Integer = 23
    Dim _COL_AVE_START As Integer = 24

    Dim _COL_NORYOKU_SHISU_ZENKI As Integer = 25

    Dim _COL_NORYOKU_SHISU As Integer = 26
    Dim _COL_ZENKOKU_SHORITSU As Integer = 27
    Dim _COL_ZENKOKU_2RITSU As Integer = 28
    Dim _COL_ZENKOKU_3RITSU As Integer = 29

    Dim _COL_TOCHI_SHORITSU As Integer = 30
    Dim _COL_TOCHI_2RITSU As Integer = 31
    Dim _COL_TOCHI_3RITSU As Integer = 32

    Dim _COL_MOTOR_NO As Integer = 33
    Dim _COL_MOTOR_2RITSU As Integer = 34
    Dim _COL_MOTOR_3RITSU As Integer = 35
    Dim _COL_BOAT_NO As Integer = 36
    Dim _COL_BOAT_2RITSU As Integer = 37
    Dim _COL_BOAT_3RITSU As Integer = 38

    Dim _COL_THIS_SERIESE_RECORD As Integer = 39
    ''' <summary>
    ''' _COL_THIS_SERIESE_RECORD is 39 and the next named column is 53, so columns 40 to 52 have no
    ''' constant of their own here.
    ''' </summary>
    Dim _COL_THIS_SERIESE_1CHAKURITSU As Integer = 53
    Dim _COL_THIS_SERIESE_2RENRITSU As Integer = 54
    Dim _COL_THIS_SERIESE_3RENRITSU As Integer = 55
    Dim _COL_THIS_SERIESE_TOKUTENRITSU As Integer = 56

    Dim _COL_TENJI_SHINYU As Integer = 57
    Dim _COL_TENJI_START As Integer = 58
    Dim _COL_TENJI_TIME As Integer = 59
    Dim _COL_TENJI_SHUKAI_TIME As Integer = 60
    Dim _COL_TENJI_MAWARIASHI_TIME As Integer = 61
    Dim _COL_TENJI_CHOKUSEN_TIME As Integer = 62

    Dim _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU As Integer = 63
    Dim _COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU As Integer = 64
    Dim _COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU As Integer = 65
    Dim _COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU As Integer = 66
    Dim _COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU As Integer = 67
    Dim _COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU As Integer = 68
    Dim _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU As Integer = 69
    Dim _COL_TENJI_SNINNYUUBETSU_2RENRITSU As Integer = 70
    Dim _COL_TENJI_SNINNYUUBETSU_3RENRITSU As Integer = 71

    Dim _COL_CHOSEIJYURYO As Integer = 72
    Dim _COL_TILT As Integer = 73
    ''' <summary>
    ''' No constant is declared for column 74, which lies between the tilt column (73) and the
    ''' propeller column (75).
    ''' </summary>
    Dim _COL_PROPERA As Integer = 75
    Dim _COL_BUHINKOKAN As Integer = 76

    Dim _COL_2RT_1CHAKU_SHIJIRITSU As Integer = 77
    Dim _COL_2RT_2CHAKU_SHIJIRITSU As Integer = 78
    Dim _COL_2RT_GOSEI_SHIJIRITSU As Integer = 79

    Dim _COL_3RT_1CHAKU_SHIJIRITSU As Integer = 80
    Dim _COL_3RT_2CHAKU_SHIJIRITSU As Integer = 81
    Dim _COL_3RT_3CHAKU_SHIJIRITSU As Integer = 82
    Dim _COL_3RT_GOSEI_SHIJIRITSU As Integer = 83

    Dim _COL_MARK_AVE_START As Integer = 84
    Dim _COL_MARK_NORYOKU_SHISU As Integer = 85
    Dim _COL_MARK_ZENKOKU_SHORITSU As Integer = 86
    Dim _COL_MARK_ZENKOKU_2RITSU As Integer = 87
    Dim _COL_MARK_ZENKOKU_3RITSU As Integer = 88

    Dim _COL_MARK_TOCHI_SHORITSU As Integer = 89
    Dim _COL_MARK_TOCHI_2RITSU As Integer = 90
    Dim _COL_MARK_TOCHI_3RITSU As Integer = 91

    Dim _COL_MARK_MOTOR_2RITSU As Integer = 92
    Dim _COL_MARK_MOTOR_3RITSU As Integer = 93
    Dim _COL_MARK_BOAT_2RITSU As Integer = 94
    Dim _COL_MARK_BOAT_3RITSU As Integer = 95

    Dim _COL_MARK_THIS_SERIESE_TOKUTENRITSU As Integer = 96

    Dim _COL_MARK_2RT_GOSEI_SHIJIRITSU As Integer = 97
    Dim _COL_MARK_3RT_GOSEI_SHIJIRITSU As Integer = 98

    Dim _COL_MARK_TENJI_START As Integer = 99
    Dim _COL_MARK_TENJI_TIME As Integer = 100
    Dim _COL_MARK_TENJI_SHUKAI_TIME As Integer = 101
    Dim _COL_MARK_TENJI_MAWARIASHI_TIME As Integer = 102
    Dim _COL_MARK_TENJI_CHOKUSEN_TIME As Integer = 103

    Dim _COL_ORIGINAL_SHISU1 As Integer = 104
    Dim _COL_ORIGINAL_SHISU2 As Integer = 105
    Dim _COL_ORIGINAL_SHISU3 As Integer = 106

    Dim _COL_RESULT_CHAKUJYUN As Integer = 107
    Dim _COL_RESULT_START As Integer = 108
    Dim _COL_RESULT_KIMARITE As Integer = 109


#Region "表示モード関連の処理"


#Region "オッズ表示種類"

    Dim _OddsKachishiki As ArrayList = New ArrayList
    ''' <summary>
    ''' The seven bet-type radio buttons are created by New in these declarations. The constructor
    ''' wires all of them to one shared CheckedChanged handler instead of using Handles clauses.
    ''' </summary>
    Friend WithEvents RdoOddsKachishiki1 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki2 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki3 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki4 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki5 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki6 As New System.Windows.Forms.RadioButton
    Friend WithEvents RdoOddsKachishiki7 As New System.Windows.Forms.RadioButton


#End Region

#End Region


    ''' <summary>
    ''' Mid on pKaisaibi takes characters 1-4, 5-6 and 7-8 as year, month and day, so the title and
    ''' button text expect an eight-character yyyyMMdd string. A shorter string gives shorter or
    ''' empty pieces, not an error.
    ''' </summary>
    Public Sub New(ByVal pKaisaibi As String, ByVal pKaijyoNo As String, ByVal pRaceNo As String)
        InitializeComponent()
        Try

            '起動処理
            '************************************************

            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)

            ' The timers are held off here and enabled only after every grid and data load below
            ' has run. Their ticks therefore never run during construction.
            Me.Timer1.Enabled = False
            Me.Timer2.Enabled = False

            '****************************************************************************************
            '       BoatRacerForm構築処理
            '****************************************************************************************

            ' ワークテーブルからデータを取得する
            '****************************************************************************************

            _Kaisaibi = pKaisaibi
            _KaijyoNo = pKaijyoNo
            _RaceNo = pRaceNo


            Me.Icon = My.Resources.SoftIcon
            ' The venue part of the title comes from GetKaijyoCompactName, and the race number is
            ' shown with an "R" suffix.
            Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & AppProgramAdmin.BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & " " & _RaceNo & "R"
            Me.BackgroundImage = My.Resources.titleBack
            Me.BackgroundImageLayout = ImageLayout.Tile

            Me.BtnKaijyoHaraimodoshi.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & vbNewLine & AppProgramAdmin.BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & "の結果一覧"

            ' Each grid that is refreshed at run time gets double buffering through the shared
            ' ControlCom helper.
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridRaceInfo1)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridRaceCard1)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridRaceCard2)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridRaceCard3)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridCP)

            ControlCom.EnableDoubleBuffering(Me.C1FlexGridHaraimodoshi)

            ControlCom.EnableDoubleBuffering(Me.C1FlexGridSelectOddsKachishiki)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridType1OddsHyo)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridKaimeHyo)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridKaimeHyoTotal)

            ControlCom.EnableDoubleBuffering(Me.C1FlexGridKishuRitsuBubseki1)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridKishuRitsuBubseki2)
            ControlCom.EnableDoubleBuffering(Me.C1FlexGridKishuRitsuBubseki3)

            ' One handler serves all seven buttons. It finds which button fired from the sender
            ' and reads the current selection from GetOddsKachishiki.
            AddHandler Me.RdoOddsKachishiki1.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki2.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki3.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki4.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki5.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki6.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
            AddHandler Me.RdoOddsKachishiki7.CheckedChanged, AddressOf RdoOddsKachishiki_CheckedChanged
#Region "C1FlexGridセルの色を光らせるイベントハンドラーを登録する"
            ' Hover highlighting is wired only for the race info, three card and CP grids. The
            ' odds, bet-line, payout and analysis grids do not get it.
            AddHandler Me.C1FlexGridRaceInfo1.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell
            AddHandler Me.C1FlexGridRaceCard1.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell
            AddHandler Me.C1FlexGridRaceCard2.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell
            AddHandler Me.C1FlexGridRaceCard3.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell
            AddHandler Me.C1FlexGridCP.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell

            AddHandler Me.C1FlexGridRaceInfo1.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell
            AddHandler Me.C1FlexGridRaceCard1.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell
            AddHandler Me.C1FlexGridRaceCard2.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell
            AddHandler Me.C1FlexGridRaceCard3.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell
            AddHandler Me.C1FlexGridCP.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell

            ' OwnerDraw is set on the three card grids and the CP grid so that the OwnerDrawCell
            ' handler registered below is called for their cells.
            Me.C1FlexGridRaceCard1.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
            Me.C1FlexGridRaceCard2.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
            Me.C1FlexGridRaceCard3.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
            Me.C1FlexGridCP.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw

            ' C1FlexGridのセルを塗りつぶす処理
            AddHandler Me.C1FlexGridRaceInfo1.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell
            AddHandler Me.C1FlexGridRaceCard1.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell
            AddHandler Me.C1FlexGridRaceCard2.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell
            AddHandler Me.C1FlexGridRaceCard3.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell
            AddHandler Me.C1FlexGridCP.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell
#End Region
            Dim KachishikiIndex As Integer
            ' Styles are applied before the Clear calls below, so the cleared grids are already
            ' styled.
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridRaceInfo1)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridRaceCard1)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridRaceCard2)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridRaceCard3)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridCP)

            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridSelectOddsKachishiki)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridType1OddsHyo)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridKaimeHyo)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridKaimeHyoTotal)

            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridHaraimodoshi)

            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridKishuRitsuBubseki1)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridKishuRitsuBubseki2)
            FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridKishuRitsuBubseki3)

            Call ClearC1FlexGridRaceInfo1()
            Call ClearC1FlexGridRaceCard(1)
            Call ClearC1FlexGridRaceCard(2)
            Call ClearC1FlexGridRaceCard(3)

            ' The settings form is created only to read its saved index settings and is disposed
            ' at once by Using. _IndexNumberSetInfo must be set before the start list is fetched,
            ' because GetShussoHyo takes it as an argument.
            Using frm As New OriginalIndexNumberSetForm(0)
                _IndexNumberSetInfo = frm.GetEnvSetReg
            End Using
            Call ClearC1FlexGridHaraimodoshi()
            Call ClearC1FlexGridCP()
            Call ClearC1FlexGridSelectOddsKachishiki()
            Call ClearC1FlexGridOddsHyo()
            Call ClearC1FlexGridKaimeHyo()
            ' The bet-line grid is sized after it is cleared and before its total grid is cleared.
            Call CalcC1FlexGridKaimeHyoSize()
            Call ClearC1FlexGridKaimeHyoTotal()
            Call ClearC1FlexGridKishuRitsuBubseki1()
            Call ClearC1FlexGridKishuRitsuBubseki2()
            Call ClearC1FlexGridKishuRitsuBubseki3()

            ' Only the bet-line grid gets the shared BeforeEdit handler.
            AddHandler Me.C1FlexGridKaimeHyo.BeforeEdit, AddressOf FlexGridCom.FlexGrid_BeforeEdit

            '****************************************************************************************

            _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
            ' These steps all need _ShussoHyo to be loaded first. The maximum and minimum ability
            ' index values are computed before the three cards are filled.
            Call ReadRaceInfo()
            Call CalcNoryokuShisuMaxMin()
            Call SetShussoHyo(1)
            Call SetShussoHyo(2)
            Call SetShussoHyo(3)

            ' The registry default "6" selects the sixth button on a first run. CType throws on a
            ' non-numeric stored value, so control goes to the Catch. A number outside 1 to 7
            ' checks no button, but that number is still passed to GetOddsInfo below.
            KachishikiIndex = CType(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", "6"), Integer)
            If KachishikiIndex = 1 Then
                ' Checking a button raises CheckedChanged, so the shared handler also saves the
                ' index and loads odds before the explicit load that follows.
                Me.RdoOddsKachishiki1.Checked = True
            ElseIf KachishikiIndex = 2 Then
                Me.RdoOddsKachishiki2.Checked = True
            ElseIf KachishikiIndex = 3 Then
                Me.RdoOddsKachishiki3.Checked = True
            ElseIf KachishikiIndex = 4 Then
                Me.RdoOddsKachishiki4.Checked = True
            ElseIf KachishikiIndex = 5 Then
                Me.RdoOddsKachishiki5.Checked = True
            ElseIf KachishikiIndex = 6 Then
                Me.RdoOddsKachishiki6.Checked = True
            ElseIf KachishikiIndex = 7 Then
                Me.RdoOddsKachishiki7.Checked = True
            End If

            ' This loads the odds for the index read from the registry, whatever button state the
            ' handler left.
            _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, KachishikiIndex, _OddsSort)

            Call SetOdds()


            Dim kn As Integer
            For kn = 1 To 7
                ' Each value is stored under its own key, for example "Odds3AdjustmentPercentage"
                ' when kn is 3. If the key is missing, REG_INI_ODDS_ADJUSTMENT_PERCENTAGE is used.
                ' The value is converted to Integer and then stored in the Decimal array.
                _OddsAdjustmentPercentage(kn) = CType(AppProgramAdmin.RegistryCom.GetCurrentUserRegistry(AppProgramAdmin.REG_SHIKINHAIBUN_SUBKEY, "Odds" + kn.ToString + "AdjustmentPercentage", AppProgramAdmin.REG_INI_ODDS_ADJUSTMENT_PERCENTAGE.ToString), Integer)
            Next

            ' One DBAccess call is made per bet type, so seven queries run here.
            For nb As Integer = 1 To 7
                '状態メッセージ
                _OddsMoji(nb) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, nb)
            Next

            ' The bet lines are fetched unsorted, then reordered by _KaimeSort before KaimeSet and
            ' KaimeTotalSet display them.
            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
            _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

            Call KaimeSet()
            Call KaimeTotalSet()

            ' Payouts are loaded for the same date, venue and race as the rest of the form.
            Call HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

            Call SetTimeColor()

            '****************************************************************************************
            '****************************************************************************************

            Me.Timer1.Interval = 500
            Me.Timer2.Interval = 1000
            Me.Timer1.Enabled = True
            Me.Timer2.Enabled = True
        Catch ex As Exception
            ' Any exception ends the constructor at the step that threw and is passed to
            ' ExceptionProcess. The steps after it, including enabling the timers, do not run.
            ExceptionProcess(ex)
        End Try

    End Sub

    '************************************************************************
    ' 備      考 : オッズ計算方法の選択処理
    '************************************************************************
    Public Sub RdoOddsKachishiki_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' When the selection moves from one button to another, both the newly checked and the
        ' newly unchecked button raise CheckedChanged. For each of them this recolors that button,
        ' then saves the index and reloads the odds.
        Try
            Dim rdo As System.Windows.Forms.RadioButton

            rdo = CType(sender, System.Windows.Forms.RadioButton)

            ' The sender's text color shows its state: the highlight color when checked and the
            ' normal control text color when unchecked.
            If rdo.Checked = True Then
                rdo.ForeColor = FR_COLOR_CHK_ON
            Else
                rdo.ForeColor = FR_COLOR_CHK_OFF
            End If

            Dim KachishikiIdx As Integer
            KachishikiIdx = GetOddsKachishiki()

            ' This is the same registry key the constructor reads, so the chosen bet type is
            ' restored the next time a race card opens.
            AppProgramAdmin.RegistryCom.SaveCurrentUserRegistry(AppProgramAdmin.REG_ODDS_HYO_SUBKEY, "Kachishiki", KachishikiIdx.ToString)

            ' The odds grid is rebuilt with the current sort order each time this handler runs.
            _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, KachishikiIdx, _OddsSort)
            Call SetOdds()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub
End Class
