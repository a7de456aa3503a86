' A Windows form that lists, for one meeting date and venue number, each race's deadline, result
' boat numbers, payouts, popularity and refund note in a 14-column C1FlexGrid. The constructor
' sets the title and paint styles and calls ClearC1FlexGridProgram to lay out the grid, add the
' header row and size the control. It then wires the grid's cell events and calls ReadRaceInfoAll.
' ReadRaceInfoAll queries the SQLite RaceInfo table, turns each record into the shared _RaceInfo
' array and writes that array into grid rows. The refresh button reloads from the database, shows
' GetWebDataForm modally, then reloads again.
Imports System.Text
Imports System.Data.SQLite
Imports AppProgramAdmin
Class KaijyoHaraimodoshiIchiran

    Private FR_COLOR_CHK_ON As Color = SystemColors.Highlight
    Private FR_COLOR_CHK_OFF As Color = SystemColors.ControlText

    '開催情報
    Private _Kaisaibi As String
    Private _KaijyoNo As String
    Private _Nichime As Integer
    Private _NichimeMoji As String
    Private _Grade As String
    Private _Title As String
    Private _Denwashimekiri As String '電話投票締切予定時刻

    '■レース情報
    Private Structure RaceInfoStruct
        Public raceNo As String
        Public raceName As String
        Public chushiFlg As String
        Public denwaShimekiri As String
        Public denwaShimekiriDateTime As DateTime
        Public denwaShimekiriMoji As String
        Public kekka3Kaime As String
        Public kekka3Haraimodoshi As String
        Public kekka3Ninki As String
        Public kekka6Kaime As String
        Public kekka6Haraimodoshi As String
        Public kekka6Ninki As String
        Public henkanMoji As String
    End Structure

    ''' <summary>
    ''' ReDim'ed on every load to hold one slot per record plus an unused slot 0, so record n sits
    ''' at index n and is written to grid row n, below the header in row 0.
    ''' </summary>
    Private _RaceInfo() As RaceInfoStruct


    '■コンストラクタ
    Public Sub New(ByVal pKaisaibi As String, ByVal pKaijyoNo As String)

        ' フォーム デザイナのサポートに必要です。
        InitializeComponent()

        Try

            '描画負荷イベント
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True) 'ダブルバッファリング
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.UserPaint, True)

            ' Both timers start disabled. Nothing in this form turns them on.
            Timer1.Enabled = False
            Timer2.Enabled = False
            _Kaisaibi = pKaisaibi
            _KaijyoNo = pKaijyoNo

            'フォーム初期化
            Me.Icon = My.Resources.SoftIcon
            ' _Kaisaibi is read as yyyymmdd, e.g. "20240115" gives "2024年01月15日" followed by the
            ' venue's short name.
            Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日" & _
                " " & GetKaijyoCompactName(_KaijyoNo) & "の結果一覧"
            Me.BackgroundImage = My.Resources.titleBack
            Me.BackgroundImageLayout = ImageLayout.Tile

            '■ダブルバッファリングを有効にする
            ControlCom.EnableDoubleBuffering(C1FlexGridProgram)

            'C1FlexGrid初期化
            SetFlexGridCellStyle(C1FlexGridProgram)

            ' Builds the empty 14-column, 13-row layout and header, and sizes the grid control and
            ' refresh button before any data is loaded.
            ClearC1FlexGridProgram()

            'マウスがセルに入ったときのイベントを追加
            AddHandler C1FlexGridProgram.MouseEnterCell, AddressOf C1FlexGrid_MouseEnterCell
            'マウスがセルから離れたときのイベントを追加
            AddHandler C1FlexGridProgram.MouseLeaveCell, AddressOf C1FlexGrid_MouseLeaveCell
            'セルの境界線を現す
            C1FlexGridProgram.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
            'OwnerDrawCell イベントの追加
            AddHandler C1FlexGridProgram.OwnerDrawCell, New C1.Win.C1FlexGrid.OwnerDrawCellEventHandler(AddressOf C1FlexGrid_OwnerDrawCell)
            'セルスタイル作成
            SetFlexGridCellStyle(C1FlexGridProgram)

            '■結果一覧取得
            ReadRaceInfoAll(_Kaisaibi, _KaijyoNo)

        Catch ex As Exception
            ' Any failure during setup is passed to ExceptionProcess and the form is still
            ' created, possibly with an empty or partly filled grid.
            ExceptionProcess(ex)
        End Try

    End Sub

    '■出走表をDBより取得
    Private Sub ReadRaceInfoAll(ByVal pKaisaibi As String, ByVal pKaijyoNo As String)
        ' Loads every race for the given date and venue and rebuilds the grid rows from it. The
        ' whole body shares one Try, so an exception on any record, such as a bad time or a
        ' non-numeric payout, stops the load before the grid is filled. It also leaves _RaceInfo
        ' holding only the records parsed so far.
        Try
            Dim sb As New StringBuilder("")
            sb.Append("SELECT * From RaceInfo" & " " & _
                "WHERE RaceInfo.kaisaibi=@kaisaibi")
            sb.Append(" AND RaceInfo.kaijyoNo=@kaijyoNo")
            ' Sorting by the deadline column sets the row order, and with it the _RaceInfo index
            ' and grid row of each race.
            sb.Append(" ORDER BY denwaShimekiri ASC")

            Dim i As Integer = 0
            Dim r As Integer

            '■DB取得
            Using cn As SQLiteConnection = GetConnectDB()
                Using da As New SQLiteDataAdapter(sb.ToString, cn)
                    ' Date and venue are bound as parameters rather than joined into the SQL text.
                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                    Using dt As New DataTable
                        da.Fill(dt)   'データテーブル(列定義のみ)を生成して変換
                        ' This gives indices 0 to Count, one more slot than there are records.
                        ' With no records only slot 0 exists, and the grid later ends up with just
                        ' its header row.
                        ReDim _RaceInfo(0 To dt.Rows.Count)
                        For a As Integer = 0 To dt.Rows.Count - 1
                            ' i is incremented before it is used, so the first record goes into
                            ' slot 1 and slot 0 stays at default values.
                            i += 1
                            _RaceInfo(i).raceNo = DBNull2Str(dt.Rows(a)("raceNo"))
                            _RaceInfo(i).raceName = DBNull2Str(dt.Rows(a)("raceName"))
                            _RaceInfo(i).chushiFlg = DBNull2Str(dt.Rows(a)("chushiFlg"))
                            Dim w_Denwashimekiri As String = DBNull2Str(dt.Rows(a)("denwaShimekiri"))
                            _RaceInfo(i).denwaShimekiri = pKaisaibi & w_Denwashimekiri
                            ' Builds "yyyy/mm/dd HH:MM" from the date and the four-digit time,
                            ' e.g. "20240115" and "1530" give "2024/01/15 15:30". An empty or
                            ' malformed time makes CDate throw, and the outer Catch takes it.
                            _RaceInfo(i).denwaShimekiriDateTime = CDate(Mid(pKaisaibi, 1, 4) & "/" & Mid(pKaisaibi, 5, 2) & "/" & Mid(pKaisaibi, 7, 2) & " " & Mid(w_Denwashimekiri, 1, 2) & ":" & Mid(w_Denwashimekiri, 3, 2))
                            ' e.g. "1530" becomes "15時30分", which is what the grid shows in column
                            ' 1.
                            _RaceInfo(i).denwaShimekiriMoji = Mid(w_Denwashimekiri, 1, 2) & "時" & Mid(w_Denwashimekiri, 3, 2) & "分"

                            Dim w_t_kekka3Kaime As String = ""
                            Dim w_t_kekka3Haraimodoshi As String = ""
                            Dim w_t_kekka3Ninki As String = ""
                            Dim w_t_kekka6Kaime As String = ""
                            Dim w_t_kekka6Haraimodoshi As String = ""
                            Dim w_t_kekka6Ninki As String = ""
                            ' Only records whose kakuteiFlg is "1" get result text or henkanMoji.
                            ' For any other record the six result strings stay empty, and the grid
                            ' shows blank result cells.
                            If DBNull2Str(dt.Rows(a)("kakuteiFlg")) = "1" Then
                                '■3連単
                                If DBNull2Str(dt.Rows(a)("hatsubaiFlg3")) <> "1" Then
                                    w_t_kekka3Kaime = "－"
                                    w_t_kekka3Haraimodoshi = "　発売なし"
                                    w_t_kekka3Ninki = "－"
                                ElseIf DBNull2Str(dt.Rows(a)("fuseiritsuFlg3")) = "1" Then
                                    w_t_kekka3Kaime = "－"
                                    w_t_kekka3Haraimodoshi = "　不成立"
                                    w_t_kekka3Ninki = "－"
                                ElseIf DBNull2Str(dt.Rows(a)("tokubaraiFlg3")) = "1" Then
                                    w_t_kekka3Kaime = "－"
                                    w_t_kekka3Haraimodoshi = "　特払70円"
                                    w_t_kekka3Ninki = "－"
                                Else
                                    Dim w_t_Kekka3 As String
                                    Dim w_t_kekka3Wk() As String
                                    Dim w_t_kekka3Wk2() As String
                                    ' kekka3 holds entries separated by "/", each laid out as
                                    ' combination:payout:popularity. For example,
                                    ' "1-2:1230:4/2-1:560:2" gives a combination list of "1-2"
                                    ' vbCr "2-1", payouts "1,230円" vbCr "560円" and popularity "4"
                                    ' vbCr "2". An empty value splits into one empty entry, so
                                    ' every list stays empty.
                                    w_t_Kekka3 = DBNull2Str(dt.Rows(a)("kekka3"))
                                    w_t_kekka3Wk = Split(w_t_Kekka3, "/")
                                    For k As Integer = 0 To UBound(w_t_kekka3Wk)
                                        w_t_kekka3Wk2 = Split(w_t_kekka3Wk(k), ":")
                                        If w_t_kekka3Kaime = "" Then
                                            w_t_kekka3Kaime = w_t_kekka3Wk2(0)
                                        Else
                                            w_t_kekka3Kaime = w_t_kekka3Kaime & vbCr & w_t_kekka3Wk2(0)
                                        End If
                                        If w_t_kekka3Haraimodoshi = "" Then
                                            If UBound(w_t_kekka3Wk2) >= 1 Then
                                                ' Payout pieces go through CInt, so a non-numeric
                                                ' value or one beyond Integer range throws. "#,0"
                                                ' adds thousands separators, e.g. 12340 becomes
                                                ' "12,340".
                                                w_t_kekka3Haraimodoshi = Format(CInt(w_t_kekka3Wk2(1)), "#,0") & "円"
                                            End If
                                        Else
                                            If UBound(w_t_kekka3Wk2) >= 1 Then
                                                w_t_kekka3Haraimodoshi = w_t_kekka3Haraimodoshi & vbCr & _
                                                    Format(CInt(w_t_kekka3Wk2(1)), "#,0") & "円"
                                            End If
                                        End If
                                        If w_t_kekka3Ninki = "" Then
                                            ' Popularity is added only when the entry has a third
                                            ' piece. An entry with fewer pieces adds a combination
                                            ' line but no popularity line.
                                            If UBound(w_t_kekka3Wk2) >= 2 Then
                                                w_t_kekka3Ninki = w_t_kekka3Wk2(2)
                                            End If
                                        Else
                                            If UBound(w_t_kekka3Wk2) >= 2 Then
                                                w_t_kekka3Ninki = w_t_kekka3Ninki & vbCr & w_t_kekka3Wk2(2)
                                            End If
                                        End If
                                    Next
                                End If
                                '■6連単
                                If DBNull2Str(dt.Rows(a)("hatsubaiFlg6")) <> "1" Then
                                    w_t_kekka6Kaime = "－"
                                    w_t_kekka6Haraimodoshi = "　発売なし"
                                    w_t_kekka6Ninki = "－"
                                ElseIf DBNull2Str(dt.Rows(a)("fuseiritsuFlg6")) = "1" Then
                                    w_t_kekka6Kaime = "－"
                                    w_t_kekka6Haraimodoshi = "　不成立"
                                    w_t_kekka6Ninki = "－"
                                ElseIf DBNull2Str(dt.Rows(a)("tokubaraiFlg6")) = "1" Then
                                    w_t_kekka6Kaime = "－"
                                    w_t_kekka6Haraimodoshi = "　特払70円"
                                    w_t_kekka6Ninki = "－"
                                Else
                                    Dim w_t_Kekka6 As String
                                    Dim w_t_kekka6Wk() As String
                                    Dim w_t_kekka6Wk2() As String
                                    w_t_Kekka6 = DBNull2Str(dt.Rows(a)("kekka6"))
                                    w_t_kekka6Wk = Split(w_t_Kekka6, "/")
                                    For k As Integer = 0 To UBound(w_t_kekka6Wk)
                                        w_t_kekka6Wk2 = Split(w_t_kekka6Wk(k), ":")
                                        If w_t_kekka6Kaime = "" Then
                                            w_t_kekka6Kaime = w_t_kekka6Wk2(0)
                                        Else
                                            w_t_kekka6Kaime = w_t_kekka6Kaime & vbCr & w_t_kekka6Wk2(0)
                                        End If
                                        If w_t_kekka6Haraimodoshi = "" Then
                                            If UBound(w_t_kekka6Wk2) >= 1 Then
                                                w_t_kekka6Haraimodoshi = Format(CInt(w_t_kekka6Wk2(1)), "#,0") & "円"
                                            End If
                                        Else
                                            If UBound(w_t_kekka6Wk2) >= 1 Then
                                                w_t_kekka6Haraimodoshi = w_t_kekka6Haraimodoshi & vbCr & _
                                                    Format(CInt(w_t_kekka6Wk2(1)), "#,0") & "円"
                                            End If
                                        End If
                                        If w_t_kekka6Ninki = "" Then
                                            If UBound(w_t_kekka6Wk2) >= 2 Then
                                                w_t_kekka6Ninki = w_t_kekka6Wk2(2)
                                            End If
                                        Else
                                            If UBound(w_t_kekka6Wk2) >= 2 Then
                                                w_t_kekka6Ninki = w_t_kekka6Ninki & vbCr & w_t_kekka6Wk2(2)
                                            End If
                                        End If
                                    Next
                                End If
                                ' The refund note is set only inside the confirmed branch. For
                                ' unconfirmed records henkanMoji keeps its default value.
                                If Not IsDBNull(dt.Rows(a)("henkan")) Then
                                    _RaceInfo(i).henkanMoji = DBNull2Str(dt.Rows(a)("henkan"))
                                Else
                                    _RaceInfo(i).henkanMoji = ""
                                End If
                            End If

                            _RaceInfo(i).kekka3Kaime = w_t_kekka3Kaime
                            _RaceInfo(i).kekka3Haraimodoshi = w_t_kekka3Haraimodoshi
                            _RaceInfo(i).kekka3Ninki = w_t_kekka3Ninki
                            _RaceInfo(i).kekka6Kaime = w_t_kekka6Kaime
                            _RaceInfo(i).kekka6Haraimodoshi = w_t_kekka6Haraimodoshi
                            _RaceInfo(i).kekka6Ninki = w_t_kekka6Ninki
                        Next
                    End Using
                End Using
            End Using

            With C1FlexGridProgram
                ' One data row per record plus header row 0. This replaces the 13 rows set up by
                ' ClearC1FlexGridProgram, but the control's size is not recalculated here.
                .Rows.Count = UBound(_RaceInfo) + 1
                For i = 1 To UBound(_RaceInfo)
                    r = i
                    .Rows(r).Height = 25
                    ' Each row is blanked and restyled first, so text and Teiban styles left from
                    ' a previous load of the same row are overwritten.
                    .Item(r, 0) = ""
                    .Item(r, 1) = ""
                    .Item(r, 2) = ""
                    .Item(r, 3) = ""
                    .Item(r, 4) = ""
                    .Item(r, 5) = ""
                    .Item(r, 6) = ""
                    .Item(r, 7) = ""
                    .Item(r, 8) = ""
                    .Item(r, 9) = ""
                    .Item(r, 10) = ""
                    .Item(r, 11) = ""
                    .Item(r, 12) = ""
                    .Item(r, 13) = ""
                    .SetCellStyle(r, 0, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 1, "Output.Center.LightYellow.Black")
                    ' Column 2 has a width of 0 in ClearC1FlexGridProgram, so its "移動" button cell
                    ' takes no visible space.
                    .SetCellStyle(r, 2, "NormalBtn")
                    .SetCellStyle(r, 3, "Output.Left.LightYellow.Black")
                    .SetCellStyle(r, 4, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 5, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 6, "Output.Right.LightYellow.Black")
                    .SetCellStyle(r, 7, "Output.Right.LightYellow.Black")
                    .SetCellStyle(r, 8, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 9, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 10, "Output.Center.LightYellow.Black")
                    .SetCellStyle(r, 11, "Output.Right.LightYellow.Black")
                    .SetCellStyle(r, 12, "Output.Right.LightYellow.Black")
                    .SetCellStyle(r, 13, "Output.Left.LightYellow.Black")

                    .Item(r, 0) = _RaceInfo(i).raceNo.ToString & "R"
                    .Item(r, 1) = _RaceInfo(i).denwaShimekiriMoji
                    .Item(r, 2) = "移動"
                    .Item(r, 3) = _RaceInfo(i).raceName

                    ' For a cancelled race, columns 4 and 8 show "中止" and the payout, popularity
                    ' and refund cells are cleared. Columns 5, 9 and 10 keep the blanks written
                    ' above.
                    If _RaceInfo(i).chushiFlg = "1" Then
                        .Item(r, 4) = "中止"
                        .Item(r, 6) = ""
                        .Item(r, 7) = ""
                        .Item(r, 8) = "中止"
                        .Item(r, 11) = ""
                        .Item(r, 12) = ""
                        .Item(r, 13) = ""
                    Else
                        If _RaceInfo(i).kekka3Kaime <> "" Then
                            ' Only the first listed combination is split into boat cells, using
                            ' its 1st and 3rd characters, e.g. "1-2" vbCr "2-1" gives "1" and "2"
                            ' with styles "Teiban1" and "Teiban2". For the placeholder "－", column
                            ' 4 gets "－" and column 5 gets an empty string.
                            .Item(r, 4) = Mid(_RaceInfo(i).kekka3Kaime, 1, 1)
                            .SetCellStyle(r, 4, "Teiban" & Mid(_RaceInfo(i).kekka3Kaime, 1, 1))
                            .Item(r, 5) = Mid(_RaceInfo(i).kekka3Kaime, 3, 1)
                            .SetCellStyle(r, 5, "Teiban" & Mid(_RaceInfo(i).kekka3Kaime, 3, 1))
                            ' The payout and popularity cells get every vbCr-separated line, and
                            ' the grid's word wrap lets several lines show in one cell.
                            .Item(r, 6) = _RaceInfo(i).kekka3Haraimodoshi
                            .Item(r, 7) = _RaceInfo(i).kekka3Ninki
                        Else
                            .Item(r, 4) = ""
                            .Item(r, 5) = ""
                            .Item(r, 6) = ""
                            .Item(r, 7) = ""
                        End If
                        If _RaceInfo(i).kekka6Kaime <> "" Then
                            ' Characters 1, 3 and 5 of the first combination fill columns 8–10,
                            ' each with a Teiban style named after that character.
                            .Item(r, 8) = Mid(_RaceInfo(i).kekka6Kaime, 1, 1)
                            .SetCellStyle(r, 8, "Teiban" & Mid(_RaceInfo(i).kekka6Kaime, 1, 1))
                            .Item(r, 9) = Mid(_RaceInfo(i).kekka6Kaime, 3, 1)
                            .SetCellStyle(r, 9, "Teiban" & Mid(_RaceInfo(i).kekka6Kaime, 3, 1))
                            .Item(r, 10) = Mid(_RaceInfo(i).kekka6Kaime, 5, 1)
                            .SetCellStyle(r, 10, "Teiban" & Mid(_RaceInfo(i).kekka6Kaime, 5, 1))
                            .Item(r, 11) = _RaceInfo(i).kekka6Haraimodoshi
                            .Item(r, 12) = _RaceInfo(i).kekka6Ninki
                        Else
                            .Item(r, 8) = ""
                            .Item(r, 9) = ""
                            .Item(r, 10) = ""
                            .Item(r, 11) = ""
                            .Item(r, 12) = ""
                        End If
                        .Item(r, 13) = _RaceInfo(i).henkanMoji
                    End If
                Next
            End With
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    '■FlexGridクリア
    Private Sub ClearC1FlexGridProgram()
        ' Resets the grid to its empty layout: 14 unfixed columns, a header in row 0 and 12 blank
        ' data rows. It then sizes the control to fit exactly and puts BtnSaishin2 10 pixels below
        ' it.
        Try

            With C1FlexGridProgram
                .Clear()

                .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
                .Styles.Normal.WordWrap = True
                .Cols.Count = 14
                .Rows.Count = 13
                .Rows.Fixed = 0
                .Cols.Fixed = 0
                .Cols.Frozen = 0
                .AllowEditing = False
                ' With Custom merging, only the ranges added to MergedRanges are merged: header
                ' cells 4–5 and 8–10, which fall under their shared result titles.
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
                .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter

                .Item(0, 0) = "Ｒ"
                .Item(0, 1) = "電投締切"
                .Item(0, 2) = "移動"
                .Item(0, 3) = "レース名"
                .Item(0, 4) = "２連単" & vbCrLf & "結果"
                Dim w_CellRange As C1.Win.C1FlexGrid.CellRange = .GetCellRange(0, 4, 0, 5)
                .MergedRanges.Add(w_CellRange)
                ' Column 5 of the header is blanked because it falls inside the merged range.
                ' Cells 9 and 10 are never set, since Clear has just emptied them.
                .Item(0, 5) = ""
                .Item(0, 6) = "２連単" & vbCrLf & "払戻金額"
                .Item(0, 7) = "２連単" & vbCrLf & "人気"
                .Item(0, 8) = "３連単" & vbCrLf & "結果"
                w_CellRange = .GetCellRange(0, 8, 0, 10)
                .MergedRanges.Add(w_CellRange)
                .Item(0, 11) = "３連単" & vbCrLf & "払戻金額"
                .Item(0, 12) = "３連単" & vbCrLf & "人気"
                .Item(0, 13) = "返還"

                '幅設定
                .Rows(0).Height = 40
                ' These row heights match the 13 rows set above: a 40-pixel header and twelve
                ' 25-pixel data rows.
                For i As Integer = 1 To 12
                    .Rows(i).Height = 25
                Next
                .Cols(0).Width = 40  'R
                .Cols(1).Width = 80  '電話締切時刻
                .Cols(2).Width = 0   '移動
                .Cols(3).Width = 105  'レース名
                .Cols(4).Width = 24  '2連単結果（１着）
                .Cols(5).Width = 24  '2連単結果（２着）
                .Cols(6).Width = 100 '2連単払戻金額
                .Cols(7).Width = 50  '2連単人気
                .Cols(8).Width = 16  '3連単結果（１着）
                .Cols(9).Width = 16  '3連単結果（２着）
                .Cols(10).Width = 16  '3連単結果（３着）
                .Cols(11).Width = 100  '3連単払戻金額
                .Cols(12).Width = 50  '3連単人気
                .Cols(13).Width = 50  '返還理由

                'タイトル
                .SetCellStyle(0, 0, "Title")
                .SetCellStyle(0, 1, "Title")
                .SetCellStyle(0, 2, "Title")
                .SetCellStyle(0, 3, "Title")
                .SetCellStyle(0, 4, "Title")
                .SetCellStyle(0, 5, "Title")
                .SetCellStyle(0, 6, "Title")
                .SetCellStyle(0, 7, "Title")
                .SetCellStyle(0, 8, "Title")
                .SetCellStyle(0, 9, "Title")
                .SetCellStyle(0, 10, "Title")
                .SetCellStyle(0, 11, "Title")
                .SetCellStyle(0, 12, "Title")
                .SetCellStyle(0, 13, "Title")

                'C1FlexGridProgramの幅を求める
                Dim w_C1FlexGridProgram_Width As Integer = 0
                ' The control's width and height are the sums of the current column widths and row
                ' heights plus 2. A later load with a different row count leaves this size
                ' unchanged.
                For i As Integer = 0 To .Cols.Count - 1
                    w_C1FlexGridProgram_Width = w_C1FlexGridProgram_Width + .Cols(i).Width
                Next
                Dim w_C1FlexGridProgram_Height As Integer = 0
                For i As Integer = 0 To .Rows.Count - 1
                    w_C1FlexGridProgram_Height = w_C1FlexGridProgram_Height + .Rows(i).Height
                Next
                C1FlexGridProgram.Top = 5
                C1FlexGridProgram.Left = 5
                C1FlexGridProgram.Width = w_C1FlexGridProgram_Width + 2
                C1FlexGridProgram.Height = w_C1FlexGridProgram_Height + 2

                ' The refresh button follows the grid's computed bottom edge, so it has to be
                ' placed after the grid is resized.
                BtnSaishin2.Top = C1FlexGridProgram.Top + C1FlexGridProgram.Height + 10
                BtnSaishin2.Left = C1FlexGridProgram.Left

            End With
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    '■閉じる
    Private Sub LblClose_Click(sender As Object, e As EventArgs)
        ' Closes the form, and any exception during closing goes to ExceptionProcess.
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    '■画面を更新する
    Private Sub Saishin1()
        ' Reloads the grid from the database for the form's stored date and venue.
        Try
            'レース情報-DBより取得
            ReadRaceInfoAll(_Kaisaibi, _KaijyoNo)
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    '閉じるボタンクリック
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    '■結果一覧（最新）取得
    Private Sub BtnSaishin2_Click(sender As Object, e As EventArgs) Handles BtnSaishin2.Click
        ' The grid is refreshed from the database first. Then GetWebDataForm runs modally for the
        ' same date and venue with mode "0", and Using disposes it when it closes. The final
        ' ReadRaceInfoAll rebuilds the grid again, so it shows the database as it stands after the
        ' dialog has closed.
        Try
            '■画面を更新する
            Saishin1()

            '■更新処理
            Using GetWebDataForm As New GetWebDataForm(_Kaisaibi, _KaijyoNo, "0") '0:結果一覧
                GetWebDataForm.ShowDialog(Me)
            End Using

            '画面を更新する
            ReadRaceInfoAll(_Kaisaibi, _KaijyoNo)
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

End Class
