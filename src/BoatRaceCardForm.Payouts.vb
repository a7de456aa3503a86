Imports System.Text
Imports BoatCommander2.AppProgramAdmin
Imports C1.Win.C1FlexGrid

Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the payout grid for one race from RaceInfo, matched on kaisaibi, kaijyoNo and raceNo.
    ''' Any exception goes to ExceptionProcess instead of propagating.
    ''' </summary>
    Private Sub HaraimodoshiSet(ByVal pKaisaibi As String, ByVal pKaijyoNo As String, _
                                ByVal pRaceNo As String)

        ' These are the starting columns of each bet type block. With the widths 2,2,3,3,3,4,4 set
        ' below, the blocks span columns 0-1, 2-3, 4-6, 7-9, 10-12, 13-16 and 17-20. That is the
        ' same 21 columns the cancel message merges, so changing one start or width means moving
        ' the blocks after it.
        Const cKachishikiTategyoku As Integer = 0
        Const cKachishikiHonmei As Integer = 2
        Const cKachishikiMaruhon As Integer = 4
        Const cKachishikiMaruman As Integer = 7
        Const cKachishikiMarutan As Integer = 10
        Const cKachishikiMaruren As Integer = 13
        Const cKachishikiWide As Integer = 17
        ' Set by the Select Case for each bet type i. It holds the block's first column and its
        ' width. The header merge uses both to span the whole block.
        Dim KachishikiTempCol As Integer
        Dim KachishikiTemCount As Integer

        ' Holds each range just before it is added to MergedRanges. It is rebuilt for every merge
        ' in the method.
        Dim wCellRange As CellRange
        ' Indexes the seven bet types, 1 to 7. Once that loop ends, it indexes the characters of
        ' the refund value.
        Dim i As Integer
        ' Everything from the clear onward is inside the Try, so a failure part way through leaves
        ' whatever was already written to the grid.
        Try

            '払い戻しエリアのクリア
            ClearC1FlexGridHaraimodoshi()

            '開催日時＆開催場＆レース番号から処理対象のデータセットを読み込む
            Dim tmpSQL As New System.Text.StringBuilder("")
            ' The three values are bound as parameters, not joined into the SQL text. SELECT *
            ' brings in every flag, result and refund column that is read below by name.
            tmpSQL.Append("SELECT * from RaceInfo WHERE kaisaibi=@kaisaibi")
            tmpSQL.Append(" AND kaijyoNo=@kaijyoNo")
            tmpSQL.Append(" AND raceNo=@raceNo")

            ' The connection, adapter and table are each disposed by their Using blocks, also when
            ' an exception leaves them for the Catch below.
            Using Cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                Using Da As New SQLite.SQLiteDataAdapter(tmpSQL.ToString(), Cn)
                    ' A Nothing argument is bound as an empty string rather than as a null
                    ' parameter.
                    Da.SelectCommand.Parameters.AddWithValue("@kaisaibi", If(pKaisaibi, String.Empty))
                    Da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", If(pKaijyoNo, String.Empty))
                    Da.SelectCommand.Parameters.AddWithValue("@raceNo", If(pRaceNo, String.Empty))
                    Using Dt As New DataTable()
                        ' Fill loads one row per matching record. If a column named below is
                        ' missing from the result, Item throws and control goes to the Catch.
                        Da.Fill(Dt)

                        ' With no row or more than one row, the payout area stays as cleared
                        ' above.
                        If Dt.Rows.Count = 1 Then '念のため検索データが1件であることを確認

                            '中止フラグが有効か？
                            If TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("chushiFlg")) = "1" Then

                                '中止フラグが有効なら出力しない

                                C1FlexGridHaraimodoshi(2, 0) = "このレースは中止です"
                                ' The cancel message spans rows 2 to 5 across all 21 columns. It
                                ' covers every bet type block and the refund line.
                                wCellRange = C1FlexGridHaraimodoshi.GetCellRange(2, 0, 5, 20)
                                ' The message and style are set on cell (2,0), the top-left of the
                                ' merged range, so they show across the whole 4 by 21 block.
                                ' Nothing else is written for a cancelled race, not even the
                                ' refund line.
                                C1FlexGridHaraimodoshi.MergedRanges.Add(wCellRange)
                                C1FlexGridHaraimodoshi.SetCellStyle(2, 0, "Big.TimeCancel.Center")

                            Else '中止フラグが無効の時

                                '確定フラグが有効か？
                                If TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("kakuteiFlg")) = "1" Then

                                    '勝敗式forループ
                                    '<カラム比較前に使用する情報の整理>
                                    For i = 1 To 7
                                        '勝敗式に応じたカラム比較準備
                                        Select Case i
                                            ' Reached only when chushiFlg is not "1" and
                                            ' kakuteiFlg is "1"; an unconfirmed race keeps the
                                            ' cleared area with no headers. Each case gives the
                                            ' block start and width. For example, i = 4 gives
                                            ' column 7 and width 3, so that block covers columns 7
                                            ' to 9.
                                            Case 1
                                                KachishikiTempCol = cKachishikiTategyoku
                                                KachishikiTemCount = 2
                                            Case 2
                                                KachishikiTempCol = cKachishikiHonmei
                                                KachishikiTemCount = 2
                                            Case 3
                                                KachishikiTempCol = cKachishikiMaruhon
                                                KachishikiTemCount = 3
                                            Case 4
                                                KachishikiTempCol = cKachishikiMaruman
                                                KachishikiTemCount = 3
                                            Case 5
                                                KachishikiTempCol = cKachishikiMarutan
                                                KachishikiTemCount = 3
                                            Case 6
                                                KachishikiTempCol = cKachishikiMaruren
                                                KachishikiTemCount = 4
                                            Case 7
                                                KachishikiTempCol = cKachishikiWide
                                                KachishikiTemCount = 4
                                        End Select

                                        ' This is reset for each bet type. Row 1 holds the header,
                                        ' and rows 2 to 4 hold the note or the result entries.
                                        Dim kachishikiRow As Integer = 1

                                        '勝敗式及びセルポジション移動
                                        C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = BoatRaceInfo.GetKachishikiMoji(i)
                                        ' The header spans the block width. For i = 6, start 13
                                        ' and count 4 give the range (1,13) to (1,16).
                                        wCellRange = C1FlexGridHaraimodoshi.GetCellRange(kachishikiRow, KachishikiTempCol, kachishikiRow, KachishikiTempCol + KachishikiTemCount - 1)
                                        C1FlexGridHaraimodoshi.MergedRanges.Add(wCellRange)
                                        ' The style name is built from i, so the seven headers use
                                        ' styles named Kachishiki1 to Kachishiki7.
                                        C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Kachishiki" & i)

                                        '発売フラグ等を見て今の行を出力するか事前チェック～
                                        If Not (TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("hatsubaiFlg" & i.ToString)) = "1" AndAlso _
                                            TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("fuseiritsuFlg" & i.ToString)) <> "1") OrElse _
                                            TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("tokubaraiFlg" & i.ToString)) = "1" _
                                            Then

                                            '～チェックOK後出力する
                                            kachishikiRow = kachishikiRow + 1

                                            '払戻金額表示準備
                                            If TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("hatsubaiFlg" & i.ToString)) <> "1" Then
                                                ' The outer test passes when the type was not sold,
                                                ' is fuseiritsu, or is tokubarai, so exactly one of
                                                ' these three branches sets the note. Not sold is
                                                ' checked first and wins. For example, hatsubaiFlg
                                                ' "1" with both fuseiritsuFlg and tokubaraiFlg "1"
                                                ' shows 不成立.
                                                C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = "発売なし"
                                            ElseIf TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("fuseiritsuFlg" & i.ToString)) = "1" Then
                                                C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = "不成立"
                                            ElseIf TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("tokubaraiFlg" & i.ToString)) = "1" Then
                                                ' Reached only when the type was sold and
                                                ' fuseiritsuFlg is not "1".
                                                C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = "特払70円"
                                            End If

                                            '払戻金額表示カラム
                                            If i = 1 OrElse i = 2 Then '単勝複勝のとき２カラム
                                                ' The note sits in row 2 and is merged across the
                                                ' same width as the header: two columns here, three
                                                ' for types 3 to 5 and four for types 6 and 7. No
                                                ' result entries are shown for a type that gets a
                                                ' note.
                                                wCellRange = C1FlexGridHaraimodoshi.GetCellRange(kachishikiRow, KachishikiTempCol, kachishikiRow, KachishikiTempCol + 1)
                                                C1FlexGridHaraimodoshi.MergedRanges.Add(wCellRange)
                                                C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Output.Center.LightYellow.Black")
                                            ElseIf i = 3 OrElse i = 4 OrElse i = 5 Then
                                                wCellRange = C1FlexGridHaraimodoshi.GetCellRange(kachishikiRow, KachishikiTempCol, kachishikiRow, KachishikiTempCol + 2)
                                                C1FlexGridHaraimodoshi.MergedRanges.Add(wCellRange)
                                                C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Output.Center.LightYellow.Black")
                                            ElseIf i = 6 OrElse i = 7 Then
                                                wCellRange = C1FlexGridHaraimodoshi.GetCellRange(kachishikiRow, KachishikiTempCol, kachishikiRow, KachishikiTempCol + 3)
                                                C1FlexGridHaraimodoshi.MergedRanges.Add(wCellRange)
                                                C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Output.Center.LightYellow.Black")
                                            End If
                                        Else '発売フラグ等を見て今の行を出力するか事前チェックで出力がなかった場合の処理

                                            ' kekka holds entries separated by "/", each a
                                            ' combination and an amount joined by ":". Empty
                                            ' entries, such as one after a trailing "/", are
                                            ' skipped.
                                            Dim wMeisai() As String = Split(TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("kekka" & i.ToString)), "/", -1, CompareMethod.Text)
                                            ' Reached when the type was sold, is not fuseiritsu
                                            ' and is not tokubarai, so the results are listed. An
                                            ' empty kekka splits into one empty element, which is
                                            ' skipped, leaving only the header.
                                            Dim j As Integer
                                            ' Entries are shown in the order they are stored.
                                            For j = 0 To UBound(wMeisai)
                                                '明細データあり？
                                                If wMeisai(j) <> "" Then

                                                    '艇番のみに分割と艇番を塊で持つ必要がある項目の分割
                                                    Dim wMeisaiItem() As String = Split(Trim(wMeisai(j)), ":", -1, CompareMethod.Text)

                                                    ' An entry whose combination is "-" takes no row.
                                                    ' Only rows 2 to 4 are written, so at most three
                                                    ' entries show per bet type. Later entries still
                                                    ' advance kachishikiRow but are dropped, which keeps
                                                    ' row 5 free for the refund line.
                                                    If wMeisaiItem(0) <> "-" Then
                                                        ' Counted even when the entry cannot be shown, so
                                                        ' the row number keeps rising past 4 for later
                                                        ' entries.
                                                        kachishikiRow = kachishikiRow + 1

                                                        ' For example, with i = 2 and entries
                                                        ' "1:150/2:180/3:200/4:300", the first three fill
                                                        ' rows 2 to 4. The fourth reaches row 5 and is not
                                                        ' written.
                                                        If kachishikiRow <= 4 Then
                                                            Select Case i
                                                                Case 1, 2
                                                                    ' Types 1 and 2 keep the whole combination as one
                                                                    ' boat number in the first column and put its amount
                                                                    ' in the second. An entry with no ":" has no element
                                                                    ' 1, and the IndexOutOfRangeException goes to the
                                                                    ' Catch with the grid partly filled.
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = wMeisaiItem(0)
                                                                    ' The style is named from the boat number, such as
                                                                    ' Teiban3 for boat 3.
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & wMeisaiItem(0))
                                                                    ' The amount is shown with thousands separators, so
                                                                    ' 12345 shows as 12,345円.
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    ' Amounts are right-aligned, while boat numbers keep
                                                                    ' their Teiban style.
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Output.Right.LightYellow.Black")
                                                                Case 3
                                                                    ' The combination is read one character at a time at
                                                                    ' positions 1, 3 and 5. Each boat number must
                                                                    ' therefore be a single digit, with one separator
                                                                    ' character between them. The digit also picks the
                                                                    ' "Teiban" style.
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = Mid(wMeisaiItem(0), 1, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & Mid(wMeisaiItem(0), 1, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = Mid(wMeisaiItem(0), 3, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Teiban" & Mid(wMeisaiItem(0), 3, 1))
                                                                    ' Type 3 fills two boat columns, so the amount goes
                                                                    ' in the block's third column, col + 2.
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 2) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 2, "Output.Right.LightYellow.Black")
                                                                ' Same layout as type 3. For example, "1-2:450"
                                                                ' shows 1 and 2 with 450円 in the third column, and
                                                                ' any character at position 5 is not read.
                                                                Case 4
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = Mid(wMeisaiItem(0), 1, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & Mid(wMeisaiItem(0), 1, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = Mid(wMeisaiItem(0), 3, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Teiban" & Mid(wMeisaiItem(0), 3, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 2) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 2, "Output.Right.LightYellow.Black")
                                                                ' Type 5 uses the same two-boat, three-column layout
                                                                ' as types 3 and 4.
                                                                Case 5
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = Mid(wMeisaiItem(0), 1, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & Mid(wMeisaiItem(0), 1, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = Mid(wMeisaiItem(0), 3, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Teiban" & Mid(wMeisaiItem(0), 3, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 2) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 2, "Output.Right.LightYellow.Black")
                                                                ' Types 6 and 7 read three boat numbers at positions
                                                                ' 1, 3 and 5 and put the amount in the fourth
                                                                ' column. For example, "1-2-3:1230" shows 1, 2, 3
                                                                ' and 1,230円.
                                                                Case 6
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = Mid(wMeisaiItem(0), 1, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & Mid(wMeisaiItem(0), 1, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = Mid(wMeisaiItem(0), 3, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Teiban" & Mid(wMeisaiItem(0), 3, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 2) = Mid(wMeisaiItem(0), 5, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 2, "Teiban" & Mid(wMeisaiItem(0), 5, 1))
                                                                    ' col + 3 is the last column of the four-column
                                                                    ' block, so this is column 16 for type 6.
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 3) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 3, "Output.Right.LightYellow.Black")
                                                                ' Type 7 repeats the type 6 layout in its own block,
                                                                ' columns 17 to 20.
                                                                Case 7
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol) = Mid(wMeisaiItem(0), 1, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol, "Teiban" & Mid(wMeisaiItem(0), 1, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 1) = Mid(wMeisaiItem(0), 3, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 1, "Teiban" & Mid(wMeisaiItem(0), 3, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 2) = Mid(wMeisaiItem(0), 5, 1)
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 2, "Teiban" & Mid(wMeisaiItem(0), 5, 1))
                                                                    C1FlexGridHaraimodoshi(kachishikiRow, KachishikiTempCol + 3) = TypeChangeCom.str2Int(wMeisaiItem(1)).ToString("#,0") & "円"
                                                                    C1FlexGridHaraimodoshi.SetCellStyle(kachishikiRow, KachishikiTempCol + 3, "Output.Right.LightYellow.Black")
                                                            End Select
                                                        End If
                                                    End If
                                                End If
                                            Next
                                        End If

                                    Next

                                    '返還処理の表示
                                    Dim wTemp As String = TypeChangeCom.DBNull2Str(Dt.Rows(0).Item("henkan"))
                                    ' A refund value of "-" or empty means no boat was refunded.
                                    If wTemp = "-" OrElse wTemp = "" Then
                                        ' The refund line goes in row 5, column 0. It is written
                                        ' only for a confirmed race that is not cancelled, and it
                                        ' is not merged here.
                                        C1FlexGridHaraimodoshi(5, 0) = "返還なし"
                                        ' HenkanInfo2 styles the no-refund text, and HenkanInfo1
                                        ' styles the list of refunded boats.
                                        C1FlexGridHaraimodoshi.SetCellStyle(5, 0, "HenkanInfo2")
                                    Else
                                        Dim wWork As New StringBuilder("")
                                        ' Each character is one boat number and is passed through
                                        ' GetMaruNumber; for example, "25" gives two marks, one
                                        ' for boat 2 and one for boat 5. i is reused here because
                                        ' the bet type loop has ended.
                                        For i = 1 To Len(wTemp)
                                            ' Mid is 1-based, so i runs from 1 to Len(wTemp) to
                                            ' visit every character once.
                                            wWork.Append(BoatRaceInfo.GetMaruNumber(TypeChangeCom.str2Int(Mid(wTemp, i, 1))))
                                        Next
                                        ' For example, henkan "25" shows the prefix followed by
                                        ' the two marks, in the order the characters are stored.
                                        C1FlexGridHaraimodoshi(5, 0) = "返還艇：" & wWork.ToString
                                        C1FlexGridHaraimodoshi.SetCellStyle(5, 0, "HenkanInfo1")
                                    End If
                                End If
                            End If
                        End If
                    End Using

                End Using
            End Using
        Catch ex As Exception
            ' By the time this runs, the Using blocks have already disposed the connection,
            ' adapter and table. The grid keeps whatever was written before the failure.
            ExceptionProcess(ex)
        End Try
    End Sub
End Class
