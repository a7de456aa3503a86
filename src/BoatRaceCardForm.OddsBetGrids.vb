' Builds the header rows, column widths and screen positions of three grids on the race card form:
' an odds table, an editable fund-allocation table and a one-row totals strip under it. Each grid
' is placed relative to a grid already positioned. The odds grid sits right of the bet-type
' selection grid, the allocation grid sits right of the odds grid, and the totals strip sits
' directly below the allocation grid. The button rows are then placed under the grids. Because
' each method reads the Left, Top, Width or Height that an earlier one set, they must run in
' order: odds table, allocation sizing, then totals. Any exception is passed to ExceptionProcess
' instead of being rethrown.
Imports BoatRaceCom
Imports C1.Win.C1FlexGrid

Partial Friend Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' オッズ表の設定
    ''' </summary>
    Private Sub ClearC1FlexGridOddsHyo()
        Try
            C1FlexGridType1OddsHyo.Clear()
            C1FlexGridType1OddsHyo.ShowButtons = ShowButtonsEnum.Never
            C1FlexGridType1OddsHyo.Styles.Normal.WordWrap = True
            C1FlexGridType1OddsHyo.Cols.Count = 12
            C1FlexGridType1OddsHyo.Cols.Fixed = 0
            C1FlexGridType1OddsHyo.Cols.Frozen = 0
            ' Both rows are normal rows (Fixed = 0) but frozen, so the title and header stay on
            ' top while later data rows scroll under them vertically.
            C1FlexGridType1OddsHyo.Rows.Count = 2
            C1FlexGridType1OddsHyo.Rows.Fixed = 0
            C1FlexGridType1OddsHyo.Rows.Frozen = 2
            C1FlexGridType1OddsHyo.AllowEditing = False
            ' With Custom merging, only the ranges explicitly added to MergedRanges below are
            ' merged.
            C1FlexGridType1OddsHyo.AllowMerging = AllowMergingEnum.Custom
            C1FlexGridType1OddsHyo.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            C1FlexGridType1OddsHyo.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            C1FlexGridType1OddsHyo.ScrollBars = ScrollBars.Vertical
            C1FlexGridType1OddsHyo.FocusRect = FocusRectEnum.Light
            C1FlexGridType1OddsHyo.HighLight = HighLightEnum.Never
            C1FlexGridType1OddsHyo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
            C1FlexGridType1OddsHyo.Rows(0).Height = 35
            C1FlexGridType1OddsHyo.Rows(1).Height = 35

            Dim c As Integer = 0
            C1FlexGridType1OddsHyo.Item(0, c) = "オッズ表"
            ' Row 0, columns 0 through 11, is merged so the title spans all 12 columns.
            Dim r As CellRange = C1FlexGridType1OddsHyo.GetCellRange(0, c, 0, c + 11)
            C1FlexGridType1OddsHyo.MergedRanges.Add(r)
            C1FlexGridType1OddsHyo.SetCellStyle(0, c, "Big.TitleMain")

            c = 0
            C1FlexGridType1OddsHyo.Item(1, c) = "No"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            c = 1
            C1FlexGridType1OddsHyo.Item(1, c) = "買目"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            ' One bet-combination header covers the six 11-pixel columns 1 through 6.
            r = C1FlexGridType1OddsHyo.GetCellRange(1, c, 1, c + 5)
            C1FlexGridType1OddsHyo.MergedRanges.Add(r)
            C1FlexGridType1OddsHyo.SetCellStyle(0, c, "Title")
            c = 7
            C1FlexGridType1OddsHyo.Item(1, c) = "選"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            c = 8
            C1FlexGridType1OddsHyo.Item(1, c) = "最新" & ControlChars.CrLf & "オッズ"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            c = 9
            C1FlexGridType1OddsHyo.Item(1, c) = "的中率"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            c = 10
            C1FlexGridType1OddsHyo.Item(1, c) = "期待値"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")
            c = 11
            C1FlexGridType1OddsHyo.Item(1, c) = "払戻金"
            C1FlexGridType1OddsHyo.SetCellStyle(1, c, "Title")

            C1FlexGridType1OddsHyo.Cols(0).Width = 40
            C1FlexGridType1OddsHyo.Cols(1).Width = 11
            C1FlexGridType1OddsHyo.Cols(2).Width = 11
            C1FlexGridType1OddsHyo.Cols(3).Width = 11
            C1FlexGridType1OddsHyo.Cols(4).Width = 11
            C1FlexGridType1OddsHyo.Cols(5).Width = 11
            C1FlexGridType1OddsHyo.Cols(6).Width = 11
            C1FlexGridType1OddsHyo.Cols(7).Width = 25
            C1FlexGridType1OddsHyo.Cols(8).Width = 50
            ' Columns 9 and 10 (hit rate and expected value) have zero width. They are hidden but
            ' still exist, so code can keep writing to them, and they add nothing to the width sum
            ' below.
            C1FlexGridType1OddsHyo.Cols(9).Width = 0
            C1FlexGridType1OddsHyo.Cols(10).Width = 0
            C1FlexGridType1OddsHyo.Cols(11).Width = 70

            ' The control width is derived from the column widths: 40 + 6×11 + 25 + 50 + 0 + 0 +
            ' 70 = 251, plus 20 gives 271. The row-height total h is not used afterwards.
            Dim w As Integer = 0
            For i As Integer = 0 To C1FlexGridType1OddsHyo.Cols.Count - 1
                w = w + C1FlexGridType1OddsHyo.Cols(i).Width
            Next
            Dim h As Integer = 0
            For i As Integer = 0 To C1FlexGridType1OddsHyo.Rows.Count - 1
                h = h + C1FlexGridType1OddsHyo.Rows(i).Height
            Next
            C1FlexGridType1OddsHyo.Width = w + 20
            ' Height follows the selection grid minus 33 pixels, and the top edges are aligned, so
            ' the bottom edge sits 33 pixels above the selection grid's bottom.
            C1FlexGridType1OddsHyo.Height = C1FlexGridSelectOddsKachishiki.Height - 33
            C1FlexGridType1OddsHyo.Left = C1FlexGridSelectOddsKachishiki.Left + C1FlexGridSelectOddsKachishiki.Width
            C1FlexGridType1OddsHyo.Top = C1FlexGridSelectOddsKachishiki.Top


            ' The three buttons run left to right with 5-pixel gaps, starting 5 pixels in from the
            ' grid's left edge. Each Left is computed from the previous button's actual width, so
            ' resizing a button in the designer shifts the ones after it.
            BtnAllOn.Left = C1FlexGridType1OddsHyo.Left + 5
            BtnAllOff.Left = BtnAllOn.Left + BtnAllOn.Width + 5
            BtnKaimeTenso.Left = BtnAllOff.Left + BtnAllOff.Width + 5
            ' The button row is placed 5 pixels below the odds grid, so it depends on the Height
            ' set just above.
            BtnAllOn.Top = C1FlexGridType1OddsHyo.Top + C1FlexGridType1OddsHyo.Height + 5
            BtnAllOff.Top = BtnAllOn.Top
            BtnKaimeTenso.Top = BtnAllOn.Top
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' 買い目表の設定
    ''' </summary>
    Private Sub ClearC1FlexGridKaimeHyo()
        Try
            C1FlexGridKaimeHyo.Clear()
            C1FlexGridKaimeHyo.ShowButtons = ShowButtonsEnum.Never
            C1FlexGridKaimeHyo.Styles.Normal.WordWrap = True
            ' There are 16 columns: number, bet type, seven bet-combination columns, calculated
            ' odds, adjusted odds, two for latest odds, two for purchase amount, and payout.
            C1FlexGridKaimeHyo.Cols.Count = 16
            C1FlexGridKaimeHyo.Cols.Fixed = 0
            C1FlexGridKaimeHyo.Rows.Frozen = 0
            C1FlexGridKaimeHyo.Rows.Count = 2
            C1FlexGridKaimeHyo.Rows.Fixed = 0
            C1FlexGridKaimeHyo.Rows.Frozen = 2
            ' Unlike the odds and totals grids, this grid allows editing.
            C1FlexGridKaimeHyo.AllowEditing = True
            C1FlexGridKaimeHyo.AllowMerging = AllowMergingEnum.Custom
            C1FlexGridKaimeHyo.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            C1FlexGridKaimeHyo.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            C1FlexGridKaimeHyo.ScrollBars = ScrollBars.Vertical
            C1FlexGridKaimeHyo.FocusRect = FocusRectEnum.Light
            C1FlexGridKaimeHyo.HighLight = HighLightEnum.Never
            C1FlexGridKaimeHyo.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
            C1FlexGridKaimeHyo.Rows(0).Height = 35
            C1FlexGridKaimeHyo.Rows(1).Height = 35
            Dim c As Integer = 0
            C1FlexGridKaimeHyo.Item(0, c) = "資金配分表"
            ' The title in row 0 is merged across all 16 columns, 0 through 15.
            Dim r As CellRange = C1FlexGridKaimeHyo.GetCellRange(0, c, 0, c + 15)
            C1FlexGridKaimeHyo.MergedRanges.Add(r)
            C1FlexGridKaimeHyo.SetCellStyle(0, c, "Big.TitleMain")
            c = 0
            C1FlexGridKaimeHyo.Item(1, c) = "No"
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 1
            C1FlexGridKaimeHyo.Item(1, c) = "勝式"
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 2
            C1FlexGridKaimeHyo.Item(1, c) = "買目"
            ' The bet-combination header spans columns 2 through 8: six 11-pixel columns plus one
            ' 25-pixel column.
            r = C1FlexGridKaimeHyo.GetCellRange(1, c, 1, c + 6)
            C1FlexGridKaimeHyo.MergedRanges.Add(r)
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 9
            C1FlexGridKaimeHyo.Item(1, c) = "計算" & ControlChars.CrLf & "オッズ"
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 10
            C1FlexGridKaimeHyo.Item(1, c) = "調整" & ControlChars.CrLf & "オッズ"
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 11
            C1FlexGridKaimeHyo.Item(1, c) = "最新" & ControlChars.CrLf & "オッズ"
            ' The latest-odds header covers a 55-pixel column and a 25-pixel column (11 and 12).
            ' The purchase header below does the same for columns 13 and 14 (70 + 25).
            r = C1FlexGridKaimeHyo.GetCellRange(1, c, 1, c + 1)
            C1FlexGridKaimeHyo.MergedRanges.Add(r)
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 13
            C1FlexGridKaimeHyo.Item(1, c) = "購入金"
            r = C1FlexGridKaimeHyo.GetCellRange(1, c, 1, c + 1)
            C1FlexGridKaimeHyo.MergedRanges.Add(r)
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            c = 15
            C1FlexGridKaimeHyo.Item(1, c) = "払戻金"
            C1FlexGridKaimeHyo.SetCellStyle(1, c, "Title")
            ' These widths total 571, which CalcC1FlexGridKaimeHyoSize turns into the control
            ' width. It must run after this method, and again whenever a width changes.
            C1FlexGridKaimeHyo.Cols(0).Width = 40
            C1FlexGridKaimeHyo.Cols(1).Width = 55
            C1FlexGridKaimeHyo.Cols(2).Width = 11
            C1FlexGridKaimeHyo.Cols(3).Width = 11
            C1FlexGridKaimeHyo.Cols(4).Width = 11
            C1FlexGridKaimeHyo.Cols(5).Width = 11
            C1FlexGridKaimeHyo.Cols(6).Width = 11
            C1FlexGridKaimeHyo.Cols(7).Width = 11
            C1FlexGridKaimeHyo.Cols(8).Width = 25
            C1FlexGridKaimeHyo.Cols(9).Width = 55
            C1FlexGridKaimeHyo.Cols(10).Width = 55
            C1FlexGridKaimeHyo.Cols(11).Width = 55
            C1FlexGridKaimeHyo.Cols(12).Width = 25
            C1FlexGridKaimeHyo.Cols(13).Width = 70
            C1FlexGridKaimeHyo.Cols(14).Width = 25
            C1FlexGridKaimeHyo.Cols(15).Width = 100
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 買い目表のサイズを調節する
    ''' </summary>
    Private Sub CalcC1FlexGridKaimeHyoSize()
        Try
            ' The width is the sum of the current column widths plus 19. With the widths set in
            ' ClearC1FlexGridKaimeHyo: 571 + 19 = 590. The height total h is not used.
            Dim w As Integer = 0
            For i As Integer = 0 To C1FlexGridKaimeHyo.Cols.Count - 1
                w = w + C1FlexGridKaimeHyo.Cols(i).Width
            Next
            Dim h As Integer = 0
            For i As Integer = 0 To C1FlexGridKaimeHyo.Rows.Count - 1
                h = h + C1FlexGridKaimeHyo.Rows(i).Height
            Next
            C1FlexGridKaimeHyo.Width = w + 19
            ' Height is fixed at 270 whatever the row count, so extra rows are reached through the
            ' vertical scroll bar.
            C1FlexGridKaimeHyo.Height = 270
            ' Placement reads the odds grid's Left and Width, so ClearC1FlexGridOddsHyo must
            ' already have positioned that grid. Otherwise this grid lands beside a stale
            ' position.
            C1FlexGridKaimeHyo.Left = C1FlexGridType1OddsHyo.Left + C1FlexGridType1OddsHyo.Width + 5
            C1FlexGridKaimeHyo.Top = C1FlexGridType1OddsHyo.Top
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 買い目表合計の設定
    ''' </summary>
    Private Sub ClearC1FlexGridKaimeHyoTotal()
        Try
            C1FlexGridKaimeHyoTotal.Clear()
            C1FlexGridKaimeHyoTotal.ShowButtons = ShowButtonsEnum.Never
            C1FlexGridKaimeHyoTotal.Styles.Normal.WordWrap = True
            ' Two rows: row 0 holds seven captions (count, three average recovery rates, purchase
            ' total, payout total, profit/loss total), and row 1 holds the values.
            C1FlexGridKaimeHyoTotal.Cols.Count = 7
            C1FlexGridKaimeHyoTotal.Rows.Count = 2
            C1FlexGridKaimeHyoTotal.Rows.Fixed = 0
            C1FlexGridKaimeHyoTotal.Cols.Fixed = 0
            C1FlexGridKaimeHyoTotal.Cols.Frozen = 0
            C1FlexGridKaimeHyoTotal.AllowEditing = False
            C1FlexGridKaimeHyoTotal.AllowMerging = AllowMergingEnum.Custom
            C1FlexGridKaimeHyoTotal.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            C1FlexGridKaimeHyoTotal.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            ' No scroll bars are used; the control is sized below to fit all cells exactly.
            C1FlexGridKaimeHyoTotal.ScrollBars = ScrollBars.None
            C1FlexGridKaimeHyoTotal.FocusRect = FocusRectEnum.Light
            C1FlexGridKaimeHyoTotal.HighLight = HighLightEnum.Never
            C1FlexGridKaimeHyoTotal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes
            C1FlexGridKaimeHyoTotal.Rows(0).Height = 35
            C1FlexGridKaimeHyoTotal.Rows(1).Height = 25

            C1FlexGridKaimeHyoTotal.Item(0, 0) = "点数"
            C1FlexGridKaimeHyoTotal.Item(0, 1) = "計算平均" & ControlChars.CrLf & "回収率"
            C1FlexGridKaimeHyoTotal.Item(0, 2) = "調整平均" & ControlChars.CrLf & "回収率"
            C1FlexGridKaimeHyoTotal.Item(0, 3) = "最新平均" & ControlChars.CrLf & "回収率"
            C1FlexGridKaimeHyoTotal.Item(0, 4) = "購入金額合計"
            C1FlexGridKaimeHyoTotal.Item(0, 5) = "払戻金額合計"
            C1FlexGridKaimeHyoTotal.Item(0, 6) = "収支金額合計"
            For i As Integer = 0 To 6
                C1FlexGridKaimeHyoTotal.SetCellStyle(0, i, "Title")
            Next

            For i As Integer = 0 To 6
                ' Row 1 starts empty and uses the right-aligned output style, ready for totals to
                ' be written into it.
                C1FlexGridKaimeHyoTotal.Item(1, i) = ""
                C1FlexGridKaimeHyoTotal.SetCellStyle(1, i, "Output.Right.LightYellow.Black")
            Next

            C1FlexGridKaimeHyoTotal.Cols(0).Width = 68
            C1FlexGridKaimeHyoTotal.Cols(1).Width = 70
            C1FlexGridKaimeHyoTotal.Cols(2).Width = 70
            C1FlexGridKaimeHyoTotal.Cols(3).Width = 70
            C1FlexGridKaimeHyoTotal.Cols(4).Width = 100
            C1FlexGridKaimeHyoTotal.Cols(5).Width = 105
            C1FlexGridKaimeHyoTotal.Cols(6).Width = 105
            ' The strip takes its position from the allocation grid, 1 pixel below its bottom (Top
            ' + 270 + 1). So CalcC1FlexGridKaimeHyoSize must run first.
            C1FlexGridKaimeHyoTotal.Left = C1FlexGridKaimeHyo.Left
            C1FlexGridKaimeHyoTotal.Top = C1FlexGridKaimeHyo.Top + C1FlexGridKaimeHyo.Height + 1

            ' The widths sum to 68 + 3×70 + 100 + 105 + 105 = 588, and 588 + 2 = 590, the same as
            ' the allocation grid width. Height is 35 + 25 + 2 = 62.
            Dim w As Integer = 0
            For i As Integer = 0 To C1FlexGridKaimeHyoTotal.Cols.Count - 1
                w = w + C1FlexGridKaimeHyoTotal.Cols(i).Width
            Next
            Dim h As Integer = 0
            For i As Integer = 0 To C1FlexGridKaimeHyoTotal.Rows.Count - 1
                h = h + C1FlexGridKaimeHyoTotal.Rows(i).Height
            Next
            C1FlexGridKaimeHyoTotal.Width = w + 2
            C1FlexGridKaimeHyoTotal.Height = h + 2

            ' The four buttons go 5 pixels under the totals strip. They are left-aligned with the
            ' strip, with 10-pixel gaps, and each Left is derived from the previous button's
            ' width.
            BtnKaimeHyoClear.Top = C1FlexGridKaimeHyoTotal.Top + C1FlexGridKaimeHyoTotal.Height + 5
            BtnKaimeAdd.Top = BtnKaimeHyoClear.Top
            BtnShikinhaibun.Top = BtnKaimeHyoClear.Top
            BtnTohyo.Top = BtnKaimeHyoClear.Top
            BtnKaimeHyoClear.Left = C1FlexGridKaimeHyoTotal.Left
            BtnKaimeAdd.Left = BtnKaimeHyoClear.Left + BtnKaimeHyoClear.Width + 10
            BtnShikinhaibun.Left = BtnKaimeAdd.Left + BtnKaimeAdd.Width + 10
            BtnTohyo.Left = BtnShikinhaibun.Left + BtnShikinhaibun.Width + 10
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

End Class
