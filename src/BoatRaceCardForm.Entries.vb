' Fills one of three race-card grids with one row per entrant from the _ShussoHyo array, writing
' each cell's value and choosing a named cell style. The style name often carries the meaning:
' boat number, class, sex and rank are appended to a style prefix, and thresholds (nonzero counts,
' tilt sign, exhibition course versus boat number) switch colour. The form's _Nichime and _RaceNo
' values decide which series-record cells are filled and which are left blank. Grid redrawing is
' suspended during the fill and restored in the Finally block, and any exception is passed to
' ExceptionProcess, which stops the fill at that point.
Option Explicit On

Imports BoatRaceCom

Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 出走表のセル内容をオリジナルに設定する
    ''' </summary>
    ''' <param name="pCardNo"></param>
    ''' <remarks></remarks>
    Private Sub SetShussoHyo(ByVal pCardNo As Integer)

        ' pCardNo picks the grid to fill; any value other than 1, 2 or 3 returns at once, before
        ' the Try block, so no grid is changed and Redraw is never touched.
        Dim targetGrid As C1.Win.C1FlexGrid.C1FlexGrid
        If pCardNo = 1 Then
            targetGrid = C1FlexGridRaceCard1
        ElseIf pCardNo = 2 Then
            targetGrid = C1FlexGridRaceCard2
        ElseIf pCardNo = 3 Then
            targetGrid = C1FlexGridRaceCard3
        Else
            Exit Sub
        End If

        Try
            ' Redraw is switched off because each row writes many cells, each with a value and a
            ' style; the Finally block turns it back on even after a caught exception, so the grid
            ' never stays frozen.
            targetGrid.Redraw = False

            Dim i As Integer
            '枠/着色
            With targetGrid
                Dim r As Integer
                Dim c As Integer
                ' The array is read from index 1 to its upper bound and index 0 is skipped;
                ' entrant i goes to grid row i + 2, so entrant 1 is row 3 and entrant 6 is row 8.
                ' An array whose upper bound is 0 writes nothing.
                For i = 1 To UBound(_ShussoHyo)
                    r = i + 2   'ヘッダーが2行のため
                    c = _COL_TEIBAN
                    .Item(r, c) = _ShussoHyo(i).teiban
                    ' The style name is built from the boat number, so boat 3 uses "Teiban3"; a
                    ' style of each such name must be defined on the grid for the colouring to
                    ' work.
                    .SetCellStyle(r, c, "Teiban" & _ShussoHyo(i).teiban)
                    c = _COL_KYUBETSU_ZENZENKI
                    .Item(r, c) = _ShussoHyo(i).kyubetsuZenZenki
                    ' The class value itself is the style name, so every class code that can
                    ' appear needs a matching grid style.
                    .SetCellStyle(r, c, _ShussoHyo(i).kyubetsuZenZenki)
                    c = _COL_KYUBETSU_ZENKI
                    .Item(r, c) = _ShussoHyo(i).kyubetsuZenki
                    .SetCellStyle(r, c, _ShussoHyo(i).kyubetsuZenki)
                    c = _COL_KYUBETSU
                    .Item(r, c) = _ShussoHyo(i).kyubetsu
                    .SetCellStyle(r, c, _ShussoHyo(i).kyubetsu)
                    c = _COL_TOROKUBANGO
                    .Item(r, c) = _ShussoHyo(i).torokuBango
                    .SetCellStyle(r, c, "NormalBtn")
                    c = _COL_SENSHU_SIMEI_KANJI
                    .Item(r, c) = _ShussoHyo(i).senshuMei
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_SENSHU_SIMEI_KANA
                    .Item(r, c) = _ShussoHyo(i).senshuMeiKana
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_SEX
                    ' The display text comes from GetSexName, but the style is chosen from the raw
                    ' sex code appended to "Sex".
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetSexName(_ShussoHyo(i).sex)
                    .SetCellStyle(r, c, "Sex" & _ShussoHyo(i).sex)
                    c = _COL_AGE
                    .Item(r, c) = _ShussoHyo(i).nenrei
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_HEIGHT
                    .Item(r, c) = _ShussoHyo(i).shincho
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_WEIGHT
                    .Item(r, c) = _ShussoHyo(i).taijyu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_BLOOD
                    .Item(r, c) = _ShussoHyo(i).ketuekigta
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_SHIBU
                    .Item(r, c) = _ShussoHyo(i).shibu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_SHUSSHIN
                    .Item(r, c) = _ShussoHyo(i).shusshin
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_YOSEIKI
                    .Item(r, c) = _ShussoHyo(i).yoseiki
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_KIBETSU_SHORITSU
                    ' Rates are written as fixed-decimal text, so 6.5 shows as "6.50" here and as
                    ' "6.5" with the "0.0" format used below; the cell holds the formatted string,
                    ' not the number.
                    .Item(r, c) = _ShussoHyo(i).kibetsuZenkokuShoRitsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_FUKUSHORITSU
                    .Item(r, c) = _ShussoHyo(i).kibetsuFukushoRitsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_1CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).kibetsu1chakuKaisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_2CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).kibetsu2chakuKaisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_SHUSSO_KAISU
                    .Item(r, c) = _ShussoHyo(i).kibetsuShussoKaisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_YUSHUTSU_KAISU
                    .Item(r, c) = _ShussoHyo(i).kibetsuYushutsuKaisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_KIBETSU_YUSHO_KAISU
                    .Item(r, c) = _ShussoHyo(i).kibetsuYushoKaisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_F_COUNT
                    .Item(r, c) = _ShussoHyo(i).countF
                    ' A zero F count keeps the normal style, and any other value turns the cell
                    ' magenta on white; the L count below follows the same rule.
                    If _ShussoHyo(i).countF = 0 Then
                        .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    Else
                        .SetCellStyle(r, c, "Output.Center.Magenta.White")
                    End If
                    c = _COL_L_COUNT
                    .Item(r, c) = _ShussoHyo(i).countL
                    If _ShussoHyo(i).countL = 0 Then
                        .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    Else
                        .SetCellStyle(r, c, "Output.Center.Magenta.White")
                    End If
                    c = _COL_AVE_START
                    .Item(r, c) = _ShussoHyo(i).averageStart
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_NORYOKU_SHISU_ZENKI
                    .Item(r, c) = _ShussoHyo(i).noryokuShisuZenki
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_NORYOKU_SHISU
                    .Item(r, c) = _ShussoHyo(i).noryokuShisu
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_ZENKOKU_SHORITSU
                    .Item(r, c) = _ShussoHyo(i).zenkokuShoritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_ZENKOKU_2RITSU
                    .Item(r, c) = _ShussoHyo(i).zenkoku2ritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_ZENKOKU_3RITSU
                    .Item(r, c) = _ShussoHyo(i).zenkoku3ritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TOCHI_SHORITSU
                    .Item(r, c) = _ShussoHyo(i).tochiShoritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TOCHI_2RITSU
                    .Item(r, c) = _ShussoHyo(i).tochi2ritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TOCHI_3RITSU
                    .Item(r, c) = _ShussoHyo(i).tochi3ritsu.ToString("0.00")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_MOTOR_NO
                    .Item(r, c) = _ShussoHyo(i).motorbango
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_MOTOR_2RITSU
                    .Item(r, c) = _ShussoHyo(i).motor2ritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_MOTOR_3RITSU
                    .Item(r, c) = _ShussoHyo(i).motor3ritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_BOAT_NO
                    .Item(r, c) = _ShussoHyo(i).boatbango
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_BOAT_2RITSU
                    .Item(r, c) = _ShussoHyo(i).boat2ritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_BOAT_3RITSU
                    .Item(r, c) = _ShussoHyo(i).boat3ritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")

                    Dim renban As Integer
                    Dim enableFlg As Integer
                    ' Seven series days each take two adjacent columns: day renban's first-race
                    ' result goes to _COL_THIS_SERIESE_RECORD + 2 × (renban − 1) and its
                    ' second-race result to the next column. Day 3, for example, uses base + 4 and
                    ' base + 5, so fourteen columns from the base are reserved.
                    For renban = 1 To 7
                        c = _COL_THIS_SERIESE_RECORD + ((renban - 1) * 2)
                        '使用可能セル決定
                        enableFlg = 0
                        ' The first-race cell is shown for every day before _Nichime and left
                        ' blank for later days. On the current day it is shown only when hayami
                        ' holds a race number lower than _RaceNo. For example, with _Nichime 3,
                        ' hayami "2" and _RaceNo 5, the cell for day 3 is filled.
                        If renban = _Nichime Then
                            If _ShussoHyo(i).hayami = "" Then
                                enableFlg = 0
                            Else
                                ' Both values go through CInt, so a non-numeric hayami raises an
                                ' exception that ends the whole fill through the Catch block.
                                If CInt(_ShussoHyo(i).hayami) < CInt(_RaceNo) Then
                                    enableFlg = 1
                                Else
                                    enableFlg = 0
                                End If
                            End If
                        ElseIf renban < _Nichime Then
                            enableFlg = 1
                        Else
                            enableFlg = 0
                        End If
                        '使用可能セルなら成績を設定
                        If enableFlg = 1 Then
                            ' The record text is written first. An empty record is then blanked
                            ' with the plain "Chakujyun" style, a numeric record picks "Chakujyun"
                            ' plus the value (for example "1" gives "Chakujyun1"), and any other
                            ' text uses "Chakujyun0".
                            .Item(r, c) = _ShussoHyo(i).seiseki(renban, 1)
                            If _ShussoHyo(i).seiseki(renban, 1) = "" Then
                                .Item(r, c) = ""
                                .SetCellStyle(r, c, "Chakujyun")
                            ElseIf IsNumeric(_ShussoHyo(i).seiseki(renban, 1)) = True _
                            Then
                                .SetCellStyle(r, c, "Chakujyun" & _ShussoHyo(i).seiseki(renban, 1))
                            Else
                                .SetCellStyle(r, c, "Chakujyun0")
                            End If
                        Else
                            .Item(r, c) = ""
                            .SetCellStyle(r, c, "Chakujyun")
                        End If

                        '使用可能セル決定
                        enableFlg = 0
                        ' The second-race cell is shown only for days strictly before _Nichime.
                        ' Unlike the first-race cell, it stays blank on the current day whatever
                        ' the race number.
                        If _Nichime = renban Then
                            enableFlg = 0
                        ElseIf _Nichime > renban Then
                            enableFlg = 1
                        Else
                            enableFlg = 0
                        End If
                        '使用可能セルなら成績を設定
                        If enableFlg = 1 Then
                            ' The same three-way styling as the first-race cell is applied, one
                            ' column to the right.
                            .Item(r, c + 1) = _ShussoHyo(i).seiseki(renban, 2)
                            If _ShussoHyo(i).seiseki(renban, 2) = "" Then
                                .Item(r, c + 1) = ""
                                .SetCellStyle(r, c + 1, "Chakujyun")
                            ElseIf IsNumeric(_ShussoHyo(i).seiseki(renban, 2)) = True _
                            Then
                                .SetCellStyle(r, c + 1, "Chakujyun" & _ShussoHyo(i).seiseki(renban, 2))
                            Else
                                .SetCellStyle(r, c + 1, "Chakujyun0")
                            End If
                        Else
                            .Item(r, c + 1) = ""
                            .SetCellStyle(r, c + 1, "Chakujyun")
                        End If
                    Next
                    ' Series rates use one decimal place, unlike the national and local rates
                    ' above, which use two.
                    c = _COL_THIS_SERIESE_1CHAKURITSU
                    .Item(r, c) = _ShussoHyo(i).series1Chakuritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_THIS_SERIESE_2RENRITSU
                    .Item(r, c) = _ShussoHyo(i).series2Renritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_THIS_SERIESE_3RENRITSU
                    .Item(r, c) = _ShussoHyo(i).series3Renritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_THIS_SERIESE_TOKUTENRITSU
                    .Item(r, c) = _ShussoHyo(i).seriesTokutenritsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TENJI_SHINYU
                    ' A numeric exhibition course is compared with the boat number. A smaller
                    ' course gets an up arrow on red, so boat 4 entering course 2 shows "2↑"; a
                    ' larger one gets a down arrow on gray, and an equal one is shown plainly.
                    If IsNumeric(_ShussoHyo(i).tenjiShinnyu) Then
                        If _ShussoHyo(i).tenjiShinnyu < _ShussoHyo(i).teiban Then
                            .Item(r, c) = _ShussoHyo(i).tenjiShinnyu & "↑"
                            .SetCellStyle(r, c, "Output.Center.Red.White")
                        ElseIf _ShussoHyo(i).tenjiShinnyu > _ShussoHyo(i).teiban Then
                            .Item(r, c) = _ShussoHyo(i).tenjiShinnyu & "↓"
                            .SetCellStyle(r, c, "Output.Center.Gray.White")
                        Else
                            .Item(r, c) = _ShussoHyo(i).tenjiShinnyu
                            .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                        End If
                    Else
                        ' Non-numeric input that is blank after trimming gives an empty cell; any
                        ' other non-numeric text is shown as it is, in pink with red text.
                        If _ShussoHyo(i).tenjiShinnyu.Trim = "" Then
                            .Item(r, c) = ""
                            .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                        Else
                            .Item(r, c) = _ShussoHyo(i).tenjiShinnyu
                            .SetCellStyle(r, c, "Output.Center.Pink.Red")
                        End If
                    End If
                    c = _COL_TENJI_START
                    .Item(r, c) = _ShussoHyo(i).tenjiStart
                    ' Exhibition start text containing "F" or "L" anywhere (InStr returns 0 only
                    ' when the letter is absent) is flagged magenta; the value itself is written
                    ' unchanged either way.
                    If InStr(_ShussoHyo(i).tenjiStart, "F") <> 0 OrElse
                       InStr(_ShussoHyo(i).tenjiStart, "L") <> 0 Then
                        .SetCellStyle(r, c, "Output.Center.Magenta.White")
                    Else
                        .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    End If
                    c = _COL_TENJI_TIME
                    .Item(r, c) = _ShussoHyo(i).tenjiTime
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SHUKAI_TIME
                    .Item(r, c) = _ShussoHyo(i).tenjiShuKai
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_MAWARIASHI_TIME
                    .Item(r, c) = _ShussoHyo(i).tenjiMawariashi
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_CHOKUSEN_TIME
                    .Item(r, c) = _ShussoHyo(i).tenjiChokusen
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu1chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu2chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu3chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu4chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu5chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU
                    .Item(r, c) = _ShussoHyo(i).shinnyuBetsu6chakuKaisu
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU
                    .Item(r, c) = _ShussoHyo(i).kibetsuSttApproach1chakuRitsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_2RENRITSU
                    .Item(r, c) = _ShussoHyo(i).kibetsuSttApproach2RenRitsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_TENJI_SNINNYUUBETSU_3RENRITSU
                    .Item(r, c) = _ShussoHyo(i).kibetsuSttApproach3RenRitsu.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_CHOSEIJYURYO
                    .Item(r, c) = _ShussoHyo(i).choseiJyuryo
                    ' The weight text is converted with str2Dec, and any nonzero result marks the
                    ' cell red while the raw text is still what is displayed.
                    If AppProgramAdmin.TypeChangeCom.str2Dec(_ShussoHyo(i).choseiJyuryo) <> 0 Then
                        .SetCellStyle(r, c, "Output.Center.Red.White")
                    Else
                        .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    End If
                    c = _COL_TILT
                    .Item(r, c) = _ShussoHyo(i).tilt
                    ' Tilt fills two cells: the value in _COL_TILT and a label in the column to
                    ' its right. A negative value gives yellow "出足", 0.5 or more gives red "強伸",
                    ' and values from 0 up to below 0.5 give blue "伸び". So "-0.5", "0.5" and "0"
                    ' land in the three branches in that order.
                    If _ShussoHyo(i).tilt <> "" Then
                        If AppProgramAdmin.TypeChangeCom.str2Dec(_ShussoHyo(i).tilt) < 0 Then
                            .SetCellStyle(r, c, "Output.Center.Yellow.Black")
                            .Item(r, c + 1) = "出足"
                            .SetCellStyle(r, c + 1, "Output.Center.Yellow.Black")
                        ElseIf CDbl(AppProgramAdmin.TypeChangeCom.str2Dec(_ShussoHyo(i).tilt)) >= 0.5 Then
                            .SetCellStyle(r, c, "Output.Center.Red.White")
                            .Item(r, c + 1) = "強伸"
                            .SetCellStyle(r, c + 1, "Output.Center.Red.White")
                        Else
                            .SetCellStyle(r, c, "Output.Center.Blue.White")
                            .Item(r, c + 1) = "伸び"
                            .SetCellStyle(r, c + 1, "Output.Center.Blue.White")
                        End If
                    Else
                        ' An empty tilt also clears the label column, so text left from an earlier
                        ' fill of this row does not remain.
                        .Item(r, c) = ""
                        .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                        .Item(r, c + 1) = ""
                        .SetCellStyle(r, c + 1, "Output.Center.LightYellow.Black")
                    End If
                    c = _COL_PROPERA
                    .Item(r, c) = _ShussoHyo(i).propeller
                    .SetCellStyle(r, c, "Output.Center.LightYellow.Black")
                    c = _COL_BUHINKOKAN
                    .Item(r, c) = _ShussoHyo(i).buhinkokan
                    ' The parts-exchange text is the one entrant field here aligned left, like the
                    ' winning-move cell at the end of the row.
                    .SetCellStyle(r, c, "Output.Left.LightYellow.Black")
                    c = _COL_2RT_1CHAKU_SHIJIRITSU
                    ' Support rates for the two- and three-position bet types are each shown with
                    ' one decimal; the per-position and combined values go into separate columns.
                    .Item(r, c) = _ShussoHyo(i).ninki1ValueOdds2RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_2RT_2CHAKU_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninki2ValueOdds2RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_2RT_GOSEI_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninkiTValueOdds2RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_3RT_1CHAKU_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninki1ValueOdds3RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_3RT_2CHAKU_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninki2ValueOdds3RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_3RT_3CHAKU_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninki3ValueOdds3RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_3RT_GOSEI_SHIJIRITSU
                    .Item(r, c) = _ShussoHyo(i).ninkiTValueOdds3RT.ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_MARK_AVE_START
                    ' Each mark column turns a rank into display text through GetJyuniMark and
                    ' styles it with "Mark" plus the same rank, so rank 1 uses "Mark1". The
                    ' display text and the colour therefore always come from the same rank value.
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).averageStartJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).averageStartJyuni)
                    c = _COL_MARK_NORYOKU_SHISU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).noryokuShisuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).noryokuShisuJyuni)
                    c = _COL_MARK_ZENKOKU_SHORITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).zenkokuShoritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).zenkokuShoritsuJyuni)
                    c = _COL_MARK_ZENKOKU_2RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).zenkoku2ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).zenkoku2ritsuJyuni)
                    c = _COL_MARK_ZENKOKU_3RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).zenkoku3ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).zenkoku3ritsuJyuni)
                    c = _COL_MARK_TOCHI_SHORITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tochiShoritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tochiShoritsuJyuni)
                    c = _COL_MARK_TOCHI_2RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tochi2ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tochi2ritsuJyuni)
                    c = _COL_MARK_TOCHI_3RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tochi3ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tochi3ritsuJyuni)
                    c = _COL_MARK_MOTOR_2RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).motor2ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).motor2ritsuJyuni)
                    c = _COL_MARK_MOTOR_3RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).motor3ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).motor3ritsuJyuni)
                    c = _COL_MARK_BOAT_2RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).boat2ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).boat2ritsuJyuni)
                    c = _COL_MARK_BOAT_3RITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).boat3ritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).boat3ritsuJyuni)
                    c = _COL_MARK_THIS_SERIESE_TOKUTENRITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).seriesTokutenritsuJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).seriesTokutenritsuJyuni)
                    c = _COL_MARK_2RT_GOSEI_SHIJIRITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).ninkiTValueOdds2RTJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).ninkiTValueOdds2RTJyuni)
                    c = _COL_MARK_3RT_GOSEI_SHIJIRITSU
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).ninkiTValueOdds3RTJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).ninkiTValueOdds3RTJyuni)
                    c = _COL_MARK_TENJI_START
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tenjiStartJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tenjiStartJyuni)
                    c = _COL_MARK_TENJI_TIME
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tenjiTimeJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tenjiTimeJyuni)
                    c = _COL_MARK_TENJI_SHUKAI_TIME
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tenjiShuKaiJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tenjiShuKaiJyuni)
                    c = _COL_MARK_TENJI_MAWARIASHI_TIME
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tenjiMawariashiJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tenjiMawariashiJyuni)
                    c = _COL_MARK_TENJI_CHOKUSEN_TIME
                    .Item(r, c) = AppProgramAdmin.BoatRaceInfo.GetJyuniMark(_ShussoHyo(i).tenjiChokusenJyuni)
                    .SetCellStyle(r, c, "Mark" & _ShussoHyo(i).tenjiChokusenJyuni)
                    c = _COL_ORIGINAL_SHISU1
                    ' The three index values are read from originalIndex positions 1 to 3, and
                    ' position 0 is not used here.
                    .Item(r, c) = _ShussoHyo(i).originalIndex(1).ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_ORIGINAL_SHISU2
                    .Item(r, c) = _ShussoHyo(i).originalIndex(2).ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_ORIGINAL_SHISU3
                    .Item(r, c) = _ShussoHyo(i).originalIndex(3).ToString("0.0")
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_RESULT_CHAKUJYUN
                    ' A numeric result gets "着" appended, so "2" shows as "2着", and any other
                    ' result text is shown as it is. The style is still chosen from the raw value,
                    ' with the same empty, numeric and other-text rule as the series record cells.
                    If IsNumeric(_ShussoHyo(i).kekkaSeiseki) Then
                        .Item(r, c) = _ShussoHyo(i).kekkaSeiseki & "着"
                    Else
                        .Item(r, c) = _ShussoHyo(i).kekkaSeiseki
                    End If
                    If _ShussoHyo(i).kekkaSeiseki = "" Then
                        .SetCellStyle(r, c, "Chakujyun")
                    ElseIf IsNumeric(_ShussoHyo(i).kekkaSeiseki) = True _
                    Then
                        .SetCellStyle(r, c, "Chakujyun" & _ShussoHyo(i).kekkaSeiseki)
                    Else
                        .SetCellStyle(r, c, "Chakujyun0")
                    End If
                    c = _COL_RESULT_START
                    .Item(r, c) = _ShussoHyo(i).kekkaStart
                    .SetCellStyle(r, c, "Output.Right.LightYellow.Black")
                    c = _COL_RESULT_KIMARITE
                    .Item(r, c) = _ShussoHyo(i).kekkaKimarite
                    .SetCellStyle(r, c, "Output.Left.LightYellow.Black")
                Next i
            End With
        Catch ex As Exception
            ' Rows and cells written before the exception keep their new values, and the rest of
            ' the grid keeps whatever it held before this call.
            ExceptionProcess(ex)
        Finally
            ' This runs whether the fill completed or was stopped by an exception, so the grid
            ' always repaints with whatever was written.
            targetGrid.Redraw = True
        End Try
    End Sub

End Class
