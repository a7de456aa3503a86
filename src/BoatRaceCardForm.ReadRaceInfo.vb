' Loads the meeting, race and computer-prediction data for one race from SQLite and draws them
' into the form's header grid (C1FlexGridRaceInfo1) and prediction grid (C1FlexGridCP).
' ReadRaceInfo runs three parameterized queries keyed by _Kaisaibi, _KaijyoNo and, for the last
' two, _RaceNo, each on its own connection. KaisaiInfo supplies the day number, grade and title.
' RaceInfo supplies the race name, deadline times, odds timestamps and cancel flag, and triggers
' the header drawing. ComputerizedPrediction fills _CpInfo, which is then laid out as exacta and
' trifecta rows. The KaisaiInfo read must come first, because the header's grade and title cells
' use _Grade, _Title and _NichimeMoji set by it.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Text
Imports BoatRaceCom
Imports AppProgramAdmin


Partial Friend Class BoatRaceCardForm
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 開催日、会場、レース番号、レース名、回、編、締切時刻、の読込
    ''' </summary>
#Disable Warning IDE1006 ' 命名スタイル
    ''' <summary>
    ''' Expects _Kaisaibi to be an eight-character yyyymmdd string, because later steps slice it
    ''' with Mid at positions 1–4, 5–6 and 7–8. It also expects _KaijyoNo and _RaceNo to be set
    ''' before the call. The results are stored in form fields and grid cells rather than returned.
    ''' </summary>
    Private Sub ReadRaceInfo()
