' Lists one meeting day's boat races in a C1FlexGrid, read from the SQLite tables RaceInfo,
' KaisaiInfo and ShussoHyo, and tints each row by how near its telephone deadline is. ReadRaceInfo
' fills _RaceInfo entries 1 to n, and SetRaceInfo copies entry i into grid row i + 1, under the
' two header rows built by ClearC1FlexGridProgram. The venue tree sets _tvwSelectKaijyoNo, which
' filters later reads, and every action that changes data ends with ReadRaceInfo and then
' SetRaceInfo. Timer2 calls SetTimeColor each second, which uses drawStatus to skip unchanged rows
' and a shared On/Off flag to make the last warning stages blink.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.Net.NetworkInformation
Imports C1.Win.C1FlexGrid
Imports System.Data.SQLite
Imports AppProgramAdmin
Imports AppProgramAdmin.TypeChangeCom

Friend Class MainForm

    '**********************************************
    'レース結果情報構造体
    '**********************************************
    Private Structure RaceInfoStruct
        ''' <summary>
        ''' Last colouring stage SetTimeColor applied to this row. ReadRaceInfo resets it to 0,
        ''' which matches no stage, so the first SetTimeColor after a read restyles every row.
        ''' Stages 1 to 4 are then skipped while unchanged. Stages 5 to 8 are restyled on every
        ''' call, because the style name itself alternates between On and Off.
        ''' </summary>
        Dim drawStatus As Integer                   '描画ステータス（１：中止、２：締切済、３～８：締切前の各段階）
        Dim kaijyoNo As String                      '開催場番号
        Dim kaijyoName As String                    '開催場名
        Dim title As String                         'タイトル
        Dim nichime As String                       '日目
        Dim nichimeMoji As String                   '日目（日本語変換後）
        Dim raceNo As String                        'レース番号
        Dim raceNum As Integer                      'レース番号
        Dim grade As String                         'グレード
        Dim gradeMoji As String                     'グレード（日本語変換後）
        Dim raceName As String                      'レース名
        Dim shinnyuHoho As String                   '進入方法
        Dim shinnyuHohoMoji As String               '進入方法（日本語変換後）
        Dim chushiFlg As String                     '中止フラグ
        ''' <summary>
        ''' Meeting date string followed by the stored four-character deadline, read as HHMM. For a
        ''' deadline "1530", the DateTime below is 15:30 on the meeting day and the text field is
        ''' "15時30分".
        ''' </summary>
        Dim denwaShimekiri As String                '電話締切時刻
        Dim denwaShimekiriDateTime As DateTime      '電話締め切り時刻
        Dim denwaShimekiriMoji As String            '電話締切時刻（日本語変換後）
        ''' <summary>
        ''' When a result lists several winning combinations, each of the kaime, payout and ninki
        ''' fields holds one line per combination, joined by Chr(13) in the same order, so the three
        ''' grid cells line up line by line. Races without a confirmed result keep empty strings
        ''' here.
        ''' </summary>
        Dim kekka3Kaime As String                   '２連単買い目
        Dim kekka3Haraimodoshi As String            '２連単払戻金
        Dim kekka3Ninki As String                   '２連単人気
        Dim kekka6Kaime As String                   '３連単買い目
        Dim kekka6Haraimodoshi As String            '３連単払戻金
        Dim kekka6Ninki As String                   '３連単人気
        Dim henkanMoji As String                    '返還
        ''' <summary>
        ''' The three per-boat arrays are indexed by teiban, 1 to 6, and index 0 is left empty.
        ''' VBFixedArray does not allocate them, so they stay Nothing until Initialize runs.
        ''' </summary>
        <VBFixedArray(6)> Dim kyubetsu() As String           '級別（1・・・Ｂ１，２・・・Ｂ２，３・・・Ａ２，４・・・Ａ１）
        <VBFixedArray(6)> Dim zenkokuShoritsu() As Decimal   '全国勝率
        <VBFixedArray(6)> Dim averageStart() As Decimal      '平均ＳＴ
        ''' <summary>
        ''' ReadRaceInfo calls this on every entry before writing per-boat values. An entry that
        ''' skipped it would throw on the first teiban assignment, because its arrays would still be
        ''' Nothing.
        ''' </summary>
        Public Sub Initialize()
            ReDim kyubetsu(6)
            ReDim zenkokuShoritsu(6)
            ReDim averageStart(6)
        End Sub
    End Structure

    ''' <summary>
    ''' Shared across all MainForm objects, so each of the 残高照会, 入金 and 精算 windows has at most one
    ''' live instance. The read-only properties further down create a new instance once the old one
    ''' has been disposed by closing.
    ''' </summary>
    Private Shared _ZandakaFormInstance As ZandakaForm
    Private Shared _NyukinFormInstance As NyukinForm
    Private Shared _SeisanFormInstance As SeisanForm
    '**********************************************
    'メンバ変数定義
    '**********************************************
    Private _Kaisaibi As String                                         '開催日
    ''' <summary>
    ''' Venue number taken from the clicked tree node key; an empty string means all venues of the
    ''' day. ReadRaceInfo adds the kaijyoNo condition only when it is non-empty, and choosing a new
    ''' meeting date resets it to empty.
    ''' </summary>
    Private _tvwSelectKaijyoNo As String = ""                           'ツリーで選択されている開催場番号
    ''' <summary>
    ''' Race entries for the current view. ReDim sizes the array to the row count, so UBound equals
    ''' the number of races and entries start at 1. An empty read, or ReDim _RaceInfo(0), leaves
    ''' UBound 0: SetRaceInfo then shows only the header rows and SetTimeColor has nothing to do.
    ''' </summary>
    Private _RaceInfo() As RaceInfoStruct                               'レース情報
    ''' <summary>
    ''' Set to 1 by BtnEnd_Click after the user has confirmed, so MainForm_FormClosing does not ask
    ''' again. With 0, the close came another way, such as the window's close box, and is confirmed
    ''' there.
    ''' </summary>
    Private _EndFlg As Integer = 0                                      '終了フラグ
    ''' <summary>
    ''' Suffix "On" or "Off" appended to the TimeBefore1 and TimeBefore2 style names. SetTimeColor
    ''' flips it at the end of every call, so with Timer2 at 1000 ms the rows in the last two
    ''' warning stages swap styles once per second.
    ''' </summary>
    Private _DenwaShimekiriAlertColor As String = "On"                  '電話締め切りの警告背景色
    ''' <summary>
    ''' Seconds-to-deadline thresholds for SetTimeColor. 300 or more is the calm TimeBefore stage;
    ''' below 300 and above 120 is the steady TimeBefore1Off stage. From 120 down to above 60 the
    ''' row blinks TimeBefore1, and at 60 or less it blinks TimeBefore2. They must stay in
    ''' descending order for the ElseIf chain to reach every stage.
    ''' </summary>
    Private _TimeAlertSecond1 As Integer = 300                          '時間警告秒（１段階目）
    Private _TimeAlertSecond2 As Integer = 120                          '時間警告秒（２段階目）
    Private _TimeAlertSecond3 As Integer = 60                          '時間警告秒（３段階目）
    'グリッドのカラムNO
    Private _ColKaijyoName As Integer = 0                   '場
    Private _ColRaceNo As Integer = 1                       'R
    Private _ColDeadLine As Integer = 2                     'デッドライン 
    Private _ColYomikomi As Integer = 3                     'レースカード読込
    Private _ColGrade As Integer = 4                        'グレード
    Private _ColRaceName As Integer = 5                     'レース名
    Private _ColShinnyu As Integer = 6                      '進入
    ''' <summary>
    ''' Each bet type's three columns (result, payout, popularity) are merged under one heading in
    ''' ClearC1FlexGridProgram. The merge spans from its Kekka index to that index + 2, so each
    ''' group must stay three adjacent indexes in this order.
    ''' </summary>
    Private _Col2RTKekka As Integer = 7                     '２連単結果
    Private _Col2RTHaraimodoshi As Integer = 8              '２連単払戻金
    Private _Col2RTHaraimodoshiNinki As Integer = 9         '２連単払戻金の人気
    Private _Col3RTKekka As Integer = 10                    '３連単結果
    Private _Col3RTHaraimodoshi As Integer = 11             '３連単払戻金
    Private _Col3RTHaraimodoshiNinki As Integer = 12        '３連単払戻金の人気
    Private _ColHenkan As Integer = 13                      '返還
    ''' <summary>
    ''' First of six boat-class columns, 14 to 19. Boat k is drawn at _ColTeiKyubetsu + k - 1, which
    ''' uses up exactly the 20 columns ClearC1FlexGridProgram allocates.
    ''' </summary>
    Private _ColTeiKyubetsu As Integer = 14                 '艇級別
    ''' <summary>
    ''' Form-level GetData used by the bulk-fetch button. The other handlers that download or
    ''' confirm data each create their own GetData.
    ''' </summary>
    Private GetData As New GetData

    ''' <summary>
    ''' Expects pKaisaibi as an eight-digit yyyyMMdd string: the button caption, the deadline
    ''' DateTime built in ReadRaceInfo and the progress captions all slice it at fixed positions.
    ''' The steps run in the order controls, tree, grid, data, timers, because SetRaceInfo and
    ''' SetTimeColor need both the grid layout and _RaceInfo in place.
    ''' </summary>
    Public Sub New(ByVal pKaisaibi As String)

        Try
            ' この呼び出しは、Windows フォーム デザイナーで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            _Kaisaibi = pKaisaibi
            ' Both timers stay off until the grid and _RaceInfo exist. A Timer2 tick before
            ' ReadRaceInfo would run SetTimeColor against an array that has not been allocated
            ' yet.
            Timer1.Enabled = False
            Timer2.Enabled = False

            '**********************************************************
            'コントロールの初期設定
            '**********************************************************
            Me.Icon = My.Resources.SoftIcon                                  'アイコン情報
            Me.Text = System.Windows.Forms.Application.ProductName _
                         & " Version " _
                          & My.Application.Info.Version.Major & "." _
                          & My.Application.Info.Version.Minor & "." _
                          & My.Application.Info.Version.Build & "." _
                          & My.Application.Info.Version.Revision         'タイトル
            Me.BackgroundImage = My.Resources.titleBack                      '背景設定
            Me.BackgroundImageLayout = ImageLayout.Tile                      '背景設定（背景指定）

            '開催場表データをクリア
            ClearKaijyoInfo()

            'C1FlexGrid　プログラムタブの初期設定
            ControlCom.EnableDoubleBuffering(C1FlexGridProgram)         'ダブルバッファリング指定
            FlexGridCom.SetFlexGridCellStyle(C1FlexGridProgram)         'セルのスタイル情報を設定
            ClearC1FlexGridProgram()                                    'セルをクリア

            'イベント定義
            AddHandler C1FlexGridProgram.MouseEnterCell, AddressOf FlexGridCom.C1FlexGrid_MouseEnterCell        'フォーカス取得処理
            AddHandler C1FlexGridProgram.MouseLeaveCell, AddressOf FlexGridCom.C1FlexGrid_MouseLeaveCell        'フォーカス消失処理
            ' With DrawMode set to OwnerDraw, each cell paint raises OwnerDrawCell, handled by the
            ' shared FlexGridCom routine registered next. The mouse enter and leave handlers above
            ' come from the same module.
            C1FlexGridProgram.DrawMode = DrawModeEnum.OwnerDraw                                                  '手動描画イベント定義
            AddHandler C1FlexGridProgram.OwnerDrawCell, AddressOf FlexGridCom.C1FlexGrid_OwnerDrawCell

            ' Turns yyyyMMdd into yyyy年MM月dd日 using characters 1–4, 5–6 and 7–8. The same slicing
            ' recurs wherever this form shows a date.
            BtnKaisaibi.Text = Mid$(_Kaisaibi, 1, 4) & "年" & Mid$(_Kaisaibi, 5, 2) & "月" & Mid$(_Kaisaibi, 7, 2) & "日"

            '開催場情報をセット
            ReadKaisaiJyo(_Kaisaibi)

            'レース情報の読み込み
            ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)

            'レース結果情報の新一覧を表示
            SetRaceInfo()

            ' Timer1 drives the HH:mm:ss clock label and ticks twice a second, so the label
            ' changes within half a second of the system clock. Timer2 recolours the rows once a
            ' second, which is also the blink period of the last warning stages.
            Timer1.Interval = 500
            Timer2.Interval = 1000
            Timer1.Enabled = True
            Timer2.Enabled = True

        Catch ex As Exception
            ' Any failure during setup goes to ExceptionProcess. The timers are only switched on
            ' at the end of the Try, so after such a failure they stay off.
            Call ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the venue tree for a date through KaisaiJyoSet. The guard tests the form's
    ''' _Kaisaibi rather than the argument, so when the current date is empty the tree is left as it
    ''' was, whatever date is passed.
    ''' </summary>
    Private Sub ReadKaisaiJyo(ByVal pKaisaibi As String)
        Try
            If _Kaisaibi = "" Then
                Exit Sub
            End If

            KaisaiJyoSet(pKaisaibi)

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

    '*************************************************************************************************
    '機能      : 選択開催場、選択日程の該当レース情報を読み込む
    'よって    : なし
    '備考      : なし
    '*************************************************************************************************
    Private Sub ReadRaceInfo(ByVal pKaisaibi As String, ByVal pKaijyoNo As String)
        ' Loads the races for pKaisaibi into _RaceInfo entries 1..n, in deadline order, for all
        ' venues when pKaijyoNo is empty or for that one venue otherwise. Each entry gets its
        ' display strings, its deadline as a DateTime for SetTimeColor, and the per-boat class,
        ' start and win rate from ShussoHyo. Once the result is confirmed, it also gets the
        ' formatted payouts. Nothing here touches the grid, so callers follow it with SetRaceInfo.
        Try
            Dim Str_kaisaibi As String
            Dim str_kaijyoNo As String
            Dim sKyoteiNo As String = ""
            Dim sTitle As String = ""
            Dim sRaceNo As String = ""
            Dim sShinnyuHoho As String = ""
            Dim sNichiMoji As String = ""
            Dim sDenwaShimekiri As String = ""
            Dim sGrad As String = ""
            Dim sKyosoMei As String = ""
            Dim sKyoteiHeiki As String = ""
            Dim sHatsubaiFlg As String = ""
            Dim sKekka3Kaime As String
            Dim sKekka3Oddes As String
            Dim sKekka6Kaime As String
            Dim sKekka6Oddes As String
            Dim sFuseiritsuFlg As String = ""
            Dim sTokubaraiFlg As String = ""
            Dim arrKekka3Kaime() As String
            Dim arrKekka6Kaime() As String
            Dim i As Integer = 0
            Dim sTeiban As String
            Dim sKyubetsu As String
            Dim iAverageStart As Decimal
            Dim dZenkokuShoritsu As Decimal

            sKekka3Kaime = ""
            sKekka3Oddes = ""
            sKekka6Kaime = ""
            sKekka6Oddes = ""

            '取得レース情報のsql作成
            Dim sbSelect As New StringBuilder("")
            ' LEFT JOIN keeps races whose meeting has no KaisaiInfo row. Sorting by denwaShimekiri
            ' lists races across venues by closing time, so the grid reads top to bottom in
            ' deadline order.
            sbSelect.Append("SELECT * FROM RaceInfo R LEFT JOIN KaisaiInfo K ON R.kaisaibi = K.kaisaibi AND R.kaijyoNo = K.kaijyoNo")
            ' The @kaijyoNo condition and its parameter are added under the same test further
            ' down, so the SQL and the parameter list agree in both cases.
            If pKaijyoNo <> "" Then
                sbSelect.Append(" WHERE R.kaisaibi=@kaisaibi")
                sbSelect.Append(" AND R.kaijyoNo=@kaijyoNo")
                sbSelect.Append(" ORDER BY R.denwaShimekiri ASC")
            Else
                sbSelect.Append(" WHERE R.kaisaibi=@kaisaibi")
                sbSelect.Append(" ORDER BY R.denwaShimekiri ASC")
            End If

            Dim sbSelectWaku As New StringBuilder("")
            ' One connection serves both the race query and the per-race ShussoHyo queries inside
            ' the loop. The nested Using blocks release the connection, adapters and tables even
            ' when an exception leaves the loop early.
            Using cn As SQLiteConnection = DBManager.GetConnectDB
                Using da As New SQLiteDataAdapter(sbSelect.ToString, cn)
                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    If pKaijyoNo <> "" Then
                        da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                    End If
                    Using dt As New DataTable
                        da.Fill(dt)
                        ' ReDim to the row count gives indexes 0..Count; for example, 12 rows give
                        ' 0..12. Result row i is stored at i + 1, so entry 0 is never used and
                        ' UBound equals the number of races. There is no Preserve, so the previous
                        ' entries are discarded.
                        ReDim _RaceInfo(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            ' Must come first for each entry: it allocates the per-boat arrays
                            ' that the ShussoHyo loop writes into.
                            _RaceInfo(i + 1).Initialize()

                            'データ読み込み
                            sRaceNo = DBNull2Str(dt.Rows.Item(i).Item("raceNo"))
                            ' 0 matches none of SetTimeColor's stages, so the row is restyled on
                            ' the next call even if its new stage equals the one that grid row
                            ' showed before the read.
                            _RaceInfo(i + 1).drawStatus = 0
                            _RaceInfo(i + 1).kaijyoNo = DBNull2Str(dt.Rows.Item(i).Item("kaijyoNo")) '開催場番号
                            _RaceInfo(i + 1).kaijyoName = BoatRaceInfo.GetKaijyoName(_RaceInfo(i + 1).kaijyoNo) '開催場名
                            _RaceInfo(i + 1).title = DBNull2Str(dt.Rows.Item(i).Item("title")) 'タイトル
                            ' Only the string "1" is shown as 初日. Other values are widened to
                            ' full-width digits; for example, 3 becomes "３日目".
                            _RaceInfo(i + 1).nichime = DBNull2Int(dt.Rows.Item(i).Item("nichime")).ToString
                            If _RaceInfo(i + 1).nichime = "1" Then
                                _RaceInfo(i + 1).nichimeMoji = "初日"
                            Else
                                _RaceInfo(i + 1).nichimeMoji = StrConv(_RaceInfo(i + 1).nichime, VbStrConv.Wide) & "日目"
                            End If '日目
                            _RaceInfo(i + 1).raceNo = sRaceNo
                            _RaceInfo(i + 1).raceNum = str2Int(sRaceNo) 'レース番号
                            sGrad = DBNull2Str(dt.Rows.Item(i).Item("grade")) 'グレード
                            _RaceInfo(i + 1).grade = sGrad
                            _RaceInfo(i + 1).gradeMoji = BoatRaceInfo.GetGradeName(sGrad) 'グレード
                            _RaceInfo(i + 1).raceName = DBNull2Str(dt.Rows.Item(i).Item("raceName")) 'レース名
                            _RaceInfo(i + 1).shinnyuHoho = DBNull2Str(dt.Rows.Item(i).Item("shinnyuHoho")) '進入方法
                            ' Code "0" shows 自由 and "1" shows 固定. Any other code, including an
                            ' empty one, leaves the cell blank.
                            If _RaceInfo(i + 1).shinnyuHoho = "0" Then
                                _RaceInfo(i + 1).shinnyuHohoMoji = "自由"
                            ElseIf _RaceInfo(i + 1).shinnyuHoho = "1" Then
                                _RaceInfo(i + 1).shinnyuHohoMoji = "固定"
                            Else
                                _RaceInfo(i + 1).shinnyuHohoMoji = ""
                            End If '進入方法
                            _RaceInfo(i + 1).chushiFlg = DBNull2Str(dt.Rows.Item(i).Item("chushiFlg")) '中止フラグ
                            Str_kaisaibi = pKaisaibi
                            ' str_kaijyoNo receives the race's stored deadline. Its first two
                            ' characters are taken as hours and the next two as minutes.
                            str_kaijyoNo = DBNull2Str(dt.Rows.Item(i).Item("denwaShimekiri"))
                            _RaceInfo(i + 1).denwaShimekiri = Str_kaisaibi & str_kaijyoNo
                            ' Built as "yyyy/MM/dd HH:mm" and parsed with CDate. A deadline of
                            ' "0905" becomes 09:05 on the meeting day; SetTimeColor compares that
                            ' value with the local clock.
                            _RaceInfo(i + 1).denwaShimekiriDateTime = CDate(Mid(pKaisaibi, 1, 4) & "/" _
                                                                           & Mid(pKaisaibi, 5, 2) & "/" _
                                                                           & Mid(pKaisaibi, 7, 2) & " " _
                                                                           & Mid(str_kaijyoNo, 1, 2) & ":" _
                                                                           & Mid(str_kaijyoNo, 3, 2))
                            ' The same slices give the grid text, so "0905" is shown as "09時05分".
                            _RaceInfo(i + 1).denwaShimekiriMoji = Mid(str_kaijyoNo, 1, 2) & "時" _
                                                                  & Mid(str_kaijyoNo, 3, 2) & "分"

                            '枠情報の取得
                            sbSelectWaku.Clear()
                            ' Per-race query on ShussoHyo keyed by date, venue and race number,
                            ' ordered by teiban. The SQL text is rebuilt after Clear on each pass,
                            ' because one StringBuilder is reused for every race.
                            sbSelectWaku.Append("SELECT * FROM ShussoHyo WHERE kaisaibi=@kaisaibi")
                            sbSelectWaku.Append(" AND kaijyoNo=@kaijyoNo")
                            sbSelectWaku.Append(" AND raceNo=@raceNo")
                            sbSelectWaku.Append(" ORDER BY teiban ASC")

                            Using daWaku As New SQLiteDataAdapter(sbSelectWaku.ToString, cn)
                                daWaku.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                daWaku.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _RaceInfo(i + 1).kaijyoNo)
                                daWaku.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceInfo(i + 1).raceNo)
                                Using dtWaku As New DataTable
                                    daWaku.Fill(dtWaku)
                                    For j As Integer = 0 To dtWaku.Rows.Count - 1
                                        sTeiban = DBNull2Str(dtWaku.Rows.Item(j).Item("teiban"))
                                        sKyubetsu = DBNull2Str(dtWaku.Rows.Item(j).Item("kyubetsu"))
                                        iAverageStart = DBNull2Dec(dtWaku.Rows.Item(j).Item("averageStart"))
                                        dZenkokuShoritsu = DBNull2Dec(dtWaku.Rows.Item(j).Item("zenkokuShoritsu"))
                                        ' teiban is used directly as the array index, so boat 1
                                        ' goes to index 1. A teiban outside 0 to 6 raises an
                                        ' exception that lands in the Catch below and stops the
                                        ' read. A boat with no ShussoHyo row keeps a Nothing class
                                        ' and zero start and win rate.
                                        _RaceInfo(i + 1).kyubetsu(CInt(sTeiban)) = sKyubetsu '級別（1・・・Ｂ１，２・・・Ｂ２，３・・・Ａ２，４・・・Ａ１）
                                        _RaceInfo(i + 1).averageStart(CInt(sTeiban)) = iAverageStart  '平均ＳＴ
                                        _RaceInfo(i + 1).zenkokuShoritsu(CInt(sTeiban)) = dZenkokuShoritsu '全国勝率
                                    Next
                                End Using
                            End Using

                            ' Results default to empty strings, which is what the grid shows for
                            ' races without a confirmed result. henkanMoji, by contrast, is
                            ' assigned only inside the confirmed branch.
                            _RaceInfo(i + 1).kekka3Kaime = "" '２連単買い目
                            _RaceInfo(i + 1).kekka3Haraimodoshi = "" '２連単払戻金
                            _RaceInfo(i + 1).kekka3Ninki = "" '２連単人気
                            _RaceInfo(i + 1).kekka6Kaime = "" '３連単買い目
                            _RaceInfo(i + 1).kekka6Haraimodoshi = "" '３連単払戻金
                            _RaceInfo(i + 1).kekka6Ninki = "" '３連単人気

                            ' Results are filled only when kakuteiFlg is "1". For each bet type
                            ' the flags are tested in a fixed order: no sale (hatsubaiFlg not "1")
                            ' comes before 不成立, which comes before the 均一70円 payout. Only when
                            ' none of them applies is the stored result string parsed.
                            If DBNull2Str(dt.Rows.Item(i).Item("kakuteiFlg")) = "1" Then
                                If DBNull2Str(dt.Rows.Item(i).Item("hatsubaiFlg3")) <> "1" Then
                                    _RaceInfo(i + 1).kekka3Kaime = "―"
                                    _RaceInfo(i + 1).kekka3Haraimodoshi = "　成立なし"
                                    _RaceInfo(i + 1).kekka3Ninki = "―"
                                ElseIf DBNull2Str(dt.Rows.Item(i).Item("fuseiritsuFlg3")) = "1" Then
                                    _RaceInfo(i + 1).kekka3Kaime = "―"
                                    _RaceInfo(i + 1).kekka3Haraimodoshi = "　不成立"
                                    _RaceInfo(i + 1).kekka3Ninki = "―"
                                ElseIf DBNull2Str(dt.Rows.Item(i).Item("tokubaraiFlg3")) = "1" Then
                                    _RaceInfo(i + 1).kekka3Kaime = "―"
                                    _RaceInfo(i + 1).kekka3Haraimodoshi = "　均一70円"
                                    _RaceInfo(i + 1).kekka3Ninki = "―"
                                Else
                                    ' kekka3 holds one or more combinations separated by "/", each
                                    ' in the form kaime:payout:ninki. For "1-2:1230:3/1-3:560:1"
                                    ' the loop yields kaime "1-2" CR "1-3", payout "1,230円" CR
                                    ' "560円" and ninki "3" CR "1". An empty string splits into one
                                    ' empty element, leaving all three fields empty.
                                    sKekka3Kaime = DBNull2Str(dt.Rows.Item(i).Item("kekka3")) '２連単買い目
                                    arrKekka3Kaime = Split(sKekka3Kaime, "/")
                                    For j As Integer = 0 To UBound(arrKekka3Kaime)
                                        Dim arrKekka3KaimeArray() As String = Split(arrKekka3Kaime(j), ":")
                                        If _RaceInfo(i + 1).kekka3Kaime = "" Then
                                            _RaceInfo(i + 1).kekka3Kaime = arrKekka3KaimeArray(0)
                                        Else
                                            _RaceInfo(i + 1).kekka3Kaime = _RaceInfo(i + 1).kekka3Kaime & Chr(13) & arrKekka3KaimeArray(0)
                                        End If
                                        If _RaceInfo(i + 1).kekka3Haraimodoshi = "" Then
                                            ' The UBound guards let through a combination that
                                            ' lacks a payout or ninki part. Only the parts present
                                            ' are appended, while its kaime is always listed.
                                            If UBound(arrKekka3KaimeArray) >= 1 Then
                                                ' CInt followed by "#,0" adds thousands separators
                                                ' and drops decimals, so "1230" becomes "1,230円". A
                                                ' non-numeric payout makes CInt throw, which ends
                                                ' the whole read in the Catch.
                                                _RaceInfo(i + 1).kekka3Haraimodoshi = Format(CInt(arrKekka3KaimeArray(1)), "#,0") & "円"
                                            End If
                                        Else
                                            If UBound(arrKekka3KaimeArray) >= 1 Then
                                                _RaceInfo(i + 1).kekka3Haraimodoshi = _RaceInfo(i + 1).kekka3Haraimodoshi & Chr(13) & Format(CInt(arrKekka3KaimeArray(1)), "#,0") & "円"
                                            End If
                                        End If
                                        If _RaceInfo(i + 1).kekka3Ninki = "" Then
                                            If UBound(arrKekka3KaimeArray) >= 2 Then
                                                _RaceInfo(i + 1).kekka3Ninki = arrKekka3KaimeArray(2)
                                            End If
                                        Else
                                            If UBound(arrKekka3KaimeArray) >= 2 Then
                                                _RaceInfo(i + 1).kekka3Ninki = _RaceInfo(i + 1).kekka3Ninki & Chr(13) & arrKekka3KaimeArray(2)
                                            End If
                                        End If
                                    Next
                                End If

                                ' The ３連単 block applies the same flag order and parsing to the
                                ' 6-suffixed flag columns and to kekka6.
                                If DBNull2Str(dt.Rows.Item(i).Item("hatsubaiFlg6")) <> "1" Then
                                    _RaceInfo(i + 1).kekka6Kaime = "―"
                                    _RaceInfo(i + 1).kekka6Haraimodoshi = "　成立なし"
                                    _RaceInfo(i + 1).kekka6Ninki = "―"
                                ElseIf DBNull2Str(dt.Rows.Item(i).Item("fuseiritsuFlg6")) = "1" Then
                                    _RaceInfo(i + 1).kekka6Kaime = "―"
                                    _RaceInfo(i + 1).kekka6Haraimodoshi = "　不成立"
                                    _RaceInfo(i + 1).kekka6Ninki = "―"
                                ElseIf DBNull2Str(dt.Rows.Item(i).Item("tokubaraiFlg6")) = "1" Then
                                    _RaceInfo(i + 1).kekka6Kaime = "―"
                                    _RaceInfo(i + 1).kekka6Haraimodoshi = "　均一70円"
                                    _RaceInfo(i + 1).kekka6Ninki = "―"
                                Else
                                    sKekka6Kaime = DBNull2Str(dt.Rows.Item(i).Item("kekka6")) '３連単買い目
                                    arrKekka6Kaime = Split(sKekka6Kaime, "/")
                                    For j As Integer = 0 To UBound(arrKekka6Kaime)
                                        Dim arrKekka6KaimeArray() As String = Split(arrKekka6Kaime(j), ":")
                                        If _RaceInfo(i + 1).kekka6Kaime = "" Then
                                            _RaceInfo(i + 1).kekka6Kaime = arrKekka6KaimeArray(0)
                                        Else
                                            _RaceInfo(i + 1).kekka6Kaime = _RaceInfo(i + 1).kekka6Kaime & Chr(13) & arrKekka6KaimeArray(0)
                                        End If
                                        If _RaceInfo(i + 1).kekka6Haraimodoshi = "" Then
                                            If UBound(arrKekka6KaimeArray) >= 1 Then
                                                _RaceInfo(i + 1).kekka6Haraimodoshi = Format(CInt(arrKekka6KaimeArray(1)), "#,0") & "円"
                                            End If
                                        Else
                                            If UBound(arrKekka6KaimeArray) >= 1 Then
                                                _RaceInfo(i + 1).kekka6Haraimodoshi = _RaceInfo(i + 1).kekka6Haraimodoshi & Chr(13) & Format(CInt(arrKekka6KaimeArray(1)), "#,0") & "円"
                                            End If
                                        End If
                                        If _RaceInfo(i + 1).kekka6Ninki = "" Then
                                            If UBound(arrKekka6KaimeArray) >= 2 Then
                                                _RaceInfo(i + 1).kekka6Ninki = arrKekka6KaimeArray(2)
                                            End If
                                        Else
                                            If UBound(arrKekka6KaimeArray) >= 2 Then
                                                _RaceInfo(i + 1).kekka6Ninki = _RaceInfo(i + 1).kekka6Ninki & Chr(13) & arrKekka6KaimeArray(2)
                                            End If
                                        End If
                                    Next
                                End If

                                '返還
                                If Not IsDBNull(dt.Rows.Item(i).Item("henkan")) Then
                                    ' The refund text is copied as stored, and a NULL column gives
                                    ' an empty string. Races without a confirmed result never
                                    ' reach this branch, so their henkanMoji stays Nothing.
                                    _RaceInfo(i + 1).henkanMoji = DBNull2Str(dt.Rows.Item(i).Item("henkan"))
                                Else
                                    _RaceInfo(i + 1).henkanMoji = ""
                                End If
                            End If

                        Next i
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' A failure anywhere leaves _RaceInfo already resized, with the entries after the
            ' failing row still at their defaults.
            Call ExceptionProcess(ex)
        End Try

    End Sub

    '*************************************************************************************************
    '機能      : C１フレックスグリッド（プログラムタブ）を初期化する
    'よって    : なし
    '備考      : なし
    '*************************************************************************************************
    Private Sub ClearC1FlexGridProgram()

        ' Resets the grid to two header rows and 20 columns, writes the header captions, merges
        ' and widths, and applies the Title and Teiban styles. Redraw is switched off first and
        ' back on in Finally, so the many changes paint once and painting resumes even after an
        ' exception.
        Try
            C1FlexGridProgram.Redraw = False

            C1FlexGridProgram.ShowButtons = ShowButtonsEnum.Always
            C1FlexGridProgram.Styles.Normal.WordWrap = True
            ' 20 columns: 14 single columns (0 to 13) plus 6 boat columns. Setting Rows.Count to 2
            ' drops all race rows and leaves only the two fixed header rows.
            C1FlexGridProgram.Cols.Count = 20
            C1FlexGridProgram.Rows.Count = 2
            C1FlexGridProgram.Rows.Fixed = 2
            C1FlexGridProgram.Cols.Fixed = 0
            C1FlexGridProgram.Cols.Frozen = 0
            C1FlexGridProgram.AllowEditing = False
            ' Custom merging joins only the ranges added to MergedRanges below, so data cells with
            ' equal text are never merged.
            C1FlexGridProgram.AllowMerging = AllowMergingEnum.Custom
            C1FlexGridProgram.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            C1FlexGridProgram.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            Dim objCellR As C1.Win.C1FlexGrid.CellRange

            C1FlexGridProgram.Item(0, _ColKaijyoName) = "場"
            ' Columns with a single heading are merged down across both header rows, so the
            ' caption fills the two-row header.
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColKaijyoName, 1, _ColKaijyoName)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColRaceNo) = "Ｒ"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColRaceNo, 1, _ColRaceNo)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColDeadLine) = "電話締切"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColDeadLine, 1, _ColDeadLine)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColYomikomi) = "レース" & vbCrLf & "カード"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColYomikomi, 1, _ColYomikomi)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColGrade) = "グレ" & vbCrLf & "ード"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColGrade, 1, _ColGrade)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColRaceName) = "レース名"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColRaceName, 1, _ColRaceName)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(0, _ColShinnyu) = "進入"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColShinnyu, 1, _ColShinnyu)
            C1FlexGridProgram.MergedRanges.Add(objCellR)

            C1FlexGridProgram.Item(0, _Col2RTKekka) = "２連単"
            ' Here the merge runs along row 0 only, from the result column to the second column to
            ' its right, so ２連単 sits above the 結果, 払戻金 and 人気 captions written in row 1.
            objCellR = C1FlexGridProgram.GetCellRange(0, _Col2RTKekka, 0, _Col2RTKekka + 2)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(1, _Col2RTKekka) = "結果"
            C1FlexGridProgram.Item(1, _Col2RTHaraimodoshi) = "払戻金"
            C1FlexGridProgram.Item(1, _Col2RTHaraimodoshiNinki) = "人気"

            C1FlexGridProgram.Item(0, _Col3RTKekka) = "３連単"
            objCellR = C1FlexGridProgram.GetCellRange(0, _Col3RTKekka, 0, _Col3RTKekka + 2)
            C1FlexGridProgram.MergedRanges.Add(objCellR)
            C1FlexGridProgram.Item(1, _Col3RTKekka) = "結果"
            C1FlexGridProgram.Item(1, _Col3RTHaraimodoshi) = "払戻金"
            C1FlexGridProgram.Item(1, _Col3RTHaraimodoshiNinki) = "人気"

            C1FlexGridProgram.Item(0, _ColHenkan) = "返還"
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColHenkan, 1, _ColHenkan)
            C1FlexGridProgram.MergedRanges.Add(objCellR)

            C1FlexGridProgram.Item(0, _ColTeiKyubetsu) = "級別"
            ' 級別 spans row 0 over all six boat columns, and row 1 below receives the boat numbers
            ' 1 to 6.
            objCellR = C1FlexGridProgram.GetCellRange(0, _ColTeiKyubetsu, 0, _ColTeiKyubetsu + 5)
            C1FlexGridProgram.MergedRanges.Add(objCellR)

            For i As Integer = 1 To 6
                C1FlexGridProgram.Item(1, _ColTeiKyubetsu - 1 + i) = i.ToString
            Next

            'スタイルのセット
            '列幅
            C1FlexGridProgram.Cols(_ColKaijyoName).Width = 65 '場
            C1FlexGridProgram.Cols(_ColRaceNo).Width = 45 'Ｒ
            C1FlexGridProgram.Cols(_ColDeadLine).Width = 85 '電話締切
            C1FlexGridProgram.Cols(_ColYomikomi).Width = 55 'レース読込ボタン
            C1FlexGridProgram.Cols(_ColGrade).Width = 65 'グレード
            C1FlexGridProgram.Cols(_ColRaceName).Width = 155 'レース名
            C1FlexGridProgram.Cols(_ColShinnyu).Width = 65 '進入
            C1FlexGridProgram.Cols(_Col2RTKekka).Width = 65 '２連単結果
            C1FlexGridProgram.Cols(_Col2RTHaraimodoshi).Width = 110 '２連単払戻金
            C1FlexGridProgram.Cols(_Col2RTHaraimodoshiNinki).Width = 55 '２連単払戻金人気
            C1FlexGridProgram.Cols(_Col3RTKekka).Width = 65 '３連単結果
            C1FlexGridProgram.Cols(_Col3RTHaraimodoshi).Width = 110 '３連単払戻金
            C1FlexGridProgram.Cols(_Col3RTHaraimodoshiNinki).Width = 55 '３連単払戻金人気
            C1FlexGridProgram.Cols(_ColHenkan).Width = 70 '返還
            For i As Integer = 1 To 6 '艇級別
                C1FlexGridProgram.Cols(_ColTeiKyubetsu - 1 + i).Width = 30
            Next

            '行高
            C1FlexGridProgram.Rows(0).Height = 25
            C1FlexGridProgram.Rows(1).Height = 25

            Dim iGridWidth As Integer '最終的なグリッドの幅

            iGridWidth = 0
            For i As Integer = 0 To C1FlexGridProgram.Cols.Count - 1
                iGridWidth = iGridWidth + C1FlexGridProgram.Cols(i).Width
            Next

            C1FlexGridProgram.SetCellStyle(0, _ColKaijyoName, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColRaceNo, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColDeadLine, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColYomikomi, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColGrade, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColRaceName, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColShinnyu, "Title")
            C1FlexGridProgram.SetCellStyle(0, _Col2RTKekka, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col2RTKekka, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col2RTHaraimodoshi, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col2RTHaraimodoshiNinki, "Title")
            C1FlexGridProgram.SetCellStyle(0, _Col3RTKekka, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col3RTKekka, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col3RTHaraimodoshi, "Title")
            C1FlexGridProgram.SetCellStyle(1, _Col3RTHaraimodoshiNinki, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColHenkan, "Title")
            C1FlexGridProgram.SetCellStyle(0, _ColTeiKyubetsu, "Title")
            For i As Integer = 1 To 6 '艇番別枠情報
                ' Row 1 boat-number cells get styles named Teiban1 to Teiban6, built from the loop
                ' counter.
                C1FlexGridProgram.SetCellStyle(1, _ColTeiKyubetsu - 1 + i, "Teiban" & i.ToString)
            Next

        Catch ex As Exception
            Call ExceptionProcess(ex)

        Finally
            C1FlexGridProgram.Redraw = True

        End Try
    End Sub

    '################################################################################################
    '###機能 : レース結果情報を配列から１個ずつ読み込みデータを表示する
    '### 引数 : なし
    '### 戻値 : なし
    '################################################################################################
    Private Sub SetRaceInfo()
        Dim i As Integer
        Dim iGridRow As Integer

        ' Copies _RaceInfo into the grid. Entry i goes to row i + 1 because rows 0 and 1 are fixed
        ' headers, so entry 1 lands in row 2. The row count is UBound + 2, so UBound 0 leaves only
        ' the headers. The method ends with SetTimeColor, so new rows get their deadline colours
        ' at once rather than on the next Timer2 tick.
        C1FlexGridProgram.Redraw = False
        Try
            C1FlexGridProgram.Rows.Count = UBound(_RaceInfo) + 2
            For i = 1 To UBound(_RaceInfo)
                iGridRow = i + 1
                C1FlexGridProgram.Rows(iGridRow).Height = 30
                C1FlexGridProgram.Item(iGridRow, _ColKaijyoName) = _RaceInfo(i).kaijyoName
                C1FlexGridProgram.Item(iGridRow, _ColRaceNo) = _RaceInfo(i).raceNum.ToString & "R"  'レース番号
                C1FlexGridProgram.Item(iGridRow, _ColDeadLine) = _RaceInfo(i).denwaShimekiriMoji '電話締切
                ' The race card column always shows 表示, and the Big.NormalBtn style is applied to
                ' it further down. C1FlexGridProgram_MouseClick reacts to clicks in this column.
                C1FlexGridProgram.Item(iGridRow, _ColYomikomi) = "表示" 'レース読込
                C1FlexGridProgram.Item(iGridRow, _ColGrade) = _RaceInfo(i).gradeMoji 'グレード
                C1FlexGridProgram.Item(iGridRow, _ColRaceName) = _RaceInfo(i).raceName 'レース名
                C1FlexGridProgram.Item(iGridRow, _ColShinnyu) = _RaceInfo(i).shinnyuHohoMoji '進入

                ' A cancelled race (chushiFlg "1") shows 中止 in both result columns and blanks the
                ' payout, popularity and refund cells, whatever result data the entry holds.
                If _RaceInfo(i).chushiFlg = "1" Then
                    C1FlexGridProgram.Item(iGridRow, _Col2RTKekka) = "中止"
                    C1FlexGridProgram.Item(iGridRow, _Col2RTHaraimodoshi) = ""
                    C1FlexGridProgram.Item(iGridRow, _Col2RTHaraimodoshiNinki) = ""
                    C1FlexGridProgram.Item(iGridRow, _Col3RTKekka) = "中止"
                    C1FlexGridProgram.Item(iGridRow, _Col3RTHaraimodoshi) = ""
                    C1FlexGridProgram.Item(iGridRow, _Col3RTHaraimodoshiNinki) = ""
                    C1FlexGridProgram.Item(iGridRow, _ColHenkan) = ""

                Else
                    C1FlexGridProgram.Item(iGridRow, _Col2RTKekka) = _RaceInfo(i).kekka3Kaime
                    C1FlexGridProgram.Item(iGridRow, _Col2RTHaraimodoshi) = _RaceInfo(i).kekka3Haraimodoshi
                    C1FlexGridProgram.Item(iGridRow, _Col2RTHaraimodoshiNinki) = _RaceInfo(i).kekka3Ninki
                    C1FlexGridProgram.Item(iGridRow, _Col3RTKekka) = _RaceInfo(i).kekka6Kaime
                    C1FlexGridProgram.Item(iGridRow, _Col3RTHaraimodoshi) = _RaceInfo(i).kekka6Haraimodoshi
                    C1FlexGridProgram.Item(iGridRow, _Col3RTHaraimodoshiNinki) = _RaceInfo(i).kekka6Ninki
                    C1FlexGridProgram.Item(iGridRow, _ColHenkan) = _RaceInfo(i).henkanMoji
                End If
                For k As Integer = 1 To 6
                    ' The class code is written as the cell text and also passed as the style
                    ' name, so each class value selects the style of the same name.
                    C1FlexGridProgram.Item(iGridRow, _ColTeiKyubetsu + k - 1) = _RaceInfo(i).kyubetsu(k)
                    C1FlexGridProgram.SetCellStyle(iGridRow, _ColTeiKyubetsu + k - 1, _RaceInfo(i).kyubetsu(k))
                Next
                C1FlexGridProgram.SetCellStyle(iGridRow, _ColYomikomi, "Big.NormalBtn")

            Next

            ' SetTimeColor also flips the blink flag, so every redisplay moves the On/Off phase
            ' forward by one step.
            SetTimeColor()

        Catch ex As Exception
            Call ExceptionProcess(ex)
        Finally
            C1FlexGridProgram.Redraw = True

        End Try

    End Sub

    Private Sub KaisaiJyoSet(ByVal pKaisaibi As String)
        Dim sKaijyoNo As String
        Dim iNichime As Integer
        Dim sKaijyoName As String = ""
        Dim sGrade As String
        Dim sGradeMoji As String = ""
        Dim sSaishubi As String = ""
        Dim sNichime As String = ""

        ' Rebuilds the venue tree: a root keyed "r" with the text 競艇場, then one child per
        ' KaisaiInfo row, ordered by venue number. The root is added before the empty-date check,
        ' so even without a date the tree shows the root, and clicking it selects all venues.
        Try
            tvwKaijyo.Nodes.Clear()
            tvwKaijyo.ImageList = Me.ImageList1
            Dim parentNodeKaijyo As TreeNode = tvwKaijyo.Nodes.Add("r", "競艇場", 0, 1)

            If pKaisaibi = "" Then
                Exit Sub
            End If

            Dim sbSelect As New StringBuilder("")
            sbSelect.Append("SELECT * from KaisaiInfo WHERE kaisaibi=@kaisaibi")
            sbSelect.Append(" ORDER BY kaijyoNo ASC")

            Using cn As SQLiteConnection = DBManager.GetConnectDB
                Using da As New SQLiteDataAdapter(sbSelect.ToString, cn)
                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    Using dt As New DataTable
                        da.Fill(dt)
                        For i As Integer = 0 To dt.Rows.Count - 1
                            sKaijyoNo = DBNull2Str(dt.Rows.Item(i).Item("kaijyoNo"))
                            iNichime = DBNull2Int(dt.Rows.Item(i).Item("nichime"))
                            sGrade = DBNull2Str(dt.Rows.Item(i).Item("grade"))
                            sSaishubi = DBNull2Str(dt.Rows.Item(i).Item("saishubiFlg"))
                            sGradeMoji = BoatRaceInfo.GetGradeName(sGrade)
                            If sSaishubi = "1" Then
                                sNichime = "最終日"
                            Else
                                If iNichime = 0 Then
                                    sNichime = ""
                                ElseIf iNichime = 1 Then
                                    sNichime = "初　日"
                                Else
                                    sNichime = StrConv(iNichime.ToString(), vbWide) & "日目"
                                End If
                            End If

                            ' The child key is "k" plus the venue number. tvwKaijyo_NodeMouseClick
                            ' reads it back from the second and third characters, so venue numbers
                            ' must be two characters long. The text has the form
                            ' number:name(grade:day), and image indexes 0 and 1 are the normal and
                            ' selected images, as for the root.
                            Dim childNode As TreeNode = tvwKaijyo.Nodes.Find("r", True)(0).Nodes.Add("k" & sKaijyoNo,
                                                                                                    sKaijyoNo & ":" & BoatRaceInfo.GetKaijyoName(sKaijyoNo) _
                                                                                                    & "(" & sGradeMoji & ":" & sNichime & ")",
                                                                                                    0, 1)

                        Next
                    End Using
                End Using
            End Using
            ' Expands the root so the venues are visible without a click.
            tvwKaijyo.Nodes(0).Expand()
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub


    '*************************************************************************************************
    '機能       : 開催場選択リストを初期化する
    'よって     : なし
    '備考       : なし
    '*************************************************************************************************
    Private Sub ClearKaijyoInfo()
        Try
            ' Only the tree is cleared. _tvwSelectKaijyoNo keeps its value, so a caller that
            ' rebuilds the tree keeps the previous venue filter.
            tvwKaijyo.Nodes.Clear()

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' Now is formatted from the local clock, the same clock SetTimeColor compares
            ' deadlines against.
            Me.ToolStripLabelTime.Text = Now.ToString("HH:mm:ss")
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    '*************************************************************************************************
    '機能      : 色のセットのタイマー
    'よって    : なし
    '備考      : なし
    '*************************************************************************************************
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Redraw is switched off around SetTimeColor so that its thirteen style changes per row
        ' are painted in one pass. SetTimeColor handles its own exceptions in its Catch, so this
        ' handler has no Try.
        C1FlexGridProgram.Redraw = False
        SetTimeColor()
        C1FlexGridProgram.Redraw = True
    End Sub

    Private Sub SetTimeColor()
        ' Chooses a style stage for each row from its chushiFlg and the seconds left to its
        ' deadline, then applies that stage's style to the thirteen data columns. The race card
        ' and boat-class columns keep the styles SetRaceInfo set. Entry i is styled in row i + 1,
        ' so this must run only after ReadRaceInfo and SetRaceInfo have sized _RaceInfo and the
        ' grid to match.
        Try
            Dim i As Integer
            Dim iKyoteiCount As Integer
            Dim alDiffDenwaShimekiri As Long
            Dim dtmNow As DateTime
            Dim sNowDateTime As String

            dtmNow = Now
            ' Both times are formatted as fixed-width yyyyMMddHHmmss strings, so a plain string
            ' comparison orders them the same way as the times themselves.
            sNowDateTime = dtmNow.ToString("yyyyMMddHHmmss")

            With C1FlexGridProgram
                For i = 1 To UBound(_RaceInfo)
                    iKyoteiCount = i + 1
                    If _RaceInfo(i).chushiFlg = "1" Then
                        If _RaceInfo(i).drawStatus <> 1 Then
                            .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeCancel.Left")
                            .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeCancel.Center")
                            .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeCancel.Center")
                            _RaceInfo(i).drawStatus = 1
                        End If
                    Else
                        ' A deadline strictly before now counts as closed (stage 2). In the exact
                        ' second of the deadline the strings are equal, so the row falls through
                        ' to the countdown with 0 seconds left and takes the final blinking stage.
                        If _RaceInfo(i).denwaShimekiriDateTime.ToString("yyyyMMddHHmmss") < sNowDateTime Then
                            If _RaceInfo(i).drawStatus <> 2 Then
                                .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeOver.Left")
                                .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeOver.Right")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeOver.Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeOver.Center")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeOver.Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeOver.Right")
                                .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeOver.Left")
                                _RaceInfo(i).drawStatus = 2
                            End If
                        Else
                            ' Seconds left until the deadline; for a deadline of 15:30:00 and a
                            ' current time of 15:28:30 this gives 90.
                            alDiffDenwaShimekiri = DateDiff(DateInterval.Second, dtmNow, _RaceInfo(i).denwaShimekiriDateTime) '電話締切までの秒数
                            ' 300 seconds or more left: the calm stage 3, restyled only when the
                            ' row enters it.
                            If alDiffDenwaShimekiri >= _TimeAlertSecond1 Then
                                If _RaceInfo(i).drawStatus <> 3 Then
                                    .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeBefore.Left")
                                    .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeBefore.Right")
                                    .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeBefore.Right")
                                    .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeBefore.Center")
                                    .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeBefore.Right")
                                    .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeBefore.Right")
                                    .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeBefore.Left")
                                    _RaceInfo(i).drawStatus = 3
                                End If
                            ElseIf alDiffDenwaShimekiri < _TimeAlertSecond1 AndAlso alDiffDenwaShimekiri > _TimeAlertSecond2 Then
                                If _RaceInfo(i).drawStatus <> 4 Then
                                    .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeBefore1Off.Left")
                                    .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeBefore1Off.Right")
                                    .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeBefore1Off.Right")
                                    .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeBefore1Off.Center")
                                    .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeBefore1Off.Right")
                                    .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeBefore1Off.Right")
                                    .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeBefore1Off.Left")
                                    _RaceInfo(i).drawStatus = 4
                                End If

                            ElseIf alDiffDenwaShimekiri <= _TimeAlertSecond2 AndAlso alDiffDenwaShimekiri > _TimeAlertSecond3 Then
                                ' From 120 down to 61 seconds with the initial thresholds, for
                                ' example 90. There is no drawStatus check here, because the style
                                ' name alternates between TimeBefore1On and TimeBefore1Off with
                                ' the blink flag on every call. drawStatus records 5 for the On
                                ' phase and 6 for the Off phase.
                                .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Left")
                                .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeBefore1" & _DenwaShimekiriAlertColor & ".Left")
                                If _DenwaShimekiriAlertColor = "On" Then
                                    _RaceInfo(i).drawStatus = 5
                                Else
                                    _RaceInfo(i).drawStatus = 6
                                End If
                            ElseIf _TimeAlertSecond3 >= alDiffDenwaShimekiri Then
                                ' 60 seconds or less, down to 0: the same blinking with
                                ' TimeBefore2 styles, recording 7 for On and 8 for Off. Values
                                ' below zero never get here, because the closed test comes first.
                                .SetCellStyle(iKyoteiCount, _ColKaijyoName, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceNo, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColDeadLine, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColGrade, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _ColRaceName, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Left")
                                .SetCellStyle(iKyoteiCount, _ColShinnyu, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTKekka, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshi, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col2RTHaraimodoshiNinki, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTKekka, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshi, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _Col3RTHaraimodoshiNinki, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Right")
                                .SetCellStyle(iKyoteiCount, _ColHenkan, "Big.TimeBefore2" & _DenwaShimekiriAlertColor & ".Left")
                                If _DenwaShimekiriAlertColor = "On" Then
                                    _RaceInfo(i).drawStatus = 7
                                Else
                                    _RaceInfo(i).drawStatus = 8
                                End If
                            End If
                        End If
                    End If
                Next i
            End With

            ' Flipped once per call, after all rows, so every blinking row shares the same phase.
            If _DenwaShimekiriAlertColor = "On" Then
                _DenwaShimekiriAlertColor = "Off"
            Else
                _DenwaShimekiriAlertColor = "On"
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub tvwKaijyo_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvwKaijyo.NodeMouseClick
        Try
            ' The root "r" clears the venue filter. A venue node key such as "k05" yields "05"
            ' through Substring(1, 2). The read and the redisplay follow at once, so the grid
            ' follows the clicked node.
            Dim tnd As TreeNode = e.Node
            If tnd.Name = "r" Then
                _tvwSelectKaijyoNo = ""
            Else
                _tvwSelectKaijyoNo = tnd.Name.Substring(1, 2) 'ツリーで選択されている開催場番号
            End If
            ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
            SetRaceInfo()
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '終了フラグが１の時は、チェックしない
        '（終了ボタン押下で確認済みのため）
        If _EndFlg = 0 Then
            ' Asked only when _EndFlg is 0. Choosing Cancel sets e.Cancel, so the form stays open
            ' and the DriverEnd calls below are not reached.
            If MessageBox.Show(Me, _
                            "終了しますか？", _
                            APP_TITLE, _
                            MessageBoxButtons.OKCancel, _
                            MessageBoxIcon.Question) = DialogResult.Cancel Then

                _EndFlg = 0
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Reached on every close that goes ahead, whether through BtnEnd_Click or the close box.
        Call DBAccess.DriverEnd()
        Call BoatRaceBet.DriverEnd()
    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, _
                                         e As System.Windows.Forms.ToolStripItemClickedEventArgs)

        Try
            ' Passing timedate.cpl to Process.Start lets the shell open the Windows date and time
            ' settings, where the clock that the deadline colours depend on is set.
            Process.Start("timedate.cpl")
        Catch ex As Exception

            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnEnd_Click(sender As Object, e As EventArgs) Handles BtnEnd.Click
        If MessageBox.Show(Me, _
                           "終了しますか？", _
                           APP_TITLE, _
                           MessageBoxButtons.OKCancel, _
                           MessageBoxIcon.Question) = DialogResult.OK Then

            ' Setting _EndFlg before Close tells MainForm_FormClosing that the user has already
            ' confirmed, so no second prompt appears.
            _EndFlg = 1
            Me.Close()
        End If
    End Sub

    Private Sub BtnIkkatsuShutoku_Click(sender As Object, e As EventArgs) Handles BtnIkkatsuShutoku.Click
        ' Runs the modal GetWebDataForm for the current date with the arguments "" and "0", then
        ' calls UpdateDeadLineTimeShoriStart while a wait message is shown. Finally it rereads and
        ' redisplays the races with the current venue filter.
        Try
            'レースデータのWEBからのダウンロード、各種データベース情報の更新を行う
            'WEBによる最新取得処理
            Using frm As New GetWebDataForm(_Kaisaibi, _
                                            "", _
                                            "0")
                frm.ShowDialog(Me)
            End Using

            '----------------------------------
            '電話締切時刻の更新　ここから
            '----------------------------------
            Using frmWait As New Form
                ' The wait window is borderless, has no control box and stays out of the taskbar,
                ' so the user cannot close it. It closes when the Using block disposes it after
                ' the deadline update returns.
                frmWait.StartPosition = FormStartPosition.CenterScreen
                frmWait.ShowIcon = False
                frmWait.ControlBox = False
                frmWait.MinimizeBox = False
                frmWait.MaximizeBox = False
                frmWait.FormBorderStyle = FormBorderStyle.None
                frmWait.ShowInTaskbar = False
                frmWait.Height = 100
                frmWait.Width = 350
                frmWait.BackgroundImageLayout = ImageLayout.Stretch
                frmWait.BackColor = Color.DarkBlue
                Dim lblWait As New Label
                lblWait.BackColor = Color.Transparent
                lblWait.ForeColor = Color.White
                frmWait.Controls.Add(lblWait)
                With lblWait
                    .Dock = DockStyle.Fill
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)

                End With
                lblWait.Text = String.Format("電話締切時刻の確認中・・・{0}（{1}年{2}月{3}日）", vbCrLf, Mid$(_Kaisaibi, 1, 4), Mid$(_Kaisaibi, 5, 2), Mid$(_Kaisaibi, 7, 2))
                ' Show is modeless and the update below runs on the UI thread, so Refresh forces
                ' the window to paint now. Without it, the message would not appear until the work
                ' had finished.
                frmWait.Show(Me)
                frmWait.Refresh()

                Call Me.GetData.UpdateDeadLineTimeShoriStart(_Kaisaibi)
            End Using
            '----------------------------------
            '電話締切時刻の更新　ここまで
            '----------------------------------

            'レースの情報を取得する
            Call ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)

            'グリッドに出力する
            Call SetRaceInfo()

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnIkkatsuShutokuOrijinaruTenji_Click(sender As Object, e As EventArgs) Handles BtnIkkatsuShutokuOrijinaruTenji.Click
        Dim pbBar As ProgressBar

        ' Calls DBAccess.GetKyoteiBiyori for every race of the current date at every venue,
        ' regardless of the venue filter, and updates a modeless progress window after each race.
        ' It then rereads the grid using the filter.
        Try
            '一括オリジナル展示情報取得　ここから
            Using frmp As New Form
                frmp.StartPosition = FormStartPosition.CenterScreen
                frmp.ShowIcon = False
                frmp.ControlBox = False
                frmp.MinimizeBox = False
                frmp.MaximizeBox = False
                frmp.FormBorderStyle = FormBorderStyle.None
                frmp.ShowInTaskbar = False
                frmp.Height = 100
                frmp.Width = 350
                frmp.BackgroundImageLayout = ImageLayout.Stretch
                frmp.BackColor = Color.DarkGreen
                Dim lblP As New Label
                lblP.BackColor = Color.Transparent
                lblP.ForeColor = Color.White
                frmp.Controls.Add(lblP)
                With lblP
                    .Location = New Point(16, 20)
                    .Size = New Size(320, 20)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                    .Text = "オリジナル展示取得中・・・"
                End With
                pbBar = New ProgressBar
                frmp.Controls.Add(pbBar)
                With pbBar
                    .Location = New Point(16, 53)
                    .Size = New Size(320, 20)
                End With
                frmp.Show(Me)
                frmp.Refresh()
                '取得レース情報のsql作成
                Dim sbSelect As New StringBuilder("")
                sbSelect.Append("SELECT * from RaceInfo WHERE kaisaibi=@kaisaibi")
                sbSelect.Append(" ORDER BY kaijyoNo ASC, raceNo ASC")

                Dim getdata As New GetData '//仮

                Dim KaijyoNo As String
                Dim RaceNo As String

                Using cn As SQLiteConnection = DBManager.GetConnectDB
                    Using da As New SQLiteDataAdapter(sbSelect.ToString, cn)
                        da.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                        Using dt As New DataTable
                            da.Fill(dt)
                            ' Maximum is the race count and Value is set to i + 1 after each race,
                            ' so the bar is full after the last one. With no races the loop does
                            ' not run and the bar stays empty.
                            pbBar.Maximum = dt.Rows.Count
                            pbBar.Minimum = 0
                            pbBar.Value = 0

                            For i As Integer = 0 To dt.Rows.Count - 1

                                KaijyoNo = DBNull2Str(dt.Rows.Item(i).Item("kaijyoNo"))
                                RaceNo = DBNull2Str(dt.Rows.Item(i).Item("raceNo"))
                                ' The label and the bar are refreshed by hand on every pass,
                                ' because the loop keeps the UI thread busy and no paint messages
                                ' are handled in between.
                                lblP.Text = BoatRaceInfo.GetKaijyoCompactName(KaijyoNo) & " " & RaceNo & "R　オリジナル展示取得中"
                                lblP.Refresh()
                                Call DBAccess.GetKyoteiBiyori(_Kaisaibi, _
                                                              KaijyoNo, _
                                                              RaceNo)
                                pbBar.Value = i + 1
                                pbBar.Refresh()
                            Next
                        End Using
                    End Using
                End Using
            End Using
            '一括オリジナル展示情報取得　ここまで
            Call ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
            Call SetRaceInfo()

        Catch ex As Exception
            Call ExceptionProcess(ex)
        Finally
        End Try
    End Sub

    Private Sub C1FlexGridProgram_MouseClick(sender As Object, e As MouseEventArgs) Handles C1FlexGridProgram.MouseClick
        Try
            ' MouseRow and MouseCol give the cell under the pointer. Rows 0 and 1 are headers, so
            ' only data rows continue, and only the race card column opens anything.
            Dim iCol As Integer = C1FlexGridProgram.MouseCol
            Dim iRow As Integer = C1FlexGridProgram.MouseRow
            If iRow < 2 Then
                Exit Sub
            End If

            'レースカード情報の読込み
            If iCol = _ColYomikomi Then
                Dim lblC As Label
                Using frmf As New Form
                    frmf.StartPosition = FormStartPosition.CenterScreen
                    frmf.ShowIcon = False
                    frmf.ControlBox = False
                    frmf.MinimizeBox = False
                    frmf.MaximizeBox = False
                    frmf.FormBorderStyle = FormBorderStyle.None
                    frmf.ShowInTaskbar = False
                    frmf.Height = 75
                    frmf.Width = 350
                    frmf.BackgroundImageLayout = ImageLayout.Stretch
                    frmf.BackColor = Color.DarkBlue
                    lblC = New Label
                    lblC.BackColor = Color.Transparent
                    lblC.ForeColor = Color.White
                    frmf.Controls.Add(lblC)
                    With lblC
                        .Dock = DockStyle.Fill
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                        .Text = "レースカードの読み込み中です・・・"
                        .Refresh()
                    End With
                    ' The wait message is shown and painted before BoatRaceCardForm is
                    ' constructed, so it stays visible while the card loads. The Using block then
                    ' disposes it as soon as the card's Show returns.
                    frmf.Show()
                    frmf.Refresh()

                    ' Grid row r holds _RaceInfo(r - 1), so row 2 is entry 1; this reverses the
                    ' mapping used in SetRaceInfo.
                    Dim racesi As Integer = iRow - 1
                    Dim frmRace As New BoatRaceCardForm(_Kaisaibi, _RaceInfo(racesi).kaijyoNo, _RaceInfo(racesi).raceNo)
                    ' The card is modeless and owned by this form, so several cards can be open at
                    ' once, and they close together with the main form.
                    frmRace.Show(Me)

                    ' When a card closes, RaceCardForm_FormClosed rereads and redraws the grid, so
                    ' the grid reflects the database after the card is gone.
                    AddHandler frmRace.FormClosed, AddressOf RaceCardForm_FormClosed

                End Using
            End If

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub RaceCardForm_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Skipped when this form is already disposed or has no window handle, as when the cards it
        ' owns close during its own shutdown. Otherwise it rereads with the current date and venue
        ' filter.
        If Me.IsDisposed = True OrElse Me.IsHandleCreated = False Then
            Return
        End If

        Call ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
        Call SetRaceInfo()
    End Sub

    Private Sub ToolStripLabelTime_Click(sender As Object, e As EventArgs) Handles ToolStripLabelTime.Click
        Try
            ' Clicking the clock label opens the same date and time settings as the status strip
            ' handler.
            Process.Start("timedate.cpl")
        Catch ex As Exception

            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ToolStripButtonEnvSet_Click(sender As Object, e As EventArgs) Handles ToolStripButtonEnvSet.Click
        Try
            ' The settings dialogs are modal and disposed by Using when they close. The grid is
            ' not reread afterwards.
            Using frm As New EnvSetForm
                frm.ShowDialog()
            End Using
        Catch ex As Exception

            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ToolStripButtonLoginSet_Click(sender As Object, e As EventArgs) Handles ToolStripButtonLoginSet.Click
        Try
            Using frm As New LoginSetForm
                frm.ShowDialog()
            End Using
        Catch ex As Exception

            Call ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub ToolStripButtonOddsAdjustmentPercentage_Click(sender As Object, e As EventArgs) Handles ToolStripButtonOddsAdjustmentPercentage.Click
        Try
            Using frm As New OddsAdjustmentForm
                frm.ShowDialog()
            End Using
        Catch ex As Exception

            Call ExceptionProcess(ex)
        End Try
    End Sub
    '入金指示
    Private ReadOnly Property NyukinFormInstance As NyukinForm
        Get
            ' Creates a new window when none exists yet or the last one was disposed, which
            ' happens when a modeless form shown with Show is closed.
            If _NyukinFormInstance Is Nothing OrElse _NyukinFormInstance.IsDisposed Then
                _NyukinFormInstance = New NyukinForm
            End If
            Return _NyukinFormInstance
        End Get
    End Property

    Private Sub ToolStripButtonNyukin_Click(sender As Object, e As EventArgs) Handles ToolStripButtonNyukin.Click
        Try
            ' Show is called only while the window is hidden, so a second click neither opens a
            ' second copy nor shows it again. Shown with Me as owner, it stays above this form.
            If NyukinFormInstance.Visible.Equals(False) Then
                NyukinFormInstance.Show(Me)
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub
    '精算指示
    Private ReadOnly Property SeisanFormInstance As SeisanForm
        Get
            ' Same pattern as NyukinFormInstance: the window is recreated after it has been closed
            ' and disposed.
            If _SeisanFormInstance Is Nothing OrElse _SeisanFormInstance.IsDisposed Then
                _SeisanFormInstance = New SeisanForm
            End If
            Return _SeisanFormInstance
        End Get
    End Property

    Private Sub ToolStripButtonSeisan_Click(sender As Object, e As EventArgs) Handles ToolStripButtonSeisan.Click
        Try
            If SeisanFormInstance.Visible.Equals(False) Then
                SeisanFormInstance.Show(Me)
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub
    '残高照会
    Private ReadOnly Property ZandakaFormInstance As ZandakaForm
        Get
            ' Same pattern as NyukinFormInstance, for the balance window.
            If _ZandakaFormInstance Is Nothing OrElse _ZandakaFormInstance.IsDisposed Then
                _ZandakaFormInstance = New ZandakaForm
            End If
            Return _ZandakaFormInstance
        End Get
    End Property

    Private Sub ToolStripButtonZandaka_Click(sender As Object, e As EventArgs) Handles ToolStripButtonZandaka.Click
        Try
            If ZandakaFormInstance.Visible.Equals(False) Then
                ZandakaFormInstance.Show(Me)
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub
    'ボートレース公式サイトを開く
    Private Sub ToolStripButtonKeirinJP_Click(sender As Object, e As EventArgs) Handles ToolStripButtonKeirinJP.Click
        Try
            ' GetIsNetworkAvailable reports only whether some network interface is up, not whether
            ' the site can be reached. When none is up, an error box is shown and no browser
            ' starts.
            Dim isConnect As Boolean = NetworkInterface.GetIsNetworkAvailable()
            If isConnect = False Then
                MessageBox.Show("ネットワークに接続されていません。" & vbCr & "ネットワークの接続を確認後してください。" & vbCr & "確認後に、再度、ソフトをご起動してください。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Exit Sub
            End If

            ' Process.Start with a web address opens it in the default browser.
            Process.Start("https://www.boatrace.jp/")

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    '開催日の選択
    Private Async Sub BtnKaisaibi_Click(sender As Object, e As EventArgs) Handles BtnKaisaibi.Click
        Try
            ' Only a non-empty date that differs from the current one triggers a reload. Choosing
            ' the same date or cancelling leaves the tree and grid untouched.
            Using frm As New SelectKaisaibiForm(_Kaisaibi)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    Dim sDate As String = frm.GetDate()
                    If sDate <> "" Then
                        If _Kaisaibi <> sDate Then
                            _Kaisaibi = sDate
                            ' Clears the venue filter so the new date is listed for all venues,
                            ' matching the rebuilt tree, which has no venue selected.
                            _tvwSelectKaijyoNo = ""
                            BtnKaisaibi.Text = Mid$(_Kaisaibi, 1, 4) & "年" & Mid$(_Kaisaibi, 5, 2) & "月" & Mid$(_Kaisaibi, 7, 2) & "日"
                            Dim oGetData As New GetData
                            ' Await returns control to the message loop until ConfirmData
                            ' finishes. The code after it resumes on the UI thread, so the tree
                            ' and grid updates that follow run on the thread that owns those
                            ' controls.
                            Await oGetData.ConfirmData(_Kaisaibi)
                            ReadKaisaiJyo(_Kaisaibi)
                            ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
                            SetRaceInfo()
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    '番組表の再取得
    Private Async Sub BtnBangumihyo_Click(sender As Object, e As EventArgs) Handles BtnBangumihyo.Click
        Try
            ' Awaits BangumiDL and then ConfirmData for the current date, then runs GetWebDataForm
            ' and the deadline update as the bulk-fetch handler does. Finally it rebuilds the tree
            ' and the grid from scratch.
            Dim oGetData As New GetData
            Await oGetData.BangumiDL(_Kaisaibi)
            Await oGetData.ConfirmData(_Kaisaibi)

            Using frm As New GetWebDataForm(_Kaisaibi, "", "0")
                frm.ShowDialog(Me)
            End Using

            '電話締切時刻の更新
            Using frmWait As New Form
                frmWait.StartPosition = FormStartPosition.CenterScreen
                frmWait.ShowIcon = False
                frmWait.ControlBox = False
                frmWait.MinimizeBox = False
                frmWait.MaximizeBox = False
                frmWait.FormBorderStyle = FormBorderStyle.None
                frmWait.ShowInTaskbar = False
                frmWait.Height = 100
                frmWait.Width = 350
                frmWait.BackgroundImageLayout = ImageLayout.Stretch
                frmWait.BackColor = Color.DarkBlue
                Dim lblWait As New Label
                lblWait.BackColor = Color.Transparent
                lblWait.ForeColor = Color.White
                frmWait.Controls.Add(lblWait)
                With lblWait
                    .Dock = DockStyle.Fill
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                End With
                lblWait.Text = String.Format("電話締切時刻の確認中・・・{0}（{1}年{2}月{3}日）", vbCrLf, Mid$(_Kaisaibi, 1, 4), Mid$(_Kaisaibi, 5, 2), Mid$(_Kaisaibi, 7, 2))
                lblWait.Refresh()
                frmWait.Show(Me)
                frmWait.Refresh()

                Call oGetData.UpdateDeadLineTimeShoriStart(_Kaisaibi)
            End Using

            ' The tree and the grid headers are rebuilt before the reread. _tvwSelectKaijyoNo is
            ' kept, so the grid stays filtered to the venue clicked earlier even though no tree
            ' node is selected.
            Call ClearKaijyoInfo()
            Call ClearC1FlexGridProgram()
            Call ReadKaisaiJyo(_Kaisaibi)
            Call ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
            Call SetRaceInfo()

        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    '過去データの取込（電話締切時刻の更新あり）
    Private Async Sub BtnKakoImport_Click(sender As Object, e As EventArgs)
        Try
            ' The last period chosen is kept in the current user's registry under
            ' REG_PERIOD_SUBKEY, with today's date as the default for both ends.
            Dim sDateFrom As String = RegistryCom.GetCurrentUserRegistry(REG_PERIOD_SUBKEY, "From", Now.ToString("yyyyMMdd"))
            Dim sDateTo As String = RegistryCom.GetCurrentUserRegistry(REG_PERIOD_SUBKEY, "To", Now.ToString("yyyyMMdd"))
            Using frm As New SelectPeriodForm(sDateFrom, sDateTo)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    sDateFrom = frm.GetDateFrom()
                    sDateTo = frm.GetDateTo()
                    ' For each date from the start to the end inclusive: ConfirmData, then
                    ' GetWebDataForm owned by the progress window, then the deadline update under
                    ' a wait message. The main grid is not reread afterwards.
                    If sDateFrom <> "" AndAlso sDateTo <> "" Then
                        RegistryCom.SaveCurrentUserRegistry(REG_PERIOD_SUBKEY, "From", sDateFrom)
                        RegistryCom.SaveCurrentUserRegistry(REG_PERIOD_SUBKEY, "To", sDateTo)
                        Dim sDate As String = sDateFrom
                        Dim oGetData As New GetData
                        Using frmProgress As New Form
                            frmProgress.StartPosition = FormStartPosition.CenterScreen
                            frmProgress.ShowIcon = False
                            frmProgress.ControlBox = False
                            frmProgress.MinimizeBox = False
                            frmProgress.MaximizeBox = False
                            frmProgress.FormBorderStyle = FormBorderStyle.None
                            frmProgress.ShowInTaskbar = False
                            frmProgress.Height = 300
                            frmProgress.Width = 500
                            frmProgress.BackgroundImageLayout = ImageLayout.Stretch
                            frmProgress.BackColor = Color.Red
                            Dim lblPeriod As New Label
                            lblPeriod.Location = New Point(10, 10)
                            lblPeriod.AutoSize = True
                            lblPeriod.BackColor = Color.Transparent
                            lblPeriod.ForeColor = Color.White
                            frmProgress.Controls.Add(lblPeriod)
                            Dim lblDate As New Label
                            lblDate.Location = New Point(10, 30)
                            lblDate.AutoSize = True
                            lblDate.BackColor = Color.Transparent
                            lblDate.ForeColor = Color.White
                            frmProgress.Controls.Add(lblDate)
                            lblPeriod.TextAlign = ContentAlignment.MiddleLeft
                            lblPeriod.Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                            lblPeriod.Text = "過去データの取込中・・・" & Mid$(sDateFrom, 1, 4) & "年" & Mid$(sDateFrom, 5, 2) & "月" & Mid$(sDateFrom, 7, 2) & "日 ～ " _
                                             & Mid$(sDateTo, 1, 4) & "年" & Mid$(sDateTo, 5, 2) & "月" & Mid$(sDateTo, 7, 2) & "日"
                            lblPeriod.Refresh()
                            frmProgress.Show(Me)

                            ' Do ... Loop Until tests after the body, so the start date is
                            ' processed even when it is later than the end date. The end test
                            ' compares yyyyMMdd strings, whose order matches date order.
                            Do
                                lblDate.TextAlign = ContentAlignment.MiddleLeft
                                lblDate.Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                                lblDate.Text = Mid$(sDate, 1, 4) & "年" & Mid$(sDate, 5, 2) & "月" & Mid$(sDate, 7, 2) & "日の処理中です"
                                lblDate.Refresh()
                                ' Each date is confirmed before its download form opens; the Await
                                ' keeps the progress window responsive meanwhile.
                                Await oGetData.ConfirmData(sDate)

                                Using frmWeb As New GetWebDataForm(sDate, "", "0")
                                    frmWeb.ShowDialog(frmProgress)
                                End Using

                                '電話締切時刻の更新
                                Using frmWait As New Form
                                    frmWait.StartPosition = FormStartPosition.CenterScreen
                                    frmWait.ShowIcon = False
                                    frmWait.ControlBox = False
                                    frmWait.MinimizeBox = False
                                    frmWait.MaximizeBox = False
                                    frmWait.FormBorderStyle = FormBorderStyle.None
                                    frmWait.ShowInTaskbar = False
                                    frmWait.Height = 100
                                    frmWait.Width = 350
                                    frmWait.BackColor = Color.DarkBlue
                                    Dim lblWait As New Label
                                    lblWait.Location = New Point(10, 10)
                                    lblWait.AutoSize = True
                                    lblWait.BackColor = Color.Transparent
                                    lblWait.ForeColor = Color.White
                                    frmWait.Controls.Add(lblWait)
                                    lblWait.TextAlign = ContentAlignment.MiddleCenter
                                    lblWait.Font = New Font("ＭＳゴシック", 10, FontStyle.Regular, GraphicsUnit.Point, 128)
                                    lblWait.Text = String.Format("電話締切時刻の確認中・・・{0}（{1}年{2}月{3}日）", vbCrLf, Mid$(sDate, 1, 4), Mid$(sDate, 5, 2), Mid$(sDate, 7, 2))
                                    lblWait.Refresh()
                                    frmWait.Show(frmProgress)
                                    frmWait.Refresh()

                                    Call oGetData.UpdateDeadLineTimeShoriStart(sDate)
                                End Using

                                ' Advances one day through DateTimeCom and formats the result back
                                ' to yyyyMMdd, so the string comparison in the loop test still
                                ' applies.
                                sDate = DateTimeCom.GetDateAddFormat(DateInterval.Day, 1, DateTimeCom.GetYYYYMMDDToDate(sDate), "yyyyMMdd")
                            Loop Until sDate > sDateTo
                        End Using
                    End If
                    ' The completion message appears whenever the period dialog returns OK,
                    ' including when either date came back empty and nothing was imported.
                    MessageBox.Show(Me, "取込処理が終了しました", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End Using
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    'データベースのメンテナンス
    Private Async Sub ToolStripButtonDataBaseMaintenance_Click(sender As Object, e As EventArgs) Handles ToolStripButtonDataBaseMaintenance.Click
        Try
            Using frm As New DataBaseMaintenanceForm
                If frm.ShowDialog() = DialogResult.OK Then
                    ' The timers are stopped before _RaceInfo and the grid are emptied, so no tick
                    ' recolours rows during the rebuild. The Finally switches them back on in
                    ' every case, including a cancelled dialog.
                    Timer1.Enabled = False
                    Timer2.Enabled = False
                    Call ClearKaijyoInfo()
                    Call ClearC1FlexGridProgram()
                    ' ReDim to 0 followed by SetRaceInfo leaves only the header rows, so no old
                    ' races are shown while ConfirmData is awaited.
                    ReDim _RaceInfo(0)
                    Call SetRaceInfo()

                    Dim oGetData As New GetData
                    Await oGetData.ConfirmData(_Kaisaibi)
                    Call ReadKaisaiJyo(_Kaisaibi)

                    '電話締切時刻の更新
                    Using frmWait As New Form
                        frmWait.StartPosition = FormStartPosition.CenterScreen
                        frmWait.ShowIcon = False
                        frmWait.ControlBox = False
                        frmWait.MinimizeBox = False
                        frmWait.MaximizeBox = False
                        frmWait.FormBorderStyle = FormBorderStyle.None
                        frmWait.ShowInTaskbar = False
                        frmWait.Height = 100
                        frmWait.Width = 350
                        frmWait.BackgroundImageLayout = ImageLayout.Stretch
                        frmWait.BackColor = Color.DarkBlue
                        Dim lblWait As New Label
                        lblWait.BackColor = Color.Transparent
                        lblWait.ForeColor = Color.White
                        frmWait.Controls.Add(lblWait)
                        With lblWait
                            .Dock = DockStyle.Fill
                            .TextAlign = ContentAlignment.MiddleCenter
                            .Font = New Font("游ゴシック", 10, FontStyle.Bold, GraphicsUnit.Point, 128)
                        End With
                        lblWait.Text = String.Format("電話締切時刻の確認中・・・{0}（{1}年{2}月{3}日）", vbCrLf, Mid$(_Kaisaibi, 1, 4), Mid$(_Kaisaibi, 5, 2), Mid$(_Kaisaibi, 7, 2))
                        lblWait.Refresh()
                        frmWait.Show(Me)
                        frmWait.Refresh()

                        ' ReadRaceInfo runs after UpdateDeadLineTimeShoriStart, so the deadlines
                        ' it reads, and therefore the colours SetTimeColor derives, reflect
                        ' whatever that call stored.
                        Call oGetData.UpdateDeadLineTimeShoriStart(_Kaisaibi)
                    End Using

                    Call ReadRaceInfo(_Kaisaibi, _tvwSelectKaijyoNo)
                    Call SetRaceInfo()
                End If
            End Using
        Catch ex As Exception
            Call ExceptionProcess(ex)
        Finally
            Timer1.Enabled = True
            Timer2.Enabled = True
        End Try
    End Sub

    '過去データの取込
    Private Async Sub ToolStripButtonKakoDaraTorikomi_Click(sender As Object, e As EventArgs) Handles ToolStripButtonKakoDaraTorikomi.Click
        Try
            ' Same period handling as the other import handler, but each date runs only
            ' ConfirmData and GetWebDataForm, with no deadline update. Here GetWebDataForm is
            ' owned by this form rather than by the progress window.
            Dim sDateFrom As String = RegistryCom.GetCurrentUserRegistry(REG_PERIOD_SUBKEY, "From", Now.ToString("yyyyMMdd"))
            Dim sDateTo As String = RegistryCom.GetCurrentUserRegistry(REG_PERIOD_SUBKEY, "To", Now.ToString("yyyyMMdd"))
            Using frm As New SelectPeriodForm(sDateFrom, sDateTo)
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    sDateFrom = frm.GetDateFrom()
                    sDateTo = frm.GetDateTo()
                    If sDateFrom <> "" AndAlso sDateTo <> "" Then
                        RegistryCom.SaveCurrentUserRegistry(REG_PERIOD_SUBKEY, "From", sDateFrom)
                        RegistryCom.SaveCurrentUserRegistry(REG_PERIOD_SUBKEY, "To", sDateTo)
                        Dim sDate As String = sDateFrom
                        Using frmProgress As New Form
                            frmProgress.StartPosition = FormStartPosition.CenterScreen
                            frmProgress.ShowIcon = False
                            frmProgress.ControlBox = False
                            frmProgress.MinimizeBox = False
                            frmProgress.MaximizeBox = False
                            frmProgress.FormBorderStyle = FormBorderStyle.None
                            frmProgress.ShowInTaskbar = False
                            frmProgress.Height = 300
                            frmProgress.Width = 550
                            frmProgress.BackgroundImageLayout = ImageLayout.Stretch
                            frmProgress.BackColor = Color.Blue
                            Dim lblPeriod As New Label
                            lblPeriod.Location = New Point(10, 10)
                            lblPeriod.AutoSize = True
                            lblPeriod.BackColor = Color.Transparent
                            lblPeriod.ForeColor = Color.White
                            frmProgress.Controls.Add(lblPeriod)
                            Dim lblDate As New Label
                            lblDate.Location = New Point(10, 30)
                            lblDate.AutoSize = True
                            lblDate.BackColor = Color.Transparent
                            lblDate.ForeColor = Color.White
                            frmProgress.Controls.Add(lblDate)
                            lblPeriod.TextAlign = ContentAlignment.MiddleLeft
                            lblPeriod.Font = New Font("游ゴシック", 11, FontStyle.Bold, GraphicsUnit.Point, 128)
                            lblPeriod.Text = "過去データの取込中・・・" & Mid$(sDateFrom, 1, 4) & "年" & Mid$(sDateFrom, 5, 2) & "月" & Mid$(sDateFrom, 7, 2) & "日 ～ " _
                                             & Mid$(sDateTo, 1, 4) & "年" & Mid$(sDateTo, 5, 2) & "月" & Mid$(sDateTo, 7, 2) & "日"
                            lblPeriod.Refresh()
                            frmProgress.Show(Me)

                            Dim oGetData As New GetData
                            Do
                                lblDate.TextAlign = ContentAlignment.MiddleLeft
                                lblDate.Font = New Font("游ゴシック", 11, FontStyle.Bold, GraphicsUnit.Point, 128)
                                lblDate.Text = Mid$(sDate, 1, 4) & "年" & Mid$(sDate, 5, 2) & "月" & Mid$(sDate, 7, 2) & "日の処理中です"
                                lblDate.Refresh()
                                ' One GetData serves every date of the period; each ConfirmData is
                                ' awaited before that date's download form opens.
                                Await oGetData.ConfirmData(sDate)

                                Using frmWeb As New GetWebDataForm(sDate, "", "0")
                                    frmWeb.ShowDialog(Me)
                                End Using

                                sDate = DateTimeCom.GetDateAddFormat(DateInterval.Day, 1, DateTimeCom.GetYYYYMMDDToDate(sDate), "yyyyMMdd")
                            Loop Until sDate > sDateTo
                        End Using
                    End If
                    ' As in the other import handler, this message appears after any OK from the
                    ' period dialog, even when no date was processed.
                    MessageBox.Show(Me, "取込処理が終了しました", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End Using
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub
End Class
