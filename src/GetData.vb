' Keeps a local SQLite store in step with what BoatRaceDataAccess downloads: period records
' (FanTecho), the day's program (KaisaiInfo, RaceInfo, ShussoHyo), per-venue deadlines, live odds
' and results, and exhibition figures. ConfirmData is the entry check: it derives the current and
' previous period codes with GetKikan and GetBFKikan, and calls FantechoDL or BangumiDL only when
' matching rows are absent. UpdateDeadLineTimeShoriStart runs one UpdateDeadLineTimeKaijyo per
' stored venue, and GetSaishin and GetOriginalTenji refresh one race. Each write path fetches
' first, then takes DBManager.semaphore, opens its own connection and commits one transaction,
' rolling it back on error.
Imports System.Data.SQLite
Imports System.Text
Imports System.Threading
Imports BoatRaceCom
Imports Kcommon

''' <summary>
''' Declares no fields; every method works only from its arguments and opens its own connection
''' through DBManager.GetConnectDB, so an instance carries no state from one call to the next.
''' </summary>
Public Class GetData

    ''' <summary>
    ''' 期間(4桁)を求める
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <returns></returns>
    Public Function GetKikan(pKaisaibi As String) As String
        ' Maps a date string laid out as yyyyMMdd to a four-character period code: the last two
        ' year digits, then "04" for 1 May to 31 October, or "10" for 1 November onward and, using
        ' the previous year, for dates up to 30 April. For example 20240615 gives 2404, 20241120
        ' gives 2410 and 20240315 gives 2310. The tests are ordinal string comparisons on the MMdd
        ' part, so the input must be zero-padded to eight digits.
        GetKikan = "0000"
        Try
            ' Stays "0000" when the MMdd part falls between the ranges below, such as "0431" or
            ' "1050"; these are not real dates but slip through the string comparisons, and
            ' ConfirmData treats "0000" as meaning no period.
            Dim yyyy As String = "0000"
            Dim seiretu As String
            Dim nngappi As String
            ' Characters 1 to 4 are the year and 5 to 8 the month and day; Mid returns a shorter
            ' or empty string rather than failing when the input is short.
            seiretu = Mid(pKaisaibi, 1, 4)
            nngappi = Mid(pKaisaibi, 5, 4)
            If nngappi >= "0501" AndAlso nngappi <= "1031" Then
                ' The summer half runs 0501 to 1031 inclusive and is tagged with the same year's
                ' two digits and "04".
                yyyy = Mid(seiretu, 3, 2) & "04"
            ElseIf nngappi >= "1101" Then
                ' November and December open the winter half, tagged with the same year and "10".
                yyyy = Mid(seiretu, 3, 2) & "10"
            ElseIf nngappi <= "0430" Then
                ' January to April still belong to the winter half that began the previous
                ' November, so one is subtracted from the year before its last two digits are
                ' taken: 2024 becomes 2023 and the code "2310". CInt throws on a non-numeric year,
                ' and the Catch below passes that on to the caller.
                yyyy = Mid((CInt(seiretu) - 1).ToString, 3, 2) & "10"
            End If

            Return yyyy

        Catch ex As Exception
            ' Throw without an argument keeps the original stack trace; the same pass-through
            ' pattern is used by every method in this class.
            Throw
        End Try
    End Function


    ''' <summary>
    ''' 期間(4桁)を求める 一つ前の期間
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <returns></returns>
    Public Function GetBFKikan(pKaisaibi As String) As String
        ' Returns the period before the one GetKikan would give for the same date: it repeats that
        ' derivation, then steps back one half-year. 20240615 first yields 2404 and then 2310;
        ' 20241120 yields 2410 and then 2404.
        GetBFKikan = "0000"
        Try
            Dim yyyy As String = "0000"
            Dim seiretu As String
            Dim nngappi As String
            seiretu = Mid(pKaisaibi, 1, 4)
            nngappi = Mid(pKaisaibi, 5, 4)
            ' These three ranges duplicate GetKikan's, so any change to the period boundaries has
            ' to be made in both functions to keep the current and previous codes consistent.
            If nngappi >= "0501" AndAlso nngappi <= "1031" Then
                yyyy = Mid(seiretu, 3, 2) & "04"
            ElseIf nngappi >= "1101" Then
                yyyy = Mid(seiretu, 3, 2) & "10"
            ElseIf nngappi <= "0430" Then
                yyyy = Mid((CInt(seiretu) - 1).ToString, 3, 2) & "10"
            End If

            ' A "10" code steps back to the "04" of the same two-digit year, and a "04" code to
            ' the "10" of the year before. The "0000" marker matches neither branch and is
            ' returned unchanged, so ConfirmData skips the lookup for it too.
            If Mid(yyyy, 3, 2) = "10" Then
                yyyy = Mid(yyyy, 1, 2) & "04"
            ElseIf Mid(yyyy, 3, 2) = "04" Then
                ' The year digits go through CInt and back to text: for "2404", CInt("24") - 1 =
                ' 23, giving "2310".
                yyyy = (CInt(Mid(yyyy, 1, 2)) - 1).ToString & "10"
            End If
            Return yyyy
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' SQLパラメータ用の文字列に変換する
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Private Shared Function SqlText(value As Object) As String
        ' Turns any value into text for binding as an SQL parameter: Nothing becomes an empty
        ' string and everything else its ToString result, so each column written through this
        ' helper is bound as a string.
        If value Is Nothing Then
            Return ""
        End If
        Return value.ToString
    End Function

    ''' <summary>
    ''' データ取込起動
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    Public Sub UpdateDeadLineTimeShoriStart(pKaisaibi As String)
        ' Refreshes deadline data for every venue stored in KaisaiInfo for the given date by
        ' running one UpdateDeadLineTimeKaijyo per venue concurrently, and blocks the caller until
        ' all have finished. A date with no KaisaiInfo rows gives an empty list, so no task starts
        ' and the method returns at once.
        Try
            ' Venue numbers are collected first, and the reading connection is closed by its Using
            ' blocks before any task starts, so the tasks never share this connection.
            Dim kaijyoList As New List(Of String)
            'DB読込
            Using conDB As SQLiteConnection = DBManager.GetConnectDB
                ' ORDER BY fixes the order in which the tasks are started, though they may finish
                ' in any order.
                Using cmd As New SQLiteCommand("SELECT kaijyoNo FROM KaisaiInfo WHERE kaisaibi=@d ORDER BY kaijyoNo", conDB)
                    cmd.Parameters.AddWithValue("@d", pKaisaibi)
                    Using da As New SQLiteDataAdapter(cmd)
                        Using tb As New DataTable
                            da.Fill(tb)
                            For Each dr As DataRow In tb.Rows
                                kaijyoList.Add(TypeChangeCom.DBNull2Str(dr("kaijyoNo")))
                            Next
                        End Using
                    End Using
                End Using
            End Using


            'データ取込処理呼び出し
            Dim MaxTask As Integer = 24
            ' Lets at most 24 venue tasks past this gate at once; the rest wait asynchronously in
            ' WaitAsync instead of holding a thread. Each task still waits on DBManager.semaphore
            ' before it writes, so this limit mainly governs how many downloads run together.
            Dim taskSemaphore = New SemaphoreSlim(MaxTask)

            Dim taskList As New List(Of Task)()

            For Each kikan In kaijyoList
                ' The loop variable holds a venue number read above; copying it into a local
                ' declared inside the loop gives each lambda its own captured value.
                Dim kaijyoNo As String = kikan.ToString
                Dim t = Task.Run(Async Function()
                                     Await taskSemaphore.WaitAsync()
                                     Try
                                         ' Awaiting inside Try lets the Finally return the slot
                                         ' even when the venue update throws, so a failing venue
                                         ' does not shrink the pool for the others.
                                         Await UpdateDeadLineTimeKaijyo(pKaisaibi, kaijyoNo)
                                     Finally
                                         taskSemaphore.Release()
                                     End Try
                                 End Function)
                taskList.Add(t)
            Next kikan
            ' Blocks the calling thread until every task ends; if any failed, WaitAll throws an
            ' AggregateException holding their errors, which the Catch below rethrows.
            Task.WaitAll(taskList.ToArray())
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Ensures the local store holds the period records for the current and previous periods and
    ''' the program for the given date, downloading only what is missing. The three checks run in
    ''' that order on one connection held open for the whole method, while the download methods open
    ''' their own connections. An exception from any step propagates and skips the steps after it.
    ''' </summary>
    Async Function ConfirmData(pKaisaibi As String) As Task

        Try
            ' cnt acts as a flag: 1 means the count came back zero, so a download is needed.
            Dim cnt As Integer = 0
            Dim sb As New StringBuilder("")
            Using conDB As SQLiteConnection = DBManager.GetConnectDB

                '対象期間の期別データ取込
                Dim fantechokikan As String
                fantechokikan = GetKikan(pKaisaibi)
                ' GetKikan returns "0000" only for dates outside its three ranges, and then no
                ' FanTecho lookup or download is made for the current period.
                If Not fantechokikan = "0000" Then
                    cnt = 0
                    sb.Clear()
                    sb.Append("SELECT COUNT(*) AS CNT FROM FanTecho WHERE kikan=@kikan")
                    Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                        da.SelectCommand.Parameters.AddWithValue("@kikan", fantechokikan)
                        Using tb As New DataTable
                            da.Fill(tb)
                            ' COUNT(*) returns exactly one row even on an empty table, so the row
                            ' check passes for any successful query and the decision rests on CNT
                            ' being zero.
                            If tb.Rows.Count = 1 Then
                                If CType(tb.Rows(0)("CNT"), Integer) = 0 Then
                                    cnt = 1
                                End If
                            End If
                        End Using
                    End Using

                    If cnt = 1 Then
                        ' Only a completely empty period triggers a download; a period with even
                        ' one row is left as it is, so a partly loaded period is not topped up
                        ' here.
                        Await FantechoDL(fantechokikan)
                    End If
                End If

                '期間を一つ前にして再チェック
                fantechokikan = GetBFKikan(pKaisaibi)
                ' Repeats the same empty-period test for the period before, obtained from
                ' GetBFKikan; its "0000" marker skips the check in the same way.
                If Not fantechokikan = "0000" Then
                    '念の為チェック
                    cnt = 0
                    sb.Clear()
                    sb.Append("SELECT COUNT(*) AS CNT FROM FanTecho WHERE kikan=@kikan")
                    Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                        da.SelectCommand.Parameters.AddWithValue("@kikan", fantechokikan)
                        Using tb As New DataTable
                            da.Fill(tb)
                            If tb.Rows.Count = 1 Then
                                If CType(tb.Rows(0)("CNT"), Integer) = 0 Then
                                    cnt = 1
                                End If
                            End If
                        End Using
                    End Using

                    If cnt = 1 Then
                        Await FantechoDL(fantechokikan)
                    End If
                End If

                '登録されている対象開催日当日でもう一度チェック
                cnt = 0
                ' The program counts as present if any KaisaiInfo row exists for the date,
                ' whichever venues those rows cover; only a date with no rows at all is
                ' downloaded.
                sb.Clear()
                sb.Append("SELECT COUNT(*) AS CNT from KaisaiInfo WHERE kaisaibi=@kaisaibi")
                Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                    Using tb As New DataTable
                        da.Fill(tb)
                        If tb.Rows.Count = 1 Then
                            If CType(tb.Rows(0)("CNT"), Integer) = 0 Then
                                cnt = 1
                            End If
                        End If
                    End Using
                End Using
                If cnt = 1 Then
                    ' BangumiDL replaces every KaisaiInfo, RaceInfo and ShussoHyo row for the date
                    ' in a single transaction.
                    Await BangumiDL(pKaisaibi)
                End If
            End Using

        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Downloads the records for one period and replaces that period's FanTecho rows, showing a
    ''' small borderless window while it writes. The download finishes before DBManager.semaphore is
    ''' taken, so the gate is held only for the delete and the inserts. A "0000" period does nothing
    ''' at all.
    ''' </summary>
    Async Function FantechoDL(pKikan As String) As Task
        Try

            If Not pKikan = "0000" Then
                Dim fantechoData = Await BoatRaceDataAccess.GetFantechoAsync(pKikan, Nothing)

                ' The window lives in a Using block, so it is disposed, and thereby closed,
                ' whenever this block is left, whether the writes committed or threw.
                Using frm As New System.Windows.Forms.Form
                    With frm
                        .StartPosition = FormStartPosition.CenterScreen
                        .ShowIcon = False ' Iconは非表示
                        .ControlBox = False ' コントロールボックスは非表示
                        .MinimizeBox = False ' 最小化ボックス
                        .MaximizeBox = False ' 最大化ボックスは非表示
                        'フォームの境界線の種類を設定する（FormBorderStyle.None：Windowsとして境界線を描画しない）
                        .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                        .ShowInTaskbar = False
                        .Height = 200
                        .Width = 400
                        .BackgroundImageLayout = ImageLayout.Stretch
                        .BackColor = Color.Black
                        ' TopMost keeps the progress window above other windows; with no border,
                        ' control box or taskbar entry the user has no way to close it, so it
                        ' lasts exactly as long as this block runs.
                        .TopMost = True

                        '透明のラベル
                        Dim lab4BG As New Windows.Forms.Label
                        lab4BG.BackColor = Color.Transparent    '透過色
                        lab4BG.ForeColor = Color.White
                        ' The label is added to the form before Dock is set; Fill then makes it
                        ' cover the whole 400 by 200 client area, so the centred text sits in the
                        ' middle of the black window.
                        frm.Controls.Add(lab4BG)
                        lab4BG.Dock = System.Windows.Forms.DockStyle.Fill
                        lab4BG.TextAlign = ContentAlignment.MiddleCenter
                        lab4BG.Font = New System.Drawing.Font("ＭＳ ゴシック", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                        lab4BG.Text = "期別データ登録中・・・"
                        frm.Show()
                        ' Refresh paints the window straight away, because the writes that follow
                        ' run on this same thread without returning to a message loop that would
                        ' otherwise paint it.
                        frm.Refresh()

                        Try
                            ' Each writer in this class takes DBManager.semaphore around its
                            ' transaction and releases it in the matching Finally, so the five
                            ' writing methods share one gate.
                            DBManager.semaphore.Wait()

                            Using conDB As SQLiteConnection = DBManager.GetConnectDB
                                ' The delete and all inserts share one transaction: if any insert
                                ' throws, the rollback restores the deleted rows, so a period is
                                ' never left half replaced.
                                Using trn As SQLiteTransaction = conDB.BeginTransaction
                                    Try
                                        '登録先の情報をクリア

                                        Using cmndw As SQLiteCommand = conDB.CreateCommand
                                            Dim sb As New StringBuilder("")
                                            '該当データを削除
                                            sb.Append("DELETE FROM FanTecho WHERE kikan=@kikan")
                                            cmndw.CommandText = sb.ToString
                                            cmndw.Parameters.AddWithValue("@kikan", pKikan)
                                            ' Rows for the period are cleared first, so running
                                            ' the download again for the same period replaces its
                                            ' rows instead of duplicating them.
                                            cmndw.ExecuteNonQuery()

                                            ' The loop starts at index 1, so element 0 of the
                                            ' returned array is never stored. When UBound is 0
                                            ' nothing is inserted, the delete still commits and
                                            ' the period ends up empty, which makes ConfirmData
                                            ' download it again on its next run.
                                            For dlCnt As Integer = 1 To UBound(fantechoData)
                                                sb.Clear()
                                                ' Clear drops the previous record's parameters
                                                ' before the same five names are added again for
                                                ' this record.
                                                cmndw.Parameters.Clear()
                                                sb.Append("INSERT INTO FanTecho(kikan,torokuBango,kikanFrom,kikanTo,naiyo) VALUES(@kikan,@torokuBango,@kikanFrom,@kikanTo,@naiyo)")
                                                ' kikan is taken from each downloaded record rather
                                                ' than from pKikan, so a record carrying a different
                                                ' period value is stored under its own value.
                                                cmndw.Parameters.AddWithValue("@kikan", SqlText(fantechoData(dlCnt).kikan))
                                                cmndw.Parameters.AddWithValue("@torokuBango", SqlText(fantechoData(dlCnt).torokuBango))
                                                cmndw.Parameters.AddWithValue("@kikanFrom", SqlText(fantechoData(dlCnt).kikanFrom))
                                                cmndw.Parameters.AddWithValue("@kikanTo", SqlText(fantechoData(dlCnt).kikanTo))
                                                cmndw.Parameters.AddWithValue("@naiyo", SqlText(fantechoData(dlCnt).naiyo))
                                                cmndw.CommandText = sb.ToString
                                                cmndw.ExecuteNonQuery()
                                            Next


                                        End Using
                                        trn.Commit()
                                    Catch ex As Exception
                                        trn.Rollback()
                                        Throw
                                    End Try
                                End Using
                            End Using
                        Catch ex As Exception
                            Throw
                        Finally
                            DBManager.semaphore.Release()
                        End Try
                    End With
                End Using
            End If
        Catch ex As Exception
            Throw

        End Try

    End Function
    ''' <summary>
    ''' Downloads the program for one date and replaces that date's KaisaiInfo, RaceInfo and
    ''' ShussoHyo rows in one transaction, showing a progress window that names the venue and race
    ''' being written. Venues, races and entrants are walked from index 1 in three nested loops, and
    ''' a race with an empty raceNo is skipped together with its entrants. Any error rolls back the
    ''' three deletes and every insert made so far.
    ''' </summary>
    Async Function BangumiDL(pKaisaibi As String) As Task
        Try

            Dim bangumiHyo = Await BoatRaceDataAccess.GetBangumiHyoAsync(pKaisaibi, Nothing)

            Using frm As New System.Windows.Forms.Form
                With frm
                    .StartPosition = FormStartPosition.CenterScreen
                    .ShowIcon = False ' Iconは非表示
                    .ControlBox = False ' コントロールボックスは非表示
                    .MinimizeBox = False ' 最小化ボックス
                    .MaximizeBox = False ' 最大化ボックスは非表示
                    'フォームの境界線の種類を設定する（FormBorderStyle.None：Windowsとして境界線を描画しない）
                    .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                    .ShowInTaskbar = False
                    .Height = 200
                    .Width = 400
                    .BackgroundImageLayout = ImageLayout.Stretch
                    .BackColor = Color.Black
                    .TopMost = True

                    '透明のラベル
                    Dim lab4BG As New Windows.Forms.Label
                    lab4BG.BackColor = Color.Transparent    '透過色
                    lab4BG.ForeColor = Color.White
                    frm.Controls.Add(lab4BG)
                    lab4BG.Dock = System.Windows.Forms.DockStyle.Fill
                    lab4BG.TextAlign = ContentAlignment.MiddleCenter
                    lab4BG.Font = New System.Drawing.Font("ＭＳ ゴシック", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
                    lab4BG.Text = "データ登録中・・・"
                    frm.Show()
                    frm.Refresh()

                    Try
                        DBManager.semaphore.Wait()

                        Using conDB As SQLiteConnection = DBManager.GetConnectDB
                            Using trn As SQLiteTransaction = conDB.BeginTransaction
                                Try
                                    '登録先の情報をクリア

                                    Using cmndw As SQLiteCommand = conDB.CreateCommand
                                        Dim sb As New StringBuilder("")
                                        ' This single parameter serves all three DELETE statements
                                        ' below; it is cleared only when the insert loop begins.
                                        cmndw.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                        sb.Clear()
                                        '会場日情報削除
                                        sb.Append("DELETE FROM KaisaiInfo WHERE kaisaibi=@kaisaibi")
                                        cmndw.CommandText = sb.ToString
                                        ' All three tables are emptied for the date before
                                        ' anything is inserted, so rows from an earlier load of
                                        ' that date are wiped rather than merged with the new
                                        ' ones.
                                        cmndw.ExecuteNonQuery()

                                        '施設別レース毎情報
                                        sb.Clear()
                                        '該当データを削除
                                        sb.Append("DELETE FROM RaceInfo WHERE kaisaibi=@kaisaibi")
                                        cmndw.CommandText = sb.ToString
                                        cmndw.ExecuteNonQuery()

                                        '出走表情報
                                        sb.Clear()
                                        '該当データを削除
                                        sb.Append("DELETE FROM ShussoHyo WHERE kaisaibi=@kaisaibi")
                                        cmndw.CommandText = sb.ToString
                                        cmndw.ExecuteNonQuery()


                                        ' Each element is one venue; its KaisaiInfo row is written
                                        ' before its races, so the venue row is stored even when
                                        ' none of its races has a number.
                                        For ccnt As Integer = 1 To UBound(bangumiHyo)
                                            sb.Clear()
                                            cmndw.Parameters.Clear()
                                            '会場日情報
                                            sb.Append("INSERT INTO KaisaiInfo (kaisaibi,kaijyoNo,nichime,saishubiFlg,grade,title) VALUES(@kaisaibi,@kaijyoNo,@nichime,@saishubiFlg,@grade,@title)")
                                            cmndw.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                            cmndw.Parameters.AddWithValue("@kaijyoNo", SqlText(bangumiHyo(ccnt).kaijyoNo))
                                            cmndw.Parameters.AddWithValue("@nichime", SqlText(bangumiHyo(ccnt).nichime))
                                            cmndw.Parameters.AddWithValue("@saishubiFlg", SqlText(bangumiHyo(ccnt).saishubiFlg))
                                            cmndw.Parameters.AddWithValue("@grade", SqlText(bangumiHyo(ccnt).grade))
                                            cmndw.Parameters.AddWithValue("@title", SqlText(bangumiHyo(ccnt).title))
                                            cmndw.CommandText = sb.ToString
                                            cmndw.ExecuteNonQuery()

                                            '施設別レース毎情報
                                            For rcnt As Integer = 1 To UBound(bangumiHyo(ccnt).raceInfo)
                                                If Not bangumiHyo(ccnt).raceInfo(rcnt).raceNo = "" Then
                                                    ' Shows the venue name from
                                                    ' BoatRaceInfo.GetKaijyoName and the race number
                                                    ' followed by "R"; Refresh repaints the label
                                                    ' immediately because this loop keeps the thread
                                                    ' busy.
                                                    lab4BG.Text = "データ登録中・・・" & vbCrLf & BoatRaceInfo.GetKaijyoName(bangumiHyo(ccnt).kaijyoNo) & " " & bangumiHyo(ccnt).raceInfo(rcnt).raceNo & "R"
                                                    lab4BG.Refresh()
                                                    sb.Clear()
                                                    ' The RaceInfo insert writes chushiFlg and
                                                    ' kakuteiFlg as the literal '0' for every new race;
                                                    ' GetSaishin later sets both from downloaded data.
                                                    cmndw.Parameters.Clear()
                                                    '中止フラグ・確定フラグは0
                                                    sb.Append("INSERT INTO RaceInfo (kaisaibi,kaijyoNo,raceNo,raceName,chushiFlg,kakuteiFlg,shinnyuHoho,denwaShimekiri) VALUES(@kaisaibi,@kaijyoNo,@raceNo,@raceName,'0','0',@shinnyuHoho,@denwaShimekiri)")
                                                    cmndw.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                                    cmndw.Parameters.AddWithValue("@kaijyoNo", SqlText(bangumiHyo(ccnt).kaijyoNo))
                                                    cmndw.Parameters.AddWithValue("@raceNo", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).raceNo))
                                                    cmndw.Parameters.AddWithValue("@raceName", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).raceName))
                                                    cmndw.Parameters.AddWithValue("@shinnyuHoho", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shinnyuHoho))
                                                    cmndw.Parameters.AddWithValue("@denwaShimekiri", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).denwaShimekiri))
                                                    cmndw.CommandText = sb.ToString
                                                    cmndw.ExecuteNonQuery()

                                                    '出走表情報
                                                    For tcnt As Integer = 1 To UBound(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo)

                                                        ' Each element is one entrant of the race. The
                                                        ' INSERT text is rebuilt for each entrant: the fixed
                                                        ' part ends without a comma, and the konsetsu loop
                                                        ' appends its twelve placeholders each with a
                                                        ' leading comma.
                                                        sb.Clear()
                                                        cmndw.Parameters.Clear()
                                                        sb.Append("INSERT INTO ShussoHyo (kaisaibi,kaijyoNo,raceNo,teiban,torokuBango,senshuMei,nenrei,shibu,taijyu,kyubetsu,zenkokuShoritsu,zenkoku2ritsu,tochiShoritsu,tochi2ritsu,motorbango,motor2ritsu,boatbango,boat2ritsu,konsetsu11,konsetsu12,konsetsu21,konsetsu22,konsetsu31,konsetsu32,konsetsu41,konsetsu42,konsetsu51,konsetsu52,konsetsu61,konsetsu62,hayami) VALUES(")
                                                        ' Eighteen placeholders here, twelve from the loop
                                                        ' and @hayami make thirty-one, matching the
                                                        ' thirty-one columns listed in the line before;
                                                        ' adding a column means changing the column list,
                                                        ' the placeholders and the parameters together.
                                                        sb.Append("@kaisaibi,@kaijyoNo,@raceNo,@teiban,@torokuBango,@senshuMei,@nenrei,@shibu,@taijyu,@kyubetsu,@zenkokuShoritsu,@zenkoku2ritsu,@tochiShoritsu,@tochi2ritsu,@motorbango,@motor2ritsu,@boatbango,@boat2ritsu")
                                                        cmndw.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                                        cmndw.Parameters.AddWithValue("@kaijyoNo", SqlText(bangumiHyo(ccnt).kaijyoNo))
                                                        cmndw.Parameters.AddWithValue("@raceNo", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).raceNo))
                                                        cmndw.Parameters.AddWithValue("@teiban", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).teiban))
                                                        cmndw.Parameters.AddWithValue("@torokuBango", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).torokuBango))
                                                        cmndw.Parameters.AddWithValue("@senshuMei", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).senshuMei))
                                                        cmndw.Parameters.AddWithValue("@nenrei", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).nenrei))
                                                        cmndw.Parameters.AddWithValue("@shibu", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).shibu))
                                                        cmndw.Parameters.AddWithValue("@taijyu", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).taijyu))
                                                        cmndw.Parameters.AddWithValue("@kyubetsu", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).kyubetsu))
                                                        ' The four rate values are bound as they come
                                                        ' instead of through SqlText, as are motor2ritsu and
                                                        ' boat2ritsu below, so these parameters keep the
                                                        ' downloaded value's own type.
                                                        cmndw.Parameters.AddWithValue("@zenkokuShoritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).zenkokuShoritsu)
                                                        cmndw.Parameters.AddWithValue("@zenkoku2ritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).zenkoku2ritsu)
                                                        cmndw.Parameters.AddWithValue("@tochiShoritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).tochiShoritsu)
                                                        cmndw.Parameters.AddWithValue("@tochi2ritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).tochi2ritsu)
                                                        cmndw.Parameters.AddWithValue("@motorbango", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).motorbango))
                                                        cmndw.Parameters.AddWithValue("@motor2ritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).motor2ritsu)
                                                        cmndw.Parameters.AddWithValue("@boatbango", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).boatbango))
                                                        cmndw.Parameters.AddWithValue("@boat2ritsu", bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).boat2ritsu)
                                                        ' yCnt 1 to 6 is the first index of seiseki and xCnt
                                                        ' 1 to 2 the second, so names run konsetsu11,
                                                        ' konsetsu12, konsetsu21 up to konsetsu62 in the
                                                        ' same order as the column list; seiseki(3, 2), for
                                                        ' example, fills @konsetsu32.
                                                        For yCnt = 1 To 6
                                                            For xCnt = 1 To 2
                                                                sb.Append(",@konsetsu")
                                                                sb.Append(yCnt.ToString)
                                                                sb.Append(xCnt.ToString)
                                                                cmndw.Parameters.AddWithValue("@konsetsu" & yCnt.ToString & xCnt.ToString, SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).seiseki(yCnt, xCnt)))
                                                            Next
                                                        Next
                                                        ' Closes the VALUES list that the first Append left
                                                        ' open.
                                                        sb.Append(",@hayami)")
                                                        cmndw.Parameters.AddWithValue("@hayami", SqlText(bangumiHyo(ccnt).raceInfo(rcnt).shussoHyo(tcnt).hayami))

                                                        cmndw.CommandText = sb.ToString
                                                        cmndw.ExecuteNonQuery()
                                                    Next
                                                End If
                                            Next

                                        Next

                                    End Using
                                    trn.Commit()
                                Catch ex As Exception
                                    trn.Rollback()
                                    Throw
                                End Try
                            End Using
                        End Using
                    Catch ex As Exception
                        Throw
                    Finally
                        DBManager.semaphore.Release()
                    End Try
                End With
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' 会場別締切時刻取得処理
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <returns></returns>
    Async Function UpdateDeadLineTimeKaijyo(pKaisaibi As String, pKaijyoNo As String) As Task
        ' Writes the downloaded deadline data for one venue on one date: element 0 of the returned
        ' array goes into the venue's KaisaiInfo grade column, and elements 1 to 12 into
        ' denwashimekiri of races 01 to 12. The array must have at least thirteen elements; a
        ' shorter one throws inside the transaction and everything is rolled back. When the
        ' download returns Nothing, nothing is written.
        Try

            Dim grade() As String = Await BoatRaceDataAccess.GetDeadLineAsync(pKaisaibi, pKaijyoNo)

            ' A Nothing array skips the gate and the transaction entirely, so no lock is taken for
            ' a venue without data.
            If Not IsNothing(grade) Then
                Try
                    ' Taken only after the download has finished, so a slow fetch for one venue
                    ' does not hold up the writers of the others.
                    DBManager.semaphore.Wait()

                    Using conDB As SQLiteConnection = DBManager.GetConnectDB
                        Using trn As SQLiteTransaction = conDB.BeginTransaction
                            Try
                                Dim sb As New System.Text.StringBuilder("")
                                'まず会場のグレード
                                sb.Append("SELECT * FROM KaisaiInfo WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo")
                                Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                                    da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                    da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                    ' The adapter's UpdateCommand comes from
                                    ' DBManager.GetSqlUpdateCmd for the KaisaiInfo table and its
                                    ' column list, and runs only for rows changed after Fill.
                                    da.UpdateCommand = DBManager.GetSqlUpdateCmd(conDB, DBManager.TABLE_KAISAIINFO, DBManager.COL_KAISAIINFO)
                                    Using tb As New DataTable
                                        da.Fill(tb)
                                        ' Only an exact single match is updated; zero or several
                                        ' rows for the date and venue leave KaisaiInfo as it is
                                        ' and the race updates still go ahead.
                                        If tb.Rows.Count = 1 Then
                                            tb.Rows(0).Item("grade") = grade(0)
                                            da.Update(tb)
                                        End If
                                    End Using
                                End Using
                                'レース毎の状態

                                For rCnt As Integer = 1 To 12
                                    ' Race numbers 1 to 12 are fixed, and each race reads the same
                                    ' index of the array. Values that IsNumeric rejects, such as
                                    ' an empty string, leave that race's stored deadline
                                    ' unchanged.
                                    If IsNumeric(grade(rCnt)) Then
                                        sb.Clear()
                                        sb.Append("SELECT * FROM RaceInfo WHERE kaisaibi=@kaisaibi")
                                        sb.Append(" AND kaijyoNo=@kaijyoNo")
                                        sb.Append(" AND raceNo=@raceNo")
                                        Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                                            da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                            da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                            ' Race numbers are matched as two-digit text, so race
                                            ' 5 looks up "05"; rows stored in another format would
                                            ' not be found.
                                            da.SelectCommand.Parameters.AddWithValue("@raceNo", rCnt.ToString.PadLeft(2, "0"c))
                                            da.UpdateCommand = DBManager.GetSqlUpdateCmd(conDB, DBManager.TABLE_RACEINFO, DBManager.COL_RACEINFO)
                                            Using tb As New DataTable
                                                da.Fill(tb)
                                                If tb.Rows.Count = 1 Then
                                                    ' The update runs only when exactly one race row
                                                    ' matches; a missing race is skipped without error.
                                                    tb.Rows(0).Item("denwashimekiri") = grade(rCnt)
                                                    da.Update(tb)
                                                End If
                                            End Using
                                        End Using
                                    End If
                                Next

                                ' The venue grade and all race deadlines commit together, so a
                                ' failure on any race also discards the grade change.
                                trn.Commit()
                            Catch ex As Exception
                                trn.Rollback()
                                Throw
                            End Try
                        End Using
                    End Using

                Catch ex As Exception
                    Throw
                Finally
                    DBManager.semaphore.Release()
                End Try
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' レース毎の最新情報を取得する
    ''' </summary>
    ''' <param name="pOddsSaishinFlg"></param>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <param name="pRaceNo"></param>
    ''' <returns></returns>
    Async Function GetSaishin(pOddsSaishinFlg As Integer, pKaisaibi As String, pKaijyoNo As String, pRaceNo As String) As Task
        ' Fetches the latest web data for one race and writes it into that race's RaceInfo row,
        ' each of its ShussoHyo rows and its ComputerizedPrediction row, all in one transaction.
        ' When pOddsSaishinFlg is 0 the current odds and their times are also copied into the
        ' Konyu columns; any other value updates only the Saishin columns.
        Try

            ' The outer Try catches a BoatRaceDataRetryException raised by the fetch or rethrown
            ' unchanged from inside the transaction, and returns normally without writing
            ' anything; any other exception propagates.
            Dim raceInfo As BoatRaceCom.BoatRaceDataAccess.BoatRaceWebInfoStruct
            ' The fetch completes before DBManager.semaphore is taken, so the download time does
            ' not count against the shared gate.
            raceInfo = Await BoatRaceDataAccess.GetBoatRaceWebInfo(pKaisaibi, pKaijyoNo, pRaceNo, 511)

            Try
                DBManager.semaphore.Wait()

                Using conDB As SQLiteConnection = DBManager.GetConnectDB
                    Using trn As SQLiteTransaction = conDB.BeginTransaction
                        Try
                            Dim sb As New StringBuilder("")
                            ' Parameters are collected in a list next to the SQL text and attached
                            ' in one AddRange once the whole statement is built.
                            Dim prm As New List(Of SQLiteParameter)
                            sb.Append("UPDATE RaceInfo SET ")
                            ' Flag 0 writes each odds time into both the Konyu and the Saishin
                            ' time columns from the same value, so both sets match right after
                            ' such a call; later calls with another flag move only the Saishin
                            ' side.
                            If pOddsSaishinFlg = 0 Then
                                sb.Append("odds1KonyuTime=@odds1KonyuTime")
                                prm.Add(New SQLiteParameter("@odds1KonyuTime", SqlText(raceInfo.oddsInfo.odds1Time)))
                                sb.Append(",odds2KonyuTime=@odds2KonyuTime")
                                prm.Add(New SQLiteParameter("@odds2KonyuTime", SqlText(raceInfo.oddsInfo.odds2Time)))
                                sb.Append(",odds3KonyuTime=@odds3KonyuTime")
                                prm.Add(New SQLiteParameter("@odds3KonyuTime", SqlText(raceInfo.oddsInfo.odds3Time)))
                                sb.Append(",odds4KonyuTime=@odds4KonyuTime")
                                prm.Add(New SQLiteParameter("@odds4KonyuTime", SqlText(raceInfo.oddsInfo.odds4Time)))
                                sb.Append(",odds5KonyuTime=@odds5KonyuTime")
                                prm.Add(New SQLiteParameter("@odds5KonyuTime", SqlText(raceInfo.oddsInfo.odds5Time)))
                                sb.Append(",odds6KonyuTime=@odds6KonyuTime")
                                prm.Add(New SQLiteParameter("@odds6KonyuTime", SqlText(raceInfo.oddsInfo.odds6Time)))
                                sb.Append(",odds7KonyuTime=@odds7KonyuTime")
                                prm.Add(New SQLiteParameter("@odds7KonyuTime", SqlText(raceInfo.oddsInfo.odds7Time)))
                                ' Each SET item is followed by a comma, so the next item can be
                                ' appended without checking what came before; the chain ends with
                                ' henkan, which has no comma before WHERE.
                                sb.Append(",")
                            End If
                            'オッズ取得時間(1～7)
                            sb.Append("odds1SaishinTime=@odds1SaishinTime")
                            prm.Add(New SQLiteParameter("@odds1SaishinTime", SqlText(raceInfo.oddsInfo.odds1Time)))
                            sb.Append(",odds2SaishinTime=@odds2SaishinTime")
                            prm.Add(New SQLiteParameter("@odds2SaishinTime", SqlText(raceInfo.oddsInfo.odds2Time)))
                            sb.Append(",odds3SaishinTime=@odds3SaishinTime")
                            prm.Add(New SQLiteParameter("@odds3SaishinTime", SqlText(raceInfo.oddsInfo.odds3Time)))
                            sb.Append(",odds4SaishinTime=@odds4SaishinTime")
                            prm.Add(New SQLiteParameter("@odds4SaishinTime", SqlText(raceInfo.oddsInfo.odds4Time)))
                            sb.Append(",odds5SaishinTime=@odds5SaishinTime")
                            prm.Add(New SQLiteParameter("@odds5SaishinTime", SqlText(raceInfo.oddsInfo.odds5Time)))
                            sb.Append(",odds6SaishinTime=@odds6SaishinTime")
                            prm.Add(New SQLiteParameter("@odds6SaishinTime", SqlText(raceInfo.oddsInfo.odds6Time)))
                            sb.Append(",odds7SaishinTime=@odds7SaishinTime")
                            prm.Add(New SQLiteParameter("@odds7SaishinTime", SqlText(raceInfo.oddsInfo.odds7Time)))
                            sb.Append(",")


                            '中止フラグ
                            If raceInfo.chushiFlg = 1 Then
                                ' chushiFlg is written as a literal: a downloaded 1 gives '1' and
                                ' any other value '0'.
                                sb.Append("chushiFlg='1',")
                            Else
                                sb.Append("chushiFlg='0',")
                            End If
                            '確定フラグ
                            sb.Append("kakuteiFlg=@kakuteiFlg")
                            ' kakuteiFlg, unlike chushiFlg, is bound from the download through
                            ' SqlText, so whatever text the download holds is stored as is.
                            prm.Add(New SQLiteParameter("@kakuteiFlg", SqlText(raceInfo.kekkaInfo.kakuteiFlg)))
                            sb.Append(",")
                            'オッズ発売フラグ(1～7)
                            sb.Append("hatsubaiFlg1=@hatsubaiFlg1")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg1", SqlText(raceInfo.oddsInfo.hatsubaiFlg1)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg2=@hatsubaiFlg2")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg2", SqlText(raceInfo.oddsInfo.hatsubaiFlg2)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg3=@hatsubaiFlg3")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg3", SqlText(raceInfo.oddsInfo.hatsubaiFlg3)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg4=@hatsubaiFlg4")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg4", SqlText(raceInfo.oddsInfo.hatsubaiFlg4)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg5=@hatsubaiFlg5")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg5", SqlText(raceInfo.oddsInfo.hatsubaiFlg5)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg6=@hatsubaiFlg6")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg6", SqlText(raceInfo.oddsInfo.hatsubaiFlg6)))
                            sb.Append(",")
                            sb.Append("hatsubaiFlg7=@hatsubaiFlg7")
                            prm.Add(New SQLiteParameter("@hatsubaiFlg7", SqlText(raceInfo.oddsInfo.hatsubaiFlg7)))
                            sb.Append(",")

                            '不成立フラグ(1～7)
                            sb.Append("fuseiritsuFlg1=@fuseiritsuFlg1")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg1", SqlText(raceInfo.kekkaInfo.kekka1Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg2=@fuseiritsuFlg2")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg2", SqlText(raceInfo.kekkaInfo.kekka2Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg3=@fuseiritsuFlg3")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg3", SqlText(raceInfo.kekkaInfo.kekka3Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg4=@fuseiritsuFlg4")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg4", SqlText(raceInfo.kekkaInfo.kekka4Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg5=@fuseiritsuFlg5")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg5", SqlText(raceInfo.kekkaInfo.kekka5Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg6=@fuseiritsuFlg6")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg6", SqlText(raceInfo.kekkaInfo.kekka6Fuseiritsu)))
                            sb.Append(",")
                            sb.Append("fuseiritsuFlg7=@fuseiritsuFlg7")
                            prm.Add(New SQLiteParameter("@fuseiritsuFlg7", SqlText(raceInfo.kekkaInfo.kekka7Fuseiritsu)))
                            sb.Append(",")

                            '特払フラグ(1～7)
                            sb.Append("tokubaraiFlg1=@tokubaraiFlg1")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg1", SqlText(raceInfo.kekkaInfo.kekka1Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg2=@tokubaraiFlg2")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg2", SqlText(raceInfo.kekkaInfo.kekka2Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg3=@tokubaraiFlg3")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg3", SqlText(raceInfo.kekkaInfo.kekka3Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg4=@tokubaraiFlg4")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg4", SqlText(raceInfo.kekkaInfo.kekka4Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg5=@tokubaraiFlg5")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg5", SqlText(raceInfo.kekkaInfo.kekka5Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg6=@tokubaraiFlg6")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg6", SqlText(raceInfo.kekkaInfo.kekka6Tokubarai)))
                            sb.Append(",")
                            sb.Append("tokubaraiFlg7=@tokubaraiFlg7")
                            prm.Add(New SQLiteParameter("@tokubaraiFlg7", SqlText(raceInfo.kekkaInfo.kekka7Tokubarai)))
                            sb.Append(",")

                            '購入時オッズ(1～7)
                            If pOddsSaishinFlg = 0 Then
                                ' The Konyu odds are set under the same flag-0 condition as the
                                ' Konyu times, so a stored purchase snapshot always pairs odds and
                                ' times from one fetch.
                                sb.Append("odds1Konyu=@odds1Konyu")
                                prm.Add(New SQLiteParameter("@odds1Konyu", SqlText(raceInfo.oddsInfo.odds1)))
                                sb.Append(",")
                                sb.Append("odds2Konyu=@odds2Konyu")
                                prm.Add(New SQLiteParameter("@odds2Konyu", SqlText(raceInfo.oddsInfo.odds2)))
                                sb.Append(",")
                                sb.Append("odds3Konyu=@odds3Konyu")
                                prm.Add(New SQLiteParameter("@odds3Konyu", SqlText(raceInfo.oddsInfo.odds3)))
                                sb.Append(",")
                                sb.Append("odds4Konyu=@odds4Konyu")
                                prm.Add(New SQLiteParameter("@odds4Konyu", SqlText(raceInfo.oddsInfo.odds4)))
                                sb.Append(",")
                                sb.Append("odds5Konyu=@odds5Konyu")
                                prm.Add(New SQLiteParameter("@odds5Konyu", SqlText(raceInfo.oddsInfo.odds5)))
                                sb.Append(",")
                                sb.Append("odds6Konyu=@odds6Konyu")
                                prm.Add(New SQLiteParameter("@odds6Konyu", SqlText(raceInfo.oddsInfo.odds6)))
                                sb.Append(",")
                                sb.Append("odds7Konyu=@odds7Konyu")
                                prm.Add(New SQLiteParameter("@odds7Konyu", SqlText(raceInfo.oddsInfo.odds7)))
                                sb.Append(",")
                            End If

                            '最新オッズ(1～7)
                            sb.Append("odds1Saishin=@odds1Saishin")
                            prm.Add(New SQLiteParameter("@odds1Saishin", SqlText(raceInfo.oddsInfo.odds1)))
                            sb.Append(",")
                            sb.Append("odds2Saishin=@odds2Saishin")
                            prm.Add(New SQLiteParameter("@odds2Saishin", SqlText(raceInfo.oddsInfo.odds2)))
                            sb.Append(",")
                            sb.Append("odds3Saishin=@odds3Saishin")
                            prm.Add(New SQLiteParameter("@odds3Saishin", SqlText(raceInfo.oddsInfo.odds3)))
                            sb.Append(",")
                            sb.Append("odds4Saishin=@odds4Saishin")
                            prm.Add(New SQLiteParameter("@odds4Saishin", SqlText(raceInfo.oddsInfo.odds4)))
                            sb.Append(",")
                            sb.Append("odds5Saishin=@odds5Saishin")
                            prm.Add(New SQLiteParameter("@odds5Saishin", SqlText(raceInfo.oddsInfo.odds5)))
                            sb.Append(",")
                            sb.Append("odds6Saishin=@odds6Saishin")
                            prm.Add(New SQLiteParameter("@odds6Saishin", SqlText(raceInfo.oddsInfo.odds6)))
                            sb.Append(",")
                            sb.Append("odds7Saishin=@odds7Saishin")
                            prm.Add(New SQLiteParameter("@odds7Saishin", SqlText(raceInfo.oddsInfo.odds7)))
                            sb.Append(",")

                            '結果内容
                            Dim kekka1str As New StringBuilder("")
                            ' Each kekkaNstr builder joins the results of bet type N into one text
                            ' value: entries are separated by "/", and each entry is the
                            ' combination, ":" and its payout, with ":" and the popularity added
                            ' for types 3 to 7. A combination equal to "" is skipped with its
                            ' payout, so a type with no combinations is stored as an empty string.
                            Dim kekka2str As New StringBuilder("")
                            Dim kekka3str As New StringBuilder("")
                            Dim kekka4str As New StringBuilder("")
                            Dim kekka5str As New StringBuilder("")
                            Dim kekka6str As New StringBuilder("")
                            Dim kekka7str As New StringBuilder("")

                            ' Slot counts differ by type: types 1, 3, 4, 6 and 7 have two
                            ' combinations, type 2 has three and type 5 has five.
                            If Not raceInfo.kekkaInfo.kekka1Kumiban1 = "" Then
                                If Not kekka1str.ToString = "" Then
                                    kekka1str.Append("/")
                                End If
                                kekka1str.Append(raceInfo.kekkaInfo.kekka1Kumiban1)
                                kekka1str.Append(":")
                                kekka1str.Append(raceInfo.kekkaInfo.kekka1Kumiban1Haraimodoshi)
                            End If
                            ' The "/" is added only when the builder already holds text, so with
                            ' Kumiban1 "x" paying "500" and Kumiban2 "y" paying "300", kekka1
                            ' becomes "x:500/y:300"; with Kumiban1 empty it is just "y:300", with
                            ' no leading separator.
                            If Not raceInfo.kekkaInfo.kekka1Kumiban2 = "" Then
                                If Not kekka1str.ToString = "" Then
                                    kekka1str.Append("/")
                                End If
                                kekka1str.Append(raceInfo.kekkaInfo.kekka1Kumiban2)
                                kekka1str.Append(":")
                                kekka1str.Append(raceInfo.kekkaInfo.kekka1Kumiban2Haraimodoshi)
                            End If

                            If Not raceInfo.kekkaInfo.kekka2Kumiban1 = "" Then
                                If Not kekka2str.ToString = "" Then
                                    kekka2str.Append("/")
                                End If
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban1)
                                kekka2str.Append(":")
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban1Haraimodoshi)
                            End If
                            If Not raceInfo.kekkaInfo.kekka2Kumiban2 = "" Then
                                If Not kekka2str.ToString = "" Then
                                    kekka2str.Append("/")
                                End If
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban2)
                                kekka2str.Append(":")
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban2Haraimodoshi)
                            End If
                            If Not raceInfo.kekkaInfo.kekka2Kumiban3 = "" Then
                                If Not kekka2str.ToString = "" Then
                                    kekka2str.Append("/")
                                End If
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban3)
                                kekka2str.Append(":")
                                kekka2str.Append(raceInfo.kekkaInfo.kekka2Kumiban3Haraimodoshi)
                            End If


                            ' From type 3 on a third field follows the payout: combination x with
                            ' payout 500 and Ninkii 2 becomes "x:500:2".
                            If Not raceInfo.kekkaInfo.kekka3Kumiban1 = "" Then
                                If Not kekka3str.ToString = "" Then
                                    kekka3str.Append("/")
                                End If
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban1)
                                kekka3str.Append(":")
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban1Haraimodoshi)
                                kekka3str.Append(":")
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban1Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka3Kumiban2 = "" Then
                                If Not kekka3str.ToString = "" Then
                                    kekka3str.Append("/")
                                End If
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban2)
                                kekka3str.Append(":")
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban2Haraimodoshi)
                                kekka3str.Append(":")
                                kekka3str.Append(raceInfo.kekkaInfo.kekka3Kumiban2Ninkii)
                            End If

                            If Not raceInfo.kekkaInfo.kekka4Kumiban1 = "" Then
                                If Not kekka4str.ToString = "" Then
                                    kekka4str.Append("/")
                                End If
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban1)
                                kekka4str.Append(":")
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban1Haraimodoshi)
                                kekka4str.Append(":")
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban1Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka4Kumiban2 = "" Then
                                If Not kekka4str.ToString = "" Then
                                    kekka4str.Append("/")
                                End If
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban2)
                                kekka4str.Append(":")
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban2Haraimodoshi)
                                kekka4str.Append(":")
                                kekka4str.Append(raceInfo.kekkaInfo.kekka4Kumiban2Ninkii)
                            End If

                            If Not raceInfo.kekkaInfo.kekka5Kumiban1 = "" Then
                                If Not kekka5str.ToString = "" Then
                                    kekka5str.Append("/")
                                End If
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban1)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban1Haraimodoshi)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban1Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka5Kumiban2 = "" Then
                                If Not kekka5str.ToString = "" Then
                                    kekka5str.Append("/")
                                End If
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban2)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban2Haraimodoshi)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban2Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka5Kumiban3 = "" Then
                                If Not kekka5str.ToString = "" Then
                                    kekka5str.Append("/")
                                End If
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban3)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban3Haraimodoshi)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban3Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka5Kumiban4 = "" Then
                                If Not kekka5str.ToString = "" Then
                                    kekka5str.Append("/")
                                End If
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban4)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban4Haraimodoshi)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban4Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka5Kumiban5 = "" Then
                                If Not kekka5str.ToString = "" Then
                                    kekka5str.Append("/")
                                End If
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban5)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban5Haraimodoshi)
                                kekka5str.Append(":")
                                kekka5str.Append(raceInfo.kekkaInfo.kekka5Kumiban5Ninkii)
                            End If


                            If Not raceInfo.kekkaInfo.kekka6Kumiban1 = "" Then
                                If Not kekka6str.ToString = "" Then
                                    kekka6str.Append("/")
                                End If
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban1)
                                kekka6str.Append(":")
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban1Haraimodoshi)
                                kekka6str.Append(":")
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban1Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka6Kumiban2 = "" Then
                                If Not kekka6str.ToString = "" Then
                                    kekka6str.Append("/")
                                End If
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban2)
                                kekka6str.Append(":")
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban2Haraimodoshi)
                                kekka6str.Append(":")
                                kekka6str.Append(raceInfo.kekkaInfo.kekka6Kumiban2Ninkii)
                            End If


                            If Not raceInfo.kekkaInfo.kekka7Kumiban1 = "" Then
                                If Not kekka7str.ToString = "" Then
                                    kekka7str.Append("/")
                                End If
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban1)
                                kekka7str.Append(":")
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban1Haraimodoshi)
                                kekka7str.Append(":")
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban1Ninkii)
                            End If
                            If Not raceInfo.kekkaInfo.kekka7Kumiban2 = "" Then
                                If Not kekka7str.ToString = "" Then
                                    kekka7str.Append("/")
                                End If
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban2)
                                kekka7str.Append(":")
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban2Haraimodoshi)
                                kekka7str.Append(":")
                                kekka7str.Append(raceInfo.kekkaInfo.kekka7Kumiban2Ninkii)
                            End If

                            sb.Append("kekka1=@kekka1")
                            prm.Add(New SQLiteParameter("@kekka1", kekka1str.ToString))
                            sb.Append(",")
                            sb.Append("kekka2=@kekka2")
                            prm.Add(New SQLiteParameter("@kekka2", kekka2str.ToString))
                            sb.Append(",")
                            sb.Append("kekka3=@kekka3")
                            prm.Add(New SQLiteParameter("@kekka3", kekka3str.ToString))
                            sb.Append(",")
                            sb.Append("kekka4=@kekka4")
                            prm.Add(New SQLiteParameter("@kekka4", kekka4str.ToString))
                            sb.Append(",")
                            sb.Append("kekka5=@kekka5")
                            prm.Add(New SQLiteParameter("@kekka5", kekka5str.ToString))
                            sb.Append(",")
                            sb.Append("kekka6=@kekka6")
                            prm.Add(New SQLiteParameter("@kekka6", kekka6str.ToString))
                            sb.Append(",")
                            sb.Append("kekka7=@kekka7")
                            prm.Add(New SQLiteParameter("@kekka7", kekka7str.ToString))
                            sb.Append(",")

                            '返還
                            sb.Append("henkan=@henkan")
                            ' henkan is the last SET item and takes no trailing comma because
                            ' WHERE follows; moving or adding items must keep that last-item rule.
                            prm.Add(New SQLiteParameter("@henkan", SqlText(raceInfo.kekkaInfo.henkan)))

                            sb.Append(" WHERE kaisaibi=@kaisaibi")
                            prm.Add(New SQLiteParameter("@kaisaibi", pKaisaibi))
                            sb.Append(" AND kaijyoNo=@kaijyoNo")
                            prm.Add(New SQLiteParameter("@kaijyoNo", pKaijyoNo))
                            sb.Append(" AND raceNo=@raceNo")
                            ' pRaceNo is matched exactly as passed, with no padding applied here,
                            ' so callers must pass it in the stored format.
                            prm.Add(New SQLiteParameter("@raceNo", pRaceNo))
                            Using cmndw As SQLiteCommand = conDB.CreateCommand
                                cmndw.CommandText = sb.ToString
                                cmndw.Parameters.AddRange(prm.ToArray)
                                ' An UPDATE that matches no row affects nothing and raises no
                                ' error, so a race missing from RaceInfo is passed over without
                                ' notice.
                                cmndw.ExecuteNonQuery()
                            End Using

                            'レース毎の選手情報
                            For tcnt As Integer = 1 To UBound(raceInfo.shussohyoInfo)
                                ' One UPDATE per entrant from index 1, each with its own parameter
                                ' list and command, keyed by date, venue, race and the entrant's
                                ' teiban.
                                Dim rowPrm As New List(Of SQLiteParameter)
                                sb.Clear()
                                sb.Append("UPDATE ShussoHyo SET countF=@countF")
                                ' Counts and rates are bound as downloaded, while identifiers and
                                ' exhibition values such as the motor and boat numbers go through
                                ' SqlText and are bound as text.
                                rowPrm.Add(New SQLiteParameter("@countF", raceInfo.shussohyoInfo(tcnt).countF))
                                sb.Append(",countL=@countL")
                                rowPrm.Add(New SQLiteParameter("@countL", raceInfo.shussohyoInfo(tcnt).countL))
                                sb.Append(",averageStart=@averageStart")
                                rowPrm.Add(New SQLiteParameter("@averageStart", raceInfo.shussohyoInfo(tcnt).averageStart))
                                sb.Append(",zenkokuShoritsu=@zenkokuShoritsu")
                                rowPrm.Add(New SQLiteParameter("@zenkokuShoritsu", raceInfo.shussohyoInfo(tcnt).zenkokuShoritsu))
                                sb.Append(",zenkoku2ritsu=@zenkoku2ritsu")
                                rowPrm.Add(New SQLiteParameter("@zenkoku2ritsu", raceInfo.shussohyoInfo(tcnt).zenkoku2ritsu))
                                sb.Append(",zenkoku3ritsu=@zenkoku3ritsu")
                                rowPrm.Add(New SQLiteParameter("@zenkoku3ritsu", raceInfo.shussohyoInfo(tcnt).zenkoku3ritsu))
                                sb.Append(",tochiShoritsu=@tochiShoritsu")
                                rowPrm.Add(New SQLiteParameter("@tochiShoritsu", raceInfo.shussohyoInfo(tcnt).tochiShoritsu))
                                sb.Append(",tochi2ritsu=@tochi2ritsu")
                                rowPrm.Add(New SQLiteParameter("@tochi2ritsu", raceInfo.shussohyoInfo(tcnt).tochi2ritsu))
                                sb.Append(",tochi3ritsu=@tochi3ritsu")
                                rowPrm.Add(New SQLiteParameter("@tochi3ritsu", raceInfo.shussohyoInfo(tcnt).tochi3ritsu))
                                sb.Append(",motorbango=@motorbango")
                                rowPrm.Add(New SQLiteParameter("@motorbango", SqlText(raceInfo.shussohyoInfo(tcnt).motorNo)))
                                sb.Append(",motor2ritsu=@motor2ritsu")
                                rowPrm.Add(New SQLiteParameter("@motor2ritsu", raceInfo.shussohyoInfo(tcnt).motor2ritsu))
                                sb.Append(",motor3ritsu=@motor3ritsu")
                                rowPrm.Add(New SQLiteParameter("@motor3ritsu", raceInfo.shussohyoInfo(tcnt).motor3ritsu))
                                sb.Append(",boatbango=@boatbango")
                                rowPrm.Add(New SQLiteParameter("@boatbango", SqlText(raceInfo.shussohyoInfo(tcnt).boatNo)))
                                sb.Append(",boat2ritsu=@boat2ritsu")
                                rowPrm.Add(New SQLiteParameter("@boat2ritsu", raceInfo.shussohyoInfo(tcnt).boat2ritsu))
                                sb.Append(",boat3ritsu=@boat3ritsu")
                                rowPrm.Add(New SQLiteParameter("@boat3ritsu", raceInfo.shussohyoInfo(tcnt).boat3ritsu))
                                sb.Append(",choseiJyuryo=@choseiJyuryo")
                                rowPrm.Add(New SQLiteParameter("@choseiJyuryo", SqlText(raceInfo.shussohyoInfo(tcnt).choseiJyuryo.ToString)))
                                sb.Append(",tilt=@tilt")
                                rowPrm.Add(New SQLiteParameter("@tilt", SqlText(raceInfo.shussohyoInfo(tcnt).tilt)))
                                sb.Append(",propeller=@propeller")
                                rowPrm.Add(New SQLiteParameter("@propeller", SqlText(raceInfo.shussohyoInfo(tcnt).propeller)))
                                sb.Append(",buhinkokan=@buhinkokan")
                                rowPrm.Add(New SQLiteParameter("@buhinkokan", SqlText(raceInfo.shussohyoInfo(tcnt).buhinkokan)))
                                sb.Append(",tenjiShinnyu=@tenjiShinnyu")
                                rowPrm.Add(New SQLiteParameter("@tenjiShinnyu", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiShinnyu)))
                                sb.Append(",tenjiStart=@tenjiStart")
                                rowPrm.Add(New SQLiteParameter("@tenjiStart", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiStart)))
                                sb.Append(",tenjiTime=@tenjiTime")
                                rowPrm.Add(New SQLiteParameter("@tenjiTime", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiTime)))
                                sb.Append(",tenjiShukai=@tenjiShukai")
                                rowPrm.Add(New SQLiteParameter("@tenjiShukai", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiShukai)))
                                sb.Append(",tenjiMawariashi=@tenjiMawariashi")
                                rowPrm.Add(New SQLiteParameter("@tenjiMawariashi", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiMawariashi)))
                                sb.Append(",tenjiChokusen=@tenjiChokusen")
                                rowPrm.Add(New SQLiteParameter("@tenjiChokusen", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiChokusen)))

                                ' xCnt 1 to 7 is the first index of seiseki and yCnt 1 to 2 the
                                ' second, giving konsetsu11 to konsetsu72; this update writes
                                ' fourteen konsetsu columns, two more than the insert in BangumiDL
                                ' sets.
                                For xCnt = 1 To 7
                                    For yCnt = 1 To 2
                                        sb.Append(",konsetsu")
                                        sb.Append(xCnt.ToString)
                                        sb.Append(yCnt.ToString)
                                        sb.Append("=@konsetsu")
                                        sb.Append(xCnt.ToString)
                                        sb.Append(yCnt.ToString)
                                        rowPrm.Add(New SQLiteParameter("@konsetsu" & xCnt.ToString & yCnt.ToString, SqlText(raceInfo.shussohyoInfo(tcnt).seiseki(xCnt, yCnt))))
                                    Next
                                Next

                                sb.Append(",kekkaShinnyu=@kekkaShinnyu")
                                rowPrm.Add(New SQLiteParameter("@kekkaShinnyu", SqlText(raceInfo.shussohyoInfo(tcnt).kekkaShinnyu)))
                                sb.Append(",kekkaStart=@kekkaStart")
                                rowPrm.Add(New SQLiteParameter("@kekkaStart", SqlText(raceInfo.shussohyoInfo(tcnt).kekkaStart)))
                                sb.Append(",kekkaKimarite=@kekkaKimarite")
                                rowPrm.Add(New SQLiteParameter("@kekkaKimarite", SqlText(raceInfo.shussohyoInfo(tcnt).kekkaKimarite)))
                                sb.Append(",kekkaSeiseki=@kekkaSeiseki")
                                rowPrm.Add(New SQLiteParameter("@kekkaSeiseki", SqlText(raceInfo.shussohyoInfo(tcnt).kekkaSeiseki)))

                                sb.Append(" WHERE kaisaibi=@kaisaibi")
                                rowPrm.Add(New SQLiteParameter("@kaisaibi", pKaisaibi))
                                sb.Append(" AND kaijyoNo=@kaijyoNo")
                                rowPrm.Add(New SQLiteParameter("@kaijyoNo", pKaijyoNo))
                                sb.Append(" AND raceNo=@raceNo")
                                rowPrm.Add(New SQLiteParameter("@raceNo", pRaceNo))
                                sb.Append(" AND teiban=@teiban")
                                ' teiban comes from the download, so an entrant whose teiban
                                ' matches no ShussoHyo row for the race changes nothing.
                                rowPrm.Add(New SQLiteParameter("@teiban", SqlText(raceInfo.shussohyoInfo(tcnt).teiban)))
                                Using cmndw As SQLiteCommand = conDB.CreateCommand
                                    cmndw.CommandText = sb.ToString
                                    cmndw.Parameters.AddRange(rowPrm.ToArray)
                                    cmndw.ExecuteNonQuery()
                                End Using

                            Next
                            sb.Clear()
                            ' ComputerizedPrediction is upserted through a DataAdapter: when
                            ' exactly one row exists it takes the UpdateCommand path, otherwise a
                            ' new row keyed by date, venue and race is added and inserted.
                            sb.Append("SELECT * from ComputerizedPrediction WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo AND raceNo=@raceNo")
                            Using da As New SQLiteDataAdapter(sb.ToString, conDB)
                                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                da.SelectCommand.Parameters.AddWithValue("@raceNo", pRaceNo)
                                Using tb As New DataTable
                                    da.Fill(tb)
                                    If tb.Rows.Count = 1 Then
                                        da.UpdateCommand = DBManager.GetSqlUpdateCmd(conDB, DBManager.TABLE_COMPUTERIZED_PREDICTION, DBManager.COL_COMPUTERIZED_PREDICTION)
                                    Else
                                        da.InsertCommand = DBManager.GetSqlInsertCmd(conDB, DBManager.TABLE_COMPUTERIZED_PREDICTION, DBManager.COL_COMPUTERIZED_PREDICTION)
                                        ' When no row exists the added row becomes Rows(0), so the
                                        ' assignments below fill it the same way as an existing
                                        ' row.
                                        tb.Rows.Add()
                                        tb.Rows(0).Item("kaisaibi") = pKaisaibi
                                        tb.Rows(0).Item("kaijyoNo") = pKaijyoNo
                                        tb.Rows(0).Item("raceNo") = pRaceNo
                                    End If
                                    tb.Rows(0).Item("cpRate") = raceInfo.computerizedPredictionInfo.cpRate
                                    tb.Rows(0).Item("cp2Rkaime1") = raceInfo.computerizedPredictionInfo.cp2Rkaime1
                                    tb.Rows(0).Item("cp2Rkaime2") = raceInfo.computerizedPredictionInfo.cp2Rkaime2
                                    tb.Rows(0).Item("cp2Rkaime3") = raceInfo.computerizedPredictionInfo.cp2Rkaime3
                                    tb.Rows(0).Item("cp2Rkaime4") = raceInfo.computerizedPredictionInfo.cp2Rkaime4
                                    tb.Rows(0).Item("cp3Rkaime1") = raceInfo.computerizedPredictionInfo.cp3Rkaime1
                                    tb.Rows(0).Item("cp3Rkaime2") = raceInfo.computerizedPredictionInfo.cp3Rkaime2
                                    tb.Rows(0).Item("cp3Rkaime3") = raceInfo.computerizedPredictionInfo.cp3Rkaime3
                                    tb.Rows(0).Item("cp3Rkaime4") = raceInfo.computerizedPredictionInfo.cp3Rkaime4
                                    tb.Rows(0).Item("cp3Rkaime5") = raceInfo.computerizedPredictionInfo.cp3Rkaime5
                                    tb.Rows(0).Item("cp3Rkaime6") = raceInfo.computerizedPredictionInfo.cp3Rkaime6
                                    ' Update sends each row with the command for its state: a
                                    ' modified row uses UpdateCommand and an added row
                                    ' InsertCommand, each built by DBManager for this table.
                                    da.Update(tb)
                                End Using
                            End Using

                            ' RaceInfo, every ShussoHyo row and the prediction row commit
                            ' together; a failure anywhere rolls all of them back.
                            trn.Commit()
                        Catch ex As Exception
                            trn.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

            Catch ex As Exception
                Throw

            Finally
                ' Release runs whether the transaction committed, rolled back or the connection
                ' failed, so the gate is freed before any exception leaves the method.
                DBManager.semaphore.Release()
            End Try
        Catch ex As BoatRaceDataRetryException
            '何もしない
        Catch ex As Exception
            Throw

        End Try

    End Function

    ''' <summary>
    ''' 展示データのみを書き込む(出走表を取得済みレース用)
    ''' </summary>
    ''' <param name="pKaisaibi"></param>
    ''' <param name="pKaijyoNo"></param>
    ''' <param name="pRaceNo"></param>
    ''' <returns></returns>
    Async Function GetOriginalTenji(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String) As Task

        ' Writes only the three exhibition columns tenjiShukai, tenjiMawariashi and tenjiChokusen
        ' for each entrant of one race and leaves every other ShussoHyo column as it is, so it
        ' works only on rows that BangumiDL has already inserted. As in GetSaishin, a
        ' BoatRaceDataRetryException is swallowed and any other error propagates.
        Try
            Dim raceInfo As BoatRaceCom.BoatRaceDataAccess.BoatRaceWebInfoStruct
            raceInfo = Await BoatRaceDataAccess.GetOriginalTenji(pKaisaibi, pKaijyoNo, pRaceNo)

            Try
                ' The download above has already completed, so the gate is held only for the
                ' updates.
                DBManager.semaphore.Wait()

                Using conDB As SQLiteConnection = DBManager.GetConnectDB
                    Using trn As SQLiteTransaction = conDB.BeginTransaction
                        Try
                            Dim sb As New StringBuilder("")

                            ' Entrants are walked from index 1; each gets its own command and
                            ' parameters keyed by date, venue, race and teiban, and an entrant
                            ' with no matching row changes nothing.
                            For tcnt As Integer = 1 To UBound(raceInfo.shussohyoInfo)
                                sb.Clear()
                                sb.Append("UPDATE ShussoHyo SET ")
                                sb.Append("tenjiShukai = @tenjiShukai")
                                sb.Append(",tenjiMawariashi = @tenjiMawariashi")
                                sb.Append(",tenjiChokusen = @tenjiChokusen")
                                sb.Append(" WHERE kaisaibi=@kaisaibi")
                                sb.Append(" AND kaijyoNo=@kaijyoNo")
                                sb.Append(" AND raceNo=@raceNo")
                                sb.Append(" AND teiban=@teiban")
                                Using cmndw As SQLiteCommand = conDB.CreateCommand
                                    cmndw.CommandText = sb.ToString
                                    cmndw.Parameters.AddWithValue("@tenjiShukai", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiShukai))
                                    cmndw.Parameters.AddWithValue("@tenjiMawariashi", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiMawariashi))
                                    cmndw.Parameters.AddWithValue("@tenjiChokusen", SqlText(raceInfo.shussohyoInfo(tcnt).tenjiChokusen))
                                    cmndw.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                                    cmndw.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                                    cmndw.Parameters.AddWithValue("@raceNo", pRaceNo)
                                    cmndw.Parameters.AddWithValue("@teiban", SqlText(raceInfo.shussohyoInfo(tcnt).teiban))
                                    cmndw.ExecuteNonQuery()
                                End Using

                            Next

                            ' The entrants of the race commit together or, on any failure, none of
                            ' them do.
                            trn.Commit()
                        Catch ex As Exception
                            trn.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

            Catch ex As Exception
                Throw
            Finally
                ' Release runs on every exit from this block, so a failed write does not keep the
                ' other writers waiting on DBManager.semaphore.
                DBManager.semaphore.Release()
            End Try
        Catch ex As BoatRaceDataRetryException
            '何もしない
        Catch ex As Exception
            Throw

        End Try

    End Function

End Class
