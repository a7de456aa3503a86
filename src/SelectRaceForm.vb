' A modal race picker for one meeting date that draws a 39-row by 24-column grid in three blocks
' of eight venues, each venue taking a title row, twelve race rows and three columns (race button,
' deadline time, race name). The constructor first fills every venue with a greyed "closed"
' placeholder, then, when a date is given, loads the venues and races from SQLite, overwriting
' those cells and recording each race's deadline in _RaceInfo. A one-second timer recolours the
' time and name cells by how near each deadline is, blinking the urgent ones. Hovering swaps the
' NormalBtn and FocusBtn styles, and clicking a FocusBtn cell turns its position back into venue
' and race numbers, closes the form with OK, and leaves them for the caller to read through
' GetKaijyoNo and GetRaceNo.
Imports AppProgramAdmin

Friend Class SelectRaceForm

    ''' <summary>
    ''' Alert thresholds in seconds before the deadline, used by SetTimeColor: 300 and more is
    ''' normal, 121 to 299 is the steady warning, 61 to 120 is blinking level 1, and 60 or less is
    ''' blinking level 2.
    ''' </summary>
    Private _TimeAlertSecond1 As Integer = 300
    Private _TimeAlertSecond2 As Integer = 120
    Private _TimeAlertSecond3 As Integer = 60
    ''' <summary>
    ''' Meeting date as an eight-character string that is cut by position: year at 1-4, month at
    ''' 5-6, day at 7-8.
    ''' </summary>
    Private _Kaisaibi As String = ""
    ''' <summary>
    ''' These stay empty until a race cell is clicked, so a caller that gets DialogResult.No reads
    ''' empty strings.
    ''' </summary>
    Private _KaijyoNo As String = ""
    Private _RaceNo As String = ""

    ''' <summary>
    ''' Deadline data for one loaded race; denwaShimekiri holds the date string joined to the HHmm
    ''' deadline, and denwaShimekiriDateTime holds the same moment parsed for arithmetic.
    ''' </summary>
    Private Structure RaceInfoStruct
        Dim kaijyoNo As String
        Dim raceNo As String
        Dim raceNum As Integer
        Dim chushiFlg As String
        Dim denwaShimekiri As String
        Dim denwaShimekiriDateTime As Date
    End Structure

    ''' <summary>
    ''' Slot 0 is never filled; races are stored from index 1, so UBound gives the number of loaded
    ''' races.
    ''' </summary>
    Private _RaceInfo(0) As RaceInfoStruct

    ''' <summary>
    ''' Suffix appended to the blinking style names; SetTimeColor flips it between "On" and "Off" on
    ''' every call, so each one-second tick shows the other phase.
    ''' </summary>
    Private _DenwaShimekiriAlertColor As String = "On"

    Public Sub New(pKaisaibi As String)

        '  この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The timer stays off while the grid and _RaceInfo are built and is only started at the
        ' end of the constructor.
        Timer2.Enabled = False

        _Kaisaibi = pKaisaibi

        '  タイトルバーアイコン
        Me.Icon = My.Resources.SoftIcon

        '  背景をセット
        Me.BackgroundImage = My.Resources.titleBack
        Me.BackgroundImageLayout = ImageLayout.Tile

        If _Kaisaibi <> "" Then
            ' The title shows the date split into year, month and day using the same fixed
            ' positions as the rest of the form.
            Me.Text = "レース選択:" & Mid(_Kaisaibi, 1, 4) & "年" &
                Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日"
        Else
            Me.Text = "レース選択"
        End If

        '  FLEX　GRID　を体裁を設定
        Call FlexGridCom.SetFlexGridCellStyle(C1FlexGridRaceInfo)
        ' Clearing comes before loading so that every venue without a meeting row keeps its
        ' "closed" title and grey cells; ReadRaceInfo only overwrites the venues it finds.
        Call ClearC1FlexGridRaceInfo()

        If _Kaisaibi <> "" Then
            Call ReadRaceInfo()
            ' One colouring pass right away means the first deadline colours do not wait for the
            ' first tick.
            Call SetTimeColor()
        End If
        Timer2.Interval = 1000
        Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads the day's venues, then each venue's races on the same open connection, writes titles
    ''' and race rows into the block for that venue, and rebuilds _RaceInfo for the timer's
    ''' colouring.
    ''' </summary>
    Private Sub ReadRaceInfo()

        Dim Rif As Integer = 0
        Dim Rit As Integer = 0
        Dim RowOfst As Integer = 0
        Dim ColOfst As Integer = 0

        Dim strSQL As Text.StringBuilder = New Text.StringBuilder()
        Dim strSQL2 As Text.StringBuilder = New Text.StringBuilder()
        Dim strSQL3 As Text.StringBuilder = New Text.StringBuilder()

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer

        Dim kaijyoNo As String = ""
        Dim raceNo As String = ""
        Dim grade As String = ""
        Dim denwashimekiri As String
        Dim raceName As String
        Dim ichime As Integer
        Dim nichimeName As String
        Dim saishuubiFlg As String

        Dim raceNum As Integer = 0

        Try
            C1FlexGridRaceInfo.Redraw = False

            ' Resets the array to just the unused slot 0, so a reload does not keep races from an
            ' earlier call.
            ReDim _RaceInfo(0)

            Call strSQL.Clear()
            Call strSQL.Append("SELECT * FROM KaisaiInfo")
            Call strSQL.Append(" WHERE kaisaibi = @kaisaibi")
            Call strSQL.Append(" ORDER BY kaijyoNo ASC")

            Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB,
                da As New SQLite.SQLiteDataAdapter(strSQL.ToString, cn),
                dt As New DataTable

                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                Call da.Fill(dt)

                For I = 0 To dt.Rows.Count - 1

                    kaijyoNo = TypeChangeCom.DBNull2Str(dt.Rows(I)("kaijyoNo"))
                    grade = TypeChangeCom.DBNull2Str(dt.Rows(I)("grade"))
                    ichime = TypeChangeCom.DBNull2Int(dt.Rows(I)("nichime"))
                    saishuubiFlg = TypeChangeCom.DBNull2Str(dt.Rows(I)("saishubiFlg"))

                    ' Venue numbers map to blocks of eight: for example, venue 11 falls in the
                    ' second block, giving column offset 3 * (11 - 9) = 6 and row offset 13. A
                    ' non-numeric value throws here, the Catch reports it, and the venues after it
                    ' are not loaded.
                    K = CInt(kaijyoNo)
                    If K <= 8 Then
                        ColOfst = 3 * (K - 1)
                        RowOfst = 0
                    ElseIf K >= 9 AndAlso K <= 16 Then
                        ColOfst = 3 * (K - 9)
                        RowOfst = 13
                    ElseIf K >= 17 Then
                        ColOfst = 3 * (K - 17)
                        RowOfst = 26
                    End If

                    Rit = ColOfst
                    Rif = RowOfst

                    ' A day index of 0 gives no label, 1 gives the first-day label, and other
                    ' values are converted to full-width digits, so 3 becomes "３日目".
                    Select Case ichime
                        Case 0
                            nichimeName = ""
                        Case 1
                            nichimeName = "初日"
                        Case Else
                            nichimeName = StrConv(ichime.ToString, VbStrConv.Wide) & "日目"
                    End Select

                    ' This replaces the "（休場）" placeholder written by ClearC1FlexGridRaceInfo; the
                    ' merged range from that method still spans the three columns of the title.
                    C1FlexGridRaceInfo(Rif, Rit) = K.ToString.PadLeft(2, "0"c) & "＃ " &
                            BoatRaceInfo.GetKaijyoName(kaijyoNo) & " " &
                            BoatRaceInfo.GetGradeName(grade) & " " &
                            nichimeName

                    Call C1FlexGridRaceInfo.SetCellStyle(Rif, Rit, "Title")

                    '  レースの情報を取得
                    Call strSQL2.Clear()
                    Call strSQL2.Append("SELECT * FROM RaceInfo")
                    Call strSQL2.Append(" WHERE Kaisaibi = @kaisaibi")
                    Call strSQL2.Append(" AND kaijyoNo = @kaijyoNo")
                    Call strSQL2.Append(" ORDER BY raceNo ASC")

                    ' The inner adapter reuses the outer connection cn, so all queries for one
                    ' load share a single connection.
                    Using da2 As New SQLite.SQLiteDataAdapter(strSQL2.ToString, cn),
                        dt2 As New DataTable

                        da2.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                        da2.SelectCommand.Parameters.AddWithValue("@kaijyoNo", kaijyoNo)
                        Call da2.Fill(dt2)

                        For J = 0 To dt2.Rows.Count - 1
                            raceNo = TypeChangeCom.DBNull2Str(dt2.Rows(J)("raceNo"))
                            denwashimekiri = TypeChangeCom.DBNull2Str(dt2.Rows(J)("denwashimekiri"))
                            raceName = TypeChangeCom.DBNull2Str(dt2.Rows(J)("raceName"))
                            Dim chushiFlg As String = TypeChangeCom.DBNull2Str(dt2.Rows(J)("chushiFlg"))

                            ' The race row is the block's title row plus the race number, so race
                            ' 7 in the second block lands on row 13 + 7 = 20, which is the row the
                            ' click handler decodes back with R Mod 13.
                            Rif = RowOfst + CInt(raceNo)
                            C1FlexGridRaceInfo(Rif, Rit) = raceNo & "R"
                            Call C1FlexGridRaceInfo.SetCellStyle(Rif, Rit, "NormalBtn")
                            ' The deadline is stored as HHmm, so a value of "1530" is shown as
                            ' "15:30".
                            C1FlexGridRaceInfo(Rif, Rit + 1) = Mid(denwashimekiri, 1, 2) & ":" & Mid(denwashimekiri, 3, 2)
                            Call C1FlexGridRaceInfo.SetCellStyle(Rif, Rit + 1, "Output.Center.White.Black")

                            ' A cancelled race shows "中止" in place of its name. SetTimeColor later
                            ' gives it the cancel style, and its button cell keeps NormalBtn.
                            If chushiFlg = "1" Then
                                C1FlexGridRaceInfo(Rif, Rit + 2) = "中止"
                                Call C1FlexGridRaceInfo.SetCellStyle(Rif, Rit + 2, "Output.Left.White.Black")
                            Else
                                C1FlexGridRaceInfo(Rif, Rit + 2) = raceName
                                Call C1FlexGridRaceInfo.SetCellStyle(Rif, Rit + 2, "Output.Left.White.Black")
                            End If

                            ' The array grows by one slot for each race, so the race just read
                            ' always sits at index raceNum.
                            raceNum = raceNum + 1
                            ReDim Preserve _RaceInfo(raceNum)
                            _RaceInfo(raceNum).kaijyoNo = kaijyoNo
                            _RaceInfo(raceNum).raceNo = raceNo
                            _RaceInfo(raceNum).chushiFlg = chushiFlg
                            _RaceInfo(raceNum).denwaShimekiri = _Kaisaibi & denwashimekiri
                            ' Builds the string "yyyy/MM/dd HH:mm" from the date and deadline. A
                            ' value that CDate cannot parse throws, the Catch reports it, and the
                            ' remaining races are not loaded.
                            _RaceInfo(raceNum).denwaShimekiriDateTime =
                                CDate(Mid(_Kaisaibi, 1, 4) & "/" &
                                      Mid(_Kaisaibi, 5, 2) & "/" &
                                      Mid(_Kaisaibi, 7, 2) & " " &
                                      Mid(denwashimekiri, 1, 2) & ":" &
                                      Mid(denwashimekiri, 3, 2))
                        Next
                    End Using
                Next

            End Using
        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        Finally
            ' Redraw is switched back on in Finally, so the grid repaints even after a failed
            ' load.
            C1FlexGridRaceInfo.Redraw = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns the two-digit venue number set by the last click, or an empty string if no race was
    ''' chosen.
    ''' </summary>
    Function GetKaijyoNo() As String
        Return _KaijyoNo
    End Function

    ''' <summary>
    ''' Returns the two-digit race number set by the last click, or an empty string if no race was
    ''' chosen.
    ''' </summary>
    Function GetRaceNo() As String
        Return _RaceNo
    End Function

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Closing without a choice is reported as No, which callers can tell apart from the OK set
        ' by a race click.
        Me.DialogResult = DialogResult.No
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the fixed layout: sizes, column widths, merged venue titles and greyed race cells for
    ''' all 24 venues. It also sizes the control so the whole grid shows without scrolling.
    ''' </summary>
    Private Sub ClearC1FlexGridRaceInfo()
        Try
            '   初期化処理
            Call C1FlexGridRaceInfo.Clear()
            C1FlexGridRaceInfo.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing

            C1FlexGridRaceInfo.Styles.Normal.WordWrap = True

            Dim kaijyou As Integer
            Dim race As Integer
            Dim HNum As Integer = 0
            Dim WNum As Integer = 0
            Dim i As Integer = 0

            ' 39 rows are three blocks of 13 (one title row plus 12 races), and 24 columns are
            ' eight venues of three columns each.
            C1FlexGridRaceInfo.Rows.Count = 39
            C1FlexGridRaceInfo.Rows.Fixed = 0
            C1FlexGridRaceInfo.Cols.Count = 24
            C1FlexGridRaceInfo.Cols.Fixed = 0
            C1FlexGridRaceInfo.Cols.Frozen = 0

            C1FlexGridRaceInfo.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            C1FlexGridRaceInfo.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            '   入力禁止
            C1FlexGridRaceInfo.AllowEditing = False

            C1FlexGridRaceInfo.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            '   罫線色をセット
            C1FlexGridRaceInfo.Styles.Fixed.Border.Color = Color.Silver
            C1FlexGridRaceInfo.Styles.Frozen.Border.Color = Color.Silver
            C1FlexGridRaceInfo.Styles.Normal.Border.Color = Color.Silver
            C1FlexGridRaceInfo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            C1FlexGridRaceInfo.ScrollBars = ScrollBars.None

            '   列幅
            For kaijyou = 1 To 8
                WNum = 3 * (kaijyou - 1)
                C1FlexGridRaceInfo.Cols(WNum).Width = 35
                C1FlexGridRaceInfo.Cols(WNum + 1).Width = 50
                C1FlexGridRaceInfo.Cols(WNum + 2).Width = 95
            Next
            '   行の高さ
            For i = 0 To 38
                C1FlexGridRaceInfo.Rows(i).Height = 23
            Next

            ' Every venue from 1 to 24 starts as closed, with its title merged across its three
            ' columns. The block and offset mapping must match the one in ReadRaceInfo,
            ' SetTimeColor and the click handler.
            For kaijyou = 1 To 24
                If kaijyou <= 8 Then
                    WNum = 3 * (kaijyou - 1)
                    HNum = 0
                ElseIf kaijyou >= 9 AndAlso kaijyou <= 16 Then
                    WNum = 3 * (kaijyou - 9)
                    HNum = 13
                ElseIf kaijyou >= 17 Then
                    WNum = 3 * (kaijyou - 17)
                    HNum = 26
                End If
                Dim C As Integer = WNum
                Dim R As Integer = HNum
                Dim CR As C1.Win.C1FlexGrid.CellRange = C1FlexGridRaceInfo.GetCellRange(R, C, R, C + 2)
                C1FlexGridRaceInfo.MergedRanges.Add(CR)
                Call Me.C1FlexGridRaceInfo.SetCellStyle(R, C, "Title")
                C1FlexGridRaceInfo(R, C) = kaijyou.ToString.PadLeft(2, "0"c) & "＃ " &
                    BoatRaceInfo.GetKaijyoName(kaijyou.ToString.PadLeft(2, "0"c)) & " （休場）"

                For race = 1 To 12
                    R = HNum + race
                    C1FlexGridRaceInfo(R, C) = ""
                    Call Me.C1FlexGridRaceInfo.SetCellStyle(R, C, "Output.Center.Gray.Black")
                    C1FlexGridRaceInfo(R, C + 1) = ""
                    Call Me.C1FlexGridRaceInfo.SetCellStyle(R, C + 1, "Output.Center.Gray.Black")
                    C1FlexGridRaceInfo(R, C + 2) = ""
                    Call Me.C1FlexGridRaceInfo.SetCellStyle(R, C + 2, "Output.Center.Gray.Black")
                Next
            Next
            '   グリッドの幅を決める
            Dim W As Integer = 0
            ' The control is sized to the sum of the row heights and column widths, plus 2 pixels
            ' for the border, which is why scroll bars can be turned off.
            For i = 0 To C1FlexGridRaceInfo.Cols.Count - 1
                W = W + C1FlexGridRaceInfo.Cols(i).Width
            Next
            '   グリッドの高さを決める
            Dim H As Integer = 0
            For i = 0 To C1FlexGridRaceInfo.Rows.Count - 1
                H = H + C1FlexGridRaceInfo.Rows(i).Height
            Next

            C1FlexGridRaceInfo.Width = W + 2
            C1FlexGridRaceInfo.Height = H + 2
            C1FlexGridRaceInfo.Left = 10
            C1FlexGridRaceInfo.Top = 10

        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub C1FlexGridRaceInfo_Click(sender As Object, e As EventArgs) Handles C1FlexGridRaceInfo.Click
        Try
            ' MouseCol and MouseRow give the cell under the pointer at the time of the click.
            Dim C As Integer = C1FlexGridRaceInfo.MouseCol
            Dim R As Integer = C1FlexGridRaceInfo.MouseRow
            Dim style As C1.Win.C1FlexGrid.CellStyle = C1FlexGridRaceInfo.GetCellStyle(R, C)
            '   レース選択ボタンなのか調べる
            If style IsNot Nothing Then
                ' Only FocusBtn cells count as a choice. A race button has that style only while
                ' the pointer is over it, and titles, closed venues and time cells never carry it.
                If style.Name.Equals("FocusBtn") Then
                    '   競艇場とレースを特定
                    _KaijyoNo = (1 + Fix(C / 3) + Fix(R / 13) * 8).ToString.PadLeft(2, "0"c)
                    _RaceNo = (R Mod 13).ToString.PadLeft(2, "0"c)
                    If _KaijyoNo <> "" AndAlso _RaceNo <> "" Then
                        Me.DialogResult = DialogResult.OK
                        Call Me.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hover highlight: a race button's NormalBtn style is swapped for FocusBtn while the pointer
    ''' is over it, which is the style the click handler checks for.
    ''' </summary>
    Private Sub C1FlexGridRaceInfo_MouseEnterCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridRaceInfo.MouseEnterCell
        '   サイズを調整している時は処理を抜ける
        If e.Row >= CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Rows.Count OrElse
                e.Col >= CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Cols.Count Then
            Exit Sub
        End If

        Try
            Dim C As Integer = e.Col
            Dim R As Integer = e.Row
            Dim cg As C1.Win.C1FlexGrid.C1FlexGrid =
                CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)

            Dim style As C1.Win.C1FlexGrid.CellStyle = cg.GetCellStyle(R, C)
            '   レース選択ボタンなのか調べる
            If style IsNot Nothing Then
                If style.Name.Equals("NormalBtn") Then
                    cg.SetCellStyle(R, C, "FocusBtn")
                End If
            End If

        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This undoes the hover highlight, putting NormalBtn back so a cell that is no longer under
    ''' the pointer cannot be chosen by a click.
    ''' </summary>
    Private Sub C1FlexGridRaceInfo_MouseLeaveCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridRaceInfo.MouseLeaveCell
        '   サイズを調整している時は処理を抜ける
        If e.Row >= CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Rows.Count OrElse
                e.Col >= CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Cols.Count Then
            Exit Sub
        End If

        Try
            Dim C As Integer = e.Col
            Dim R As Integer = e.Row
            Dim cg As C1.Win.C1FlexGrid.C1FlexGrid =
                CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)

            Dim style As C1.Win.C1FlexGrid.CellStyle = cg.GetCellStyle(R, C)
            '   レース選択ボタンなのか調べる
            If style IsNot Nothing Then
                If style.Name.Equals("FocusBtn") Then
                    cg.SetCellStyle(R, C, "NormalBtn")
                End If
            End If

        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recolours the time and name cells of every loaded race based on the current time, then flips
    ''' the blink suffix. The button column is never touched here.
    ''' </summary>
    Private Sub SetTimeColor()
        Dim R As Integer
        Dim Snd As Integer
        Dim SndTime As Long
        Dim SndNow As Date
        Dim KnoT As String
        Dim KnoInt As Integer
        Dim RnoInt As Integer
        Dim Rit As Integer = 0
        Dim Rif As Integer = 0

        Try
            SndNow = Now
            ' A fixed-width yyyyMMddHHmmss string sorts in time order, so the string comparison
            ' below tells whether the deadline has passed.
            KnoT = SndNow.ToString("yyyyMMddHHmmss")
            '   登録されたレース数分ループ
            For Snd = 1 To UBound(_RaceInfo)

                KnoInt = CInt(_RaceInfo(Snd).kaijyoNo)
                RnoInt = CInt(_RaceInfo(Snd).raceNo)

                If KnoInt <= 8 Then
                    Rit = 3 * (KnoInt - 1)
                    Rif = 0
                ElseIf KnoInt >= 9 AndAlso KnoInt <= 16 Then
                    Rit = 3 * (KnoInt - 9)
                    Rif = 13
                ElseIf KnoInt >= 17 Then
                    Rit = 3 * (KnoInt - 17)
                    Rif = 26
                End If

                R = Rif + RnoInt

                If _RaceInfo(Snd).chushiFlg = "1" Then
                    '   中止
                    C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeCancel.Center")
                    C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeCancel.Left")
                Else
                    ' Passed deadlines get the over style. Otherwise the remaining seconds pick a
                    ' band; for example, a 15:30:00 deadline checked at 15:28:30 leaves 90
                    ' seconds, which falls in the 61 to 120 band, so a "TimeBefore1On" or
                    ' "TimeBefore1Off" style is chosen depending on the current phase.
                    If _RaceInfo(Snd).denwaShimekiriDateTime.ToString("yyyyMMddHHmmss") < KnoT Then
                        '   電話投票の締切を過ぎている
                        C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeOver.Center")
                        C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeOver.Left")
                    Else
                        SndTime = DateDiff(DateInterval.Second, SndNow, _RaceInfo(Snd).denwaShimekiriDateTime)
                        '   現在時間との比較
                        If SndTime >= _TimeAlertSecond1 Then
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeBefore.Center")
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeBefore.Left")
                        ElseIf SndTime < _TimeAlertSecond1 AndAlso SndTime > _TimeAlertSecond2 Then
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeBefore1Off.Center")
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeBefore1Off.Left")
                        ElseIf SndTime <= _TimeAlertSecond2 AndAlso SndTime > _TimeAlertSecond3 Then
                            ' Appending the current phase makes these cells switch between the On
                            ' and Off variants of the style on each tick, which shows as blinking.
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeBefore1" & _DenwaShimekiriAlertColor & ".Center")
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeBefore1" & _DenwaShimekiriAlertColor & ".Left")
                        ElseIf SndTime <= _TimeAlertSecond3 Then
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 1, "TimeBefore2" & _DenwaShimekiriAlertColor & ".Center")
                            C1FlexGridRaceInfo.SetCellStyle(R, Rit + 2, "TimeBefore2" & _DenwaShimekiriAlertColor & ".Left")
                        End If
                    End If
                End If
            Next

            ' The flip happens after the loop, so every race in one pass uses the same phase.
            If _DenwaShimekiriAlertColor = "On" Then
                _DenwaShimekiriAlertColor = "Off"
            Else
                _DenwaShimekiriAlertColor = "On"
            End If

        Catch ex As Exception
            '   例外が発生した時の処理
            Call ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub


    ''' <summary>
    ''' With Interval set to 1000 in the constructor, this repaints the deadline colours and toggles
    ''' the blink phase once per second.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Call SetTimeColor()
    End Sub
End Class
