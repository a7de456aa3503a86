Imports BoatCommander2.CStbCtrl
Imports BoatRaceCom.Boatrace
Imports C1.Win.C1FlexGrid
Imports Kcommon.CErrException
Imports Kcommon.CommonModule

Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    '*************************************************************************************************
    '**　機能　　： 出走表のタイトル部分をクリアする
    '*************************************************************************************************
    Private Sub ClearC1FlexGridRaceCard(ByVal pCardNo As Integer)

        ''オブジェクト
        Dim lC1FlexGridRaceCard As C1FlexGrid

        ' Rebuilds one of the three race-card grids from scratch: header text, merged titles,
        ' column widths, control size and position. pCardNo picks the grid (1, 2 or 3). All three
        ' grids share one 110-column layout, and each shows only its own subset by giving every
        ' other column a width of 0.
        If pCardNo = 1 Then
            ' Every branch only picks which of the form's three grid fields the local refers to.
            ' All the work below goes through that local, so one body of code lays out whichever
            ' grid was chosen.
            lC1FlexGridRaceCard = C1FlexGridRaceCard1
        ElseIf pCardNo = 2 Then
            lC1FlexGridRaceCard = C1FlexGridRaceCard2
        ElseIf pCardNo = 3 Then
            lC1FlexGridRaceCard = C1FlexGridRaceCard3
        Else
            ' Any other card number returns before the Try, so nothing is cleared and Redraw is
            ' left as it was.
            Exit Sub
        End If

        ' The Try starts only after a grid has been picked, so the Finally block always acts on
        ' the grid chosen above and never on an unassigned local.
        Try

            ' Clear empties the previous contents, so calling this again on the same grid starts
            ' from a blank grid before the header is written.
            lC1FlexGridRaceCard.Clear()

            ' Painting is switched off while the many cells, merges and widths below are set. The
            ' Finally block turns it back on even when a step throws, so the grid never stays
            ' frozen.
            lC1FlexGridRaceCard.Redraw = False
            ' ShowButtonsEnum.Always makes C1FlexGrid draw cell buttons at all times instead of
            ' only in the cursor cell. It affects only columns that have a combo list or button
            ' editor, and this method sets none of those itself.
            lC1FlexGridRaceCard.ShowButtons = ShowButtonsEnum.Always
            ' Wrapping is set on the grid's Normal style. Cell text wider than its column breaks
            ' onto more lines within the row height instead of being cut off on one line.
            lC1FlexGridRaceCard.Styles.Normal.WordWrap = True     ''－－－折り返し表示
            ' Every _COL_ constant used below, plus the span of its widest merge, must stay below
            ' 110. The ranking group alone spans 20 columns from _COL_MARK_AVE_START. Sizing an
            ' index at or past 110 throws, and the Catch below would then leave the rest of the
            ' layout undone.
            lC1FlexGridRaceCard.Cols.Count = 110
            ' Rows 0 to 2 form the three-level header. Rows 3 to 8 are the six data rows.
            lC1FlexGridRaceCard.Rows.Count = 9
            ' There are no fixed rows or columns. The header rows are ordinary cells whose look
            ' comes only from the "Title" style given to each header cell below, so a style of
            ' that name must exist on the grid.
            lC1FlexGridRaceCard.Rows.Fixed = 0
            ' With scrollbars off and no fixed rows, there is nothing for a frozen row to stay in
            ' view over, so zero keeps the grid plain.
            lC1FlexGridRaceCard.Rows.Frozen = 0

            ' With no fixed column, column 0 is an ordinary column. Each _COL_ constant therefore
            ' indexes the full column list directly, with no offset for a row-header column.
            lC1FlexGridRaceCard.Cols.Fixed = 0
            lC1FlexGridRaceCard.Cols.Frozen = 0

            ' Because the header rows are ordinary cells, this keeps titles from being typed over
            ' as well as data.
            lC1FlexGridRaceCard.AllowEditing = False
            ' Custom merging joins only the ranges added to MergedRanges below. Neighbouring cells
            ' with equal text stay separate.
            lC1FlexGridRaceCard.AllowMerging = AllowMergingEnum.Custom
            lC1FlexGridRaceCard.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter ''タイトルセル位置
            ' Images placed in Normal-style cells are centred both ways in the cell instead of
            ' sitting at the default side.
            lC1FlexGridRaceCard.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter ''リターンマーク位置
            ' With scrollbars off, anything wider or taller than the control is cut off. That is
            ' why the control is sized to the column and row totals at the end.
            lC1FlexGridRaceCard.ScrollBars = ScrollBars.None ''－－－スクロールバーの表示設定
            ' The cursor cell gets only a thin focus outline.
            lC1FlexGridRaceCard.FocusRect = FocusRectEnum.Light ''－－－セルカーソルの表示設定
            ' Selected cells are never painted in highlight colours, so clicking a row leaves the
            ' styled backgrounds as they are.
            lC1FlexGridRaceCard.HighLight = HighLightEnum.Never ''－－－アクティブセルの強調
            ' The border follows the current visual theme. The extra pixels added to Width and
            ' Height near the end leave room for it.
            lC1FlexGridRaceCard.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
            ' The three header rows add up to 90 pixels. Titles below stack up to four characters
            ' with vbNewLine and rely on WordWrap and this height to show them.
            lC1FlexGridRaceCard.Rows(0).Height = 30
            ' Rows 1 and 2 get the same height as row 0, so a title merged over rows 1 to 2 has 60
            ' pixels and one merged over rows 0 to 2 has 90.
            lC1FlexGridRaceCard.Rows(1).Height = 30
            lC1FlexGridRaceCard.Rows(2).Height = 30

            ' cc and rng are scratch values shared by every header block below. Each block sets cc
            ' itself before using it, so no block depends on where the previous one left it.
            Dim cc As Integer
            Dim rng As CellRange
            ' Rows.Count is 9, so rows run 0 to 8 and this loop covers exactly the six data rows
            ' after the three header rows. If the row count changes, this upper bound must change
            ' with it.
            For row As Integer = 3 To 8

                ' With the 30-pixel header rows, the whole grid is 3 × 30 + 6 × 23 = 228 pixels
                ' high.
                lC1FlexGridRaceCard.Rows(row).Height = 23

            Next

            '################################################################################
            'C1FlexGrid - 行タイトル部の項目を設定する
            '################################################################################
            cc = _COL_TEIBAN
            ' Header pattern: a column with a single title merges rows 0 to 2. A group writes its
            ' name in row 0, merged across all its columns, and each member's title in row 1,
            ' merged down through row 2. Group spans are written as cc + n, so they only line up
            ' while the member constants are consecutive.
            lC1FlexGridRaceCard(0, cc) = "艇" & vbNewLine & "番"
            ' GetCellRange takes top row, left column, bottom row, right column. Here it is rows 0
            ' to 2 of a single column.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            ' Rows 0 to 2 of one column, so the boat-number title fills the whole header height.
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            ' Only the top-left cell of each merged range gets text and the Title style. The
            ' merged block is drawn from that cell, so the other cells it covers are left empty
            ' and unstyled.
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' First group header: the group name goes in row 0 at the group's first column, and
            ' the row-0 merge then stretches it right over the member columns.
            cc = _COL_KYUBETSU_ZENZENKI
            lC1FlexGridRaceCard(0, cc) = "級別"
            ' Spans three columns: _COL_KYUBETSU_ZENZENKI, _COL_KYUBETSU_ZENKI and _COL_KYUBETSU,
            ' which must sit side by side.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' cc is set again to the same column as the group name. The member title goes in row 1
            ' of that column, so the two share a column but not a cell. The member's merge starts
            ' at row 1, so it does not overlap the row-0 group merge.
            cc = _COL_KYUBETSU_ZENZENKI
            lC1FlexGridRaceCard(1, cc) = "前" & vbNewLine & "々" & vbNewLine & "期"
            ' Rows 1 to 2 of one column, so each member title fills the 60 pixels under the group
            ' name.
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' Every member repeats the same four steps: set cc, write the row-1 title, merge rows
            ' 1 to 2, apply the Title style. A new member added to a group needs all four, plus a
            ' wider row-0 span on the group.
            cc = _COL_KYUBETSU_ZENKI
            lC1FlexGridRaceCard(1, cc) = "前" & vbNewLine & "期"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KYUBETSU
            lC1FlexGridRaceCard(1, cc) = "今" & vbNewLine & "期"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' Back to a single-title column: 登録番号 sits outside any group and merges rows 0 to 2
            ' like the boat-number column.
            cc = _COL_TOROKUBANGO
            lC1FlexGridRaceCard(0, cc) = "登録" & vbNewLine & "番号"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' Two-column group. Its row-0 span of cc + 1 only covers the kana column while
            ' _COL_SENSHU_SIMEI_KANA directly follows _COL_SENSHU_SIMEI_KANJI.
            cc = _COL_SENSHU_SIMEI_KANJI
            lC1FlexGridRaceCard(0, cc) = "選手"
            ' Spans the two name columns below, kanji and kana.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 1)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_SENSHU_SIMEI_KANJI
            lC1FlexGridRaceCard(1, cc) = "氏名"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' The kana column gets its own rows 1 to 2 merge beside the kanji one, so both sit
            ' under the shared 選手 heading.
            cc = _COL_SENSHU_SIMEI_KANA
            lC1FlexGridRaceCard(1, cc) = "カナ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' A run of single-title columns follows: sex, age, height, weight, blood type, branch,
            ' origin and training term. Each one merges rows 0 to 2 on its own.
            cc = _COL_SEX
            lC1FlexGridRaceCard(0, cc) = "性" & vbNewLine & "別"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_AGE
            lC1FlexGridRaceCard(0, cc) = "年" & vbNewLine & "齢"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_HEIGHT
            lC1FlexGridRaceCard(0, cc) = "身" & vbNewLine & "長"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_WEIGHT
            lC1FlexGridRaceCard(0, cc) = "体" & vbNewLine & "重"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_BLOOD
            ' This title stacks three characters on three lines. It relies on wrapping at the
            ' vbNewLine breaks within the 90-pixel header.
            lC1FlexGridRaceCard(0, cc) = "血" & vbNewLine & "液" & vbNewLine & "型"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_SHIBU
            lC1FlexGridRaceCard(0, cc) = "支部"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_SHUSSHIN
            lC1FlexGridRaceCard(0, cc) = "出身"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_YOSEIKI
            lC1FlexGridRaceCard(0, cc) = "養" & vbNewLine & "成" & vbNewLine & "期"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' Group name for the seven term-record columns. Each member below follows the rows 1
            ' to 2 pattern under this row-0 heading.
            cc = _COL_KIBETSU_SHORITSU
            lC1FlexGridRaceCard(0, cc) = "期別成績"
            ' cc + 6 covers seven columns, one for each sub-title from _COL_KIBETSU_SHORITSU
            ' through _COL_KIBETSU_YUSHO_KAISU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 6)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_KIBETSU_SHORITSU
            lC1FlexGridRaceCard(1, cc) = "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KIBETSU_FUKUSHORITSU
            lC1FlexGridRaceCard(1, cc) = "複" & vbNewLine & "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' Full-width digits are used in these titles, so they match the full-width characters
            ' around them in the stacked text.
            cc = _COL_KIBETSU_1CHAKU_KAISU
            lC1FlexGridRaceCard(1, cc) = "１" & vbNewLine & "着" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KIBETSU_2CHAKU_KAISU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "着" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KIBETSU_SHUSSO_KAISU
            lC1FlexGridRaceCard(1, cc) = "出" & vbNewLine & "走" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KIBETSU_YUSHUTSU_KAISU
            lC1FlexGridRaceCard(1, cc) = "優" & vbNewLine & "出" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_KIBETSU_YUSHO_KAISU
            lC1FlexGridRaceCard(1, cc) = "優" & vbNewLine & "勝" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' F and L counts are single columns that sit between groups, so each merges rows 0 to
            ' 2 by itself.
            cc = _COL_F_COUNT
            lC1FlexGridRaceCard(0, cc) = "F" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_L_COUNT
            lC1FlexGridRaceCard(0, cc) = "L" & vbNewLine & "数"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' 平均ＳＴ is a single title of two lines. It sits just before the 能力指数 group.
            cc = _COL_AVE_START
            lC1FlexGridRaceCard(0, cc) = "平均" & vbNewLine & "ＳＴ"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' Two-column group. Its two members below reuse the 前期 and 今期 titles already used
            ' under 級別.
            cc = _COL_NORYOKU_SHISU_ZENKI
            lC1FlexGridRaceCard(0, cc) = "能力指数"
            ' Spans the two sub-columns below, _COL_NORYOKU_SHISU_ZENKI and _COL_NORYOKU_SHISU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 1)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_NORYOKU_SHISU_ZENKI
            lC1FlexGridRaceCard(1, cc) = "前" & vbNewLine & "期"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_NORYOKU_SHISU
            lC1FlexGridRaceCard(1, cc) = "今" & vbNewLine & "期"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' First of four three-column groups with the same shape: 全国, 当地, モーター and ボート. Only
            ' the group name and the first column's constant change from one to the next.
            cc = _COL_ZENKOKU_SHORITSU
            lC1FlexGridRaceCard(0, cc) = "全国"
            ' Spans three columns, _COL_ZENKOKU_SHORITSU through _COL_ZENKOKU_3RITSU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' The titles 勝率, ２連率 and ３連率 under 全国 are repeated word for word under 当地. Only the
            ' group name in row 0 tells the two apart.
            cc = _COL_ZENKOKU_SHORITSU
            lC1FlexGridRaceCard(1, cc) = "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_ZENKOKU_2RITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_ZENKOKU_3RITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' 当地 follows the same layout as 全国: row-0 name over three columns, then three titles
            ' merged over rows 1 to 2.
            cc = _COL_TOCHI_SHORITSU
            lC1FlexGridRaceCard(0, cc) = "当地"
            ' Spans three columns, _COL_TOCHI_SHORITSU through _COL_TOCHI_3RITSU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_TOCHI_SHORITSU
            lC1FlexGridRaceCard(1, cc) = "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TOCHI_2RITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TOCHI_3RITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' モーター uses the three-column pattern, but its first member is a number column titled
            ' No instead of a win rate.
            cc = _COL_MOTOR_NO
            lC1FlexGridRaceCard(0, cc) = "モーター"
            ' Spans three columns, _COL_MOTOR_NO through _COL_MOTOR_3RITSU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            ' Row 1 of the first motor column holds No. Like every member title, it is merged down
            ' through row 2.
            cc = _COL_MOTOR_NO
            lC1FlexGridRaceCard(1, cc) = "No"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MOTOR_2RITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MOTOR_3RITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' ボート mirrors the motor group exactly, with the same No, ２連率 and ３連率 titles.
            cc = _COL_BOAT_NO
            lC1FlexGridRaceCard(0, cc) = "ボート"
            ' Spans three columns, _COL_BOAT_NO through _COL_BOAT_3RITSU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_BOAT_NO
            lC1FlexGridRaceCard(1, cc) = "No"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_BOAT_2RITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_BOAT_3RITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' The widest group before the ranking block. Its row-0 name covers the seven day pairs
            ' and the four rate columns that follow them.
            cc = _COL_THIS_SERIESE_RECORD
            lC1FlexGridRaceCard(0, cc) = "今節成績"
            ' cc + 17 covers 18 columns: seven day pairs (14 columns) followed directly by the
            ' four rate columns. So _COL_THIS_SERIESE_1CHAKURITSU must equal
            ' _COL_THIS_SERIESE_RECORD + 14, with the other three rate columns right after it.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 17)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")
            ' Each race day gets two adjacent columns starting at _COL_THIS_SERIESE_RECORD + (day
            ' - 1) × 2. Day 7 uses offsets 12 and 13. Row 1 holds the day label, merged over the
            ' pair, and row 2 labels the two columns "1" and "2".
            For drNo As Integer = 1 To 7
                ' Day 1 gives offset 0, so _COL_THIS_SERIESE_RECORD and the column after it. Day 4
                ' gives offset 6, so _COL_THIS_SERIESE_RECORD + 6 and + 7.
                cc = _COL_THIS_SERIESE_RECORD + (drNo - 1) * 2
                ' Day 1 is the only day with a word label, so it needs its own branch instead of
                ' the number-plus-suffix form.
                If drNo = 1 Then
                    lC1FlexGridRaceCard(1, cc) = "初日"
                Else
                    ' Day 1 is written as 初日. Later days are the number plus 日目, e.g. day 3 gives
                    ' "3日目".
                    lC1FlexGridRaceCard(1, cc) = drNo & "日目"
                End If
                ' Only row 1 is merged, across the two columns of the pair, so the day label spans
                ' both while row 2 stays split.
                rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 1, cc + 1)
                lC1FlexGridRaceCard.MergedRanges.Add(rng)
                lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")
                ' Row 2 is left unmerged. Each column of the pair keeps its own 1 or 2 label under
                ' the shared day label.
                lC1FlexGridRaceCard(2, cc) = "1"
                lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")
                ' This moves cc to the second column of the pair. It is recomputed from drNo at
                ' the top of the next pass, so the increment does not carry over.
                cc += 1
                lC1FlexGridRaceCard(2, cc) = "2"
                lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            Next
            ' The four rate columns come right after the last day pair. They use the rows 1 to 2
            ' pattern, so they sit beside the day labels but reach down through row 2.
            cc = _COL_THIS_SERIESE_1CHAKURITSU
            lC1FlexGridRaceCard(1, cc) = "１" & vbNewLine & "着" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_THIS_SERIESE_2RENRITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_THIS_SERIESE_3RENRITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_THIS_SERIESE_TOKUTENRITSU
            ' The only member title here built from two two-character words and a single
            ' character. It still fits the three-line rows 1 to 2 space.
            lC1FlexGridRaceCard(1, cc) = "今節" & vbNewLine & "得点" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SHINYU
            ' Group name for the six start-exhibition columns. The span of cc + 5 ends at the
            ' sixth column after _COL_TENJI_SHINYU.
            lC1FlexGridRaceCard(0, cc) = "スタート展示"
            ' cc + 5 covers the six sub-columns below, _COL_TENJI_SHINYU through
            ' _COL_TENJI_CHOKUSEN_TIME, which must be consecutive.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 5)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_TENJI_SHINYU
            ' 進入 has only two stacked characters, one line fewer than the other exhibition titles,
            ' but it uses the same rows 1 to 2 merge.
            lC1FlexGridRaceCard(1, cc) = "進" & vbNewLine & "入"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_START
            lC1FlexGridRaceCard(1, cc) = "Ｓ" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_TIME
            lC1FlexGridRaceCard(1, cc) = "展" & vbNewLine & "示" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SHUKAI_TIME
            lC1FlexGridRaceCard(1, cc) = "周" & vbNewLine & "回" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_MAWARIASHI_TIME
            lC1FlexGridRaceCard(1, cc) = "周" & vbNewLine & "足" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_CHOKUSEN_TIME
            lC1FlexGridRaceCard(1, cc) = "直" & vbNewLine & "線" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU
            ' This group has three header levels: the row-0 name over all nine columns, a row-1
            ' sub-heading over the six counts, and row-2 labels per finishing place. The three
            ' rate columns instead merge rows 1 to 2.
            lC1FlexGridRaceCard(0, cc) = "スタート展示の進入コース別の期別成績"
            ' cc + 8 covers nine columns: the six count columns and then the three rate columns,
            ' in sequence from _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 8)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU
            lC1FlexGridRaceCard(1, cc) = "回数"
            ' The six count columns share one 回数 title in row 1. Row 2 below names each finishing
            ' place on its own, so those row-2 cells stay unmerged.
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 1, cc + 5)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU
            ' Row 2 only, with no merge. Each count column carries its own place label under the
            ' shared 回数 heading.
            lC1FlexGridRaceCard(2, cc) = "１着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU
            lC1FlexGridRaceCard(2, cc) = "２着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU
            lC1FlexGridRaceCard(2, cc) = "３着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU
            lC1FlexGridRaceCard(2, cc) = "４着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU
            lC1FlexGridRaceCard(2, cc) = "５着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU
            lC1FlexGridRaceCard(2, cc) = "６着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            ' The rate columns start right after the sixth count column. They stay inside the
            ' row-0 span, which ends at cc + 8 from the first count column.
            cc = _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU
            lC1FlexGridRaceCard(1, cc) = "１" & vbNewLine & "着" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_2RENRITSU
            lC1FlexGridRaceCard(1, cc) = "２" & vbNewLine & "連" & vbNewLine & "着"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_TENJI_SNINNYUUBETSU_3RENRITSU
            lC1FlexGridRaceCard(1, cc) = "３" & vbNewLine & "連" & vbNewLine & "着"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_CHOSEIJYURYO
            ' The only four-line title in the grid. It uses all three 30-pixel header rows because
            ' it merges rows 0 to 2.
            lC1FlexGridRaceCard(0, cc) = "調" & vbNewLine & "整" & vbNewLine & "重" & vbNewLine & "量"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_TILT
            lC1FlexGridRaceCard(0, cc) = "チルト"
            ' Unlike the other single titles, チルト merges across two columns, _COL_TILT and
            ' _COL_TILT + 1. The second column has no constant of its own, and every branch below
            ' sizes it separately.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc + 1)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_PROPERA
            ' Single column merged over rows 0 to 2. On card 2 it is 70 pixels wide, enough for
            ' the four katakana characters on one line.
            lC1FlexGridRaceCard(0, cc) = "プロペラ"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_BUHINKOKAN
            ' 部品交換 is a single title over one column. On card 2 that column is the widest on any
            ' card.
            lC1FlexGridRaceCard(0, cc) = "部品交換"
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_2RT_1CHAKU_SHIJIRITSU
            ' Row-0 name over both betting sub-groups. Row 1 then splits it into ２連単 and ３連単.
            lC1FlexGridRaceCard(0, cc) = "人気支持率"
            ' cc + 6 covers seven columns: three under ２連単 and four under ３連単. So
            ' _COL_3RT_1CHAKU_SHIJIRITSU must directly follow _COL_2RT_GOSEI_SHIJIRITSU.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 6)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_2RT_1CHAKU_SHIJIRITSU
            lC1FlexGridRaceCard(1, cc) = "２連単"
            ' Spans the three ２連単 columns: first place, second place and 合成.
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 1, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_2RT_1CHAKU_SHIJIRITSU
            ' Row-2 labels for the ２連単 sub-group are single cells with no merge. Their headings
            ' come from the row-1 merge above them.
            lC1FlexGridRaceCard(2, cc) = "１着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")


            cc = _COL_2RT_2CHAKU_SHIJIRITSU
            lC1FlexGridRaceCard(2, cc) = "２着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")


            cc = _COL_2RT_GOSEI_SHIJIRITSU
            lC1FlexGridRaceCard(2, cc) = "合成"
            rng = lC1FlexGridRaceCard.GetCellRange(2, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            ' ３連単 starts in row 1 at the column right after the ２連単 合成 column, and spans four
            ' columns.
            cc = _COL_3RT_1CHAKU_SHIJIRITSU
            lC1FlexGridRaceCard(1, cc) = "３連単"
            ' Spans the four ３連単 columns: first, second and third place, then 合成.
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 1, cc + 3)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_3RT_1CHAKU_SHIJIRITSU
            ' Three place labels and 合成 sit in row 2 under ３連単, each in its own column.
            lC1FlexGridRaceCard(2, cc) = "１着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_3RT_2CHAKU_SHIJIRITSU
            lC1FlexGridRaceCard(2, cc) = "２着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_3RT_3CHAKU_SHIJIRITSU
            lC1FlexGridRaceCard(2, cc) = "３着"
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_3RT_GOSEI_SHIJIRITSU
            lC1FlexGridRaceCard(2, cc) = "合成"
            rng = lC1FlexGridRaceCard.GetCellRange(2, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(2, cc, "Title")

            cc = _COL_MARK_AVE_START
            ' Row-0 name over the twenty one-column ranking titles. Each title below is a
            ' three-character abbreviation stacked over rows 1 to 2.
            lC1FlexGridRaceCard(0, cc) = "ランキング早見"
            ' cc + 19 covers the twenty one-column titles from _COL_MARK_AVE_START through
            ' _COL_MARK_TENJI_CHOKUSEN_TIME, which must be consecutive.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 19)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_MARK_AVE_START
            lC1FlexGridRaceCard(1, cc) = "平" & vbNewLine & "均" & vbNewLine & "ス "
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_NORYOKU_SHISU
            ' The ranking titles pair with the data groups to the left, such as average start,
            ' ability index, national, local, motor and boat rates, using short prefixes like 全,
            ' 当, モ and ボ.
            lC1FlexGridRaceCard(1, cc) = "能" & vbNewLine & "力" & vbNewLine & "指"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_ZENKOKU_SHORITSU
            lC1FlexGridRaceCard(1, cc) = "全" & vbNewLine & "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_ZENKOKU_2RITSU
            lC1FlexGridRaceCard(1, cc) = "全" & vbNewLine & "２" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_ZENKOKU_3RITSU
            lC1FlexGridRaceCard(1, cc) = "全" & vbNewLine & "３" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TOCHI_SHORITSU
            lC1FlexGridRaceCard(1, cc) = "当" & vbNewLine & "勝" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TOCHI_2RITSU
            lC1FlexGridRaceCard(1, cc) = "当" & vbNewLine & "２" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TOCHI_3RITSU
            lC1FlexGridRaceCard(1, cc) = "当" & vbNewLine & "３" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_MOTOR_2RITSU
            lC1FlexGridRaceCard(1, cc) = "モ" & vbNewLine & "２" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_MOTOR_3RITSU
            lC1FlexGridRaceCard(1, cc) = "モ" & vbNewLine & "３" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_BOAT_2RITSU
            lC1FlexGridRaceCard(1, cc) = "ボ" & vbNewLine & "２" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_BOAT_3RITSU
            lC1FlexGridRaceCard(1, cc) = "ボ" & vbNewLine & "３" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_THIS_SERIESE_TOKUTENRITSU
            ' Ranking titles for the series points rate and the two combined popularity rates come
            ' next. They use the same three-line, rows 1 to 2 pattern.
            lC1FlexGridRaceCard(1, cc) = "今" & vbNewLine & "得" & vbNewLine & "率"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_2RT_GOSEI_SHIJIRITSU
            lC1FlexGridRaceCard(1, cc) = "人" & vbNewLine & "２" & vbNewLine & "単"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_3RT_GOSEI_SHIJIRITSU
            lC1FlexGridRaceCard(1, cc) = "人" & vbNewLine & "３" & vbNewLine & "単"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TENJI_START
            ' Five exhibition-time ranking titles end the ranking block. The last of them,
            ' _COL_MARK_TENJI_CHOKUSEN_TIME, is the twentieth column of the row-0 span.
            lC1FlexGridRaceCard(1, cc) = "展" & vbNewLine & "示" & vbNewLine & "ス"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TENJI_TIME
            lC1FlexGridRaceCard(1, cc) = "展" & vbNewLine & "示" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TENJI_SHUKAI_TIME
            lC1FlexGridRaceCard(1, cc) = "周" & vbNewLine & "回" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TENJI_MAWARIASHI_TIME
            lC1FlexGridRaceCard(1, cc) = "周" & vbNewLine & "足" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_MARK_TENJI_CHOKUSEN_TIME
            lC1FlexGridRaceCard(1, cc) = "展" & vbNewLine & "示" & vbNewLine & "直"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_ORIGINAL_SHISU1
            ' Three-column group of custom indices. Its members are titled 指数１ to 指数３ with
            ' full-width digits.
            lC1FlexGridRaceCard(0, cc) = "独自指数"
            ' Spans the three index columns, _COL_ORIGINAL_SHISU1 through _COL_ORIGINAL_SHISU3.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_ORIGINAL_SHISU1
            lC1FlexGridRaceCard(1, cc) = "指" & vbNewLine & "数" & vbNewLine & "１"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_ORIGINAL_SHISU2
            lC1FlexGridRaceCard(1, cc) = "指" & vbNewLine & "数" & vbNewLine & "２"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_ORIGINAL_SHISU3
            lC1FlexGridRaceCard(1, cc) = "指" & vbNewLine & "数" & vbNewLine & "３"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_RESULT_CHAKUJYUN
            ' Three-column results group. Its last member, 決まり手, is written on one line without
            ' breaks.
            lC1FlexGridRaceCard(0, cc) = "レース結果"
            ' Spans the three result columns, _COL_RESULT_CHAKUJYUN through _COL_RESULT_KIMARITE.
            rng = lC1FlexGridRaceCard.GetCellRange(0, cc, 0, cc + 2)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(0, cc, "Title")

            cc = _COL_RESULT_CHAKUJYUN
            lC1FlexGridRaceCard(1, cc) = "着" & vbNewLine & "順"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_RESULT_START
            lC1FlexGridRaceCard(1, cc) = "Ｓ" & vbNewLine & "Ｔ"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            cc = _COL_RESULT_KIMARITE
            ' Unlike the other member titles, this one has no vbNewLine. It fits on one line
            ' because card 3 gives this column 100 pixels.
            lC1FlexGridRaceCard(1, cc) = "決まり手"
            rng = lC1FlexGridRaceCard.GetCellRange(1, cc, 2, cc)
            lC1FlexGridRaceCard.MergedRanges.Add(rng)
            lC1FlexGridRaceCard.SetCellStyle(1, cc, "Title")

            ' Widths decide which columns each card shows. Card 1 shows the racer profile and form
            ' columns. Card 2 shows the exhibition, equipment, popularity and ranking columns.
            ' Card 3 shows the custom indices and results. A width of 0 hides a column but keeps
            ' its index, so each _COL_ constant means the same column on all three grids. Only the
            ' boat-number column is visible on every card.
            If pCardNo = 1 Then

                ' Card 1's visible widths add up to 1875 pixels: profile columns, term records,
                ' counts, rates, motor, boat, the 308-pixel day block and 172 pixels of rates.
                ' With every other column at 0, that makes a 1877-pixel control.
                lC1FlexGridRaceCard.Cols(_COL_TEIBAN).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENZENKI).Width = 27
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENKI).Width = 27
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU).Width = 27
                lC1FlexGridRaceCard.Cols(_COL_TOROKUBANGO).Width = 40
                ' The name columns are the widest on card 1: 70 pixels for kanji and 81 for kana,
                ' 151 under the 選手 heading.
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANJI).Width = 70
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANA).Width = 81
                lC1FlexGridRaceCard.Cols(_COL_SEX).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_AGE).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_HEIGHT).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_WEIGHT).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_BLOOD).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_SHIBU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_SHUSSHIN).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_YOSEIKI).Width = 35
                ' The seven term-record columns take 2 × 39 + 5 × 33 = 243 pixels under 期別成績.
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHORITSU).Width = 39
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_FUKUSHORITSU).Width = 39
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_1CHAKU_KAISU).Width = 33
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_2CHAKU_KAISU).Width = 33
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHUSSO_KAISU).Width = 33
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHUTSU_KAISU).Width = 33
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHO_KAISU).Width = 33
                lC1FlexGridRaceCard.Cols(_COL_F_COUNT).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_L_COUNT).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_AVE_START).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU_ZENKI).Width = 30
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU).Width = 30
                ' Each three-column rate group on card 1 is 3 × 40 = 120 pixels, so 全国 and 当地
                ' together take 240.
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_SHORITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_2RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_3RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_SHORITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_2RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_3RITSU).Width = 40
                ' The motor group and the boat group are each 25 + 40 + 40 = 105 pixels: a narrow
                ' number column and two rate columns.
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_NO).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_2RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_3RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_BOAT_NO).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_BOAT_2RITSU).Width = 40
                lC1FlexGridRaceCard.Cols(_COL_BOAT_3RITSU).Width = 40


                ' Same day-pair formula as the header loop. Day 1 sizes _COL_THIS_SERIESE_RECORD
                ' and the next column, and day 7 sizes offsets 12 and 13.
                For drNo As Integer = 1 To 7
                    cc = _COL_THIS_SERIESE_RECORD + (drNo - 1) * 2
                    ' All 14 day columns are 22 pixels, so the day part of 今節成績 is 308 pixels
                    ' wide, followed by four 43-pixel rate columns.
                    lC1FlexGridRaceCard.Cols(cc).Width = 22
                    lC1FlexGridRaceCard.Cols(cc + 1).Width = 22

                Next

                ' Four rate columns at 43 pixels each give 172 pixels after the day block.
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_1CHAKURITSU).Width = 43
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_2RENRITSU).Width = 43
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_3RENRITSU).Width = 43
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_TOKUTENRITSU).Width = 43

                ' Everything from here down belongs to cards 2 and 3 and is hidden on card 1.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHINYU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHUKAI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_MAWARIASHI_TIME).Width = 0
                ' The count and rate columns of the course-based group are zeroed with the other
                ' exhibition columns. Their three-level header then collapses to zero width along
                ' with them.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKURITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_CHOKUSEN_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_CHOSEIJYURYO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TILT).Width = 0
                ' The second tilt column must be hidden on its own. Zeroing _COL_TILT alone would
                ' leave the other half of the merged チルト title showing.
                lC1FlexGridRaceCard.Cols(_COL_TILT + 1).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_PROPERA).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BUHINKOKAN).Width = 0
                ' All seven popularity columns are zeroed, so the 人気支持率 title and both of its
                ' sub-group merges disappear together.
                lC1FlexGridRaceCard.Cols(_COL_2RT_1CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_2RT_2CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_2RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_1CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_2CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_3CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_GOSEI_SHIJIRITSU).Width = 0
                ' All twenty ranking columns are hidden on card 1, which collapses the ランキング早見
                ' row-0 merge to nothing.
                lC1FlexGridRaceCard.Cols(_COL_MARK_AVE_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_NORYOKU_SHISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_THIS_SERIESE_TOKUTENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_2RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_3RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_SHUKAI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_MAWARIASHI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_CHOKUSEN_TIME).Width = 0
                ' The custom-index and result columns belong to card 3 only. Here they are zeroed
                ' like the rest.
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU1).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU2).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU3).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_CHAKUJYUN).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_KIMARITE).Width = 0
            ElseIf pCardNo = 2 Then

                ' On cards 2 and 3 the boat-number column is 28 pixels, against 25 on card 1.
                lC1FlexGridRaceCard.Cols(_COL_TEIBAN).Width = 28
                ' Card 2 zeroes the same profile and form columns that card 1 shows, in the same
                ' order, so every column card 1 reveals is hidden here.
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOROKUBANGO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANJI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANA).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SEX).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_AGE).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_HEIGHT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_WEIGHT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BLOOD).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SHIBU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SHUSSHIN).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_YOSEIKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_FUKUSHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_1CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_2CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHUSSO_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHUTSU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHO_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_F_COUNT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_L_COUNT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_AVE_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU_ZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_NO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_NO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_3RITSU).Width = 0

                ' The same day-pair formula as in the header loop, so all 14 day columns are
                ' hidden. The two loops must stay in step, or stray day columns would show here.
                For drNo As Integer = 1 To 7
                    cc = _COL_THIS_SERIESE_RECORD + (drNo - 1) * 2
                    lC1FlexGridRaceCard.Cols(cc).Width = 0
                    lC1FlexGridRaceCard.Cols(cc + 1).Width = 0

                Next

                ' The four series rate columns follow the day pairs and must be zeroed separately,
                ' since the loop above covers only the 14 day columns.
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_1CHAKURITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_2RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_3RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_TOKUTENRITSU).Width = 0

                ' From here the exhibition columns are visible, which is what distinguishes card
                ' 2.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHINYU).Width = 30
                ' The first five exhibition columns are 30 + 4 × 45 = 210 pixels. The sixth,
                ' _COL_TENJI_CHOKUSEN_TIME, is sized a few lines below.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_START).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TENJI_TIME).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHUKAI_TIME).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TENJI_MAWARIASHI_TIME).Width = 45
                ' Six count columns at 35 pixels give 210 pixels under the 回数 heading.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU).Width = 35
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU).Width = 35
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU).Width = 35
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU).Width = 35
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU).Width = 35
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU).Width = 35
                ' The three course-based rate columns are 3 × 45 = 135 pixels.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKURITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2RENRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3RENRITSU).Width = 45
                ' This width is set after the course-based columns, but the column's place in the
                ' grid comes from its constant, not from the order of these assignments. Each
                ' width is set on its own.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_CHOKUSEN_TIME).Width = 45

                ' With the tilt pair at 95 and プロペラ at 70, the equipment columns from 調整重量 through
                ' 部品交換 total 45 + 95 + 70 + 226 = 436 pixels.
                lC1FlexGridRaceCard.Cols(_COL_CHOSEIJYURYO).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_TILT).Width = 45
                ' The two columns under the merged チルト title: 45 + 50 = 95 pixels in all.
                lC1FlexGridRaceCard.Cols(_COL_TILT + 1).Width = 50
                lC1FlexGridRaceCard.Cols(_COL_PROPERA).Width = 70
                ' At 226 pixels, this is the widest single column on any card.
                lC1FlexGridRaceCard.Cols(_COL_BUHINKOKAN).Width = 226
                ' The seven popularity columns at 45 pixels each give 315 pixels under 人気支持率.
                lC1FlexGridRaceCard.Cols(_COL_2RT_1CHAKU_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_2RT_2CHAKU_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_2RT_GOSEI_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_3RT_1CHAKU_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_3RT_2CHAKU_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_3RT_3CHAKU_SHIJIRITSU).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_3RT_GOSEI_SHIJIRITSU).Width = 45
                ' Nineteen ranking columns are 25 pixels and one is 22, so the ranking block is
                ' 497 pixels. With the rest of this branch, card 2's visible total is 1876, so the
                ' control is 1878 pixels wide.
                lC1FlexGridRaceCard.Cols(_COL_MARK_AVE_START).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_NORYOKU_SHISU).Width = 25
                ' The only ranking column narrower than 25 pixels.
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_SHORITSU).Width = 22
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_2RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_3RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_SHORITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_2RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_3RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_2RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_3RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_2RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_3RITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_THIS_SERIESE_TOKUTENRITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_2RT_GOSEI_SHIJIRITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_3RT_GOSEI_SHIJIRITSU).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_START).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_TIME).Width = 25

                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_SHUKAI_TIME).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_MAWARIASHI_TIME).Width = 25
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_CHOKUSEN_TIME).Width = 25
                ' Custom indices and results belong to card 3 and stay hidden here.
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU1).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU2).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU3).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_CHAKUJYUN).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_RESULT_KIMARITE).Width = 0

            ElseIf pCardNo = 3 Then


                ' Card 3 keeps the 28-pixel boat-number column as the only visible column left of
                ' its own data.
                lC1FlexGridRaceCard.Cols(_COL_TEIBAN).Width = 28
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU_ZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KYUBETSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOROKUBANGO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANJI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SENSHU_SIMEI_KANA).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SEX).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_AGE).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_HEIGHT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_WEIGHT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BLOOD).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SHIBU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_SHUSSHIN).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_YOSEIKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_FUKUSHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_1CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_2CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_SHUSSO_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHUTSU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_KIBETSU_YUSHO_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_F_COUNT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_L_COUNT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_AVE_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU_ZENKI).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_NORYOKU_SHISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_ZENKOKU_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TOCHI_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_NO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MOTOR_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_NO).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BOAT_3RITSU).Width = 0

                ' Same day-pair formula as the header loop, hiding all 14 day columns on card 3.
                For drNo As Integer = 1 To 7
                    cc = _COL_THIS_SERIESE_RECORD + (drNo - 1) * 2
                    lC1FlexGridRaceCard.Cols(cc).Width = 0
                    lC1FlexGridRaceCard.Cols(cc + 1).Width = 0

                Next

                ' As on card 2, the four series rate columns are zeroed separately, after the
                ' day-pair loop.
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_1CHAKURITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_2RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_3RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_THIS_SERIESE_TOKUTENRITSU).Width = 0

                ' Card 3 lists _COL_TENJI_CHOKUSEN_TIME next to the other exhibition times instead
                ' of last. Each width is set on its own, so the listing order has no effect.
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHINYU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SHUKAI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_MAWARIASHI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_CHOKUSEN_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_4CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_5CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_6CHAKU_KAISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_1CHAKURITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_2RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TENJI_SNINNYUUBETSU_3RENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_CHOSEIJYURYO).Width = 0
                ' Both tilt columns are zeroed, the named one and the unnamed one after it, as on
                ' card 1.
                lC1FlexGridRaceCard.Cols(_COL_TILT).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_TILT + 1).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_PROPERA).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_BUHINKOKAN).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_2RT_1CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_2RT_2CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_2RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_1CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_2CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_3CHAKU_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_3RT_GOSEI_SHIJIRITSU).Width = 0
                ' The twenty ranking columns are hidden on card 3 too, leaving only the custom
                ' indices and results to the right of the boat number.
                lC1FlexGridRaceCard.Cols(_COL_MARK_AVE_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_NORYOKU_SHISU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_ZENKOKU_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_SHORITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TOCHI_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_MOTOR_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_2RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_BOAT_3RITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_THIS_SERIESE_TOKUTENRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_2RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_3RT_GOSEI_SHIJIRITSU).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_START).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_TIME).Width = 0

                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_SHUKAI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_MAWARIASHI_TIME).Width = 0
                lC1FlexGridRaceCard.Cols(_COL_MARK_TENJI_CHOKUSEN_TIME).Width = 0
                ' The widths set in this branch add up to 28 + 5 × 45 + 100 = 353 pixels of
                ' visible columns.
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU1).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU2).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_ORIGINAL_SHISU3).Width = 45
                ' The result columns are 45, 45 and 100 pixels, so 190 of card 3's 353 visible
                ' pixels belong to the results group.
                lC1FlexGridRaceCard.Cols(_COL_RESULT_CHAKUJYUN).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_RESULT_START).Width = 45
                lC1FlexGridRaceCard.Cols(_COL_RESULT_KIMARITE).Width = 100
            End If


            ' Sums all 110 columns, with hidden ones adding 0. A column that no branch sizes keeps
            ' whatever width it already had and is counted too. So a new _COL_ constant needs a
            ' width in every branch, or it shows up and widens the control.
            Dim intTotalWidth As Integer = 0
            ' The bound is Cols.Count - 1, which is 109, so every column index set above is
            ' included, whether visible or hidden.
            For cnt As Integer = 0 To lC1FlexGridRaceCard.Cols.Count - 1
                ' On card 1 this adds up to 1875, on card 2 to 1876 and on card 3 to 353, as long
                ' as no column keeps a width from outside the branch that ran.
                intTotalWidth += lC1FlexGridRaceCard.Cols(cnt).Width
            Next

            ' With nine rows this is always 3 × 30 + 6 × 23 = 228.
            Dim intTotalHeight As Integer = 0
            ' Rows.Count is 9, so this adds three 30-pixel header rows and six 23-pixel data rows.
            For cnt As Integer = 0 To lC1FlexGridRaceCard.Rows.Count - 1
                intTotalHeight += lC1FlexGridRaceCard.Rows(cnt).Height
            Next

            ' Cards 1 and 2 are sized to their content: about 1877 × 230 and 1878 × 230 pixels
            ' from the widths above.
            If pCardNo = 1 OrElse pCardNo = 2 Then
                ' The extra 2 pixels on top of the totals leave room for the control's border,
                ' e.g. 228 + 2 = 230 high. With scrollbars off, the control then fits its visible
                ' columns and rows without cutting any off.
                lC1FlexGridRaceCard.Width = intTotalWidth + 2
                ' The same 2-pixel allowance is added to height as to width. With the fixed row
                ' heights, every card is 230 pixels high.
                lC1FlexGridRaceCard.Height = intTotalHeight + 2
            ElseIf pCardNo = 3 Then
                ' Card 3 is fixed at 785 pixels whatever its columns add up to. Visible columns
                ' wider than that are cut off, since there are no scrollbars. A narrower set
                ' leaves empty space on the right.
                lC1FlexGridRaceCard.Width = 785
                ' Card 3's height follows the rows like the other cards, so all three grids are
                ' 230 pixels high even though card 3's width is fixed.
                lC1FlexGridRaceCard.Height = intTotalHeight + 2
            End If

            ' Placement depends on call order. Card 2 reads card 1's Top and Height, and card 3
            ' reads the docking tab's Height, which only the card 2 branch sets. Build the cards
            ' in the order 1, 2, 3; otherwise a later card is placed against an earlier card's
            ' stale size.
            If pCardNo = 1 Then
                ' Card 1 is anchored at 0, 0 inside its parent. Card 2 is then placed relative to
                ' it.
                lC1FlexGridRaceCard.Left = 0
                lC1FlexGridRaceCard.Top = 0
            ElseIf pCardNo = 2 Then
                ' With both grids 230 high, card 2's Top is card 1's Top + 230 + 2 = card 1's Top
                ' + 232.
                lC1FlexGridRaceCard.Left = C1FlexGridRaceCard1.Left
                ' This reads card 1's Height as set by card 1's own run. Card 2 sits 2 pixels
                ' below card 1's bottom edge and shares its Left, which is 0.
                lC1FlexGridRaceCard.Top = C1FlexGridRaceCard1.Top + C1FlexGridRaceCard1.Height + 2
                ' The tab is sized to hold two stacked grids plus 38 pixels, e.g. 230 × 2 + 38 =
                ' 498.
                C1DockingTab1.Height = lC1FlexGridRaceCard.Height * 2 + 38
            ElseIf pCardNo = 3 Then
                ' Card 3 lines up with the docking tab's left edge and sits 1 pixel below its
                ' bottom.
                lC1FlexGridRaceCard.Left = C1DockingTab1.Left
                ' With a tab Top of T and a tab Height of 498, card 3's Top becomes T + 499.
                lC1FlexGridRaceCard.Top = C1DockingTab1.Top + C1DockingTab1.Height + 1
            End If

        Catch ex As Exception
            ' The exception goes to ErrorModule.ExceptionProcess and is not rethrown. The caller
            ' carries on with a grid that may be only partly laid out.
            ErrorModule.ExceptionProcess(ex)
        Finally
            ' Runs on every path through the Try, including after an error, so painting always
            ' resumes.
            lC1FlexGridRaceCard.Redraw = True
        End Try

    End Sub


End Class
