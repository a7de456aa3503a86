Option Strict Off
Option Explicit On

Imports BoatCommander2.AppProgramAdmin
Imports System.Data.SQLite

Partial Module DBAccess


    ''' <summary>
    ''' 出走表を取得し、出走表構造体を返す
    ''' </summary>
    Public Function GetShussoHyo(ByVal pKaisaibi As String _
                              , ByVal pKaijyoNo As String _
                              , ByVal pRaceNo As String _
                              , ByVal pIndexNumberSetInfo() As OriginalIndexNumberSetForm.IndexNumberSetInfoStruct _
                               ) As BoatRaceCom.BoatRaceDataAccess.ShussoHyoStruct()

        ' The result is indexed by boat number from 1 to BoatRaceInfo.GetMaxKyosoSu, and slot 0 is
        ' never filled. Every loop below starts at 1. The array is sorted twice before it is
        ' returned, so position and boat number only match until the first sort.
        Dim thisShussoHyo(0) As BoatRaceCom.BoatRaceDataAccess.ShussoHyoStruct


        ' All of the work, from the meet-day lookup to the final sort, runs inside this Try, so a
        ' database, conversion or index failure ends the call with an exception and the caller
        ' never receives a half-built array.
        Try

            ' The GetData instance is used only once, to turn the meet date into the period key
            ' that bounds the FanTecho profile lookup for every entry.
            Dim cGetData As New GetData
            Dim sKikan As String
            ' sKikan is the upper bound for the profile lookup further down. The newest FanTecho
            ' record whose kikan is at or before this value is used.
            sKikan = cGetData.GetKikan(pKaisaibi)

            ' nichime is the meet day of the requested date, and it sets how many earlier days of
            ' seiseki the results loop reads for each entry.
            Dim nichime As Integer
            ' nichime stays 0 unless exactly one KaisaiInfo row matches. With 0 or 1, the loop
            ' over earlier meet days runs no times, so nothing from earlier days is counted.
            nichime = 0


            ' One StringBuilder holds each SQL text in turn, and every later query calls Clear
            ' before Append, so the three statements never run together in one command.
            Dim sql As Text.StringBuilder = New Text.StringBuilder("")
            ' The date and venue are bound as named parameters instead of being joined into the
            ' SQL text, so their values need no quoting.
            sql.Append("SELECT * from KaisaiInfo WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo")
            ' Each Using opens its own connection from DBManager.GetConnectDB, and End Using
            ' disposes the connection, adapter and table before the entry query opens another.
            Using cn As SQLiteConnection = DBManager.GetConnectDB,
                da As SQLiteDataAdapter = New SQLiteDataAdapter(sql.ToString, cn),
                dt As DataTable = New DataTable()

                ' The parameter names must match the @ names in the SQL text exactly. AddWithValue
                ' takes its type from the String argument.
                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                ' Fill loads every matching row into dt. Only the row count and, when there is
                ' exactly one row, its nichime column are used.
                da.Fill(dt)
                ' If no row or more than one row matches, the day number is left unset rather than
                ' taken from an arbitrary row.
                If dt.Rows.Count = 1 Then
                    ' For example, a value of 3 here makes the results loop read days 1 and 2 in
                    ' full, plus today's first slot when hayami allows it.
                    nichime = TypeChangeCom.DBNull2Int(dt.Rows(0).Item("nichime"))
                End If
            End Using

            ' ReDim throws away the one-slot array and sizes it to 0..GetMaxKyosoSu. Every slot
            ' from 1 is then initialized, so boat numbers with no ShussoHyo row still have usable
            ' fields for the ranking loops.
            ReDim thisShussoHyo(BoatRaceInfo.GetMaxKyosoSu)
            ' i is shared by every per-entry loop in this method, from initialization through the
            ' index scores, and each For resets it.
            Dim i As Integer
            ' After the ReDim this upper bound equals UBound(thisShussoHyo), so this loop, the
            ' results loop and the later UBound loops all visit the same slots from 1.
            For i = 1 To BoatRaceInfo.GetMaxKyosoSu
                ' Initialize runs before any row is copied in, so a slot filled from the table
                ' starts from the same state as a slot left empty.
                thisShussoHyo(i).Initialize()
            Next i

            ' The builder is cleared and refilled for the entry query, and it is cleared again for
            ' each entry's profile query inside the row loop.
            sql.Clear()
            ' ORDER BY teiban returns rows in boat-number order, but placement does not depend on
            ' it, because each row goes to the slot its own teiban names.
            sql.Append("SELECT * from ShussoHyo WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo AND raceNo=@raceNo ORDER BY teiban ASC")


            '出走表核心の設定（テーブルより）
            Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB,
            da As SQLiteDataAdapter = New SQLiteDataAdapter(sql.ToString, cn),
            dt As DataTable = New DataTable()
                ' The date, venue and race number fill the three placeholders. pRaceNo is also
                ' parsed with CInt later for the hayami check, so a non-numeric race number fails
                ' there and the Catch rethrows it.
                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
                da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
                da.SelectCommand.Parameters.AddWithValue("@raceNo", pRaceNo)
                ' dt stays open until this Using ends, so the profile queries below run while the
                ' race's rows are still loaded.
                da.Fill(dt)

                ' i2 walks the result rows by position, while teiban chooses the target slot. The
                ' two differ whenever a boat number has no row.
                Dim i2 As Integer
                Dim teiban As Integer
                ' With zero rows the body never runs, and every slot keeps only its Initialize
                ' state, yet the ranking and index steps below still run over all of them.
                For i2 = 0 To dt.Rows.Count - 1
                    ' The row's teiban value is used directly as the array index. It must lie
                    ' within 1..GetMaxKyosoSu. If two rows share a teiban, the later row
                    ' overwrites the earlier one.
                    teiban = TypeChangeCom.DBNull2Int(dt.Rows(i2).Item("teiban"))
                    ' With on an array element of a structure works on the element itself, so each
                    ' assignment in this block changes thisShussoHyo(teiban) in place. A teiban
                    ' outside the array bounds throws here.
                    With thisShussoHyo(teiban)
                        ' The teiban text is kept beside the numeric index. The index step uses
                        ' this string to look up the boat-number bonus.
                        .teiban = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("teiban"))
                        ' torokuBango must be set before the profile query further down in this
                        ' iteration, which binds it as its key.
                        .torokuBango = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("torokuBango"))
                        ' The attention mark is reset to "0" for every loaded entry, whatever the
                        ' table holds.
                        .chumoku = "0"

                        ' senshuMei through choseiJyuryo are copied as text only, and nothing
                        ' later in this method reads them.
                        .senshuMei = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("senshuMei"))
                        .nenrei = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("nenrei"))
                        .shibu = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("shibu"))
                        .taijyu = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("taijyu"))
                        .choseiJyuryo = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("choseiJyuryo"))
                        ' kyubetsu must be set before the profile block, which appends it to
                        ' kyubetsuSeni. The index step compares it with "A1", "A2", "B1" and "B2".
                        .kyubetsu = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("kyubetsu"))
                        ' countF and countL are read as integers so the index step can tell a
                        ' count of 1 from a count of 2 or more.
                        .countF = TypeChangeCom.DBNull2Int(dt.Rows(i2).Item("countF"))
                        .countL = TypeChangeCom.DBNull2Int(dt.Rows(i2).Item("countL"))

                        ' averageStart and the six rates are Decimals. They feed the rank loops,
                        ' where a value of 0 in every entry switches that rank off.
                        .averageStart = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("averageStart"))
                        .zenkokuShoritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("zenkokuShoritsu"))
                        .zenkoku2ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("zenkoku2ritsu"))
                        .zenkoku3ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("zenkoku3ritsu"))
                        .tochiShoritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("tochiShoritsu"))
                        .tochi2ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("tochi2ritsu"))
                        .tochi3ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("tochi3ritsu"))

                        ' The motor and boat numbers stay text, while their 2- and 3-place rates
                        ' become Decimals that are ranked further down.
                        .motorbango = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("motorbango"))
                        .motor2ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("motor2ritsu"))
                        .motor3ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("motor3ritsu"))
                        .boatbango = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("boatbango"))
                        .boat2ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("boat2ritsu"))
                        .boat3ritsu = TypeChangeCom.DBNull2Dec(dt.Rows(i2).Item("boat3ritsu"))

                        ' tilt, propeller and buhinkokan are copied as text and are not used in
                        ' any calculation here.
                        .tilt = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tilt"))
                        .propeller = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("propeller"))
                        .buhinkokan = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("buhinkokan"))

                        ' The exhibition values stay strings. The course chooses the profile block
                        ' and the course points, and the other five are parsed with str2Dec only
                        ' when they are ranked.
                        .tenjiShinnyu = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiShinnyu"))
                        .tenjiStart = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiStart"))
                        .tenjiTime = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiTime"))
                        .tenjiShuKai = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiShuKai"))
                        .tenjiMawariashi = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiMawariashi"))
                        .tenjiChokusen = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("tenjiChokusen"))

                        ' seiseki(k, j) holds the j-th result of meet day k, for seven days with
                        ' two results each. The results loop reads days 1 to nichime-1, and
                        ' today's first slot.
                        .seiseki(1, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu11"))
                        ' The column names encode day and slot, so konsetsu52 fills seiseki(5, 2),
                        ' the second result of day 5.
                        .seiseki(1, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu12"))
                        .seiseki(2, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu21"))
                        .seiseki(2, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu22"))
                        .seiseki(3, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu31"))
                        .seiseki(3, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu32"))
                        .seiseki(4, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu41"))
                        .seiseki(4, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu42"))
                        .seiseki(5, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu51"))
                        .seiseki(5, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu52"))
                        .seiseki(6, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu61"))
                        .seiseki(6, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu62"))
                        .seiseki(7, 1) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu71"))
                        .seiseki(7, 2) = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("konsetsu72"))

                        ' hayami is compared as a number with pRaceNo in the results loop. A
                        ' non-numeric value means today's first result is never counted.
                        .hayami = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("hayami"))

                        ' The race result fields are copied through and not used by any
                        ' calculation in this method.
                        .kekkaShinnyu = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("kekkaShinnyu"))
                        .kekkaStart = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("kekkaStart"))
                        .kekkaKimarite = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("kekkaKimarite"))
                        .kekkaSeiseki = TypeChangeCom.DBNull2Str(dt.Rows(i2).Item("kekkaSeiseki"))


                        '選手の詳細情報を取得
                        sql.Clear()
                        ' This query runs on the outer connection cn while the race's rows are
                        ' being processed. LIMIT 1 with ORDER BY kikan DESC means at most one
                        ' profile row: the latest one not after sKikan.
                        sql.Append("SELECT * FROM FanTecho WHERE torokuBango=@torokuBango AND kikan<=@kikan ORDER BY kikan DESC LIMIT 1")
                        ' A new adapter and table are made for each entry and disposed before the
                        ' next row. cn belongs to the outer Using and is disposed only after every
                        ' row is done.
                        Using da2 As SQLiteDataAdapter = New SQLiteDataAdapter(sql.ToString, cn),
                    dt2 As DataTable = New DataTable()
                            ' Inside the With block, .torokuBango is the value just copied from
                            ' this row. sKikan is the same bound for every entry.
                            da2.SelectCommand.Parameters.AddWithValue("@torokuBango", .torokuBango)
                            da2.SelectCommand.Parameters.AddWithValue("@kikan", sKikan)
                            ' At most one row comes back, because of the LIMIT, so the check below
                            ' tests for exactly one.
                            da2.Fill(dt2)
                            ' If no profile row exists, every profile field keeps its value from
                            ' Initialize. If a row exists but naiyo is null, the Else branch below
                            ' zeroes only the listed fields.
                            If dt2.Rows.Count = 1 Then
                                ' Only a non-null naiyo is parsed. Its ToString text is what gets
                                ' encoded into bytes next.
                                If Not IsDBNull(dt2.Rows(0).Item("naiyo")) Then
                                    Dim dtData() As Byte
                                    ' naiyo is a fixed-width text record. It is re-encoded to
                                    ' Shift-JIS so that the numeric offsets below count bytes,
                                    ' with a double-byte character taking two positions. A
                                    ' different encoding would shift every field.
                                    dtData = System.Text.Encoding.GetEncoding("shift-jis").GetBytes(dt2.Rows(0).Item("naiyo").ToString)

                                    ' byte2str takes a start offset and a byte length. The kana
                                    ' name spans 15 bytes and is trimmed of its padding.
                                    .senshuMeiKana = TypeChangeCom.byte2str(dtData, 17, 15).Trim
                                    ' Full-width and half-width spaces are removed before the
                                    ' first two characters are kept, so padding never reaches the
                                    ' stored value.
                                    .shusshin = Left(TypeChangeCom.byte2str(dtData, 407, 6).Trim.Replace("　", "").Replace(" ", ""), 2)
                                    ' sex is read as a one-byte integer. The index step gives
                                    ' points only for the values 1 and 2.
                                    .sex = TypeChangeCom.byte2Int(dtData, 45, 1)
                                    ' shincho and yoseiki keep their fixed widths with no trim,
                                    ' while ketuekigta is trimmed.
                                    .shincho = TypeChangeCom.byte2str(dtData, 48, 3)
                                    .ketuekigta = TypeChangeCom.byte2str(dtData, 53, 2).Trim
                                    .yoseiki = TypeChangeCom.byte2str(dtData, 192, 3)

                                    ' Each index value spans two bytes. noryokuShisu also decides
                                    ' which entries take part in the average start rank, and it
                                    ' drives the noryokuShisu rank.
                                    .noryokuShisuZenki = TypeChangeCom.byte2Int(dtData, 163, 2)
                                    .noryokuShisu = TypeChangeCom.byte2Int(dtData, 167, 2)
                                    ' These values are stored as scaled integers. For example, a
                                    ' raw 17 becomes 0.17 and a raw 655 becomes 6.55 (both divided
                                    ' by 100). For kibetsuFukushoRitsu, a raw 452 becomes 45.2
                                    ' (divided by 10).
                                    .kibetsuStarttiming = TypeChangeCom.byte2Int(dtData, 76, 3) / 100
                                    .kibetsuZenkokuShoRitsu = TypeChangeCom.byte2Int(dtData, 55, 4) / 100
                                    .kibetsuFukushoRitsu = TypeChangeCom.byte2Int(dtData, 59, 4) / 10
                                    ' The counts of wins, seconds, starts, finals and titles are
                                    ' plain integers with no scaling, unlike the three rates above
                                    ' them.
                                    .kibetsu1chakuKaisu = TypeChangeCom.byte2Int(dtData, 63, 3)
                                    .kibetsu2chakuKaisu = TypeChangeCom.byte2Int(dtData, 66, 3)
                                    ' Offset 69 is read here and read again into shussoKaisu
                                    ' below, so the two fields always hold the same number.
                                    .kibetsuShussoKaisu = TypeChangeCom.byte2Int(dtData, 69, 3)
                                    .kibetsuYushutsuKaisu = TypeChangeCom.byte2Int(dtData, 72, 2)
                                    .kibetsuYushoKaisu = TypeChangeCom.byte2Int(dtData, 74, 2)

                                    ' The period bounds are copied as 8-byte text, with no trim
                                    ' and no date parsing.
                                    .kibetsuKikanFrom = TypeChangeCom.byte2str(dtData, 176, 8)
                                    .kibetsuKikanTo = TypeChangeCom.byte2str(dtData, 184, 8)

                                    ' The three earlier grades are read in the order 161, 159, 157
                                    ' and then the current kyubetsu is appended, for example
                                    ' "B1→A2→A2→A1".
                                    .kyubetsuSeni = TypeChangeCom.byte2str(dtData, 161, 2) & "→" _
                                                    & TypeChangeCom.byte2str(dtData, 159, 2) & "→" _
                                                    & TypeChangeCom.byte2str(dtData, 157, 2) & "→" _
                                                    & .kyubetsu
                                    ' This reads the same bytes as noryokuShisuZenki and
                                    ' noryokuShisu just above, for example "52→55".
                                    .noryokushisuSeni = TypeChangeCom.byte2Int(dtData, 163, 2).ToString & "→" _
                                                         & TypeChangeCom.byte2Int(dtData, 167, 2).ToString

                                    ' This is the same field as kibetsuShussoKaisu. It is kept
                                    ' separately because it is the divisor for the three rates
                                    ' below.
                                    .shussoKaisu = TypeChangeCom.byte2Int(dtData, 69, 3)
                                    ' Offsets 157 and 159 are the same bytes as the last two
                                    ' earlier grades in kyubetsuSeni, stored here one field each.
                                    .kyubetsuZenki = TypeChangeCom.byte2str(dtData, 157, 2)
                                    .kyubetsuZenZenki = TypeChangeCom.byte2str(dtData, 159, 2)

                                    ' The three totals add up over all six blocks and become the
                                    ' numerators of the period rates, with shussoKaisu as the
                                    ' divisor.
                                    Dim chaku1RitsuAll As Integer
                                    chaku1RitsuAll = 0

                                    Dim chaku2RitsuAll As Integer
                                    chaku2RitsuAll = 0

                                    Dim chaku3RitsuAll As Integer
                                    chaku3RitsuAll = 0

                                    ' The record holds six blocks of 34 bytes each, and block j
                                    ' starts at 195 + 34*(j-1). The first three 3-byte counts of
                                    ' every block are added up. For example, j = 3 reads offsets
                                    ' 263, 266 and 269.
                                    For j = 1 To 6
                                        ' Each count is three bytes. As j runs from 1 to 6, the
                                        ' firsts start at offsets 195, 229, 263, 297, 331 and 365.
                                        chaku1RitsuAll = chaku1RitsuAll + TypeChangeCom.byte2Int(dtData, 195 + 34 * (j - 1), 3)
                                        ' Seconds lie 3 bytes after firsts in each block, so j = 1
                                        ' reads offset 198 and j = 6 reads 368.
                                        chaku2RitsuAll = chaku2RitsuAll + TypeChangeCom.byte2Int(dtData, 198 + 34 * (j - 1), 3)
                                        ' Thirds lie 6 bytes into each block, so j = 6 reads 201 +
                                        ' 170 = 371.
                                        chaku3RitsuAll = chaku3RitsuAll + TypeChangeCom.byte2Int(dtData, 201 + 34 * (j - 1), 3)
                                    Next j

                                    ' With zero starts all three rates stay 0 instead of dividing
                                    ' by zero.
                                    If .shussoKaisu <> 0 Then
                                        ' CInt rounds half to even. For example, 12 firsts and 8
                                        ' seconds in 80 starts give 15 and 25, and a rate of 12.5
                                        ' would be stored as 12.
                                        .kibetsu1chakuRitsu = CInt(chaku1RitsuAll / .shussoKaisu * 100)
                                        ' The 2-place rate adds firsts and seconds before
                                        ' dividing. For 12 and 8 in 80 starts that is 20 / 80 *
                                        ' 100 = 25.
                                        .kibetsu2RenRitsu = CInt((chaku1RitsuAll + chaku2RitsuAll) / .shussoKaisu * 100)
                                        ' The 3-place rate adds all three counts. With 12, 8 and
                                        ' 10 in 80 starts the result is 37.5 before CInt, which
                                        ' rounds it to the even value 38.
                                        .kibetsu3RenRitsu = CInt((chaku1RitsuAll + chaku2RitsuAll + chaku3RitsuAll) / .shussoKaisu * 100)
                                    Else
                                        ' These three zeros match the null-naiyo branch, so an
                                        ' entry with no starts cannot be told apart from one with
                                        ' no profile text by these rates alone.
                                        .kibetsu1chakuRitsu = 0
                                        .kibetsu2RenRitsu = 0
                                        .kibetsu3RenRitsu = 0
                                    End If


                                    '進入隊形別
                                    Dim sinnyuuNo As Integer
                                    ' The exhibition course picks which 34-byte block to read. An
                                    ' empty or non-numeric value, or one outside 1..6, leaves all
                                    ' six counts at 0.
                                    sinnyuuNo = TypeChangeCom.str2Int(.tenjiShinnyu)
                                    ' The six counts start at 0, so a course outside 1 to 6 leaves
                                    ' all of them and their total at 0.
                                    Dim shussoKaisu As Integer
                                    shussoKaisu = 0
                                    Dim counta As Integer
                                    counta = 0
                                    Dim countb As Integer
                                    countb = 0
                                    Dim countc As Integer
                                    countc = 0
                                    Dim countd As Integer
                                    countd = 0
                                    Dim counte As Integer
                                    counte = 0
                                    Dim countf As Integer
                                    countf = 0
                                    If sinnyuuNo >= 1 AndAlso sinnyuuNo <= 6 Then
                                        ' The six 3-byte counts of the chosen block lie at +0, +3,
                                        ' +6, +9, +12 and +15 within it. For example, course 2
                                        ' reads offsets 229 to 244.
                                        counta = TypeChangeCom.byte2Int(dtData, 195 + 34 * (sinnyuuNo - 1), 3)
                                        countb = TypeChangeCom.byte2Int(dtData, 198 + 34 * (sinnyuuNo - 1), 3)
                                        countc = TypeChangeCom.byte2Int(dtData, 201 + 34 * (sinnyuuNo - 1), 3)
                                        countd = TypeChangeCom.byte2Int(dtData, 204 + 34 * (sinnyuuNo - 1), 3)
                                        counte = TypeChangeCom.byte2Int(dtData, 207 + 34 * (sinnyuuNo - 1), 3)
                                        ' The sixth count, at +15, is the last field read from the
                                        ' block. The remaining 16 bytes of each 34-byte block are
                                        ' not used here.
                                        countf = TypeChangeCom.byte2Int(dtData, 210 + 34 * (sinnyuuNo - 1), 3)
                                    Else
                                    End If
                                    ' This local total covers only the chosen course's block. It
                                    ' is separate from the .shussoKaisu field used above.
                                    shussoKaisu = counta + countb + countc + countd + counte + countf

                                    ' The six counts are stored as read, so with no valid course
                                    ' all six, and the total below, are 0.
                                    .shinnyuBetsu1chakuKaisu = counta
                                    .shinnyuBetsu2chakuKaisu = countb
                                    .shinnyuBetsu3chakuKaisu = countc
                                    .shinnyuBetsu4chakuKaisu = countd
                                    .shinnyuBetsu5chakuKaisu = counte
                                    .shinnyuBetsu6chakuKaisu = countf
                                    ' The stored total is the sum of the six counts. For example,
                                    ' counts 3, 2, 1, 2, 1 and 1 give 10.
                                    .shinnyuBetsuShinnyuKaisu = shussoKaisu

                                    ' A zero block total, which includes the no-course case, sets
                                    ' the three approach rates to 0 instead of dividing.
                                    If shussoKaisu <> 0 Then
                                        ' There is no CInt here, so any fraction is kept as far as
                                        ' the field type allows. For example, 3 firsts and 2
                                        ' seconds out of 10 give 30 and 50.
                                        .kibetsuSttApproach1chakuRitsu = counta / shussoKaisu * 100
                                        ' The 2-place approach rate adds firsts and seconds. With
                                        ' 3 and 2 out of 10 it is 50.
                                        .kibetsuSttApproach2RenRitsu = (counta + countb) / shussoKaisu * 100
                                        ' The 3-place approach rate adds thirds as well. With 3, 2
                                        ' and 1 out of 10 it is 60.
                                        .kibetsuSttApproach3RenRitsu = (counta + countb + countc) / shussoKaisu * 100
                                    Else
                                        .kibetsuSttApproach1chakuRitsu = 0
                                        .kibetsuSttApproach2RenRitsu = 0
                                        .kibetsuSttApproach3RenRitsu = 0
                                    End If
                                Else
                                    ' A profile row with a null naiyo resets only these fields.
                                    ' senshuMeiKana, shusshin, the period dates and the
                                    ' shinnyuBetsu counts keep their earlier values.
                                    .shincho = ""
                                    ' kyubetsuSeni, noryokushisuSeni, shussoKaisu and the two
                                    ' earlier grade fields also keep their values in this branch,
                                    ' because none of them is assigned here.
                                    .sex = 0
                                    .ketuekigta = ""
                                    .yoseiki = ""

                                    .noryokuShisuZenki = 0
                                    .noryokuShisu = 0
                                    .kibetsuStarttiming = 0
                                    .kibetsuZenkokuShoRitsu = 0
                                    .kibetsuFukushoRitsu = 0
                                    .kibetsu1chakuKaisu = 0
                                    .kibetsu2chakuKaisu = 0
                                    .kibetsuShussoKaisu = 0
                                    .kibetsuYushutsuKaisu = 0
                                    .kibetsuYushoKaisu = 0
                                    ' The period rates are cleared here too, which gives the same
                                    ' 0 as a profile with zero starts.
                                    .kibetsu1chakuRitsu = 0
                                    .kibetsu2RenRitsu = 0
                                    .kibetsu3RenRitsu = 0

                                    ' The approach rates are cleared, but the shinnyuBetsu counts
                                    ' and their total are not, so those counts and these rates can
                                    ' disagree for such an entry.
                                    .kibetsuSttApproach1chakuRitsu = 0
                                    .kibetsuSttApproach2RenRitsu = 0
                                    .kibetsuSttApproach3RenRitsu = 0
                                End If
                            End If
                        End Using
                    End With
                Next i2

            End Using


            ' The ten flag and weight pairs are reloaded from the current user's registry on every
            ' call, so a settings change shows the next time the entry table loads.
            For i = 1 To 10
                ' Each of the ten result kinds is counted only when its stored flag equals 1. The
                ' flag defaults to "1", so every kind counts unless the user has switched it off.
                ' The weight's default comes from the zero-based REG_INI_TOKUTEN_VALUE_ORIGINAL,
                ' hence i - 1.
                originalTokuten(i) = RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten" & i.ToString, "1")
                ' Weights use keys "Tokuten1Value" to "Tokuten10Value". For i = 3 the key is
                ' "Tokuten3Value" and its default is element 2 of the zero-based array.
                originalTokutenValue(i) = RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten" & i.ToString & "Value", Tokuten.REG_INI_TOKUTEN_VALUE_ORIGINAL(i - 1).ToString)
            Next i


            '連対、勝率
            For i = 1 To BoatRaceInfo.GetMaxKyosoSu
                ' The ten counters line up with flags 1 to 10 in this order: 1st to 6th, F, L, S,
                ' K.
                Dim konkaigo1chakuCount As Integer '今回の1着回数
                ' Every counter is reset to 0 for each entry, so one boat's results never carry
                ' into the next boat.
                konkaigo1chakuCount = 0
                Dim konkaigo2chakuCount As Integer '今回の2着回数
                konkaigo2chakuCount = 0
                Dim konkaigo3chakuCount As Integer '今回の3着回数
                konkaigo3chakuCount = 0
                Dim konkaigo4chakuCount As Integer '今回の4着回数
                konkaigo4chakuCount = 0
                Dim konkaigo5chakuCount As Integer '今回の5着回数
                konkaigo5chakuCount = 0
                Dim konkaigo6chakuCount As Integer '今回の6着回数
                konkaigo6chakuCount = 0
                Dim konkaigoFCount As Integer 'F回数
                konkaigoFCount = 0
                Dim konkaigoLCount As Integer 'L回数
                konkaigoLCount = 0
                Dim konkaigoSCount As Integer '失格、転覆、落水、沈没回数
                konkaigoSCount = 0
                Dim konkaigoKCount As Integer '欠場回数
                konkaigoKCount = 0


                ' Only days before today are read here, and both results of each day are used.
                ' Marks not listed below, such as blanks, are neither counted nor treated as a
                ' start.
                For k = 1 To nichime - 1
                    ' Day k contributes seiseki(k, 1) and seiseki(k, 2). With nichime 4, that is
                    ' up to six results from days 1 to 3.
                    For j = 1 To 2 '今開催の過去の成績

                        ' Select Case compares the whole stored string, so a mark with surrounding
                        ' spaces matches no case and is ignored.
                        Select Case thisShussoHyo(i).seiseki(k, j)
                            Case "1"
                                ' Finishing places 1 to 6 each have their own counter, weighted by
                                ' settings 1 to 6 below.
                                konkaigo1chakuCount = konkaigo1chakuCount + 1
                            Case "2"
                                konkaigo2chakuCount = konkaigo2chakuCount + 1
                            Case "3"
                                konkaigo3chakuCount = konkaigo3chakuCount + 1
                            Case "4"
                                konkaigo4chakuCount = konkaigo4chakuCount + 1
                            Case "5"
                                konkaigo5chakuCount = konkaigo5chakuCount + 1
                            Case "6"
                                konkaigo6chakuCount = konkaigo6chakuCount + 1
                            Case "F"
                                ' "F" and "L" are counted apart from the disqualification marks
                                ' and use settings 7 and 8.
                                konkaigoFCount = konkaigoFCount + 1
                            Case "L"
                                konkaigoLCount = konkaigoLCount + 1

                            ' All of these marks share one counter and are weighted by the ninth
                            ' setting.
                            Case "S", "失", "転", "落", "沈" '失、転、落なら失格扱い
                                konkaigoSCount = konkaigoSCount + 1

                            Case "K", "欠"
                                ' "K" and "欠" share the tenth counter, so both are weighted by the
                                ' tenth setting.
                                konkaigoKCount = konkaigoKCount + 1
                        End Select

                    Next j
                Next k

                '結果があった場合、その前のページ
                If nichime <= 7 AndAlso IsNumeric(thisShussoHyo(i).hayami) Then
                    ' Today's first result is added only when hayami is a race number earlier than
                    ' the requested race. For example, hayami "3" with race "8" counts
                    ' seiseki(nichime, 1). Today's second slot is never counted.
                    If CInt(thisShussoHyo(i).hayami) < CInt(pRaceNo) Then
                        '結果があった場合、それも出走表とと同じ秩序で要素追加
                        Select Case thisShussoHyo(i).seiseki(nichime, 1)
                            ' The marks here are the same as in the day loop, so today's first
                            ' result is weighted exactly like a result from an earlier day.
                            Case "1"
                                konkaigo1chakuCount = konkaigo1chakuCount + 1
                            Case "2"
                                konkaigo2chakuCount = konkaigo2chakuCount + 1
                            Case "3"
                                konkaigo3chakuCount = konkaigo3chakuCount + 1
                            Case "4"
                                konkaigo4chakuCount = konkaigo4chakuCount + 1
                            Case "5"
                                konkaigo5chakuCount = konkaigo5chakuCount + 1
                            Case "6"
                                konkaigo6chakuCount = konkaigo6chakuCount + 1
                            Case "F"
                                konkaigoFCount = konkaigoFCount + 1
                            Case "L"
                                konkaigoLCount = konkaigoLCount + 1

                            Case "S", "失", "転", "落", "沈" '失、転、落なら失格扱い
                                konkaigoSCount = konkaigoSCount + 1

                            Case "K", "欠"
                                konkaigoKCount = konkaigoKCount + 1
                        End Select
                    End If
                End If

                ' The ten raw counts are stored before any flag is applied, so they show every
                ' counted mark whatever the settings are.
                thisShussoHyo(i).seriesChaku1Count = konkaigo1chakuCount
                thisShussoHyo(i).seriesChaku2Count = konkaigo2chakuCount
                thisShussoHyo(i).seriesChaku3Count = konkaigo3chakuCount
                thisShussoHyo(i).seriesChaku4Count = konkaigo4chakuCount
                thisShussoHyo(i).seriesChaku5Count = konkaigo5chakuCount
                thisShussoHyo(i).seriesChaku6Count = konkaigo6chakuCount
                thisShussoHyo(i).seriesChakuFCount = konkaigoFCount
                thisShussoHyo(i).seriesChakuLCount = konkaigoLCount
                thisShussoHyo(i).seriesChakuSCount = konkaigoSCount
                thisShussoHyo(i).seriesChakuKCount = konkaigoKCount

                ' The divisor counts only the kinds whose flag is on, so a kind that is switched
                ' off drops out of both the points and the start count.
                Dim shussoKaisu As Integer
                ' tokutenAll sums weight times count over the enabled kinds, and shussoKaisu sums
                ' the counts of those same kinds only.
                Dim tokutenAll As Integer
                shussoKaisu = 0
                tokutenAll = 0


                ' A kind counts only when its flag equals 1, so any other stored value, such as 0,
                ' turns it off.
                If originalTokuten(1) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(1) * konkaigo1chakuCount
                    shussoKaisu = shussoKaisu + konkaigo1chakuCount
                End If

                ' Seconds use weight 2. With a weight of 8 and 3 seconds, this adds 24 to
                ' tokutenAll and 3 to the divisor.
                If originalTokuten(2) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(2) * konkaigo2chakuCount
                    shussoKaisu = shussoKaisu + konkaigo2chakuCount
                End If

                ' Thirds use weight 3, added only when the third flag equals 1.
                If originalTokuten(3) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(3) * konkaigo3chakuCount
                    shussoKaisu = shussoKaisu + konkaigo3chakuCount
                End If

                ' Fourth to sixth places follow the same rule. A weight of 0 with the flag on
                ' still adds those races to the divisor, which lowers the rate.
                If originalTokuten(4) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(4) * konkaigo4chakuCount
                    shussoKaisu = shussoKaisu + konkaigo4chakuCount
                End If

                ' For example, with flag 5 on and weight 2, two fifth places add 4 points and 2
                ' starts.
                If originalTokuten(5) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(5) * konkaigo5chakuCount
                    shussoKaisu = shussoKaisu + konkaigo5chakuCount
                End If

                ' Sixth places use weight 6 and count toward the divisor only when the sixth flag
                ' is on.
                If originalTokuten(6) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(6) * konkaigo6chakuCount
                    shussoKaisu = shussoKaisu + konkaigo6chakuCount
                End If

                ' Flying starts use weight 7. A weight of -5 with two F results would subtract 10
                ' while still adding 2 to the divisor.
                If originalTokuten(7) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(7) * konkaigoFCount
                    shussoKaisu = shussoKaisu + konkaigoFCount
                End If

                ' Late starts use weight 8 and count only when the eighth flag is on.
                If originalTokuten(8) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(8) * konkaigoLCount
                    shussoKaisu = shussoKaisu + konkaigoLCount
                End If

                ' The S counter gathers "S", "失", "転", "落" and "沈", so all of them take weight 9
                ' together.
                If originalTokuten(9) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(9) * konkaigoSCount
                    shussoKaisu = shussoKaisu + konkaigoSCount
                End If

                ' Absences use weight 10. If this flag is off, an absence neither scores nor
                ' counts as a start.
                If originalTokuten(10) = 1 Then
                    tokutenAll = tokutenAll + originalTokutenValue(10) * konkaigoKCount
                    shussoKaisu = shussoKaisu + konkaigoKCount
                End If

                ' When no enabled kind occurred, all four figures are 0 rather than a division by
                ' zero.
                If shussoKaisu = 0 Then
                    ' All four figures are 0 here, so this entry falls to the bottom of the meet
                    ' score rank, or that rank is turned off if every entry is 0.
                    thisShussoHyo(i).seriesTokutenritsu = 0
                    thisShussoHyo(i).series1Chakuritsu = 0
                    thisShussoHyo(i).series2Renritsu = 0
                    thisShussoHyo(i).series3Renritsu = 0
                Else
                    ' Example: weights 10, 8 and 6 for 1st to 3rd, with 2 wins and 1 third and all
                    ' kinds enabled. tokutenAll is 26 and the divisor is 3, giving about 8.67.
                    thisShussoHyo(i).seriesTokutenritsu = CDec(tokutenAll / shussoKaisu)
                    ' The numerators use the raw finish counts whatever the flags say; only the
                    ' divisor follows the flags.
                    thisShussoHyo(i).series1Chakuritsu = (konkaigo1chakuCount / shussoKaisu) * 100
                    ' With 2 firsts and 1 second among 4 enabled results, the 2-place rate is 3 /
                    ' 4 * 100 = 75.
                    thisShussoHyo(i).series2Renritsu = ((konkaigo1chakuCount + konkaigo2chakuCount) / shussoKaisu) * 100
                    ' Adding 1 third to that example gives 4 / 4 * 100 = 100.
                    thisShussoHyo(i).series3Renritsu = ((konkaigo1chakuCount + konkaigo2chakuCount + konkaigo3chakuCount) / shussoKaisu) * 100
                End If
            Next i

            ' This is set to 1 as soon as any entry has a nonzero value for the statistic being
            ' checked. If every value is zero, every rank for that statistic is 0, which the index
            ' calculation skips.
            Dim shutuganashi As Integer '出願者なしならTRUE
            ' The flag is reset to 0 before each statistic's check, because a check only ever sets
            ' it to 1.
            shutuganashi = 0

            '出願者あり、なしをチェックする
            shutuganashi = 0
            ' UBound covers every slot up to GetMaxKyosoSu, including boat numbers without a row,
            ' whose values come from Initialize.
            For i = 1 To UBound(thisShussoHyo)
                ' The scan stops at the first nonzero value with Exit For, since one is enough to
                ' turn ranking on.
                If thisShussoHyo(i).noryokuShisu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            ' Every entry is compared with every other one, so each statistic takes about
            ' GetMaxKyosoSu squared comparisons. Empty slots are ranked as well, using their
            ' Initialize values.
            If shutuganashi = 1 Then
                ' A rank is 1 plus the number of other entries with a strictly larger value, so
                ' larger is better. Ties share a rank and the next rank is skipped. For example,
                ' 6.5, 7.0, 7.0 and 5.2 rank 3, 1, 1 and 4.
                For i = 1 To UBound(thisShussoHyo)
                    ' jyuni starts again at 1 for each entry i, and only other entries with larger
                    ' values add to it.
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            ' Strict less-than means equal values never push each other down, so
                            ' two entries tied at the top both get 1.
                            If thisShussoHyo(i).noryokuShisu < thisShussoHyo(j).noryokuShisu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    ' Ranks are written as they are found. The comparisons read values, not ranks,
                    ' so the order of writing does not change the result.
                    thisShussoHyo(i).noryokuShisuJyuni = jyuni
                Next i
            Else
                ' With every value 0, each entry gets rank 0, which the index step treats as no
                ' data and skips.
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).noryokuShisuJyuni = 0
                Next i
            End If

            ' The earlier-period index is ranked the same way. For example, 50, 50 and 48 rank 1,
            ' 1 and 3. Its rank is not added into the index score.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).noryokuShisuZenki <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            ' The presence check and the ranking look at the same field, noryokuShisuZenki.
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).noryokuShisuZenki < thisShussoHyo(j).noryokuShisuZenki Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    ' This rank is stored for use outside this method. The index loop below reads
                    ' no noryokuShisuZenkiJyuni.
                    thisShussoHyo(i).noryokuShisuZenkiJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).noryokuShisuZenkiJyuni = 0
                Next i
            End If

            ' For example, national win rates of 6.55, 5.20 and 7.10 rank 2, 3 and 1.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).zenkokuShoritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).zenkokuShoritsu < thisShussoHyo(j).zenkokuShoritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    ' This rank feeds statistic 3 in the index score.
                    thisShussoHyo(i).zenkokuShoritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).zenkokuShoritsuJyuni = 0
                Next i
            End If

            ' The national 2-place rate is ranked in the same way. For example, 45.0, 45.0 and
            ' 30.0 rank 1, 1 and 3.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).zenkoku2ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).zenkoku2ritsu < thisShussoHyo(j).zenkoku2ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    ' This rank feeds statistic 4 in the index score.
                    thisShussoHyo(i).zenkoku2ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).zenkoku2ritsuJyuni = 0
                Next i
            End If

            ' The national 3-place rate feeds statistic 5. Only a column that is 0 for every slot
            ' disables its rank.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).zenkoku3ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).zenkoku3ritsu < thisShussoHyo(j).zenkoku3ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).zenkoku3ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).zenkoku3ritsuJyuni = 0
                Next i
            End If

            ' The local win rate is ranked with larger as better and feeds statistic 6.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).tochiShoritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).tochiShoritsu < thisShussoHyo(j).tochiShoritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).tochiShoritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tochiShoritsuJyuni = 0
                Next i
            End If

            ' The local 2-place rate feeds statistic 7.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).tochi2ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).tochi2ritsu < thisShussoHyo(j).tochi2ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).tochi2ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tochi2ritsuJyuni = 0
                Next i
            End If

            ' The local 3-place rate feeds statistic 8.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).tochi3ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).tochi3ritsu < thisShussoHyo(j).tochi3ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).tochi3ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tochi3ritsuJyuni = 0
                Next i
            End If

            ' The motor 2-place rate feeds statistic 9. For example, 38.5, 41.2 and 29.0 rank 2, 1
            ' and 3.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).motor2ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).motor2ritsu < thisShussoHyo(j).motor2ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).motor2ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).motor2ritsuJyuni = 0
                Next i
            End If

            ' The motor 3-place rate feeds statistic 10.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).motor3ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).motor3ritsu < thisShussoHyo(j).motor3ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).motor3ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).motor3ritsuJyuni = 0
                Next i
            End If

            ' The boat 2-place rate feeds statistic 11.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).boat2ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).boat2ritsu < thisShussoHyo(j).boat2ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).boat2ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).boat2ritsuJyuni = 0
                Next i
            End If

            ' The boat 3-place rate feeds statistic 12, the last of the rates copied straight from
            ' the table.
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).boat3ritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).boat3ritsu < thisShussoHyo(j).boat3ritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).boat3ritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).boat3ritsuJyuni = 0
                Next i
            End If


            '人気順に修正
            thisShussoHyo = AppProgramAdmin.BoatRaceDataAccess.GetSortShussohyo(1, thisShussoHyo)

            '人気Ｔ関連の計算
            NinkiValueCalc(pKaisaibi, pKaijyoNo, pRaceNo, thisShussoHyo)

            '人気1Ｔ２　値順
            shutuganashi = 0
            ' From here on the array is in the order returned by the first GetSortShussohyo call.
            ' Ranks are stored inside each element, so that order does not change them.
            For i = 1 To UBound(thisShussoHyo)
                ' The six ninki value ranks below are taken from the array as it stands after
                ' NinkiValueCalc. As with the other ranks, larger is better.
                If thisShussoHyo(i).ninki1ValueOdds2RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            ' ninki1ValueOdds2RT is ranked with larger as better, the same way as the rates above.
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninki1ValueOdds2RT < thisShussoHyo(j).ninki1ValueOdds2RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninki1ValueOdds2RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninki1ValueOdds2RTJyuni = 0
                Next i
            End If

            '人気２Ｔ２　値順
            shutuganashi = 0
            ' ninki2ValueOdds2RT gets its own presence check, so it can be switched off while the
            ' first value stays ranked.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninki2ValueOdds2RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninki2ValueOdds2RT < thisShussoHyo(j).ninki2ValueOdds2RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninki2ValueOdds2RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninki2ValueOdds2RTJyuni = 0
                Next i
            End If

            '人気ＴＴ２　値順
            shutuganashi = 0
            ' ninkiTValueOdds2RT is ranked the same way, with 0 for every entry when no value is
            ' nonzero.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninkiTValueOdds2RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninkiTValueOdds2RT < thisShussoHyo(j).ninkiTValueOdds2RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninkiTValueOdds2RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninkiTValueOdds2RTJyuni = 0
                Next i
            End If

            '人気1Ｔ3　値順
            shutuganashi = 0
            ' ninki1ValueOdds3RT starts the three-place group of value ranks.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninki1ValueOdds3RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninki1ValueOdds3RT < thisShussoHyo(j).ninki1ValueOdds3RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninki1ValueOdds3RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninki1ValueOdds3RTJyuni = 0
                Next i
            End If

            '人気２Ｔ3　値順
            shutuganashi = 0
            ' ninki2ValueOdds3RT is ranked like the others.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninki2ValueOdds3RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninki2ValueOdds3RT < thisShussoHyo(j).ninki2ValueOdds3RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninki2ValueOdds3RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninki2ValueOdds3RTJyuni = 0
                Next i
            End If

            '人気3Ｔ3　値順
            shutuganashi = 0
            ' ninki3ValueOdds3RT has no two-place counterpart among these ranks.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninki3ValueOdds3RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninki3ValueOdds3RT < thisShussoHyo(j).ninki3ValueOdds3RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninki3ValueOdds3RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninki3ValueOdds3RTJyuni = 0
                Next i
            End If

            '人気Ｔ3　値順
            shutuganashi = 0
            ' ninkiTValueOdds3RT is the last of the six value ranks. None of them feeds the index
            ' score.
            For i = 1 To UBound(thisShussoHyo)
                If thisShussoHyo(i).ninkiTValueOdds3RT <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).ninkiTValueOdds3RT < thisShussoHyo(j).ninkiTValueOdds3RT Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).ninkiTValueOdds3RTJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).ninkiTValueOdds3RTJyuni = 0
                Next i
            End If

            '試合得点率
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' This ranks the meet score rate computed above, with larger being better. Entries
                ' that had no enabled result have 0 and fall to the bottom.
                If thisShussoHyo(i).seriesTokutenritsu <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            ' For example, meet score rates of 8.67, 0 and 9.5 rank 2, 3 and 1, so the 0 entry is
            ' still ranked, not left out.
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    Dim jyuni As Integer
                    jyuni = 1
                    For j = 1 To UBound(thisShussoHyo)
                        If i = j Then
                        Else
                            If thisShussoHyo(i).seriesTokutenritsu < thisShussoHyo(j).seriesTokutenritsu Then
                                jyuni = jyuni + 1
                            End If
                        End If
                    Next j
                    thisShussoHyo(i).seriesTokutenritsuJyuni = jyuni
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).seriesTokutenritsuJyuni = 0
                Next i
            End If


            'STボコミ順
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' A smaller average start is better, so this rank counts other entries with a
                ' strictly smaller value.
                If thisShussoHyo(i).averageStart <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            ' The presence check looks at averageStart, but taking part depends on noryokuShisu,
            ' so an entry with an average start and no index value still gets 6.
            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' Only entries with a nonzero noryokuShisu take part. Any other entry gets
                    ' rank 6 and is not counted against the others.
                    If thisShussoHyo(i).noryokuShisu <> 0 Then
                        ' jyuni starts at 1 and grows for each taking-part entry with a strictly
                        ' smaller average start.
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        temp = thisShussoHyo(i).averageStart
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                ' Other entries with a zero noryokuShisu are skipped, so they
                                ' never push a ranked entry down.
                                If thisShussoHyo(j).noryokuShisu <> 0 Then
                                    ' Example: among 0.15, 0.12 and 0.18, the entry with 0.15
                                    ' ranks 2.
                                    If temp > thisShussoHyo(j).averageStart Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' Ties share a rank. For example, 0.15, 0.15 and 0.12 rank 2, 2 and 1.
                        thisShussoHyo(i).averageStartJyuni = jyuni
                    Else
                        ' Rank 6 is given whatever the field size, and the index step still adds
                        ' the rank-6 point for it.
                        thisShussoHyo(i).averageStartJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).averageStartJyuni = 0
                Next i
            End If

            'スタート展示あるか
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' Any non-blank exhibition start, even "K", turns this rank on.
                If thisShussoHyo(i).tenjiStart.Trim <> "" Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' "K" and blank exhibition starts are left out of the comparison and get rank
                    ' 6.
                    If thisShussoHyo(i).tenjiStart <> "K" AndAlso thisShussoHyo(i).tenjiStart.Trim <> "" Then
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        ' F and L are removed and "0" is prefixed so that values without a leading
                        ' digit parse. For example, "F.03" becomes "0.03". A flying start is then
                        ' ranked by its magnitude like any other start.
                        temp = TypeChangeCom.str2Dec("0" & thisShussoHyo(i).tenjiStart.Replace("F", "").Replace("L", ""))
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                If thisShussoHyo(j).tenjiStart <> "K" AndAlso thisShussoHyo(j).tenjiStart.Trim <> "" Then
                                    ' The other entry's start is converted the same way. For
                                    ' example, "F.01" becomes 0.01 and ".10" becomes 0.10, so the
                                    ' flying entry ranks first.
                                    If temp > TypeChangeCom.str2Dec("0" & thisShussoHyo(j).tenjiStart.Replace("F", "").Replace("L", "")) Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' Only entries with a usable start are counted against each other. For
                        ' example, three valid starts of 0.05, 0.08 and 0.11 rank 1, 2 and 3.
                        thisShussoHyo(i).tenjiStartJyuni = jyuni
                    Else
                        ' A "K" or blank start gets 6, which still adds the rank-6 point in the
                        ' index step.
                        thisShussoHyo(i).tenjiStartJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tenjiStartJyuni = 0
                Next i
            End If


            'タイム順
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' At least one nonzero time must exist before times are ranked. After that, any
                ' non-blank time is ranked, even one that parses to 0.
                If thisShussoHyo(i).tenjiTime.Trim <> "" AndAlso TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiTime) <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' Smaller times rank first. A blank time gets rank 6 and is left out of the
                    ' others' comparisons. For example, 6.72 and 6.80 rank 1 and 2.
                    If thisShussoHyo(i).tenjiTime.Trim <> "" Then
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        ' str2Dec parses the trimmed-free text as stored, and the same call is
                        ' used for the other entry, so both sides convert alike.
                        temp = TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiTime)
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                If thisShussoHyo(j).tenjiTime.Trim <> "" Then
                                    ' Strict greater-than means equal times share a rank. For
                                    ' example, 6.72, 6.72 and 6.80 rank 1, 1 and 3.
                                    If temp > TypeChangeCom.str2Dec(thisShussoHyo(j).tenjiTime) Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' This rank feeds statistic 14 in the index score.
                        thisShussoHyo(i).tenjiTimeJyuni = jyuni
                    Else
                        thisShussoHyo(i).tenjiTimeJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tenjiTimeJyuni = 0
                Next i
            End If


            '周回展示あるか
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' The lap exhibition needs at least one nonzero value before it is ranked, the
                ' same as the time.
                If thisShussoHyo(i).tenjiShuKai.Trim <> "" AndAlso TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiShuKai) <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' Same rule as the exhibition time: smaller ranks first, and a blank value
                    ' gets 6.
                    If thisShussoHyo(i).tenjiShuKai.Trim <> "" Then
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        temp = TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiShuKai)
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                If thisShussoHyo(j).tenjiShuKai.Trim <> "" Then
                                    ' For example, 37.1, 36.8 and 37.5 rank 2, 1 and 3.
                                    If temp > TypeChangeCom.str2Dec(thisShussoHyo(j).tenjiShuKai) Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' This rank feeds statistic 16.
                        thisShussoHyo(i).tenjiShuKaiJyuni = jyuni
                    Else
                        thisShussoHyo(i).tenjiShuKaiJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tenjiShuKaiJyuni = 0
                Next i
            End If

            '回り足展示あるか
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' The turning value uses the same presence rule, and a blank value still gets rank
                ' 6 later.
                If thisShussoHyo(i).tenjiMawariashi.Trim <> "" AndAlso TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiMawariashi) <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' Same rule as the exhibition time: smaller ranks first, and a blank value
                    ' gets 6.
                    If thisShussoHyo(i).tenjiMawariashi.Trim <> "" Then
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        temp = TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiMawariashi)
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                If thisShussoHyo(j).tenjiMawariashi.Trim <> "" Then
                                    ' Smaller is better here too. For example, 5.60 ranks above
                                    ' 5.75.
                                    If temp > TypeChangeCom.str2Dec(thisShussoHyo(j).tenjiMawariashi) Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' This rank feeds statistic 17.
                        thisShussoHyo(i).tenjiMawariashiJyuni = jyuni
                    Else
                        thisShussoHyo(i).tenjiMawariashiJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tenjiMawariashiJyuni = 0
                Next i
            End If


            '直線展示あるか
            shutuganashi = 0
            For i = 1 To UBound(thisShussoHyo)
                ' The straight-line value is the last exhibition value ranked, with the same
                ' presence rule.
                If thisShussoHyo(i).tenjiChokusen.Trim <> "" AndAlso TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiChokusen) <> 0 Then
                    shutuganashi = 1
                    Exit For
                End If
            Next i

            If shutuganashi = 1 Then
                For i = 1 To UBound(thisShussoHyo)
                    ' Same rule as the exhibition time: smaller ranks first, and a blank value
                    ' gets 6.
                    If thisShussoHyo(i).tenjiChokusen.Trim <> "" Then
                        Dim jyuni As Integer
                        jyuni = 1
                        Dim temp As Decimal
                        temp = TypeChangeCom.str2Dec(thisShussoHyo(i).tenjiChokusen)
                        For j = 1 To UBound(thisShussoHyo)
                            If i = j Then
                            Else
                                If thisShussoHyo(j).tenjiChokusen.Trim <> "" Then
                                    ' For example, 6.90, 7.05 and 6.90 rank 1, 3 and 1.
                                    If temp > TypeChangeCom.str2Dec(thisShussoHyo(j).tenjiChokusen) Then
                                        jyuni = jyuni + 1
                                    End If
                                End If
                            End If
                        Next j
                        ' This rank feeds statistic 18, the last rank-based term of the index.
                        thisShussoHyo(i).tenjiChokusenJyuni = jyuni
                    Else
                        thisShussoHyo(i).tenjiChokusenJyuni = 6
                    End If
                Next i
            Else
                For i = 1 To UBound(thisShussoHyo)
                    thisShussoHyo(i).tenjiChokusenJyuni = 0
                Next i
            End If

            '●●●オリジナル指数の計算にいるぞ
            For l = 1 To 3
                '級別点

                For i = 1 To UBound(thisShussoHyo)
                    ' Three independent index scores are built, one for each settings set from 1
                    ' to 3. pIndexNumberSetInfo must therefore hold entries 1 to 3. Each score
                    ' starts from 0 every time this runs.
                    thisShussoHyo(i).originalIndex(l) = 0

                    If thisShussoHyo(i).averageStartJyuni >= 1 AndAlso thisShussoHyo(i).averageStartJyuni <= 6 Then
                        ' Each statistic adds jyuniPoint(statistic, rank) times keisu(statistic).
                        ' For example, rank 2 with a point of 8 and a keisu of 1.5 adds 12. A rank
                        ' of 0 means no data and adds nothing.
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(1, thisShussoHyo(i).averageStartJyuni) * pIndexNumberSetInfo(l).keisu(1)
                    End If

                    ' Statistic 2 uses the current-period index rank. A rank outside 1 to 6 is
                    ' skipped, not clamped.
                    If thisShussoHyo(i).noryokuShisuJyuni >= 1 AndAlso thisShussoHyo(i).noryokuShisuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(2, thisShussoHyo(i).noryokuShisuJyuni) * pIndexNumberSetInfo(l).keisu(2)
                    End If

                    ' Statistics 3 to 5 are the national rates, in the order win, 2-place,
                    ' 3-place.
                    If thisShussoHyo(i).zenkokuShoritsuJyuni >= 1 AndAlso thisShussoHyo(i).zenkokuShoritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(3, thisShussoHyo(i).zenkokuShoritsuJyuni) * pIndexNumberSetInfo(l).keisu(3)
                    End If

                    ' The first index of jyuniPoint and of keisu is the statistic number, and the
                    ' second index of jyuniPoint is the rank.
                    If thisShussoHyo(i).zenkoku2ritsuJyuni >= 1 AndAlso thisShussoHyo(i).zenkoku2ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(4, thisShussoHyo(i).zenkoku2ritsuJyuni) * pIndexNumberSetInfo(l).keisu(4)
                    End If

                    ' For example, a 3-place rank of 1 with point 10 and keisu 0.5 adds 5.
                    If thisShussoHyo(i).zenkoku3ritsuJyuni >= 1 AndAlso thisShussoHyo(i).zenkoku3ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(5, thisShussoHyo(i).zenkoku3ritsuJyuni) * pIndexNumberSetInfo(l).keisu(5)
                    End If

                    ' Statistics 6 to 8 are the local rates, in the same order as the national
                    ' ones.
                    If thisShussoHyo(i).tochiShoritsuJyuni >= 1 AndAlso thisShussoHyo(i).tochiShoritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(6, thisShussoHyo(i).tochiShoritsuJyuni) * pIndexNumberSetInfo(l).keisu(6)
                    End If

                    ' A keisu of 0 makes the statistic count for nothing in this settings set,
                    ' whatever the rank.
                    If thisShussoHyo(i).tochi2ritsuJyuni >= 1 AndAlso thisShussoHyo(i).tochi2ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(7, thisShussoHyo(i).tochi2ritsuJyuni) * pIndexNumberSetInfo(l).keisu(7)
                    End If

                    ' Statistic 8 is the local 3-place rate.
                    If thisShussoHyo(i).tochi3ritsuJyuni >= 1 AndAlso thisShussoHyo(i).tochi3ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(8, thisShussoHyo(i).tochi3ritsuJyuni) * pIndexNumberSetInfo(l).keisu(8)
                    End If


                    ' Statistics 9 and 10 are the motor rates.
                    If thisShussoHyo(i).motor2ritsuJyuni >= 1 AndAlso thisShussoHyo(i).motor2ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(9, thisShussoHyo(i).motor2ritsuJyuni) * pIndexNumberSetInfo(l).keisu(9)
                    End If

                    ' The motor 3-place rank is used only when ranking was on, because rank 0 is
                    ' skipped.
                    If thisShussoHyo(i).motor3ritsuJyuni >= 1 AndAlso thisShussoHyo(i).motor3ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(10, thisShussoHyo(i).motor3ritsuJyuni) * pIndexNumberSetInfo(l).keisu(10)
                    End If

                    ' Statistics 11 and 12 are the boat rates.
                    If thisShussoHyo(i).boat2ritsuJyuni >= 1 AndAlso thisShussoHyo(i).boat2ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(11, thisShussoHyo(i).boat2ritsuJyuni) * pIndexNumberSetInfo(l).keisu(11)
                    End If

                    ' The boat 3-place rank closes the group of rates taken from the table.
                    If thisShussoHyo(i).boat3ritsuJyuni >= 1 AndAlso thisShussoHyo(i).boat3ritsuJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(12, thisShussoHyo(i).boat3ritsuJyuni) * pIndexNumberSetInfo(l).keisu(12)
                    End If


                    ' Statistic 13 is the meet score rank, built from the registry weights earlier
                    ' in this call.
                    If thisShussoHyo(i).seriesTokutenritsuJyuni >= 1 AndAlso thisShussoHyo(i).seriesTokutenritsuJyuni <= 6 Then
                        ' The ninki value ranks are not part of the index score; only the eighteen
                        ' statistics listed here are.
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(13, thisShussoHyo(i).seriesTokutenritsuJyuni) * pIndexNumberSetInfo(l).keisu(13)
                    End If

                    ' Statistic 14 is the exhibition time and 15 is the exhibition start, the
                    ' reverse of the order in which their ranks were computed.
                    If thisShussoHyo(i).tenjiTimeJyuni >= 1 AndAlso thisShussoHyo(i).tenjiTimeJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(14, thisShussoHyo(i).tenjiTimeJyuni) * pIndexNumberSetInfo(l).keisu(14)
                    End If

                    ' An entry with a "K" start has rank 6 and still adds jyuniPoint(15, 6) here.
                    If thisShussoHyo(i).tenjiStartJyuni >= 1 AndAlso thisShussoHyo(i).tenjiStartJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(15, thisShussoHyo(i).tenjiStartJyuni) * pIndexNumberSetInfo(l).keisu(15)
                    End If

                    ' Statistic 16 is the lap exhibition.
                    If thisShussoHyo(i).tenjiShuKaiJyuni >= 1 AndAlso thisShussoHyo(i).tenjiShuKaiJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(16, thisShussoHyo(i).tenjiShuKaiJyuni) * pIndexNumberSetInfo(l).keisu(16)
                    End If

                    ' Statistic 17 is the turning exhibition.
                    If thisShussoHyo(i).tenjiMawariashiJyuni >= 1 AndAlso thisShussoHyo(i).tenjiMawariashiJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(17, thisShussoHyo(i).tenjiMawariashiJyuni) * pIndexNumberSetInfo(l).keisu(17)
                    End If

                    ' Statistic 18 is the straight-line exhibition. The noryokuShisuZenki rank and
                    ' the six value ranks are never added.
                    If thisShussoHyo(i).tenjiChokusenJyuni >= 1 AndAlso thisShussoHyo(i).tenjiChokusenJyuni <= 6 Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).jyuniPoint(18, thisShussoHyo(i).tenjiChokusenJyuni) * pIndexNumberSetInfo(l).keisu(18)
                    End If


                    ' The boat number string selects the boat-number bonus through implicit
                    ' conversion, which Option Strict Off allows.
                    thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).teibanPoint(thisShussoHyo(i).teiban)

                    ' Grades other than these four add no grade points.
                    If thisShussoHyo(i).kyubetsu = "A1" Then
                        ' The grade points are added once per settings set. An entry with an
                        ' unmatched or empty kyubetsu gets nothing here.
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).kyubetsuA1Point
                    ElseIf thisShussoHyo(i).kyubetsu = "A2" Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).kyubetsuA2Point
                    ElseIf thisShussoHyo(i).kyubetsu = "B1" Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).kyubetsuB1Point
                    ElseIf thisShussoHyo(i).kyubetsu = "B2" Then
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).kyubetsuB2Point
                    End If

                    ' A sex value of 0, which is what a missing profile leaves, adds no points.
                    If thisShussoHyo(i).sex = 1 Then
                        'Male
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).sex1Point
                    ElseIf thisShussoHyo(i).sex = 2 Then
                        'Female
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).sex2Point
                    End If

                    ' F and L counts of 0 add nothing. Any count of 2 or more shares the second
                    ' point value.
                    If thisShussoHyo(i).countF = 1 Then
                        'Flying  == F1
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).flying1Point
                    ElseIf thisShussoHyo(i).countF >= 2 Then
                        'flying >= F2
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).flying2Point
                    End If

                    ' For example, countL 3 takes late2Point, the same as a count of 2.
                    If thisShussoHyo(i).countL = 1 Then
                        'Late  == L1
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).late1Point
                    ElseIf thisShussoHyo(i).countL >= 2 Then
                        'late >= L2
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).late2Point
                    End If

                    ' Only an exhibition course that passes the numeric and "1" to "6" checks adds
                    ' course points, looked up by that course number.
                    If thisShussoHyo(i).tenjiShinnyu <> "" AndAlso IsNumeric(thisShussoHyo(i).tenjiShinnyu) AndAlso thisShussoHyo(i).tenjiShinnyu >= "1" AndAlso thisShussoHyo(i).tenjiShinnyu <= "6" Then
                        ' CInt turns the checked course text into the index of
                        ' tenjiShinnyuCoursePoint, so "3" adds element 3 of that settings set.
                        thisShussoHyo(i).originalIndex(l) += pIndexNumberSetInfo(l).tenjiShinnyuCoursePoint(CInt(thisShussoHyo(i).tenjiShinnyu))
                    End If

                Next i
            Next l

            '最後にオリジナル指数の値で並べ替え
            thisShussoHyo = AppProgramAdmin.BoatRaceDataAccess.GetSortShussohyo(1, thisShussoHyo)

            ' Assigning to the function name sets the return value. The array has been sorted with
            ' the same key, 1, as the earlier sort, but now after every index score is filled in.
            GetShussoHyo = thisShussoHyo


        Catch ex As Exception
            ' The exception is rethrown unchanged so the caller sees the original exception and
            ' stack trace. The Using blocks have already closed their connections by then.
            Throw
        End Try

    End Function
End Module
