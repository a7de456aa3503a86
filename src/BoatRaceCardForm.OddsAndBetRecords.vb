' Code-behind for the race card form that keeps two grids in step with in-memory arrays: an odds
' table filled from _Odds and a purchased-bets table filled from _Kaime. Both arrays are used from
' index 1 up to UBound, and slot 0 is never drawn or stored. OddsSort reorders _Odds, saves the
' chosen order, and then rebuilds the odds grid through SetOdds. KaimeRecord replaces the stored
' Kaime rows for the current race (_Kaisaibi, _KaijyoNo, _RaceNo) under a shared semaphore, and
' KaimeSet redraws the bets grid from _Kaime. Both grid builders split the kaime string into
' per-boat cells, merge cells according to kachishiki, and pick row colours from haraimodoshiUnit
' and henkan.
Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Re-sorts the odds table by pSortJyun and redraws it, reporting any exception through
    ''' ErrorModule instead of rethrowing.
    ''' </summary>
    Private Sub OddsSort(pSortJyun As Integer)
        Try
            ' The sort order is written to the registry before sorting, so the choice is kept even
            ' if the sort or the redraw fails.
            Call RegistryCom.SaveCurrentUserRegistry(REG_ODDS_HYO_SUBKEY, "Sort", pSortJyun.ToString())

            Dim oSortOdds() As BoatRaceCom.OddsCom.OddsStruct
            ' A Nothing result leaves _Odds in its current order, but SetOdds still runs and
            ' repaints the grid.
            oSortOdds = OddsCom.GetSortOdds(pSortJyun, _Odds)
            If IsNothing(oSortOdds) = False Then
                ' _Odds is replaced by a clone of the returned array rather than the array itself.
                _Odds = DirectCast(oSortOdds.Clone(), BoatRaceCom.OddsCom.OddsStruct())
            End If
            Call SetOdds()

        Catch ex As Exception
            Call ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the odds grid from _Odds. The layout comes from the single kachishiki value
    ''' returned by GetOddsKachishiki, which applies to every row.
    ''' </summary>
    Private Sub SetOdds()
        Try


            ' Painting is suspended during the bulk fill, and the Finally block turns it back on
            ' even when an exception is caught.
            Me.C1FlexGridType1OddsHyo.Redraw = False
            ' The grid is cleared first because this method appends a new merged range for every
            ' row each time it runs.
            Call ClearC1FlexGridOddsHyo()

            Dim iKachishiki As Integer = GetOddsKachishiki()
            ' Only a time of "9999" adds the bracketed suffix to the title; an empty string,
            ' "0000" or any other value gives the plain title.
            If _OddsTime(iKachishiki) <> "" AndAlso _OddsTime(iKachishiki) <> "0000" Then
                If _OddsTime(iKachishiki) = "9999" Then
                    Me.C1FlexGridType1OddsHyo(0, 0) = " オッズ表［確定オッズ］"
                Else
                    Me.C1FlexGridType1OddsHyo(0, 0) = " オッズ表"
                End If
            Else
                Me.C1FlexGridType1OddsHyo(0, 0) = " オッズ表"
            End If

            ' Rows 0 and 1 come before the data, and row 0 column 0 holds the title. For example,
            ' UBound(_Odds) = 3 gives 5 rows, with data in rows 2 to 4.
            Me.C1FlexGridType1OddsHyo.Rows.Count = UBound(_Odds) + 2
            Dim oCellRanget As C1.Win.C1FlexGrid.CellRange
            Dim ron As Integer
            ' ron is the grid row and i is the 1-based array index, so grid row = index + 1.
            For i = 1 To UBound(_Odds)
                ron = i + 1
                Me.C1FlexGridType1OddsHyo.Rows(ron).Height = 23

                Me.C1FlexGridType1OddsHyo.Item(ron, 0) = i.ToString()
                ' Kachishiki 1 and 2 show one boat: the first character of kaime, merged across
                ' columns 1 to 6 and styled "Teiban" plus that character.
                If iKachishiki = 1 OrElse iKachishiki = 2 Then

                    Me.C1FlexGridType1OddsHyo.Item(ron, 1) = Mid(_Odds(i).kaime, 1, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 1, ron, 6)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 1, "Teiban" & Mid(_Odds(i).kaime, 1, 1))

                ElseIf iKachishiki = 3 OrElse iKachishiki = 4 OrElse iKachishiki = 5 Then

                    ' Kachishiki 3, 4 and 5 show two boats, taken from characters 1 and 3 of
                    ' kaime. Each is merged over three columns (1–3 and 4–6).
                    Me.C1FlexGridType1OddsHyo.Item(ron, 1) = Mid(_Odds(i).kaime, 1, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 1, ron, 3)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 1, "Teiban" & Mid(_Odds(i).kaime, 1, 1))

                    Me.C1FlexGridType1OddsHyo.Item(ron, 4) = Mid(_Odds(i).kaime, 3, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 4, ron, 6)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 4, "Teiban" & Mid(_Odds(i).kaime, 3, 1))

                ElseIf iKachishiki = 6 OrElse iKachishiki = 7 Then

                    ' Kachishiki 6 and 7 show three boats, taken from characters 1, 3 and 5 of
                    ' kaime, in merged pairs 1–2, 3–4 and 5–6. Any other kachishiki leaves columns
                    ' 1 to 6 empty.
                    Me.C1FlexGridType1OddsHyo.Item(ron, 1) = Mid(_Odds(i).kaime, 1, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 1, ron, 2)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 1, "Teiban" & Mid(_Odds(i).kaime, 1, 1))

                    Me.C1FlexGridType1OddsHyo.Item(ron, 3) = Mid(_Odds(i).kaime, 3, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 3, ron, 4)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 3, "Teiban" & Mid(_Odds(i).kaime, 3, 1))

                    Me.C1FlexGridType1OddsHyo.Item(ron, 5) = Mid(_Odds(i).kaime, 5, 1)
                    oCellRanget = Me.C1FlexGridType1OddsHyo.GetCellRange(ron, 5, ron, 6)
                    Me.C1FlexGridType1OddsHyo.MergedRanges.Add(oCellRanget)
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 5, "Teiban" & Mid(_Odds(i).kaime, 5, 1))

                End If

                ' Column 7 shows a filled square only when selectFlg is exactly 1; any other value
                ' shows the empty square.
                If _Odds(i).selectFlg = 1 Then
                    Me.C1FlexGridType1OddsHyo.Item(ron, 7) = "■"
                Else
                    Me.C1FlexGridType1OddsHyo.Item(ron, 7) = "□"
                End If

                ' Odds always show one decimal (12 becomes "12.0"). Columns 9 and 10 are blanked
                ' on purpose.
                Me.C1FlexGridType1OddsHyo.Item(ron, 8) = _Odds(i).odds.ToString("0.0")
                Me.C1FlexGridType1OddsHyo.Item(ron, 9) = ""
                Me.C1FlexGridType1OddsHyo.Item(ron, 10) = ""
                ' haraimodoshiUnit is shown with thousands separators and no decimals, so 1234
                ' becomes "1,234".
                Me.C1FlexGridType1OddsHyo.Item(ron, 11) = _Odds(i).haraimodoshiUnit.ToString("#,##0")
                ' Row colour for columns 7 to 11: pink when haraimodoshiUnit is nonzero and henkan
                ' is "0", light blue when it is nonzero with any other henkan, and light yellow
                ' when it is zero.
                If _Odds(i).haraimodoshiUnit <> 0 Then
                    If _Odds(i).henkan = "0" Then
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 0, "Title")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 7, "Output.Center.Pink.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 8, "Output.Right.Pink.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 9, "Output.Right.Pink.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 10, "Output.Right.Pink.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 11, "Output.Right.Pink.Black")

                    Else
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 0, "Title")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 7, "Output.Center.LightBlue.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 8, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 9, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 10, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 11, "Output.Right.LightBlue.Black")

                    End If
                Else
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 0, "Title")
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 7, "Output.Center.LightYellow.Black")
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 8, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 9, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 10, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridType1OddsHyo.SetCellStyle(ron, 11, "Output.Right.LightYellow.Black")
                End If
            Next

        Catch ex As Exception
            Call ErrorModule.ExceptionProcess(ex)
        Finally
            ' Restoring Redraw here keeps the grid painting even after a failed fill.
            Me.C1FlexGridType1OddsHyo.Redraw = True
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the Kaime table rows for the current race from _Kaime. Unlike the grid methods, it
    ''' rethrows errors to its caller.
    ''' </summary>
    Private Sub KaimeRecord()

        ' The semaphore serialises this database rewrite. Release in the Finally block covers the
        ' normal path, the early exit and any thrown exception.
        Call semaphore.Wait()
        Try
            Dim OSql As System.Text.StringBuilder = New System.Text.StringBuilder("")

            '***************************
            '* KAIMEテーブルデータの削除　
            '***************************
            OSql.Clear()
            ' Every stored row for this date, venue and race number is deleted first, so the table
            ' ends up holding only what _Kaime currently contains.
            OSql.Append("DELETE from Kaime WHERE kaisaibi=@kaisaibi")
            OSql.Append(" AND kaijyoNo=@kaijyoNo")
            OSql.Append(" AND raceNo=@raceNo")

            ' The delete runs on its own connection and transaction and is committed before the
            ' insert starts, so it stays in effect even if the insert step later fails.
            Using oSqlConnection As System.Data.SQLite.SQLiteConnection = GetConnectDB()
                Using oTrn As System.Data.SQLite.SQLiteTransaction = oSqlConnection.BeginTransaction()
                    Try
                        Using oSqlCmd As System.Data.SQLite.SQLiteCommand = oSqlConnection.CreateCommand()
                            oSqlCmd.CommandText = OSql.ToString()
                            oSqlCmd.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                            oSqlCmd.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                            oSqlCmd.Parameters.AddWithValue("@raceNo", _RaceNo)
                            oSqlCmd.ExecuteNonQuery()
                        End Using
                        oTrn.Commit()

                    Catch ex As Exception
                        oTrn.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' When _Kaime holds nothing past slot 0, the race is left with no rows. The Exit Sub
            ' still passes through the Finally block that releases the semaphore.
            If UBound(_Kaime) = 0 Then Exit Sub

            '***************************
            '* KAIMEテーブルデータの作成　
            '***************************
            OSql.Clear()
            ' The select loads the table schema and any rows for this race into dt. Because of the
            ' earlier delete, this is normally empty.
            OSql.Append("SELECT * FROM Kaime WHERE kaisaibi=@kaisaibi")
            OSql.Append(" AND kaijyoNo=@kaijyoNo")
            OSql.Append(" AND raceNo=@raceNo")

            Using oSqlConnection As System.Data.SQLite.SQLiteConnection = GetConnectDB()
                Using oTrn As System.Data.SQLite.SQLiteTransaction = oSqlConnection.BeginTransaction()
                    Try
                        Using oSqlDataAdapter As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(OSql.ToString(), oSqlConnection)
                            oSqlDataAdapter.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                            oSqlDataAdapter.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                            oSqlDataAdapter.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)
                            Using dt As System.Data.DataTable = New System.Data.DataTable()
                                Call oSqlDataAdapter.Fill(dt)

                                ' The adapter's insert command is built from TABLE_KAIME and
                                ' COL_KAIME. Update then uses it to write each row that was added
                                ' to dt.
                                oSqlDataAdapter.InsertCommand = DBManager.GetSqlInsertCmd(oSqlConnection, TABLE_KAIME, COL_KAIME)
                                ' Rows are added only when no stored rows exist for this race. If
                                ' rows do exist, nothing is inserted, but the transaction is still
                                ' committed.
                                If dt.Rows.Count = 0 Then

                                    Dim ron As Integer
                                    ' _Kaime is 1-based while DataTable rows are 0-based, so array
                                    ' entry ron fills dt row ron - 1.
                                    For ron = 1 To UBound(_Kaime)
                                        dt.Rows.Add()
                                        dt.Rows(ron - 1)("kaisaibi") = _Kaisaibi
                                        dt.Rows(ron - 1)("kaijyoNo") = _KaijyoNo
                                        dt.Rows(ron - 1)("raceNo") = _RaceNo
                                        ' noId is the 1-based position in _Kaime, so row order in
                                        ' the table follows the array order, starting at 1.
                                        dt.Rows(ron - 1)("noId") = ron
                                        dt.Rows(ron - 1)("kachishiki") = _Kaime(ron).kachishiki.ToString()
                                        dt.Rows(ron - 1)("kaime") = _Kaime(ron).kaime
                                        dt.Rows(ron - 1)("choseimaeKonyuOdds") = _Kaime(ron).choseimaeKonyuOdds
                                        dt.Rows(ron - 1)("toshikin") = _Kaime(ron).konyuKin
                                    Next
                                    ' One Update call inserts all the added rows inside the open
                                    ' transaction. A failure rolls back every insert for this
                                    ' race.
                                    oSqlDataAdapter.Update(dt)
                                End If
                            End Using
                        End Using
                        oTrn.Commit()

                    Catch ex As Exception
                        oTrn.Rollback()
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As Exception
            ' The exception is rethrown unchanged. The Finally block below still releases the
            ' semaphore first.
            Throw
        Finally
            Call semaphore.Release()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the bets grid from _Kaime. Unlike SetOdds, each row's layout follows that row's own
    ''' kachishiki, and column 1 shows its text form.
    ''' </summary>
    Private Sub KaimeSet()

        Try
            Call ClearC1FlexGridKaimeHyo()

            Me.C1FlexGridKaimeHyo.Redraw = False
            ' Same sizing as the odds grid: two leading rows, with data starting at row 2.
            Me.C1FlexGridKaimeHyo.Rows.Count = UBound(_Kaime) + 2
            Dim cr As C1.Win.C1FlexGrid.CellRange
            Dim ron As Integer
            For i = 1 To UBound(_Kaime)
                ron = i + 1
                Me.C1FlexGridKaimeHyo.Rows(ron).Height = 23

                Me.C1FlexGridKaimeHyo.Item(ron, 0) = i.ToString()
                Me.C1FlexGridKaimeHyo.Item(ron, 1) = _Kaime(i).kachishikiMoji
                Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 1, "Kachishiki" & _Kaime(i).kachishiki.ToString())

                ' Boat cells start one column further right than in the odds grid. Kachishiki 1
                ' and 2 merge columns 2 to 7; kachishiki 3 to 5 use 2–4 and 5–7.
                If _Kaime(i).kachishiki = 1 OrElse _Kaime(i).kachishiki = 2 Then
                    Me.C1FlexGridKaimeHyo.Item(ron, 2) = Mid(_Kaime(i).kaime, 1, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 2, ron, 7)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 2, "Teiban" & Mid(_Kaime(i).kaime, 1, 1))

                ElseIf _Kaime(i).kachishiki = 3 OrElse _Kaime(i).kachishiki = 4 OrElse _Kaime(i).kachishiki = 5 Then
                    Me.C1FlexGridKaimeHyo.Item(ron, 2) = Mid(_Kaime(i).kaime, 1, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 2, ron, 4)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 2, "Teiban" & Mid(_Kaime(i).kaime, 1, 1))

                    Me.C1FlexGridKaimeHyo.Item(ron, 5) = Mid(_Kaime(i).kaime, 3, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 5, ron, 7)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 5, "Teiban" & Mid(_Kaime(i).kaime, 3, 1))

                ElseIf _Kaime(i).kachishiki = 6 OrElse _Kaime(i).kachishiki = 7 Then
                    ' Kachishiki 6 and 7 take characters 1, 3 and 5 of kaime into merged pairs
                    ' 2–3, 4–5 and 6–7.
                    Me.C1FlexGridKaimeHyo.Item(ron, 2) = Mid(_Kaime(i).kaime, 1, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 2, ron, 3)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 2, "Teiban" & Mid(_Kaime(i).kaime, 1, 1))

                    Me.C1FlexGridKaimeHyo.Item(ron, 4) = Mid(_Kaime(i).kaime, 3, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 4, ron, 5)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 4, "Teiban" & Mid(_Kaime(i).kaime, 3, 1))

                    Me.C1FlexGridKaimeHyo.Item(ron, 6) = Mid(_Kaime(i).kaime, 5, 1)
                    cr = Me.C1FlexGridKaimeHyo.GetCellRange(ron, 6, ron, 7)
                    Me.C1FlexGridKaimeHyo.MergedRanges.Add(cr)
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 6, "Teiban" & Mid(_Kaime(i).kaime, 5, 1))
                End If

                Me.C1FlexGridKaimeHyo.Item(ron, 8) = ""
                ' Columns 9 to 11 hold the pre-adjustment purchase odds, the post-adjustment
                ' purchase odds and the current odds, each with one decimal.
                Me.C1FlexGridKaimeHyo.Item(ron, 9) = _Kaime(i).choseimaeKonyuOdds.ToString("0.0")
                Me.C1FlexGridKaimeHyo.Item(ron, 10) = _Kaime(i).choseiatoKonyuOdds.ToString("0.0")
                Me.C1FlexGridKaimeHyo.Item(ron, 11) = _Kaime(i).odds.ToString("0.0")
                ' The arrow compares pre-adjustment purchase odds with the current odds. For
                ' example, 5.0 against 6.2 shows ▲, 6.2 against 5.0 shows ▽, and equal values
                ' leave the cell empty.
                If _Kaime(i).choseimaeKonyuOdds < _Kaime(i).odds Then
                    Me.C1FlexGridKaimeHyo.Item(ron, 12) = "▲"
                ElseIf _Kaime(i).choseimaeKonyuOdds > _Kaime(i).odds Then
                    Me.C1FlexGridKaimeHyo.Item(ron, 12) = "▽"
                Else
                    Me.C1FlexGridKaimeHyo.Item(ron, 12) = ""
                End If
                ' konyuKin and haraimodoshiKin use "#,0", so 1500 becomes "1,500". Column 14 is
                ' blank text and is styled as a button cell below.
                Me.C1FlexGridKaimeHyo.Item(ron, 13) = _Kaime(i).konyuKin.ToString("#,0")
                Me.C1FlexGridKaimeHyo.Item(ron, 14) = ""
                Me.C1FlexGridKaimeHyo.Item(ron, 15) = _Kaime(i).haraimodoshiKin.ToString("#,0")

                ' The colour rule matches the odds grid (pink, light blue or light yellow by
                ' haraimodoshiUnit and henkan). Columns 8 and 14 always get the DelNormalBtn and
                ' RefNormalBtn styles, whatever the colour.
                If _Kaime(i).haraimodoshiUnit <> 0 Then
                    If _Kaime(i).henkan = "0" Then
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 0, "Title")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 8, "DelNormalBtn")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 9, "Output.Right.Pink.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 10, "Output.Right.Pink.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 11, "Output.Right.Pink.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 12, "Output.Center.Pink.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 13, "Output.Right.Pink.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 14, "RefNormalBtn")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 15, "Output.Right.Pink.Black")
                    Else
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 0, "Title")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 8, "DelNormalBtn")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 9, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 10, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 11, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 12, "Output.Center.LightBlue.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 13, "Output.Right.LightBlue.Black")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 14, "RefNormalBtn")
                        Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 15, "Output.Right.LightBlue.Black")
                    End If
                Else
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 0, "Title")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 8, "DelNormalBtn")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 9, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 10, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 11, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 12, "Output.Center.LightYellow.Black")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 13, "Output.Right.LightYellow.Black")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 14, "RefNormalBtn")
                    Me.C1FlexGridKaimeHyo.SetCellStyle(ron, 15, "Output.Right.LightYellow.Black")
                End If
            Next

        Catch ex As Exception
            Call ErrorModule.ExceptionProcess(ex)
        Finally
            ' Painting is re-enabled whether or not the fill succeeded.
            Me.C1FlexGridKaimeHyo.Redraw = True
        End Try
    End Sub

End Class
