' Draws in-cell bar charts over the racer rows of both race-card grids, gives the bet-list grid
' hover styles on its button cells, and handles the buttons that open race web pages and video,
' copy checked odds into the bet list, and submit that list for purchase. The handlers share the
' race key fields _Kaisaibi, _KaijyoNo and _RaceNo, and the 1-based arrays _ShussoHyo, _Odds and
' _Kaime. In those arrays index 0 is not used for entries, so UBound of 0 means an empty list.
' Every change to _Kaime follows one cycle: edit in memory, save with KaimeRecord, reload from the
' database, sort, then redraw the list with KaimeSet and the totals with KaimeTotalSet.
Imports System.Linq
Imports BoatRaceCom
Partial Class BoatRaceCardForm
    Inherits Form

    ''' <summary>
    ''' フレックスグリッド
    ''' </summary>
    Private Sub C1FlexGridRaceCard1_OwnerDrawCell(sender As Object, e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles C1FlexGridRaceCard1.OwnerDrawCell, C1FlexGridRaceCard2.OwnerDrawCell

        ' The grid object is used only to fetch the cell's style. Both grids go through the same
        ' column constants and the same _ShussoHyo data.
        Dim fg As C1.Win.C1FlexGrid.C1FlexGrid = DirectCast(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        '描画中のセルのスタイルを取得
        Dim cs As C1.Win.C1FlexGrid.CellStyle = fg.GetCellStyle(e.Row, e.Col)
        ' A cell with no style gets only the grid's default drawing and no bar.
        If cs Is Nothing Then
            Exit Sub
        End If


        '選手毎
        If e.Row >= 3 AndAlso e.Row <= 8 Then

            ' Rows 3 to 8 hold one racer each, and e.Row - 2 maps them to _ShussoHyo(1) to
            ' _ShussoHyo(6). Each listed column gets an orange bar 50 times the value divided by a
            ' full scale: win-rate columns divide by 10, so 10.0 spans 50 pixels, and percentage
            ' columns divide by 100. Nothing clamps these values, so larger ones draw past 50
            ' pixels.
            If (e.Col = _COL_KIBETSU_SHORITSU OrElse e.Col = _COL_KIBETSU_FUKUSHORITSU OrElse _
                     e.Col = _COL_ZENKOKU_SHORITSU OrElse e.Col = _COL_ZENKOKU_2RITSU OrElse e.Col = _COL_ZENKOKU_3RITSU OrElse
                     e.Col = _COL_TOCHI_SHORITSU OrElse e.Col = _COL_TOCHI_2RITSU OrElse e.Col = _COL_TOCHI_3RITSU OrElse
                     e.Col = _COL_MOTOR_2RITSU OrElse e.Col = _COL_MOTOR_3RITSU OrElse e.Col = _COL_BOAT_2RITSU OrElse
                     e.Col = _COL_BOAT_3RITSU OrElse e.Col = _COL_THIS_SERIESE_1CHAKURITSU OrElse e.Col = _COL_THIS_SERIESE_2RENRITSU OrElse
                     e.Col = _COL_THIS_SERIESE_3RENRITSU OrElse
                     e.Col = _COL_2RT_1CHAKU_SHIJIRITSU OrElse e.Col = _COL_2RT_2CHAKU_SHIJIRITSU OrElse e.Col = _COL_2RT_GOSEI_SHIJIRITSU OrElse
                     e.Col = _COL_3RT_1CHAKU_SHIJIRITSU OrElse e.Col = _COL_3RT_2CHAKU_SHIJIRITSU OrElse e.Col = _COL_3RT_3CHAKU_SHIJIRITSU OrElse
                     e.Col = _COL_3RT_GOSEI_SHIJIRITSU OrElse
                     e.Col = _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU OrElse e.Col = _COL_TENJI_SNINNYUUBETSU_2RENRITSU OrElse
                     e.Col = _COL_TENJI_SNINNYUUBETSU_3RENRITSU) Then

                'セルの背景を消去しないできるだけデフォルトの描画を実行する．
                Dim bnd As Rectangle = e.Bounds
                ' The cell is drawn normally first, so its background and text are in place before
                ' the bar is painted over them.
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.All)

                Dim pn As New Pen(Color.Orange, 17)
                Dim topMargin As Integer = 10
                If e.Col = _COL_KIBETSU_SHORITSU Then
                    ' Example: a term win rate of 6.5 gives 50 * 6.5 / 10 = 32.5, so the bar ends
                    ' 32.5 pixels right of the cell's left edge.
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).kibetsuZenkokuShoRitsu / 10)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_KIBETSU_FUKUSHORITSU Then
                    ' Example: a rate of 40 gives 50 * 40 / 100 = 20 pixels.
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).kibetsuFukushoRitsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_THIS_SERIESE_1CHAKURITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).series1Chakuritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_THIS_SERIESE_2RENRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).series2Renritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_THIS_SERIESE_3RENRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).series3Renritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_ZENKOKU_SHORITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).zenkokuShoritsu / 10)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_ZENKOKU_2RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).zenkoku2ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_ZENKOKU_3RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).zenkoku3ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TOCHI_SHORITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).tochiShoritsu / 10)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TOCHI_2RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).tochi2ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TOCHI_3RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).tochi3ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_MOTOR_2RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).motor2ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_MOTOR_3RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).motor3ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_BOAT_2RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).boat2ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_BOAT_3RITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).boat3ritsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_2RT_1CHAKU_SHIJIRITSU Then
                    ' The support-rate columns use the same 0 to 100 scale as the other percentage
                    ' columns.
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninki1ValueOdds2RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_2RT_2CHAKU_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninki2ValueOdds2RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_2RT_GOSEI_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninkiTValueOdds2RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_3RT_1CHAKU_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninki1ValueOdds3RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_3RT_2CHAKU_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninki2ValueOdds3RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_3RT_3CHAKU_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninki3ValueOdds3RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_3RT_GOSEI_SHIJIRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).ninkiTValueOdds3RT / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TENJI_SNINNYUUBETSU_1CHAKURITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).kibetsuSttApproach1chakuRitsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TENJI_SNINNYUUBETSU_2RENRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).kibetsuSttApproach2RenRitsu / 100)), bnd.Top + topMargin)
                ElseIf e.Col = _COL_TENJI_SNINNYUUBETSU_3RENRITSU Then
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + ((50 * _ShussoHyo(e.Row - 2).kibetsuSttApproach3RenRitsu / 100)), bnd.Top + topMargin)
                End If
                ' A new pen is created on every paint, so it is disposed here each time to release
                ' its drawing resources.
                pn.Dispose()

                '下罫線の消去．
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Border)
                ' Drawing the content after the border puts the text back on top of the bar, so
                ' the number stays readable.
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)

            ElseIf e.Col = _COL_NORYOKU_SHISU_ZENKI OrElse e.Col = _COL_NORYOKU_SHISU Then
                'セルの背景を消去しないできるだけデフォルトの描画を実行する．
                Dim bnd As Rectangle = e.Bounds
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.All)
                ' The ability-index bar is red and scales between _NoryokuShisuMin and
                ' _NoryokuShisuMax instead of a fixed full scale.
                Dim pn As New Pen(Color.Red, 17)
                Dim topMargin As Integer = 10
                ' The current-term value is the default, and the previous-term column replaces it
                ' below.
                Dim noryoku_shisu As Integer = _ShussoHyo(e.Row - 2).noryokuShisu
                If e.Col = _COL_NORYOKU_SHISU_ZENKI Then
                    noryoku_shisu = _ShussoHyo(e.Row - 2).noryokuShisuZenki
                End If
                ' Clamping to the min and max keeps the bar between 0 and _WidthNoryokuShisu
                ' pixels.
                If noryoku_shisu > _NoryokuShisuMax Then
                    noryoku_shisu = _NoryokuShisuMax
                End If
                If noryoku_shisu < _NoryokuShisuMin Then
                    noryoku_shisu = _NoryokuShisuMin
                End If
                ' When min equals max, the division below would fail, so it is skipped and the
                ' cell keeps only its default drawing.
                If _NoryokuShisuMax - _NoryokuShisuMin <> 0 Then

                    ' Example: with min 40, max 80, width 60 and value 70, the bar is 60 * (70 -
                    ' 40) / (80 - 40) = 45 pixels, and CInt makes it a whole pixel.
                    e.Graphics.DrawLine(pn, bnd.Left, bnd.Top + topMargin, bnd.Left + CInt(_WidthNoryokuShisu * (noryoku_shisu - _NoryokuShisuMin) / (_NoryokuShisuMax - _NoryokuShisuMin)), bnd.Top + topMargin)
                End If
                pn.Dispose()

                '下罫線の消去．
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Border)
                e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Content)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Switches a button cell to its focus style while the pointer is over it, and MouseLeaveCell
    ''' switches it back. Rows above 2 are skipped.
    ''' </summary>
    Private Sub C1FlexGridKaimeHyo_MouseEnterCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridKaimeHyo.MouseEnterCell
        Dim Col As Integer
        Dim Row As Integer

        Col = e.Col
        Row = e.Row

        ' Per the inline comments, column 8 is the delete column and column 14 the update column.
        ' MouseLeaveCell must test the same numbers, or a cell can stay in its focus style.
        If Row >= 2 AndAlso Row <= C1FlexGridKaimeHyo.Rows.Count - 1 AndAlso
           Col.Equals(8) Then                                   '削除欄
            'グリッドのスタイルを設定
            C1FlexGridKaimeHyo.SetCellStyle(Row, Col, "DelFocusBtn")
        End If

        If Row >= 2 AndAlso Row <= C1FlexGridKaimeHyo.Rows.Count - 1 AndAlso
           Col.Equals(14) Then                                   '更新欄
            'グリッドのスタイルを設定
            C1FlexGridKaimeHyo.SetCellStyle(Row, Col, "RefFocusBtn")
        End If

    End Sub

    ''' <summary>
    ''' Mirrors MouseEnterCell and restores the normal style names for the same rows and columns.
    ''' </summary>
    Private Sub C1FlexGridKaimeHyo_MouseLeaveCell(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGridKaimeHyo.MouseLeaveCell
        Dim Col As Integer
        Dim Row As Integer

        Col = e.Col
        Row = e.Row

        If Row >= 2 AndAlso Row <= C1FlexGridKaimeHyo.Rows.Count - 1 AndAlso
           Col.Equals(8) Then                                   '削除欄
            'グリッドのスタイルを設定
            C1FlexGridKaimeHyo.SetCellStyle(Row, Col, "DelNormalBtn")
        End If

        If Row >= 2 AndAlso Row <= C1FlexGridKaimeHyo.Rows.Count - 1 AndAlso
           Col.Equals(14) Then                                   '更新欄
            'グリッドのスタイルを設定
            C1FlexGridKaimeHyo.SetCellStyle(Row, Col, "RefNormalBtn")
        End If

    End Sub

    ''' <summary>
    ''' Builds the race-list web address from the race number, venue number and date. The race
    ''' number goes through CInt, so text such as "05" is sent as 5, while venue and date are sent
    ''' as stored.
    ''' </summary>
    Private Sub BtnBRRaceCard_Click(sender As Object, e As EventArgs) Handles BtnBRRaceCard.Click

        Try
            ' Errors are passed to ErrorModule.ExceptionProcess instead of leaving the click
            ' handler; every button handler here uses this pattern.
            AppProgramAdmin.WebCom.WebNavigate1("https://www.boatrace.jp/owpc/pc/race/racelist?rno=" & CInt(_RaceNo).ToString & "&jcd=" & _KaijyoNo & "&hd=" & _Kaisaibi)
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same address scheme as the race-list button, pointed at the before-race information
    ''' page.
    ''' </summary>
    Private Sub BtnBRChokuzen_Click(sender As Object, e As EventArgs) Handles BtnBRChokuzen.Click
        Try
            AppProgramAdmin.WebCom.WebNavigate1("https://www.boatrace.jp/owpc/pc/race/beforeinfo?rno=" & CInt(_RaceNo).ToString & "&jcd=" & _KaijyoNo & "&hd=" & _Kaisaibi)
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnLive_Click(sender As Object, e As EventArgs) Handles BtnLive.Click

        Try
            ' Live video needs only the venue, not the date or race.
            BoatCastForm.LiveOpen(Me, _KaijyoNo)
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnTRePlay_Click(sender As Object, e As EventArgs) Handles BtnTRePlay.Click

        Try
            ' The last argument is True here and False in BtnVRePlay_Click; both buttons pass the
            ' same race key.
            BoatCastForm.ReplayOpen(Me, _Kaisaibi, _KaijyoNo, _RaceNo, True)
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    Private Sub BtnVRePlay_Click(sender As Object, e As EventArgs) Handles BtnVRePlay.Click

        Try
            BoatCastForm.ReplayOpen(Me, _Kaisaibi, _KaijyoNo, _RaceNo, False)
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies each odds row with selectFlg = 1 into the bet list and clears its flag, then saves,
    ''' reloads and redisplays. If no row is checked, the user is warned and nothing is saved.
    ''' </summary>
    Private Sub BtnKaimeTenso_Click(sender As Object, e As EventArgs) Handles BtnKaimeTenso.Click

        Try
            Dim Kachishiki As Integer
            Dim KaimeCount As Integer
            Dim i As Integer
            Dim Hantei As String

            ' The bet type is read once, and every entry added in this click gets it.
            Kachishiki = GetOddsKachishiki()

            Hantei = ""
            For i = 1 To UBound(_Odds)
                If _Odds(i).selectFlg = 1 Then                '選択されているオッズ
                    _Odds(i).selectFlg = 0                    'リセット
                    ' ReDim Preserve grows the array by one and keeps existing entries. Because
                    ' slot 0 is unused, the first entry added to an empty list lands at index 1.
                    KaimeCount = UBound(_Kaime) + 1
                    ReDim Preserve _Kaime(KaimeCount)
                    With _Kaime(KaimeCount)
                        .kachishiki = Kachishiki
                        .kachishikiMoji = AppProgramAdmin.BoatRaceInfo.GetKachishikiMoji(.kachishiki)
                        .kaime = _Odds(i).kaime
                        ' New entries start with a zero amount; amounts come later from the
                        ' fund-allocation step.
                        .konyuKin = 0
                        .choseimaeKonyuOdds = _Odds(i).odds
                        ' The adjustment percentage is looked up by bet type. Example: odds of
                        ' 12.0 with a percentage of 80 give 12.0 * 80 / 100 = 9.6.
                        .choseiatoKonyuOdds = .choseimaeKonyuOdds * _OddsAdjustmentPercentage(.kachishiki) / 100
                        .odds = _Odds(i).odds
                    End With
                    Hantei = "1"
                End If
            Next

            If Hantei = "1" Then
                ' Redraws the odds table so the cleared checkmarks disappear.
                SetOdds()                                   'オッズの配置
                'DB保存
                KaimeRecord()

                ' The reload replaces the in-memory list with what the database holds, and the
                ' sort then applies the current _KaimeSort order before display.
                _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

                KaimeSet()  '買目表の表示

                KaimeTotalSet()

                '資金配分

                If UBound(_Kaime) <> 0 Then
                    ' The allocation dialog is offered only if the reloaded list is not empty.
                    ' Using disposes the form once the dialog closes.
                    Using shikinHaibun As New ShikinHaibunForm()

                        'ボタンを表示するフォーム（ShowDialogメソッド）
                        If shikinHaibun.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            'OKボタンがクリックされた時

                            'オッズ調整後のオッズ
                            For i = 1 To UBound(_Kaime)
                                ' On OK, the adjusted odds are recomputed for every entry, not
                                ' just the new ones, from its current odds, and the odds-change
                                ' marker is reset.
                                _Kaime(i).choseimaeKonyuOdds = _Kaime(i).odds
                                _Kaime(i).choseiatoKonyuOdds = _Kaime(i).choseimaeKonyuOdds * _OddsAdjustmentPercentage(_Kaime(i).kachishiki) / 100
                                _Kaime(i).oddsHendo = "－"
                            Next

                            ' The allocation runs after the odds refresh and is followed by the
                            ' same save, reload, sort and display cycle.
                            KaimeShikinHaibun()
                            'DB保存
                            KaimeRecord()

                            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                            _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

                            KaimeSet()  '買目表の表示

                            KaimeTotalSet()
                        End If
                    End Using
                End If

            Else
                MessageBox.Show(Me, "オッズ表の買目をチェック選択してください。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs checks in order and stops at the first one that fails: the list is not empty, no amount
    ''' exceeds GetMaxBetKingaku, the entry count is within GetMaxBetMeisaiSu, and the total is
    ''' above zero. It then asks about a repeat purchase and asks for final confirmation before
    ''' submitting.
    ''' </summary>
    Private Sub BtnTohyo_Click(sender As Object, e As EventArgs) Handles BtnTohyo.Click

        Try
            If UBound(_Kaime) = 0 Then
                MessageBox.Show(Me, "ベットする買目がありません。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim OverFlg As String
            Dim i As Integer

            OverFlg = "0"
            For i = 1 To UBound(_Kaime)
                ' A single entry over the limit blocks the whole purchase, not just that entry.
                If _Kaime(i).konyuKin > BoatRaceBet.GetMaxBetKingaku Then
                    OverFlg = "1"
                    Exit For
                End If
            Next i
            If OverFlg = "1" Then
                MessageBox.Show(Me, "購入金額が" & BoatRaceBet.GetMaxBetKingaku.ToString("#,0") & "円超の買目があります。" & vbCr & _
                                "投票することができません。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Zero-amount entries still count toward this limit, because the test uses the array
            ' bound.
            If UBound(_Kaime) > BoatRaceBet.GetMaxBetMeisaiSu Then
                MessageBox.Show(Me, "総ベット数を" & BoatRaceBet.GetMaxBetMeisaiSu.ToString & "以下にしてください。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' A list whose amounts are all zero stops here even though it passed the checks above.
            Dim TotalKonyuKin As Integer
            TotalKonyuKin = 0
            For i = 1 To UBound(_Kaime)
                If _Kaime(i).konyuKin <> 0 Then
                    TotalKonyuKin = TotalKonyuKin + _Kaime(i).konyuKin
                End If
            Next i
            If TotalKonyuKin = 0 Then
                MessageBox.Show(Me, "購入金額の合計が０円です。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '購入済のレース？
            If KonyuZumiRace() Then
                ' Any answer other than Yes cancels the repeat purchase.
                If MessageBox.Show(Me, "このレースはすでに購入しています。もう一度購入しますか？" & vbCrLf & vbCrLf & "※収支表には、前に購入した分に足して記録されます。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            If MessageBox.Show(Me, "舟券を購入しますか？", AppProgramAdmin.APP_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim loginInfo As BoatRaceCom.BoatRaceBet.LoginInfoStruct

                loginInfo = LoginSetForm.GetLoginInfo()

                ' The button is disabled during submission so a second click cannot send the list
                ' again. The outer Finally re-enables it on every exit path, including the early
                ' Exit Sub returns.
                BtnTohyo.Enabled = False

                Try
                    ' The whole _Kaime array is passed in, and the loop below reads each entry's
                    ' tohyoFlg after the call returns.
                    AppProgramAdmin.BoatRaceBet.TohyoShori(AppProgramAdmin.APP_TITLE, AppProgramAdmin.APP_NAME, _KaijyoNo, _RaceNo, _Kaime, loginInfo, 0)


                    Dim FlgExist As Boolean
                    FlgExist = False
                    For i = 1 To UBound(_Kaime)
                        If _Kaime(i).tohyoFlg = 1 Then
                            FlgExist = True
                            Exit For
                        End If
                    Next
                    ' The balance record is written only when at least one entry is flagged, and
                    ' it receives the full list.
                    If FlgExist = True Then
                        RecordShushi(_Kaisaibi, _KaijyoNo, _RaceNo, _Denwashimekiri, _Kaime)

                    End If

                Catch ex As BoatRaceCom.BoatRaceBetStopException
                    ' A stop exception whose message is "キャンセル" shows a cancel notice; other stop
                    ' messages end the purchase with no message. Any other exception goes to the
                    ' outer Catch.
                    If ex.Message.Equals("キャンセル") Then
                        MessageBox.Show(Me, "キャンセルしました。", AppProgramAdmin.APP_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End Try

            End If
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        Finally
            BtnTohyo.Enabled = True
        End Try

    End Sub

End Class
