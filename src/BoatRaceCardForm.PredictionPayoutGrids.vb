' Resets and lays out three C1FlexGrid panels on the race card form: a computer-prediction grid, a
' payout grid and a one-column grid that hosts seven bet-type radio buttons. Each method clears
' its grid, fixes its row and column counts, sets every row height and column width, merges and
' styles the header cells and blanks the data cells. It then sizes the control to the sum of its
' cells and places it next to another control. Placement chains from C1FlexGridRaceCard3, and the
' selector grid reads C1FlexGridCP's final position, so ClearC1FlexGridCP must run first. Any
' exception is passed to ExceptionProcess.
#Region "imports"
Imports OpenQA.Selenium
Imports BoatRaceCom
#End Region

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a 13 x 5 grid. Row 0 is a title merged across all five columns. Rows 1 and 2 hold a
    ''' header and a button-styled cell for ２連単 (columns 0-1) and for ３連単 (columns 2-4). Rows 3 to
    ''' 12 are ten blank gray data rows. The method also moves BtnKaijyoHaraimodoshi under the grid,
    ''' so each call re-aligns the button as well.
    ''' </summary>
    Private Sub ClearC1FlexGridCP()
        Try

            'グリッドのクリア()
            C1FlexGridCP.Clear()
            C1FlexGridCP.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            '文字列が長い時に折り返す()
            C1FlexGridCP.Styles.Normal.WordWrap = True
            '-------------------------------------------------------------------------------------------------
            'columnの数()
            C1FlexGridCP.Cols.Count = 5
            'Rowの数()
            C1FlexGridCP.Rows.Count = 13
            'Rowを固定する(0にすると固定されない)()
            C1FlexGridCP.Rows.Fixed = 0
            'Columnを固定する(0にすると固定されない)()
            C1FlexGridCP.Cols.Fixed = 0
            '列ヘッダをスクロールさせないようにする()
            C1FlexGridCP.Cols.Frozen = 0
            'セル編集可不可()

            C1FlexGridCP.AllowEditing = False
            C1FlexGridCP.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            '固定部分のテキストのセンタリング()
            C1FlexGridCP.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            'イメージのアライメント()
            C1FlexGridCP.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            'ScrollableControlの場合()
            C1FlexGridCP.ScrollBars = ScrollBars.None
            'フォーカスの色()
            C1FlexGridCP.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            C1FlexGridCP.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            '枠のタイプ()
            C1FlexGridCP.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes


            '全ての行の高さを指定する()
            C1FlexGridCP.Rows(0).Height = 53
            C1FlexGridCP.Rows(1).Height = 30
            C1FlexGridCP.Rows(2).Height = 30
            ' Rows 3 to 12 are the ten data rows, contributing 10 x 23 = 230 pixels to the grid's
            ' total height.
            For row As Integer = 3 To 12
                C1FlexGridCP.Rows(row).Height = 23
            Next
            '全ての列の幅を指定する()
            C1FlexGridCP.Cols(0).Width = 35
            ' Columns 0-1 (35 each) sit under the ２連単 header and columns 2-4 (23 each) sit under
            ' the ３連単 header, matching the merged ranges built below.
            C1FlexGridCP.Cols(1).Width = 35
            C1FlexGridCP.Cols(2).Width = 23
            C1FlexGridCP.Cols(3).Width = 23
            C1FlexGridCP.Cols(4).Width = 23
            '---------------------------------------------------------------------------------------------

            C1FlexGridCP(0, 0) = "コンピュータ予想"
            ' Merges row 0 across columns 0-4 so the title spans the full width; the text and
            ' style go on the range's top-left cell (0, 0).
            Dim rng As C1.Win.C1FlexGrid.CellRange = C1FlexGridCP.GetCellRange(0, 0, 0, 4)
            C1FlexGridCP.MergedRanges.Add(rng)
            C1FlexGridCP.SetCellStyle(0, 0, "Big.TitleMain")

            C1FlexGridCP(1, 0) = "２連単"
            rng = C1FlexGridCP.GetCellRange(1, 0, 1, 1)
            C1FlexGridCP.MergedRanges.Add(rng)
            C1FlexGridCP.SetCellStyle(1, 0, "Title")
            ' Row 2 repeats row 1's merge over the same columns, giving each bet type its own cell
            ' in the NormalBtn style.
            C1FlexGridCP(2, 0) = "買目転送"
            rng = C1FlexGridCP.GetCellRange(2, 0, 2, 1)
            C1FlexGridCP.MergedRanges.Add(rng)
            C1FlexGridCP.SetCellStyle(2, 0, "NormalBtn")

            C1FlexGridCP(1, 2) = "３連単"
            rng = C1FlexGridCP.GetCellRange(1, 2, 1, 4)
            C1FlexGridCP.MergedRanges.Add(rng)
            C1FlexGridCP.SetCellStyle(1, 2, "Title")
            C1FlexGridCP(2, 2) = "買目転送"
            rng = C1FlexGridCP.GetCellRange(2, 2, 2, 4)
            C1FlexGridCP.MergedRanges.Add(rng)
            C1FlexGridCP.SetCellStyle(2, 2, "NormalBtn")
            ' Blanks all ten data rows in every column and gives them one gray style, so values
            ' from an earlier fill do not survive the reset.
            For row As Integer = 3 To 12
                For Col As Integer = 0 To 4
                    C1FlexGridCP(row, Col) = ""
                    C1FlexGridCP.SetCellStyle(row, Col, "OutPut.Center.Gray.Black")
                Next
            Next
            '-----------------------------------------------------------------------------------------------------
            'グリッドの幅（合計）を求める------------------------------------------------------------------------
            Dim TotalW As Integer = 0
            ' Example: 35 + 35 + 23 + 23 + 23 = 139 pixels of column width.
            For i As Integer = 0 To C1FlexGridCP.Cols.Count - 1
                TotalW += C1FlexGridCP.Cols(i).Width
            Next
            'グリッドの高さ（合計）を求める----------------------------------------------------------------------
            Dim TotalH As Integer = 0
            ' Example: 53 + 30 + 30 + 10 x 23 = 343 pixels of row height.
            For i As Integer = 0 To C1FlexGridCP.Rows.Count - 1
                TotalH += C1FlexGridCP.Rows(i).Height
            Next
            'グリッドのサイズを調整-------------------------------------------------------------------------------
            C1FlexGridCP.Width = TotalW + 2
            ' The control ends up 141 x 345, which is the sums plus 2. Because ScrollBars is None,
            ' any cell outside this size would be cut off, so the size is derived from the sums
            ' rather than fixed.
            C1FlexGridCP.Height = TotalH + 2
            'グリッドの位置を調整する----------------------------------------------------------------------------
            C1FlexGridCP.Left = C1FlexGridRaceCard3.Left + C1FlexGridRaceCard3.Width + 5
            ' Places the grid 5 pixels to the right of C1FlexGridRaceCard3 with the same top. For
            ' example, RaceCard3 at Left 10 with Width 500 gives Left 515.
            C1FlexGridCP.Top = C1FlexGridRaceCard3.Top


            ' The button takes the grid's left edge and width and sits 5 pixels below it, so it
            ' relies on the size computed just above.
            BtnKaijyoHaraimodoshi.Left = C1FlexGridCP.Left
            BtnKaijyoHaraimodoshi.Width = C1FlexGridCP.Width
            BtnKaijyoHaraimodoshi.Top = C1FlexGridCP.Top + C1FlexGridCP.Height + 5
            BtnKaijyoHaraimodoshi.Height = 50


        Catch ex As Exception
            ' Errors go to ExceptionProcess instead of propagating, so a failure partway leaves
            ' the grid half-built while the form keeps running.
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a 6 x 21 payout grid. Row 0 is a title merged across all columns, row 1 holds seven
    ''' bet-type headers, rows 2-4 are blank light-yellow data rows and row 5 is one cell merged
    ''' across the whole width. The grid is placed below C1FlexGridRaceCard3 at the same left edge.
    ''' </summary>
    Private Sub ClearC1FlexGridHaraimodoshi()
        Try

            'グリッドのクリア()
            C1FlexGridHaraimodoshi.Clear()
            C1FlexGridHaraimodoshi.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            '文字列が長い時に折り返す()
            C1FlexGridHaraimodoshi.Styles.Normal.WordWrap = True
            '-------------------------------------------------------------------------------------------------
            'columnの数()
            C1FlexGridHaraimodoshi.Cols.Count = 21
            'Rowの数()
            C1FlexGridHaraimodoshi.Rows.Count = 6
            'Rowを固定する(0にすると固定されない)()
            C1FlexGridHaraimodoshi.Rows.Fixed = 0
            '列ヘッダをスクロールさせないようにする()
            C1FlexGridHaraimodoshi.Rows.Frozen = 0
            'Columnを固定する(0にすると固定されない)()
            C1FlexGridHaraimodoshi.Cols.Fixed = 0
            '行ヘッダをスクロールさせないようにする()
            C1FlexGridHaraimodoshi.Cols.Frozen = 0
            'セル編集可不可()

            C1FlexGridHaraimodoshi.AllowEditing = False
            C1FlexGridHaraimodoshi.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            '固定部分のテキストのセンタリング()
            C1FlexGridHaraimodoshi.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            'イメージのアライメント()
            C1FlexGridHaraimodoshi.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            'ScrollableControlの場合()
            C1FlexGridHaraimodoshi.ScrollBars = ScrollBars.None
            'フォーカスの色()
            C1FlexGridHaraimodoshi.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            C1FlexGridHaraimodoshi.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            '枠のタイプ()
            C1FlexGridHaraimodoshi.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes

            C1FlexGridHaraimodoshi.Rows(0).Height = 35
            ' Row is declared outside the loops because it is reused as a loop variable and also
            ' as a fixed index (Row = 1) further down.
            Dim Row As Integer
            For Row = 1 To 4
                C1FlexGridHaraimodoshi.Rows(Row).Height = 23
            Next
            C1FlexGridHaraimodoshi.Rows(5).Height = 35

            C1FlexGridHaraimodoshi(0, 0) = "払戻情報"
            Dim rng As C1.Win.C1FlexGrid.CellRange = C1FlexGridHaraimodoshi.GetCellRange(0, 0, 0, 20)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(0, 0, "Big.TitleMain")

            Dim ColW As Integer = 20
            ' Header spans in row 1 are 2 columns each for 単勝 and 複勝, 3 each for ２連単, ２連複 and 拡連複,
            ' and 4 each for ３連単 and ３連複. Together they cover columns 0-20 with no gaps or
            ' overlaps.
            Row = 1
            C1FlexGridHaraimodoshi(Row, 0) = "単勝"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 0, Row, 1)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 0, "Kachishiki1")
            C1FlexGridHaraimodoshi(Row, 2) = "複勝"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 2, Row, 3)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 2, "Kachishiki2")
            C1FlexGridHaraimodoshi(Row, 4) = "２連単"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 4, Row, 6)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 4, "Kachishiki3")
            C1FlexGridHaraimodoshi(Row, 7) = "２連複"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 7, Row, 9)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 7, "Kachishiki4")
            C1FlexGridHaraimodoshi(Row, 10) = "拡連複"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 10, Row, 12)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 10, "Kachishiki5")
            C1FlexGridHaraimodoshi(Row, 13) = "３連単"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 13, Row, 16)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 13, "Kachishiki6")
            C1FlexGridHaraimodoshi(Row, 17) = "３連複"
            rng = C1FlexGridHaraimodoshi.GetCellRange(Row, 17, Row, 20)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(Row, 17, "Kachishiki7")

            ' Within each header group, every column but the last is ColW (20) and the last is
            ' wide (60, 75 or 80). This gives group widths of 80, 80, 115, 115, 115, 140 and 140.
            C1FlexGridHaraimodoshi.Cols(0).Width = ColW
            C1FlexGridHaraimodoshi.Cols(1).Width = 60
            C1FlexGridHaraimodoshi.Cols(2).Width = ColW
            C1FlexGridHaraimodoshi.Cols(3).Width = 60
            C1FlexGridHaraimodoshi.Cols(4).Width = ColW
            C1FlexGridHaraimodoshi.Cols(5).Width = ColW
            C1FlexGridHaraimodoshi.Cols(6).Width = 75
            C1FlexGridHaraimodoshi.Cols(7).Width = ColW
            C1FlexGridHaraimodoshi.Cols(8).Width = ColW
            C1FlexGridHaraimodoshi.Cols(9).Width = 75
            C1FlexGridHaraimodoshi.Cols(10).Width = ColW
            C1FlexGridHaraimodoshi.Cols(11).Width = ColW
            C1FlexGridHaraimodoshi.Cols(12).Width = 75
            C1FlexGridHaraimodoshi.Cols(13).Width = ColW
            C1FlexGridHaraimodoshi.Cols(14).Width = ColW
            C1FlexGridHaraimodoshi.Cols(15).Width = ColW
            C1FlexGridHaraimodoshi.Cols(16).Width = 80
            C1FlexGridHaraimodoshi.Cols(17).Width = ColW
            C1FlexGridHaraimodoshi.Cols(18).Width = ColW
            C1FlexGridHaraimodoshi.Cols(19).Width = ColW
            C1FlexGridHaraimodoshi.Cols(20).Width = 80

            ' Row 5 is merged across all 21 columns and emptied, leaving one full-width cell with
            ' its own style.
            rng = C1FlexGridHaraimodoshi.GetCellRange(5, 0, 5, 20)
            C1FlexGridHaraimodoshi.MergedRanges.Add(rng)
            C1FlexGridHaraimodoshi.SetCellStyle(5, 0, "HenkanInfo2")
            C1FlexGridHaraimodoshi(5, 0) = ""

            ' Blanks rows 2 to 4 in all 21 columns. Row is reused here and reassigned again by the
            ' height loop below.
            For Row = 2 To 4
                For Col As Integer = 0 To 20
                    C1FlexGridHaraimodoshi(Row, Col) = ""
                    C1FlexGridHaraimodoshi.SetCellStyle(Row, Col, "Output.Center.LightYellow.Black")
                Next
            Next

            'グリッドの幅（合計）を求める------------------------------------------------------------------------
            Dim TotalW As Integer = 0
            ' Example: the group widths add up to 785 pixels and the heights to 35 + 4 x 23 + 35 =
            ' 162, so the control becomes 787 x 164.
            For i As Integer = 0 To C1FlexGridHaraimodoshi.Cols.Count - 1
                TotalW += C1FlexGridHaraimodoshi.Cols(i).Width
            Next
            'グリッドの高さ（合計）を求める----------------------------------------------------------------------
            Dim TotalH As Integer = 0
            For Row = 0 To C1FlexGridHaraimodoshi.Rows.Count - 1
                TotalH += C1FlexGridHaraimodoshi.Rows(Row).Height
            Next
            'グリッドのサイズを調整-------------------------------------------------------------------------------
            C1FlexGridHaraimodoshi.Width = TotalW + 2
            C1FlexGridHaraimodoshi.Height = TotalH + 2
            'グリッドの位置を調整する----------------------------------------------------------------------------
            C1FlexGridHaraimodoshi.Left = C1FlexGridRaceCard3.Left
            ' Sits 5 pixels below C1FlexGridRaceCard3. Unlike the selector grid, its position does
            ' not depend on another grid in this file.
            C1FlexGridHaraimodoshi.Top = C1FlexGridRaceCard3.Top + C1FlexGridRaceCard3.Height + 5


        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-column, seven-row grid that hosts the seven RdoOddsKachishiki radio buttons,
    ''' one per row. They are labelled with the seven bet types in the same order as the payout
    ''' grid's headers.
    ''' </summary>
    Private Sub ClearC1FlexGridSelectOddsKachishiki()
        Try
            'グリッドのクリア()
            C1FlexGridSelectOddsKachishiki.Clear()
            C1FlexGridSelectOddsKachishiki.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            '文字列が長い時に折り返す()
            C1FlexGridSelectOddsKachishiki.Styles.Normal.WordWrap = True
            '-------------------------------------------------------------------------------------------------
            'columnの数()
            C1FlexGridSelectOddsKachishiki.Cols.Count = 1
            'Columnを固定する(0にすると固定されない)()
            C1FlexGridSelectOddsKachishiki.Cols.Fixed = 0
            '行ヘッダをスクロールさせないようにする()
            C1FlexGridSelectOddsKachishiki.Cols.Frozen = 0
            'Rowの数()
            C1FlexGridSelectOddsKachishiki.Rows.Count = 7
            'Rowを固定する(0にすると固定されない)()
            C1FlexGridSelectOddsKachishiki.Rows.Fixed = 0
            '列ヘッダをスクロールさせないようにする()
            C1FlexGridSelectOddsKachishiki.Rows.Frozen = 0
            'セル編集可不可()
            C1FlexGridSelectOddsKachishiki.AllowEditing = False
            C1FlexGridSelectOddsKachishiki.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            '固定部分のテキストのセンタリング()
            C1FlexGridSelectOddsKachishiki.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            'イメージのアライメント()
            C1FlexGridSelectOddsKachishiki.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            'ScrollableControlの場合()
            C1FlexGridSelectOddsKachishiki.ScrollBars = ScrollBars.None
            'フォーカスの色()
            C1FlexGridSelectOddsKachishiki.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            C1FlexGridSelectOddsKachishiki.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            '枠のタイプ()
            C1FlexGridSelectOddsKachishiki.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes

            '全ての行の高さを指定する()
            For i As Integer = 0 To 6
                C1FlexGridSelectOddsKachishiki.Rows(i).Height = 35
            Next

            ' Each entry pairs a radio button with this grid and a cell at (row, column 0) for
            ' rows 0 through 6. _OddsKachishiki is appended to on every call and is not emptied
            ' here.
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki1, 0, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki2, 1, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki3, 2, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki4, 3, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki5, 4, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki6, 5, 0))
            _OddsKachishiki.Add(New HostedControl(C1FlexGridSelectOddsKachishiki, RdoOddsKachishiki7, 6, 0))

            RdoOddsKachishiki1.Text = "単勝式"
            RdoOddsKachishiki2.Text = "複勝式"
            RdoOddsKachishiki3.Text = "２連単"
            RdoOddsKachishiki4.Text = "２連複"
            RdoOddsKachishiki5.Text = "拡連複"
            RdoOddsKachishiki6.Text = "３連単"
            RdoOddsKachishiki7.Text = "３連複"

            ' Width comes from one 75-pixel column plus 2, giving 77. Height is set to 400 rather
            ' than to the 245 pixels that seven 35-pixel rows add up to.
            C1FlexGridSelectOddsKachishiki.Cols(0).Width = 75


            Dim w As Integer = 0
            For i As Integer = 0 To C1FlexGridSelectOddsKachishiki.Cols.Count - 1
                w = w + C1FlexGridSelectOddsKachishiki.Cols(i).Width
            Next
            C1FlexGridSelectOddsKachishiki.Width = w + 2
            C1FlexGridSelectOddsKachishiki.Height = 400
            'グリッドの位置を調整する----------------------------------------------------------------------------
            C1FlexGridSelectOddsKachishiki.Left = C1FlexGridCP.Left + C1FlexGridCP.Width + 5
            ' Placed 5 pixels right of C1FlexGridCP with the same top, so C1FlexGridCP must
            ' already have its final Left and Width. For example, CP at Left 515 with Width 141
            ' gives Left 661.
            C1FlexGridSelectOddsKachishiki.Top = C1FlexGridCP.Top

        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

End Class
