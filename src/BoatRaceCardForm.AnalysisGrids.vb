' Rebuilds three read-only analysis grids from scratch. Each method clears its grid, freezes the
' top rows, writes a three-row header of merged title and caption cells, sets column widths, and
' then sizes and places the control. The grids sit left to right with 10-pixel gaps. Grid 2 reads
' grid 1's Height, Left, Width and Top, and grid 3 reads grid 2's, so the methods must run in the
' order 1, 2, 3 for the placement to come out right. Each method passes any exception to
' ExceptionProcess rather than letting it propagate.
Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds grid 1 as 5 columns by 18 rows: a title row, two caption rows and 15 data rows of 24
    ''' pixels. The control is sized to the exact sum of its rows and columns, and its final size
    ''' and position are what grids 2 and 3 copy.
    ''' </summary>
    Private Sub ClearC1FlexGridKishuRitsuBubseki1()
        Try
            Me.C1FlexGridKishuRitsuBubseki1.Clear()
            Me.C1FlexGridKishuRitsuBubseki1.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            Me.C1FlexGridKishuRitsuBubseki1.Styles.Normal.WordWrap = True

            Me.C1FlexGridKishuRitsuBubseki1.Cols.Count = 5
            Me.C1FlexGridKishuRitsuBubseki1.Rows.Count = 18

            'さらに初期設定
            '-固定行・列設定
            Me.C1FlexGridKishuRitsuBubseki1.Rows.Fixed = 0  '行固定=0
            ' With no fixed rows, the header is made of ordinary rows styled by name; freezing the
            ' first three keeps the title and both caption rows in view when the data rows scroll.
            Me.C1FlexGridKishuRitsuBubseki1.Rows.Frozen = 3  '固定行数=3
            Me.C1FlexGridKishuRitsuBubseki1.Cols.Fixed = 0  '列固定=0
            Me.C1FlexGridKishuRitsuBubseki1.Cols.Frozen = 0 '固定列数=0

            Me.C1FlexGridKishuRitsuBubseki1.AllowEditing = False
            ' Custom merging joins only the ranges added to MergedRanges below, so neighbouring
            ' cells with equal text stay separate.
            Me.C1FlexGridKishuRitsuBubseki1.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            Me.C1FlexGridKishuRitsuBubseki1.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki1.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki1.ScrollBars = ScrollBars.Vertical
            Me.C1FlexGridKishuRitsuBubseki1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            Me.C1FlexGridKishuRitsuBubseki1.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            Me.C1FlexGridKishuRitsuBubseki1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes

            Me.C1FlexGridKishuRitsuBubseki1.Rows(0).Height = 35
            Me.C1FlexGridKishuRitsuBubseki1.Rows(1).Height = 25
            Me.C1FlexGridKishuRitsuBubseki1.Rows(2).Height = 25
            ' Rows 3 to 17 are the last 15 of the 18 rows, so this bound must follow Rows.Count;
            ' an index past the last row throws and is caught below, which skips the rest of the
            ' layout.
            For RowIndex As Integer = 3 To 17 Step 1
                Me.C1FlexGridKishuRitsuBubseki1.Rows(RowIndex).Height = 24
            Next

            '-データ設定
            Dim rng As C1.Win.C1FlexGrid.CellRange
            ' The title spans every column from 0 to 4, so this range must be widened if
            ' Cols.Count grows.
            Me.C1FlexGridKishuRitsuBubseki1(0, 0) = "回収率最適化分析１"
            rng = Me.C1FlexGridKishuRitsuBubseki1.GetCellRange(0, 0, 0, 4)
            Me.C1FlexGridKishuRitsuBubseki1.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(0, 0, "Big.TitleMain")

            Dim RowIndex1 As Integer = 1
            Me.C1FlexGridKishuRitsuBubseki1(RowIndex1, 0) = "2連複"
            ' The row 1 caption covers columns 0 to 2, above the row 2 labels. Columns 3 and 4
            ' each merge rows 1 and 2 vertically, so their two-line captions fill both header
            ' rows.
            rng = Me.C1FlexGridKishuRitsuBubseki1.GetCellRange(RowIndex1, 0, RowIndex1, 2)
            Me.C1FlexGridKishuRitsuBubseki1.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(RowIndex1, 0, "Kachishiki4")

            Me.C1FlexGridKishuRitsuBubseki1(RowIndex1, 3) = "2連単変換" & vbCrLf & "合成オッズ"
            rng = Me.C1FlexGridKishuRitsuBubseki1.GetCellRange(RowIndex1, 3, RowIndex1 + 1, 3)
            Me.C1FlexGridKishuRitsuBubseki1.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(RowIndex1, 3, "Kachishiki3")

            Me.C1FlexGridKishuRitsuBubseki1(RowIndex1, 4) = "3連単変換" & vbCrLf & "合成オッズ"
            rng = Me.C1FlexGridKishuRitsuBubseki1.GetCellRange(RowIndex1, 4, RowIndex1 + 1, 4)
            Me.C1FlexGridKishuRitsuBubseki1.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(RowIndex1, 4, "Kachishiki6")

            RowIndex1 = 2
            Me.C1FlexGridKishuRitsuBubseki1(RowIndex1, 0) = "買目"
            ' Row 2 splits the area under the row 1 caption: columns 0 and 1 merge for the
            ' combination label, and column 2 holds the odds label alone.
            rng = Me.C1FlexGridKishuRitsuBubseki1.GetCellRange(RowIndex1, 0, RowIndex1, 1)
            Me.C1FlexGridKishuRitsuBubseki1.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(RowIndex1, 0, "Output.Center.ControlColor.Black")

            Me.C1FlexGridKishuRitsuBubseki1(RowIndex1, 2) = "オッズ"
            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(RowIndex1, 2, "Output.Center.ControlColor.Black")

            Dim LineWidth As Integer = 30
            Dim ValueWidth As Integer = 75
            ' Two narrow 30-pixel columns come first, followed by three 75-pixel value columns.
            Me.C1FlexGridKishuRitsuBubseki1.Cols(0).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki1.Cols(1).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki1.Cols(2).Width = ValueWidth
            Me.C1FlexGridKishuRitsuBubseki1.Cols(3).Width = ValueWidth
            Me.C1FlexGridKishuRitsuBubseki1.Cols(4).Width = ValueWidth

            Dim Koumoku As Integer = 0
            ' Koumoku sums the column widths: 30 + 30 + 75 + 75 + 75 = 285.
            For ColIndex As Integer = 0 To Me.C1FlexGridKishuRitsuBubseki1.Cols.Count - 1 Step 1
                Koumoku += Me.C1FlexGridKishuRitsuBubseki1.Cols(ColIndex).Width
            Next
            Dim Height As Integer = 0
            ' Every row height is summed: 35 + 25 + 25 + 15 × 24 = 445.
            For RowIndex As Integer = 0 To Me.C1FlexGridKishuRitsuBubseki1.Rows.Count - 1 Step 1
                Height += Me.C1FlexGridKishuRitsuBubseki1.Rows(RowIndex).Height
            Next

            ' Two pixels are added on each axis beyond the summed cells, giving 287 by 447 at (10,
            ' 10). Grid 2 takes this height, and its left edge starts from this width.
            Me.C1FlexGridKishuRitsuBubseki1.Width = Koumoku + 2
            Me.C1FlexGridKishuRitsuBubseki1.Height = Height + 2
            Me.C1FlexGridKishuRitsuBubseki1.Left = 10
            Me.C1FlexGridKishuRitsuBubseki1.Top = 10

        Catch ex As Exception
            ' A failure here abandons the remaining steps, and any size or position already
            ' assigned stays as it was.
            ExceptionProcess(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Builds grid 2 as 4 columns by 33 rows: three header rows and 30 data rows of 23 pixels.
    ''' Unlike grid 1, it is not sized to its rows: 85 + 30 × 23 = 775 pixels of rows go into a
    ''' control given grid 1's height of 447, so the data rows scroll under the frozen header.
    ''' </summary>
    Private Sub ClearC1FlexGridKishuRitsuBubseki2()
        Try
            Me.C1FlexGridKishuRitsuBubseki2.Clear()
            Me.C1FlexGridKishuRitsuBubseki2.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            Me.C1FlexGridKishuRitsuBubseki2.Styles.Normal.WordWrap = True

            Me.C1FlexGridKishuRitsuBubseki2.Cols.Count = 4
            Me.C1FlexGridKishuRitsuBubseki2.Rows.Count = 33

            'さらに初期設定
            '-固定行・列設定
            Me.C1FlexGridKishuRitsuBubseki2.Rows.Fixed = 0  '行固定=0
            Me.C1FlexGridKishuRitsuBubseki2.Rows.Frozen = 3  '固定行数=3
            Me.C1FlexGridKishuRitsuBubseki2.Cols.Fixed = 0  '列固定=0
            Me.C1FlexGridKishuRitsuBubseki2.Cols.Frozen = 0 '固定列数=0

            Me.C1FlexGridKishuRitsuBubseki2.AllowEditing = False
            Me.C1FlexGridKishuRitsuBubseki2.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            Me.C1FlexGridKishuRitsuBubseki2.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki2.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki2.ScrollBars = ScrollBars.Vertical
            Me.C1FlexGridKishuRitsuBubseki2.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            Me.C1FlexGridKishuRitsuBubseki2.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            Me.C1FlexGridKishuRitsuBubseki2.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes

            Me.C1FlexGridKishuRitsuBubseki2.Rows(0).Height = 35
            Me.C1FlexGridKishuRitsuBubseki2.Rows(1).Height = 25
            Me.C1FlexGridKishuRitsuBubseki2.Rows(2).Height = 25
            ' Rows 3 to 32 are the 30 data rows, so this bound must follow Rows.Count.
            For RowIndex As Integer = 3 To 32 Step 1
                Me.C1FlexGridKishuRitsuBubseki2.Rows(RowIndex).Height = 23
            Next

            '-データ設定

            Dim rng As C1.Win.C1FlexGrid.CellRange
            Me.C1FlexGridKishuRitsuBubseki2(0, 0) = "回収率最適化分析２"
            rng = Me.C1FlexGridKishuRitsuBubseki2.GetCellRange(0, 0, 0, 3)
            Me.C1FlexGridKishuRitsuBubseki2.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(0, 0, "Big.TitleMain")

            Dim RowIndex1 As Integer = 1
            Me.C1FlexGridKishuRitsuBubseki2(RowIndex1, 0) = "2連単"
            ' The row 1 caption covers columns 0 to 2, and only column 3 merges rows 1 and 2. The
            ' layout is grid 1's without its middle converted-odds column.
            rng = Me.C1FlexGridKishuRitsuBubseki2.GetCellRange(RowIndex1, 0, RowIndex1, 2)
            Me.C1FlexGridKishuRitsuBubseki2.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(RowIndex1, 0, "Kachishiki3")

            Me.C1FlexGridKishuRitsuBubseki2(RowIndex1, 3) = "3連単変換" & vbCrLf & "合成オッズ"
            rng = Me.C1FlexGridKishuRitsuBubseki2.GetCellRange(RowIndex1, 3, RowIndex1 + 1, 3)
            Me.C1FlexGridKishuRitsuBubseki2.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(RowIndex1, 3, "Kachishiki6")

            RowIndex1 = 2
            Me.C1FlexGridKishuRitsuBubseki2(RowIndex1, 0) = "買目"
            rng = Me.C1FlexGridKishuRitsuBubseki2.GetCellRange(RowIndex1, 0, RowIndex1, 1)
            Me.C1FlexGridKishuRitsuBubseki2.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(RowIndex1, 0, "Output.Center.ControlColor.Black")

            Me.C1FlexGridKishuRitsuBubseki2(RowIndex1, 2) = "オッズ"
            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(RowIndex1, 2, "Output.Center.ControlColor.Black")

            Dim LineWidth As Integer = 30
            Dim ValueWidth As Integer = 75
            Me.C1FlexGridKishuRitsuBubseki2.Cols(0).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki2.Cols(1).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki2.Cols(2).Width = ValueWidth
            Me.C1FlexGridKishuRitsuBubseki2.Cols(3).Width = ValueWidth

            Dim Koumoku As Integer = 0
            ' The widths sum to 30 + 30 + 75 + 75 = 210.
            For ColIndex As Integer = 0 To Me.C1FlexGridKishuRitsuBubseki2.Cols.Count - 1 Step 1
                Koumoku += Me.C1FlexGridKishuRitsuBubseki2.Cols(ColIndex).Width
            Next

            ' The width adds 22 rather than 2, giving 232. The height is copied from grid 1 (447),
            ' and the left edge is 10 + 287 + 10 = 307, so the grid sits 10 pixels right of grid 1
            ' at the same top. If grid 1 has not been laid out first, these reads take whatever
            ' size and position it had before.
            Me.C1FlexGridKishuRitsuBubseki2.Width = Koumoku + 22
            Me.C1FlexGridKishuRitsuBubseki2.Height = Me.C1FlexGridKishuRitsuBubseki1.Height
            Me.C1FlexGridKishuRitsuBubseki2.Left = Me.C1FlexGridKishuRitsuBubseki1.Left + Me.C1FlexGridKishuRitsuBubseki1.Width + 10
            Me.C1FlexGridKishuRitsuBubseki2.Top = Me.C1FlexGridKishuRitsuBubseki1.Top

        Catch ex As Exception
            ExceptionProcess(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Builds grid 3 as 5 columns by 23 rows, with 20 data rows of 23 pixels. Three narrow columns
    ''' lead here because the combination label spans three columns rather than two.
    ''' </summary>
    Private Sub ClearC1FlexGridKishuRitsuBubseki3()
        Try
            Me.C1FlexGridKishuRitsuBubseki3.Clear()
            Me.C1FlexGridKishuRitsuBubseki3.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            Me.C1FlexGridKishuRitsuBubseki3.Styles.Normal.WordWrap = True

            Me.C1FlexGridKishuRitsuBubseki3.Cols.Count = 5
            Me.C1FlexGridKishuRitsuBubseki3.Rows.Count = 23

            'さらに初期設定
            '-固定行・列設定
            Me.C1FlexGridKishuRitsuBubseki3.Rows.Fixed = 0  '行固定=0
            Me.C1FlexGridKishuRitsuBubseki3.Rows.Frozen = 3  '固定行数=3
            Me.C1FlexGridKishuRitsuBubseki3.Cols.Fixed = 0  '列固定=0
            Me.C1FlexGridKishuRitsuBubseki3.Cols.Frozen = 0 '固定列数=0

            Me.C1FlexGridKishuRitsuBubseki3.AllowEditing = False
            Me.C1FlexGridKishuRitsuBubseki3.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            Me.C1FlexGridKishuRitsuBubseki3.Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki3.Styles.Normal.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
            Me.C1FlexGridKishuRitsuBubseki3.ScrollBars = ScrollBars.Vertical
            Me.C1FlexGridKishuRitsuBubseki3.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            Me.C1FlexGridKishuRitsuBubseki3.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            Me.C1FlexGridKishuRitsuBubseki3.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.XpThemes

            Me.C1FlexGridKishuRitsuBubseki3.Rows(0).Height = 35
            Me.C1FlexGridKishuRitsuBubseki3.Rows(1).Height = 25
            Me.C1FlexGridKishuRitsuBubseki3.Rows(2).Height = 25
            ' Rows 3 to 22 are the 20 data rows, so this bound must follow Rows.Count.
            For RowIndex As Integer = 3 To 22 Step 1
                Me.C1FlexGridKishuRitsuBubseki3.Rows(RowIndex).Height = 23
            Next

            '-データ設定
            Dim rng As C1.Win.C1FlexGrid.CellRange
            Me.C1FlexGridKishuRitsuBubseki3(0, 0) = "回収率最適化分析３"
            rng = Me.C1FlexGridKishuRitsuBubseki3.GetCellRange(0, 0, 0, 4)
            Me.C1FlexGridKishuRitsuBubseki3.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(0, 0, "Big.TitleMain")

            Dim RowIndex1 As Integer = 1
            Me.C1FlexGridKishuRitsuBubseki3(RowIndex1, 0) = "3連複"
            ' The row 1 caption spans columns 0 to 3, one wider than in the other grids, and
            ' column 4 alone merges rows 1 and 2.
            rng = Me.C1FlexGridKishuRitsuBubseki3.GetCellRange(RowIndex1, 0, RowIndex1, 3)
            Me.C1FlexGridKishuRitsuBubseki3.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(RowIndex1, 0, "Kachishiki7")

            Me.C1FlexGridKishuRitsuBubseki3(RowIndex1, 4) = "3連単変換" & vbCrLf & "合成オッズ"
            rng = Me.C1FlexGridKishuRitsuBubseki3.GetCellRange(RowIndex1, 4, RowIndex1 + 1, 4)
            Me.C1FlexGridKishuRitsuBubseki3.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(RowIndex1, 4, "Kachishiki6")

            RowIndex1 = 2
            Me.C1FlexGridKishuRitsuBubseki3(RowIndex1, 0) = "買目"
            ' The combination label merges columns 0 to 2, leaving column 3 for the odds label.
            rng = Me.C1FlexGridKishuRitsuBubseki3.GetCellRange(RowIndex1, 0, RowIndex1, 2)
            Me.C1FlexGridKishuRitsuBubseki3.MergedRanges.Add(rng)
            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(RowIndex1, 0, "Output.Center.ControlColor.Black")

            Me.C1FlexGridKishuRitsuBubseki3(RowIndex1, 3) = "オッズ"
            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(RowIndex1, 3, "Output.Center.ControlColor.Black")

            Dim LineWidth As Integer = 30
            Dim ValueWidth As Integer = 75
            Me.C1FlexGridKishuRitsuBubseki3.Cols(0).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki3.Cols(1).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki3.Cols(2).Width = LineWidth
            Me.C1FlexGridKishuRitsuBubseki3.Cols(3).Width = ValueWidth
            Me.C1FlexGridKishuRitsuBubseki3.Cols(4).Width = ValueWidth

            ' The widths sum to 30 × 3 + 75 × 2 = 240.
            Dim Koumoku As Integer = 0
            For ColIndex As Integer = 0 To Me.C1FlexGridKishuRitsuBubseki3.Cols.Count - 1 Step 1
                Koumoku += Me.C1FlexGridKishuRitsuBubseki3.Cols(ColIndex).Width
            Next

            ' The grid is 240 + 22 = 262 wide. Its height is copied from grid 2, which already
            ' holds grid 1's 447, so 85 + 20 × 23 = 545 pixels of rows scroll. The left edge is
            ' 307 + 232 + 10 = 549, beside grid 2 at the same top.
            Me.C1FlexGridKishuRitsuBubseki3.Width = Koumoku + 22
            Me.C1FlexGridKishuRitsuBubseki3.Height = Me.C1FlexGridKishuRitsuBubseki2.Height
            Me.C1FlexGridKishuRitsuBubseki3.Left = Me.C1FlexGridKishuRitsuBubseki2.Left + Me.C1FlexGridKishuRitsuBubseki2.Width + 10
            Me.C1FlexGridKishuRitsuBubseki3.Top = Me.C1FlexGridKishuRitsuBubseki2.Top

        Catch ex As Exception
            ExceptionProcess(ex)

        End Try
    End Sub
End Class