#Enable Warning IDE1006 ' 命名スタイル
        Try
            Dim CommandString As New StringBuilder("")
            Dim NichimeMoji As String = ""
            Dim ShinnyuHoho As String
            Dim ShinnyuHohoString As String = ""
            Dim Grade As String = ""
            Dim Title As String = ""
            Dim RaceName As String = ""
            Dim Denwashimekiri As String = ""
            Dim ShussoTime As String = ""
            ' _DrawaStatus:描画状況
            '   0:未描画         1:描画中         2:描画完了    3:停止中
            Dim kaime As String
            ' n is the grid row cursor for the prediction layout. teiban is only used as the
            ' column index when the grid is cleared.
            Dim n As Integer
            Dim teiban As Integer

            ' Draw開始 
            _DrawaStatus = 0

            ' The same StringBuilder holds all three queries, so it is cleared before each one is
            ' built.
            Call CommandString.Clear()
            CommandString.Append("Select * from KaisaiInfo WHERE kaisaibi=@kaisaibi")
            CommandString.Append(" AND kaijyoNo=@kaijyoNo")


            ' Each query opens a fresh connection from DBManager.GetConnectDB. The Using blocks
            ' dispose the connection, adapter and table even when Fill throws.
            Using Conn As System.Data.SQLite.SQLiteConnection = DBManager.GetConnectDB()
                Using Sqliteda As New System.Data.SQLite.SQLiteDataAdapter(CommandString.ToString(), Conn)
                    ' The key values are bound as parameters rather than pasted into the SQL text.
                    Sqliteda.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    Sqliteda.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    Using Dt As New DataTable()
                        Sqliteda.Fill(Dt)
                        ' The fields are assigned only when exactly one row matches. With zero or
                        ' several rows, _Nichime, _Grade and _Title keep whatever values they held
                        ' before this call.
                        If Dt.Rows.Count = 1 Then
                            _Nichime = TypeChangeCom.DBNull2Int(Dt.Rows(0)("nichime"))
                            _Grade = TypeChangeCom.DBNull2Str(Dt.Rows(0)("grade"))
                            _Title = TypeChangeCom.DBNull2Str(Dt.Rows(0)("title"))
                        End If
                    End Using
                End Using
            End Using
            ' 何日目かの文字
            Select Case _Nichime
                ' Day 0 gives empty text, so the title cell later shows the title and race name
                ' with two spaces between them.
                Case 0
                    _NichimeMoji = ""
                Case 1
                    _NichimeMoji = "初日"
                Case Else
                    ' StrConv with vbWide turns the digits full-width. For example, _Nichime 3
                    ' becomes "３日目" and 12 becomes "１２日目".
                    _NichimeMoji = StrConv(_Nichime.ToString(), vbWide) & "日目"
            End Select

            ' レース名と情報の取得
            CommandString.Clear()
            ' This query differs from the first one by the extra raceNo condition, so it selects a
            ' single race of the meeting.
            CommandString.Append("SELECT * from RaceInfo WHERE kaisaibi=@kaisaibi")
            CommandString.Append(" AND kaijyoNo=@kaijyoNo")
            CommandString.Append(" AND raceNo=@raceNo")
            Using Conn2 As System.Data.SQLite.SQLiteConnection = DBManager.GetConnectDB()
                Using Sqliteda2 As New System.Data.SQLite.SQLiteDataAdapter(CommandString.ToString(), Conn2)
                    Sqliteda2.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    Sqliteda2.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    Sqliteda2.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)
                    Using Dt2 As New DataTable()
                        Sqliteda2.Fill(Dt2)
                        ' Everything in this block depends on exactly one RaceInfo row matching:
                        ' the header cells, the time fields, the alert settings and the
                        ' SetTimeColor call. Otherwise the header grid keeps its previous contents
                        ' and none of those fields change.
                        If Dt2.Rows.Count = 1 Then
                            ShinnyuHoho = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("shinnyuHoho"))
                            ' Codes other than "0" and "1" leave ShinnyuHohoString empty. Cell
                            ' (0,3) then shows nothing and falls into the yellow style branch
                            ' below.
                            Select Case ShinnyuHoho
                                Case "0"
                                    ShinnyuHohoString = "進入自由"
                                Case "1"
                                    ShinnyuHohoString = "進入固定"
                            End Select
                            _RaceName = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("raceName"))
                            _Denwashimekiri = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("denwashimekiri"))
                            ' The scheduled start time is derived from the phone-voting deadline
                            ' by BoatRaceInfo.GetHassoHHMM. The Mid calls below read that result
                            ' as HHMM text.
                            _ShussoTime = BoatRaceInfo.GetHassoHHMM(_Denwashimekiri)
                            ' Odds timestamps fill _OddsTime slots 1 through 7 from seven matching
                            ' columns; slot 0 is not touched here.
                            _OddsTime(1) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds1SaishinTime"))
                            _OddsTime(2) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds2SaishinTime"))
                            _OddsTime(3) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds3SaishinTime"))
                            _OddsTime(4) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds4SaishinTime"))
                            _OddsTime(5) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds5SaishinTime"))
                            _OddsTime(6) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds6SaishinTime"))
                            _OddsTime(7) = TypeChangeCom.DBNull2Str(Dt2.Rows(0)("odds7SaishinTime"))
                            _ChushiFlg = TypeChangeCom.DBNull2Int(Dt2.Rows(0)("chushiFlg"))
                            ' Builds "yyyy/MM/dd HH:mm" text from the date and the HHMM deadline.
                            ' For example, a deadline of "1530" yields the time part "15:30". A
                            ' shorter deadline string gives shorter or empty pieces, because Mid
                            ' returns "" past the end instead of throwing.
                            _DenwaShimekiriDateTime = Mid(_Kaisaibi, 1, 4) & "/" & Mid(_Kaisaibi, 5, 2) & "/" & Mid(_Kaisaibi, 7, 2) & " " & Mid(_Denwashimekiri, 1, 2) & ":" & Mid(_Denwashimekiri, 3, 2)
                            ' Uses the same layout as the previous line, but takes its time from
                            ' the derived start time instead of the deadline.
                            _ShussoDateTime = Mid(_Kaisaibi, 1, 4) & "/" & Mid(_Kaisaibi, 5, 2) & "/" & Mid(_Kaisaibi, 7, 2) & " " & Mid(_ShussoTime, 1, 2) & ":" & Mid(_ShussoTime, 3, 2)
                            ' Cell (0,0) shows the venue name, then the raw venue number followed
                            ' by "#".
                            C1FlexGridRaceInfo1(0, 0) = BoatRaceInfo.GetKaijyoName(_KaijyoNo) & " " & _KaijyoNo & "#"
                            C1FlexGridRaceInfo1.SetCellStyle(0, 0, "Big.NormalBtn")
                            ' The whole date text, digits included, is widened. So yyyymmdd
                            ' becomes full-width "yyyy年mm月dd日".
                            C1FlexGridRaceInfo1(0, 1) = StrConv(Mid(_Kaisaibi, 1, 4) & "年" & Mid(_Kaisaibi, 5, 2) & "月" & Mid(_Kaisaibi, 7, 2) & "日", vbWide)
                            C1FlexGridRaceInfo1.SetCellStyle(0, 1, "Big.Output.Center.White.Black")
                            ' CInt drops any leading zero, so a race number of "05" is shown as
                            ' "5R". A non-numeric value throws and ends in ExceptionProcess.
                            C1FlexGridRaceInfo1(0, 2) = CInt(_RaceNo).ToString() & "R"
                            C1FlexGridRaceInfo1.SetCellStyle(0, 2, "Big.Output.Center.White.Black")
                            C1FlexGridRaceInfo1(0, 3) = ShinnyuHohoString
                            ' Fixed-course races are drawn red on white so they stand out.
                            ' Free-course races, and races with no recognised code, use yellow on
                            ' black.
                            If ShinnyuHohoString = "進入固定" Then
                                C1FlexGridRaceInfo1.SetCellStyle(0, 3, "Big.Output.Center.Red.White")
                            Else
                                C1FlexGridRaceInfo1.SetCellStyle(0, 3, "Big.Output.Center.Yellow.Black")
                            End If
                            C1FlexGridRaceInfo1(0, 4) = BoatRaceInfo.GetGradeName(_Grade)
                            ' The style name is built from the raw grade code: code X selects
                            ' "Big.TitleGradeX". That style has to exist in the grid for every
                            ' grade value stored.
                            C1FlexGridRaceInfo1.SetCellStyle(0, 4, "Big.TitleGrade" & _Grade)
                            C1FlexGridRaceInfo1(0, 5) = _Title & " " & _NichimeMoji & " " & _RaceName
                            C1FlexGridRaceInfo1.SetCellStyle(0, 5, "Big.Output.Left.White.Black")

                            ' Cells 6 and 8 get full-width deadline and start-time text; column 7
                            ' is not written here.
                            C1FlexGridRaceInfo1(0, 6) = StrConv("電話投票締切 " & Mid(_Denwashimekiri, 1, 2) & ":" & Mid(_Denwashimekiri, 3, 2), vbWide)
                            C1FlexGridRaceInfo1(0, 8) = StrConv("発走予定 " & Mid(_ShussoTime, 1, 2) & ":" & Mid(_ShussoTime, 3, 2), vbWide)

                            ' メッセージ表示設定関連
                            _TimeAlertSound1 = CInt(RegistryCom.GetCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound1", "0"))
                            _TimeAlertSound2 = CInt(RegistryCom.GetCurrentUserRegistry(REG_ENV_SUBKEY, "TimeAlertSound2", "0"))
                            ' SetTimeColor runs only after the deadline and start datetimes and
                            ' both alert settings have been set in this block.
                            Call SetTimeColor()
                        End If
                    End Using
                End Using
            End Using

            ' 初期化
            C1FlexGridCP(0, 0) = "コンピュータ予想"
            ' Rows 3 to 12, columns 0 to 4, are blanked and greyed. This keeps picks from a
            ' previously shown race from surviving when the new race has fewer entries.
            For n = 3 To 12
                For teiban = 0 To 4
                    Me.C1FlexGridCP(n, teiban) = ""
                    Me.C1FlexGridCP.SetCellStyle(n, teiban, "OutPut.Center.Gray.Black")
                Next
            Next
            ' _CpInfo is reset before the query. If no prediction row exists, the layout below
            ' sees rate 0 and empty strings, and draws only "☆☆☆☆☆" in the header cell.
            With _CpInfo
                .cpRate = 0
                .cp2Rkaime1 = ""
                .cp2Rkaime2 = ""
                .cp2Rkaime3 = ""
                .cp2Rkaime4 = ""
                .cp3Rkaime1 = ""
                .cp3Rkaime2 = ""
                .cp3Rkaime3 = ""
                .cp3Rkaime4 = ""
                .cp3Rkaime5 = ""
                .cp3Rkaime6 = ""
            End With

            Call CommandString.Clear()
            CommandString.Append("SELECT * from ComputerizedPrediction WHERE kaisaibi=@kaisaibi")
            CommandString.Append(" AND kaijyoNo=@kaijyoNo")
            CommandString.Append(" AND raceNo=@raceNo")
            ' DBから予想データの取得
            Using Conn As System.Data.SQLite.SQLiteConnection = DBManager.GetConnectDB()
                Using Sqliteda As New System.Data.SQLite.SQLiteDataAdapter(CommandString.ToString(), Conn)
                    Sqliteda.SelectCommand.Parameters.AddWithValue("@kaisaibi", _Kaisaibi)
                    Sqliteda.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                    Sqliteda.SelectCommand.Parameters.AddWithValue("@raceNo", _RaceNo)
                    Using Dt As New DataTable()
                        Sqliteda.Fill(Dt)
                        ' Only a single matching row is loaded. Otherwise the reset values above
                        ' stay in place.
                        If Dt.Rows.Count = 1 Then
                            With _CpInfo
                                .cpRate = TypeChangeCom.DBNull2Int(Dt.Rows(0)("cpRate"))
                                .cp2Rkaime1 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp2Rkaime1"))
                                .cp2Rkaime2 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp2Rkaime2"))
                                .cp2Rkaime3 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp2Rkaime3"))
                                .cp2Rkaime4 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp2Rkaime4"))
                                .cp3Rkaime1 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime1"))
                                .cp3Rkaime2 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime2"))
                                .cp3Rkaime3 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime3"))
                                .cp3Rkaime4 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime4"))
                                .cp3Rkaime5 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime5"))
                                .cp3Rkaime6 = TypeChangeCom.DBNull2Str(Dt.Rows(0)("cp3Rkaime6"))
                            End With
                        End If
                    End Using
                End Using
            End Using

            ' n starts at 2 so that, when cp2Rkaime1 is empty, the following exacta entries begin
            ' at row 3.
            n = 2
            ' The rating becomes five symbols, filled ones first. For example, cpRate 3 gives
            ' "★★★☆☆". A cpRate below 0 or above 5 makes New String get a negative count, which
            ' throws and ends in ExceptionProcess.
            kaime = New String("★"c, _CpInfo.cpRate) & New String("☆"c, 5 - _CpInfo.cpRate)

            ' １着２着を表示
            C1FlexGridCP(0, 0) = "コンピュータ予想 " & vbCrLf & kaime
            ' Exacta strings are read by position: character 1 is the first boat, character 2 the
            ' separator, character 3 the second boat. "1-3" writes one row (1, 3). Each digit also
            ' picks the cell style "Teiban" plus that digit.
            If Trim(_CpInfo.cp2Rkaime1) <> "" Then
                ' The first exacta entry always starts at row 3, so n is set rather than
                ' incremented.
                n = 3
                kaime = Mid(_CpInfo.cp2Rkaime1, 1, 1)
                C1FlexGridCP(n, 0) = kaime
                C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp2Rkaime1, 3, 1)
                C1FlexGridCP(n, 1) = kaime
                C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                ' "=" marks a pick that covers both orders. The reversed pair goes on the next
                ' row, so "1=3" fills row 3 with (1, 3) and row 4 with (3, 1).
                If Mid(_CpInfo.cp2Rkaime1, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp2Rkaime1, 3, 1)
                    C1FlexGridCP(n, 0) = kaime
                    C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp2Rkaime1, 1, 1)
                    C1FlexGridCP(n, 1) = kaime
                    C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                End If
            End If
            ' Each later entry goes on the row after the last one used. If cp2Rkaime1 is "1=2"
            ' (rows 3 and 4), then cp2Rkaime2 "1-3" lands on row 5. An empty entry uses no row.
            If Trim(_CpInfo.cp2Rkaime2) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp2Rkaime2, 1, 1)
                C1FlexGridCP(n, 0) = kaime
                C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp2Rkaime2, 3, 1)
                C1FlexGridCP(n, 1) = kaime
                C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                If Mid(_CpInfo.cp2Rkaime2, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp2Rkaime2, 3, 1)
                    C1FlexGridCP(n, 0) = kaime
                    C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp2Rkaime2, 1, 1)
                    C1FlexGridCP(n, 1) = kaime
                    C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                End If
            End If
            ' Same rule as the entry above: one row, plus a second reversed row when character 2
            ' is "=".
            If Trim(_CpInfo.cp2Rkaime3) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp2Rkaime3, 1, 1)
                C1FlexGridCP(n, 0) = kaime
                C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp2Rkaime3, 3, 1)
                C1FlexGridCP(n, 1) = kaime
                C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                If Mid(_CpInfo.cp2Rkaime3, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp2Rkaime3, 3, 1)
                    C1FlexGridCP(n, 0) = kaime
                    C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp2Rkaime3, 1, 1)
                    C1FlexGridCP(n, 1) = kaime
                    C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                End If
            End If
            ' The fourth exacta entry follows the same rule. With every entry doubled by "=", the
            ' exacta columns reach row 10.
            If Trim(_CpInfo.cp2Rkaime4) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp2Rkaime4, 1, 1)
                C1FlexGridCP(n, 0) = kaime
                C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp2Rkaime4, 3, 1)
                C1FlexGridCP(n, 1) = kaime
                C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                If Mid(_CpInfo.cp2Rkaime4, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp2Rkaime4, 3, 1)
                    C1FlexGridCP(n, 0) = kaime
                    C1FlexGridCP.SetCellStyle(n, 0, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp2Rkaime4, 1, 1)
                    C1FlexGridCP(n, 1) = kaime
                    C1FlexGridCP.SetCellStyle(n, 1, "Teiban" & kaime)
                End If
            End If
            ' n goes back to 3 because the trifecta columns 2 to 4 share their rows with the
            ' exacta columns 0 and 1 and start again at the top row. If cp3Rkaime1 is empty, n is
            ' reset to 2 so the later trifecta entries still begin at row 3.
            n = 2
            ' Trifecta strings put boats at characters 1, 3 and 5, written to columns 2, 3 and 4.
            ' For example, "1-2-3" fills one row with (1, 2, 3).
            If Trim(_CpInfo.cp3Rkaime1) <> "" Then
                ' As with the exacta list, the first trifecta entry is pinned to row 3 no matter
                ' how many exacta rows were used.
                n = 3
                kaime = Mid(_CpInfo.cp3Rkaime1, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime1, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime1, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                ' Only character 2 is tested for "=", so only the first two boats swap. "1=2-3"
                ' writes (1, 2, 3) and then (2, 1, 3), and the third boat stays in column 4 on
                ' both rows.
                If Mid(_CpInfo.cp3Rkaime1, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime1, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime1, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime1, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' Later trifecta entries continue from the last row used. If cp3Rkaime1 is "1=2-3"
            ' (rows 3 and 4), then cp3Rkaime2 "1-3-2" lands on row 5.
            If Trim(_CpInfo.cp3Rkaime2) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp3Rkaime2, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime2, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime2, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                If Mid(_CpInfo.cp3Rkaime2, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime2, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime2, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime2, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' Same layout as the entries above: one row, plus a row with the first two boats
            ' swapped when character 2 is "=".
            If Trim(_CpInfo.cp3Rkaime3) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp3Rkaime3, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime3, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime3, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                If Mid(_CpInfo.cp3Rkaime3, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime3, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime3, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime3, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' Columns 2 to 4 are filled independently of columns 0 and 1. An exacta and a trifecta
            ' pick can therefore share a row without affecting each other.
            If Trim(_CpInfo.cp3Rkaime4) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp3Rkaime4, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime4, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime4, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                If Mid(_CpInfo.cp3Rkaime4, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime4, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime4, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime4, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' The row cursor keeps advancing by one per entry, or by two for an "=" entry.
            If Trim(_CpInfo.cp3Rkaime5) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp3Rkaime5, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime5, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime5, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                If Mid(_CpInfo.cp3Rkaime5, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime5, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime5, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime5, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' The sixth and last trifecta entry follows the same rule as the others.
            If Trim(_CpInfo.cp3Rkaime6) <> "" Then
                n = n + 1
                kaime = Mid(_CpInfo.cp3Rkaime6, 1, 1)
                C1FlexGridCP(n, 2) = kaime
                C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime6, 3, 1)
                C1FlexGridCP(n, 3) = kaime
                C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                kaime = Mid(_CpInfo.cp3Rkaime6, 5, 1)
                C1FlexGridCP(n, 4) = kaime
                C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                If Mid(_CpInfo.cp3Rkaime6, 2, 1) = "=" Then
                    n = n + 1
                    kaime = Mid(_CpInfo.cp3Rkaime6, 3, 1)
                    C1FlexGridCP(n, 2) = kaime
                    C1FlexGridCP.SetCellStyle(n, 2, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime6, 1, 1)
                    C1FlexGridCP(n, 3) = kaime
                    C1FlexGridCP.SetCellStyle(n, 3, "Teiban" & kaime)
                    kaime = Mid(_CpInfo.cp3Rkaime6, 5, 1)
                    C1FlexGridCP(n, 4) = kaime
                    C1FlexGridCP.SetCellStyle(n, 4, "Teiban" & kaime)
                End If
            End If
            ' Reached only when every earlier step succeeded. Any exception skips this call and
            ' leaves the grids partly filled.
            Call KaishuritsuSaitekikaSet()

        Catch ex As Exception
            ' Database errors, CInt failures and the star-count exception above all end here. The
            ' remaining drawing is abandoned rather than retried.
            Call ExceptionProcess(ex)
        End Try
    End Sub

End Class
