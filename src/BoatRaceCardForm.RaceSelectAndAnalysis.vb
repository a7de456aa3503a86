' Drives the race-card form's race switching and its return-rate analysis. Choosing a race through
' the selection dialog reloads the odds text, entry table, race info, odds grid, tickets, totals
' and payouts for the stored date, venue and race. The series dialog reloads only the entry table.
' KaishuritsuSaitekikaSet reads the latest odds strings from the RaceInfo table. It fills three
' analysis grids that compare each bet's own odds with the combined odds of the finer-grained bets
' covering the same outcome. It then greys out rows that include an absent boat. The handlers
' share the form fields _Kaisaibi, _KaijyoNo, _RaceNo and _ShussoHyo, so the grids always reflect
' whatever race those fields currently name.
Imports BoatRaceCom
Imports BoatCommander2.AppProgramAdmin
Imports BoatCommander2.AppProgramAdmin.TypeChangeCom
Imports BoatCommander2.ErrorModule
Imports C1.Win.C1FlexGrid
Partial Class BoatRaceCardForm
    Inherits System.Windows.Forms.Form

    Private Sub BtnSeriesTokutenRitsu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSeriesTokutenRitsu.Click

        ' The dialog is shown modally and disposed by Using; on any result other than OK nothing
        ' is reloaded.
        Using setDialog As New SeriesTokutenRitsuSet

            If setDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' Only the entry table is refetched, with _IndexNumberSetInfo passed in. Odds,
                ' tickets and payouts keep their current contents.
                _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                ' The index bounds are reset before the grids are redrawn, the same order used
                ' when a race is selected.
                CalcNoryokuShisuMaxMin()
                ' Each of the three race-card grids is redrawn from the refreshed _ShussoHyo.
                For iChakujyun As Integer = 1 To 3
                    SetShussoHyo(iChakujyun)
                Next
            End If

        End Using

    End Sub

    Private Sub BtnRaceSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRaceSelect.Click

        Try

            Using selectDialog As New SelectRaceForm(_Kaisaibi)
                ' Unlike the series dialog, this one is shown without an owner argument.
                If selectDialog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    Dim KaijyoNo As String = selectDialog.GetKaijyoNo
                    Dim RaceNo As String = selectDialog.GetRaceNo

                    ' An empty venue or race from the dialog means no valid choice, so the form
                    ' keeps its current race.
                    If KaijyoNo <> "" AndAlso RaceNo <> "" Then
                        ' Reloading is skipped when the same venue and race are chosen again, so
                        ' the grids are not rebuilt needlessly.
                        If _KaijyoNo <> KaijyoNo OrElse _RaceNo <> RaceNo Then
                            ' The new venue and race are stored before any loading. If a later
                            ' step throws, these fields already name the new race while some grids
                            ' may still show the previous one.
                            _KaijyoNo = KaijyoNo
                            _RaceNo = RaceNo
                            ' The title is built from the yyyyMMdd-style _Kaisaibi by taking
                            ' characters 1 to 4, 5 and 6, and 7 and 8 as year, month and day. The
                            ' short venue name and race number follow.
                            Me.Text = Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日 " & BoatRaceInfo.GetKaijyoCompactName(_KaijyoNo) & " " & _RaceNo & "R"

                            ' The odds text for bet types 1 to 7 is cached in _OddsMoji, indexed
                            ' by type number.
                            For iChakujyun As Integer = 1 To 7
                                _OddsMoji(iChakujyun) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, iChakujyun)
                            Next

                            '出走表の取込み

                            _ShussoHyo = DBAccess.GetShussoHyo(_Kaisaibi, _KaijyoNo, _RaceNo, _IndexNumberSetInfo)
                            ' Race info is read after the entry table is loaded and before the
                            ' grids are drawn from it.
                            ReadRaceInfo()
                            CalcNoryokuShisuMaxMin()

                            For iChakujyun As Integer = 1 To 3
                                SetShussoHyo(iChakujyun)
                            Next

                            ' The odds grid loads only the bet type currently chosen in the form,
                            ' ordered by _OddsSort.
                            Dim iOddsKachishiki As Integer = GetOddsKachishiki()
                            _Odds = DBAccess.GetOddsInfo(_Kaisaibi, _KaijyoNo, _RaceNo, iOddsKachishiki, _OddsSort)
                            SetOdds()

                            '買い目の取込み
                            _Kaime = DBAccess.GetKaime(_Kaisaibi, _KaijyoNo, _RaceNo)
                            ' Tickets are re-sorted by _KaimeSort before KaimeSet shows them, so
                            ' the display order follows the user's sort choice rather than the
                            ' database order.
                            _Kaime = AppProgramAdmin.KaimeCom.GetSortKaime(_KaimeSort, _Kaime)

                            KaimeSet()

                            '買い目合計金額表示
                            KaimeTotalSet()

                            '払戻金額情報のセット
                            HaraimodoshiSet(_Kaisaibi, _KaijyoNo, _RaceNo)

                        End If

                    End If

                End If

            End Using

        Catch ex As Exception

            ' Any failure in the dialog or the loading chain is passed to the shared exception
            ' handler instead of escaping the event.
            ExceptionProcess(ex)

        End Try

    End Sub

    Private Sub C1FlexGridSelectOddsKachishiki_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles C1FlexGridSelectOddsKachishiki.Paint

        ' Every repaint of the bet-type grid recalculates the position of each hosted control, so
        ' the controls stay aligned with their cells.
        For Each HostedControl As HostedControl In _OddsKachishiki
            HostedControl.UpdatePosition1()
        Next

    End Sub

    Private Sub C1FlexGridRaceInfo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1FlexGridRaceInfo1.Click

        Try

            ' MouseRow and MouseCol give the cell under the pointer, or -1 outside the cells, so
            ' only a real click on cell (0,0) passes the test below.
            Dim iRow As Integer = Me.C1FlexGridRaceInfo1.MouseRow
            Dim iCol As Integer = Me.C1FlexGridRaceInfo1.MouseCol

            If iCol = 0 AndAlso iRow = 0 Then

                ' The venue's home page URL is looked up from the current _KaijyoNo, so it follows
                ' the race that was last selected.
                WebCom.WebNavigate1(BoatRaceInfo.GetKaijyoHPurl(_KaijyoNo))

            End If

        Catch ex As Exception

            ExceptionProcess(ex)

        End Try

    End Sub

    Private Sub BtnKaijyoHaraimodoshi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKaijyoHaraimodoshi.Click

        ' The list is opened for the whole day and venue; the race number is not passed.
        Using setDialog As New KaijyoHaraimodoshiIchiran(_Kaisaibi, _KaijyoNo)

            setDialog.ShowDialog()

        End Using

    End Sub


    ''' <summary>
    ''' Fills the three return-rate grids for the current race. It then greys out absent boats.
    ''' Exceptions are rethrown to the caller.
    ''' </summary>
    Public Sub KaishuritsuSaitekikaSet()

        Dim OddsArray(0) As BoatRaceCom.OddsCom.OddsStruct

        Try

            ' The seven strings hold the latest odds per bet type. They stay empty if the race row
            ' is missing, and every odds value then resolves to 0.
            Dim Odds1 As String = ""
            Dim Odds2 As String = ""
            Dim Odds3 As String = ""
            Dim Odds4 As String = ""
            Dim Odds5 As String = ""
            Dim Odds6 As String = ""
            Dim Odds7 As String = ""

            ' The query is parameterised, and it must return exactly one row for the odds to be
            ' used.
            Dim SQL As New System.Text.StringBuilder("")
            SQL.Append("SELECT * from RaceInfo" & " WHERE kaisaibi=@kaisaibi")
            SQL.Append(" AND kaijyoNo=@kaijyoNo")
            SQL.Append(" AND raceNo=@raceNo")

            ' The connection, adapter and table are all disposed as soon as the strings have been
            ' copied out.
            Using Cn As SQLite.SQLiteConnection = DBManager.GetConnectDB
                Using adapter As New SQLite.SQLiteDataAdapter(SQL.ToString, Cn)
                    adapter.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    adapter.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    adapter.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)
                    Using dt As New DataTable
                        adapter.Fill(dt)

                        ' Zero or several matching rows are both treated as no data.
                        If dt.Rows.Count = 1 Then

                            Odds1 = DBNull2Str(dt.Rows(0)("odds1Saishin"))
                            Odds2 = DBNull2Str(dt.Rows(0)("odds2Saishin"))
                            Odds3 = DBNull2Str(dt.Rows(0)("odds3Saishin"))
                            Odds4 = DBNull2Str(dt.Rows(0)("odds4Saishin"))
                            Odds5 = DBNull2Str(dt.Rows(0)("odds5Saishin"))
                            Odds6 = DBNull2Str(dt.Rows(0)("odds6Saishin"))
                            Odds7 = DBNull2Str(dt.Rows(0)("odds7Saishin"))

                        End If

                    End Using
                End Using
            End Using

            Dim Odds As String = ""
            ' Row numbers start at 3 because iRow is incremented before each use.
            ' KaishuKetsujyoNuri relies on this when it scans from row 3.
            Dim iRow As Integer = 2
            Dim iTeiban1, iTeiban2, iTeiban3 As Integer
            ' HonmeiOddsKachishiki5 accumulates reciprocals and HonmeiOddsKachishiki1 is the
            ' scratch result. HonmeiOddsKachishiki4, HonmeiOddsKachishiki2 and
            ' HonmeiOddsKachishiki3 keep the finished column values for the highlight comparison.
            Dim HonmeiOddsKachishiki1, HonmeiOddsKachishiki2, HonmeiOddsKachishiki3, HonmeiOddsKachishiki4, HonmeiOddsKachishiki5 As Decimal
            Dim sOdds As String
            iRow = 2

            ' The first grid lists each unordered pair of boats once, because iTeiban2 always
            ' starts above iTeiban1.
            For iTeiban1 = 1 To BoatRaceInfo.GetMaxKyosoSu

                For iTeiban2 = iTeiban1 + 1 To BoatRaceInfo.GetMaxKyosoSu

                    If iTeiban1 < iTeiban2 Then

                        iRow = iRow + 1

                        HonmeiOddsKachishiki1 = 0
                        HonmeiOddsKachishiki2 = 0
                        HonmeiOddsKachishiki3 = 0
                        HonmeiOddsKachishiki4 = 0
                        HonmeiOddsKachishiki5 = 0

                        Dim Pos As Integer = BoatRaceInfo.Get2RFPos(iTeiban1, iTeiban2)
                        ' The odds strings are fixed-width records of GetMaxOddsKeta characters.
                        ' Position Pos starts at character (Pos-1)*width+1. With a width of 4, Pos
                        ' 3 reads characters 9 to 12.
                        Dim posX As Integer = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                        Odds = Mid(Odds4, posX, BoatRaceInfo.GetMaxOddsKeta)
                        Me.C1FlexGridKishuRitsuBubseki1.SetData(iRow, 0, iTeiban1.ToString)
                        Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 0, "Teiban" & iTeiban1.ToString)
                        Me.C1FlexGridKishuRitsuBubseki1.SetData(iRow, 1, iTeiban2.ToString)
                        Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 1, "Teiban" & iTeiban2.ToString)

                        ' Stored odds are ten times the displayed value, so "0123" becomes 12.3.
                        ' Blank or non-numeric text becomes 0.
                        If IsNumeric(Odds) Then
                            HonmeiOddsKachishiki1 = CDec(Odds) / 10
                        Else
                            HonmeiOddsKachishiki1 = 0
                        End If

                        Me.C1FlexGridKishuRitsuBubseki1.SetData(iRow, 2, HonmeiOddsKachishiki1.ToString("0.0"))
                        Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 2, "Output.Right.White.Black")

                        ' The pair's own odds are kept in HonmeiOddsKachishiki4 because
                        ' HonmeiOddsKachishiki1 is reused for the next column.
                        HonmeiOddsKachishiki4 = HonmeiOddsKachishiki1

                        HonmeiOddsKachishiki1 = 0
                        HonmeiOddsKachishiki5 = 0

                        ' Column 3 combines the Odds3 entries for both orders of the pair.
                        Pos = BoatRaceInfo.Get2RTPos(iTeiban1, iTeiban2)
                        posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                        sOdds = Mid(Odds3, posX, BoatRaceInfo.GetMaxOddsKeta)

                        If IsNumeric(sOdds) Then

                            If CDec(sOdds) <> 0 Then
                                ' Each valid odds value adds its reciprocal, so the sum of 1/odds
                                ' gives the combined chance of hitting either ticket.
                                HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                            Else
                                HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                            End If

                        Else
                            HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                        End If


                        Pos = BoatRaceInfo.Get2RTPos(iTeiban2, iTeiban1)
                        posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                        sOdds = Mid(Odds3, posX, BoatRaceInfo.GetMaxOddsKeta)

                        If IsNumeric(sOdds) Then

                            If CDec(sOdds) <> 0 Then
                                HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                            Else
                                HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                            End If

                        Else
                            HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                        End If

                        ' Inverting the sum gives the combined odds. For example, 10.0 and 10.0
                        ' give 0.1+0.1=0.2, and 1/0.2 shows as 5.0. If every entry is zero or
                        ' missing, the result stays 0.
                        If HonmeiOddsKachishiki5 <> 0 Then
                            HonmeiOddsKachishiki1 = 1 / HonmeiOddsKachishiki5
                        Else
                            HonmeiOddsKachishiki1 = 0
                        End If

                        Me.C1FlexGridKishuRitsuBubseki1.SetData(iRow, 3, HonmeiOddsKachishiki1.ToString("0.0"))
                        Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 3, "Output.Right.White.Black")

                        HonmeiOddsKachishiki2 = HonmeiOddsKachishiki1

                        HonmeiOddsKachishiki1 = 0
                        HonmeiOddsKachishiki5 = 0

                        ' Column 4 combines the Odds6 entries where the pair fills the first two
                        ' places in either order, for every other boat in third.
                        For iTeiban3 = 1 To BoatRaceInfo.GetMaxKyosoSu

                            If iTeiban3 <> iTeiban1 AndAlso iTeiban3 <> iTeiban2 Then


                                Pos = BoatRaceInfo.Get3RTPos(iTeiban1, iTeiban2, iTeiban3)
                                posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                                sOdds = Mid(Odds6, posX, BoatRaceInfo.GetMaxOddsKeta)

                                If IsNumeric(sOdds) Then

                                    If CDec(sOdds) <> 0 Then
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                                    Else
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                    End If

                                Else
                                    HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                End If

                                Pos = BoatRaceInfo.Get3RTPos(iTeiban2, iTeiban1, iTeiban3)
                                posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                                sOdds = Mid(Odds6, posX, BoatRaceInfo.GetMaxOddsKeta)

                                If IsNumeric(sOdds) Then

                                    If CDec(sOdds) <> 0 Then
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                                    Else
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                    End If

                                Else
                                    HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                End If

                            End If

                        Next

                        If HonmeiOddsKachishiki5 <> 0 Then
                            HonmeiOddsKachishiki1 = 1 / HonmeiOddsKachishiki5
                        Else
                            HonmeiOddsKachishiki1 = 0
                        End If

                        Me.C1FlexGridKishuRitsuBubseki1.SetData(iRow, 4, HonmeiOddsKachishiki1.ToString("0.0"))
                        Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 4, "Output.Right.White.Black")

                        HonmeiOddsKachishiki3 = HonmeiOddsKachishiki1

                        ' The largest non-zero of the three values is painted pink. Ties paint
                        ' every tied cell, and a row of zeros gets no highlight.
                        If HonmeiOddsKachishiki4 <> 0 AndAlso HonmeiOddsKachishiki4 >= HonmeiOddsKachishiki2 AndAlso HonmeiOddsKachishiki4 >= HonmeiOddsKachishiki3 Then
                            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 2, "Output.Right.Pink.Black")
                        End If

                        If HonmeiOddsKachishiki2 <> 0 AndAlso HonmeiOddsKachishiki2 >= HonmeiOddsKachishiki4 AndAlso HonmeiOddsKachishiki2 >= HonmeiOddsKachishiki3 Then
                            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 3, "Output.Right.Pink.Black")
                        End If

                        If HonmeiOddsKachishiki3 <> 0 AndAlso HonmeiOddsKachishiki3 >= HonmeiOddsKachishiki4 AndAlso HonmeiOddsKachishiki3 >= HonmeiOddsKachishiki2 Then
                            Me.C1FlexGridKishuRitsuBubseki1.SetCellStyle(iRow, 4, "Output.Right.Pink.Black")
                        End If

                    End If

                Next

            Next


            ' The second grid restarts at row 3. It lists every ordered pair, so (1,2) and (2,1)
            ' are separate rows.
            iRow = 2

            For iTeiban1 = 1 To BoatRaceInfo.GetMaxKyosoSu

                For iTeiban2 = 1 To BoatRaceInfo.GetMaxKyosoSu

                    If iTeiban1 <> iTeiban2 Then

                        iRow = iRow + 1

                        Dim Pos As Integer = BoatRaceInfo.Get2RTPos(iTeiban1, iTeiban2)
                        Dim posX As Integer = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                        ' Here the pair's own value comes from Odds3 using the ordered position.
                        Odds = Mid(Odds3, posX, BoatRaceInfo.GetMaxOddsKeta)
                        Me.C1FlexGridKishuRitsuBubseki2.SetData(iRow, 0, iTeiban1.ToString)
                        Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 0, "Teiban" & iTeiban1.ToString)
                        Me.C1FlexGridKishuRitsuBubseki2.SetData(iRow, 1, iTeiban2.ToString)
                        Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 1, "Teiban" & iTeiban2.ToString)

                        If IsNumeric(Odds) Then
                            HonmeiOddsKachishiki1 = CDec(Odds) / 10
                        Else
                            HonmeiOddsKachishiki1 = 0
                        End If

                        Me.C1FlexGridKishuRitsuBubseki2.SetData(iRow, 2, HonmeiOddsKachishiki1.ToString("0.0"))
                        Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 2, "Output.Right.White.Black")

                        HonmeiOddsKachishiki4 = HonmeiOddsKachishiki1

                        HonmeiOddsKachishiki1 = 0
                        HonmeiOddsKachishiki5 = 0

                        ' Column 3 combines the Odds6 entries that keep this first and second
                        ' place fixed, with each other boat third.
                        For iTeiban3 = 1 To BoatRaceInfo.GetMaxKyosoSu

                            If iTeiban3 <> iTeiban1 AndAlso iTeiban3 <> iTeiban2 Then

                                Pos = BoatRaceInfo.Get3RTPos(iTeiban1, iTeiban2, iTeiban3)
                                posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                                sOdds = Mid(Odds6, posX, BoatRaceInfo.GetMaxOddsKeta)

                                If IsNumeric(sOdds) Then

                                    If CDec(sOdds) <> 0 Then
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                                    Else
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                    End If

                                Else
                                    HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                End If

                            End If

                        Next

                        If HonmeiOddsKachishiki5 <> 0 Then
                            HonmeiOddsKachishiki1 = 1 / HonmeiOddsKachishiki5
                        Else
                            HonmeiOddsKachishiki1 = 0
                        End If

                        Me.C1FlexGridKishuRitsuBubseki2.SetData(iRow, 3, HonmeiOddsKachishiki1.ToString("0.0"))
                        Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 3, "Output.Right.White.Black")

                        HonmeiOddsKachishiki3 = HonmeiOddsKachishiki1

                        ' Only two values are compared in this grid, and equal non-zero values are
                        ' both painted pink.
                        If HonmeiOddsKachishiki4 <> 0 AndAlso HonmeiOddsKachishiki4 >= HonmeiOddsKachishiki3 Then
                            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 2, "Output.Right.Pink.Black")
                        End If

                        If HonmeiOddsKachishiki3 <> 0 AndAlso HonmeiOddsKachishiki3 >= HonmeiOddsKachishiki4 Then
                            Me.C1FlexGridKishuRitsuBubseki2.SetCellStyle(iRow, 3, "Output.Right.Pink.Black")
                        End If

                    End If

                Next

            Next

            ' The third grid lists each unordered set of three boats once, ascending, with its own
            ' odds taken from Odds7.
            iRow = 2

            For iTeiban1 = 1 To BoatRaceInfo.GetMaxKyosoSu

                For iTeiban2 = iTeiban1 + 1 To BoatRaceInfo.GetMaxKyosoSu

                    For iTeiban3 = iTeiban2 + 1 To BoatRaceInfo.GetMaxKyosoSu

                        If iTeiban1 < iTeiban2 AndAlso iTeiban2 < iTeiban3 Then

                            iRow = iRow + 1

                            Dim Pos As Integer = BoatRaceInfo.Get3RFPos(iTeiban1, iTeiban2, iTeiban3)
                            Dim posX As Integer = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                            Odds = Mid(Odds7, posX, BoatRaceInfo.GetMaxOddsKeta)
                            Me.C1FlexGridKishuRitsuBubseki3.SetData(iRow, 0, iTeiban1.ToString)
                            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 0, "Teiban" & iTeiban1.ToString)
                            Me.C1FlexGridKishuRitsuBubseki3.SetData(iRow, 1, iTeiban2.ToString)
                            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 1, "Teiban" & iTeiban2.ToString)
                            Me.C1FlexGridKishuRitsuBubseki3.SetData(iRow, 2, iTeiban3.ToString)
                            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 2, "Teiban" & iTeiban3.ToString)

                            If IsNumeric(Odds) Then
                                HonmeiOddsKachishiki1 = CDec(Odds) / 10
                            Else
                                HonmeiOddsKachishiki1 = 0
                            End If

                            Me.C1FlexGridKishuRitsuBubseki3.SetData(iRow, 3, HonmeiOddsKachishiki1.ToString("0.0"))
                            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 3, "Output.Right.White.Black")

                            HonmeiOddsKachishiki4 = HonmeiOddsKachishiki1

                            HonmeiOddsKachishiki1 = 0
                            HonmeiOddsKachishiki5 = 0

                            ' The six branches cover every ordering of the three boats, so column
                            ' 4 combines all six Odds6 entries for the set.
                            For Ichia As Integer = 1 To 6
                                If Ichia = 1 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban1, iTeiban2, iTeiban3)
                                ElseIf Ichia = 2 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban1, iTeiban3, iTeiban2)
                                ElseIf Ichia = 3 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban2, iTeiban1, iTeiban3)
                                ElseIf Ichia = 4 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban2, iTeiban3, iTeiban1)
                                ElseIf Ichia = 5 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban3, iTeiban1, iTeiban2)
                                ElseIf Ichia = 6 Then
                                    Pos = BoatRaceInfo.Get3RTPos(iTeiban3, iTeiban2, iTeiban1)
                                End If

                                posX = ((Pos - 1) * BoatRaceInfo.GetMaxOddsKeta) + 1

                                sOdds = Mid(Odds6, posX, BoatRaceInfo.GetMaxOddsKeta)

                                If IsNumeric(sOdds) Then

                                    If CDec(sOdds) <> 0 Then
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + (1 / (CDec(sOdds) / 10))
                                    Else
                                        HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                    End If

                                Else
                                    HonmeiOddsKachishiki5 = HonmeiOddsKachishiki5 + 0
                                End If

                            Next

                            If HonmeiOddsKachishiki5 <> 0 Then
                                HonmeiOddsKachishiki1 = 1 / HonmeiOddsKachishiki5
                            Else
                                HonmeiOddsKachishiki1 = 0
                            End If

                            Me.C1FlexGridKishuRitsuBubseki3.SetData(iRow, 4, HonmeiOddsKachishiki1.ToString("0.0"))
                            Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 4, "Output.Right.White.Black")

                            HonmeiOddsKachishiki2 = HonmeiOddsKachishiki1

                            ' The set's own odds and the combined six-order odds are compared with
                            ' the same tie and zero rules as the second grid.
                            If HonmeiOddsKachishiki4 <> 0 AndAlso HonmeiOddsKachishiki4 >= HonmeiOddsKachishiki2 Then
                                Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 3, "Output.Right.Pink.Black")
                            End If

                            If HonmeiOddsKachishiki2 <> 0 AndAlso HonmeiOddsKachishiki2 >= HonmeiOddsKachishiki4 Then
                                Me.C1FlexGridKishuRitsuBubseki3.SetCellStyle(iRow, 4, "Output.Right.Pink.Black")
                            End If

                        End If

                    Next

                Next

            Next

            ' Absent-boat greying runs last, so it overwrites any pink highlight on the affected
            ' rows.
            KaishuKetsujyoNuri()

        Catch ex As Exception

            ' A bare Throw rethrows with the original stack, leaving handling to the caller.
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Marks every analysis row that involves an absent boat. The rows are kept on screen rather
    ''' than removed.
    ''' </summary>
    Private Sub KaishuKetsujyoNuri()
        Dim kekujyoTeibans As New List(Of String)

        ' Entries are read from index 1 up to UBound, so slot 0 of _ShussoHyo is never examined.
        If _ShussoHyo IsNot Nothing Then
            Dim maxzIndex As Integer = UBound(_ShussoHyo)
            For iChakujyun As Integer = 1 To maxzIndex

                ' Appending "" turns a Nothing field into an empty string before Trim, so missing
                ' values simply do not match.
                Dim tenjiShinnyu As String = (_ShussoHyo(iChakujyun).tenjiShinnyu & "").Trim()

                ' A boat counts as absent when its tenjiShinnyu field is "K" or "欠".
                If tenjiShinnyu = "K" OrElse tenjiShinnyu = "欠" Then
                    ' The boat number goes through str2Int and back to text so that it matches the
                    ' plain iTeiban.ToString text written into the grids.
                    kekujyoTeibans.Add(str2Int(_ShussoHyo(iChakujyun).teiban).ToString())
                End If

            Next
        End If

        ' With no absent boats, the grids are left exactly as KaishuritsuSaitekikaSet drew them.
        If kekujyoTeibans.Count = 0 Then Return

        Dim kaishuGrids() As C1.Win.C1FlexGrid.C1FlexGrid = {C1FlexGridKishuRitsuBubseki1, C1FlexGridKishuRitsuBubseki2, C1FlexGridKishuRitsuBubseki3}

        For i As Integer = 0 To kaishuGrids.Length - 1
            Dim kaishuGrid = kaishuGrids(i)

            ' 欠場艇を削除するのではなく画面表示は残す（色を灰色にする）
            Dim startCol As Integer = If(kaishuGrid Is C1FlexGridKishuRitsuBubseki3, 3, 2)

            ' Row 3 is the first data row in all three grids, matching where
            ' KaishuritsuSaitekikaSet starts writing.
            For row As Integer = 3 To kaishuGrid.Rows.Count - 1
                Dim hasKekujyoTeiban As Boolean = False

                For col As Integer = 0 To startCol - 1
                    ' A row is affected if any of its boat-number cells names an absent boat.
                    If kekujyoTeibans.Contains(CStr(kaishuGrid(row, col))) Then
                        hasKekujyoTeiban = True
                    End If
                Next

                If hasKekujyoTeiban Then
                    ' Every analysis column in the row is overwritten with "欠場" and the grey
                    ' style. The boat-number cells keep their values and styles.
                    For col As Integer = startCol To kaishuGrid.Cols.Count - 1
                        kaishuGrid(row, col) = "欠場"
                        kaishuGrid.SetCellStyle(row, col, "Output.Center.Gray.White")
                    Next
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' One handler serves all three race-card grids; the grid that raised the event comes from
    ''' sender.
    ''' </summary>
    Private Sub C1FlexGridRaceCard1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1FlexGridRaceCard3.MouseClick, C1FlexGridRaceCard1.MouseClick, C1FlexGridRaceCard2.MouseClick

        Dim gridRaceCard As C1.Win.C1FlexGrid.C1FlexGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        Dim iRow As Integer = gridRaceCard.MouseRow
        Dim iCol As Integer = gridRaceCard.MouseCol

        ' A click on header rows 0 to 2 sorts the entries by the clicked column. _ShussoHyo is
        ' then redrawn into all three grids, so they stay in the same order.
        If 0 <= iRow AndAlso iRow <= 2 Then
            ' The scratch array matches the bounds of _ShussoHyo for the merge sort. The sort
            ' covers indices 1 to UBound, leaving slot 0 untouched.
            Dim CopyShussoHyo(UBound(_ShussoHyo)) As BoatRaceCom.BoatRaceDataAccess.ShussoHyoStruct
            ShussohyoMergeSort1(iCol, _ShussoHyo, CopyShussoHyo, 1, UBound(_ShussoHyo))
            For iChakujyun As Integer = 1 To 3
                SetShussoHyo(iChakujyun)
            Next
        Else
            ' Data rows start at 3, so grid row 3 maps to entry index 1. The registration number
            ' and name of that entry open the history dialog.
            If iCol = _COL_TOROKUBANGO AndAlso iRow > 2 Then
                Using setDialog As New ShussoRirekiForm(_Kaisaibi, _RaceNo, _ShussoHyo(iRow - 2).torokuBango, _ShussoHyo(iRow - 2).senshuMei)

                    setDialog.ShowDialog()

                End Using
            End If
        End If


    End Sub


    ''' <summary>
    ''' Sets the index display bounds to fixed values of 80 and 30 without looking at the entry
    ''' data. In this file it runs before every redraw of the race-card grids.
    ''' </summary>
    Private Sub CalcNoryokuShisuMaxMin()
        _NoryokuShisuMax = 80
        _NoryokuShisuMin = 30
    End Sub

End Class 'BoatRaceCardForm
