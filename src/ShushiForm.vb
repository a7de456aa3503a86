' Loads every ShushiHyo row into a 1-based array and shows it in a grid, with a separate two-row
' grid below it for the totals. The user can delete one row, delete everything, record the
' ShushiStruct passed to the constructor, or pick a row with its "移動" button to close the form
' with OK. Grid row r always shows _Shushi(r), so every delete or reload rebuilds the array first
' and then calls SetShushiHyo to redraw both grids. Database writes hold DBManager.semaphore and
' run inside one SQLite transaction that is rolled back on any error. After the form closes, the
' caller reads the chosen key and the loss amount through the Get functions.
Imports AppProgramAdmin
Imports C1.Win.C1FlexGrid

Friend Class ShushiForm

    ''' <summary>
    ''' The constructor and ClearC1FlexGridShushiHyo only handle 0 and 1. Mode 0 shows Record and
    ''' Clear. Mode 1 shows OK and collapses the "移動" column.
    ''' </summary>
    Private _Mode As Integer
    ''' <summary>
    ''' _Kaisaibi, _KaijyoNo and _RaceNo are set only by a click on column 4 of a data row. Until
    ''' then they stay Nothing.
    ''' </summary>
    Private _Kaisaibi As String
    Private _KaijyoNo As String
    Private _RaceNo As String

    ''' <summary>
    ''' Holds the absolute value of the summed shushiKin when that sum is negative, and 0 otherwise.
    ''' It is recomputed by every SetShushiHyo.
    ''' </summary>
    Private _Sonkin As Integer
    ''' <summary>
    ''' The record received from the caller. RecordShushi inserts or updates it using kaisaibi,
    ''' kaijyoNo and raceNo as the key.
    ''' </summary>
    Private _UketoriShushi As ShushiStruct
    ''' <summary>
    ''' Index 0 is always left unused, so UBound equals the number of records and index r matches
    ''' grid row r. ReDim _Shushi(0) therefore means there are no records.
    ''' </summary>
    Private _Shushi() As ShushiStruct

    Public Sub New(pMode As Integer, pUketoriShushi As ShushiStruct)
        InitializeComponent()
        Icon = My.Resources.SoftIcon

        ' _Mode must be assigned before ClearC1FlexGridShushiHyo runs, because that method reads
        ' it to size column 4.
        _Mode = pMode
        _UketoriShushi = pUketoriShushi

        ' The order matters. Cell styles are registered first, then the grids are laid out, then
        ' ReadShishiHyo fills _Shushi, which SetShushiHyo needs.
        FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridShushiHyo)
        FlexGridCom.SetFlexGridCellStyle(Me.C1FlexGridShushiHyoTotal)
        ClearC1FlexGridShushiHyo()
        ClearC1FlexGridShushiHyoTotal()
        ReadShishiHyo()
        SetShushiHyo()

        If _Mode = 0 Then
            Me.BtnOK.Visible = False
            Me.BtnRecord.Visible = True
            Me.BtnClear.Visible = True
            Me.BtnClose.Text = "閉じる"
        ElseIf _Mode = 1 Then
            Me.BtnOK.Visible = True
            Me.BtnRecord.Visible = False
            Me.BtnClear.Visible = False
            Me.BtnClose.Text = "キャンセル"
        End If

        ' The default result is Cancel. Closing by any path other than "移動" or BtnOK therefore
        ' reports Cancel to the caller.
        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub ClearC1FlexGridShushiHyo()
        Try
            ' Leaves only the header row, so old data rows disappear. The 9 columns set here are
            ' the indices SetShushiHyo and the mouse handlers rely on: 4 is "移動" and 8 is delete.
            Me.C1FlexGridShushiHyo.ShowButtons = ShowButtonsEnum.Always
            Me.C1FlexGridShushiHyo.Styles.Normal.WordWrap = True
            Me.C1FlexGridShushiHyo.Cols.Count = 9
            Me.C1FlexGridShushiHyo.Rows.Count = 1
            Me.C1FlexGridShushiHyo.Rows.Fixed = 1
            Me.C1FlexGridShushiHyo.Cols.Fixed = 0
            Me.C1FlexGridShushiHyo.Cols.Frozen = 0
            Me.C1FlexGridShushiHyo.AllowEditing = False
            Me.C1FlexGridShushiHyo.AllowMerging = AllowMergingEnum.Custom
            Me.C1FlexGridShushiHyo.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            Me.C1FlexGridShushiHyo.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            Me.C1FlexGridShushiHyo.Rows.DefaultSize = 25
            Me.C1FlexGridShushiHyo.Rows(0).Height = 25

            Dim Index As Integer = 0
            Me.C1FlexGridShushiHyo(0, Index) = "No"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 1
            Me.C1FlexGridShushiHyo(0, Index) = "開催日"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 2
            Me.C1FlexGridShushiHyo(0, Index) = "開催場"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 3
            Me.C1FlexGridShushiHyo(0, Index) = "Ｒ"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 4
            Me.C1FlexGridShushiHyo(0, Index) = "移動"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 5
            Me.C1FlexGridShushiHyo(0, Index) = "購入金額"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 6
            Me.C1FlexGridShushiHyo(0, Index) = "払戻金額"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 7
            Me.C1FlexGridShushiHyo(0, Index) = "収支金額"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")
            Index = 8
            Me.C1FlexGridShushiHyo(0, Index) = "×"
            Me.C1FlexGridShushiHyo.SetCellStyle(0, Index, "Title")

            Me.C1FlexGridShushiHyo.Cols(0).Width = 50
            Me.C1FlexGridShushiHyo.Cols(1).Width = 80
            Me.C1FlexGridShushiHyo.Cols(2).Width = 70
            Me.C1FlexGridShushiHyo.Cols(3).Width = 50
            If _Mode = 0 Then
                Me.C1FlexGridShushiHyo.Cols(4).Width = 50
            ElseIf _Mode = 1 Then
                ' In mode 1 the "移動" column gets zero width, which hides the per-row selection.
                ' The user returns with BtnOK instead.
                Me.C1FlexGridShushiHyo.Cols(4).Width = 0
            End If
            Me.C1FlexGridShushiHyo.Cols(5).Width = 90
            Me.C1FlexGridShushiHyo.Cols(6).Width = 90
            Me.C1FlexGridShushiHyo.Cols(7).Width = 90
            Me.C1FlexGridShushiHyo.Cols(8).Width = 25
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ClearC1FlexGridShushiHyoTotal()
        Try
            ' Clear wipes the content before the fixed 3x2 layout is rebuilt. Row 0 holds the
            ' titles and row 1 holds the three totals that SetShushiHyo fills.
            Me.C1FlexGridShushiHyoTotal.Clear()
            Me.C1FlexGridShushiHyoTotal.ShowButtons = ShowButtonsEnum.Always
            Me.C1FlexGridShushiHyoTotal.Styles.Normal.WordWrap = True
            Me.C1FlexGridShushiHyoTotal.Cols.Count = 3
            Me.C1FlexGridShushiHyoTotal.Rows.Count = 2
            Me.C1FlexGridShushiHyoTotal.Rows.Fixed = 0
            Me.C1FlexGridShushiHyoTotal.Cols.Fixed = 0
            Me.C1FlexGridShushiHyoTotal.Cols.Frozen = 0
            Me.C1FlexGridShushiHyoTotal.AllowEditing = False
            Me.C1FlexGridShushiHyoTotal.AllowMerging = AllowMergingEnum.Custom
            Me.C1FlexGridShushiHyoTotal.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            Me.C1FlexGridShushiHyoTotal.Styles.Normal.ImageAlign = ImageAlignEnum.CenterCenter
            Me.C1FlexGridShushiHyoTotal.ScrollBars = ScrollBars.None
            Me.C1FlexGridShushiHyoTotal.FocusRect = FocusRectEnum.Light
            Me.C1FlexGridShushiHyoTotal.HighLight = HighLightEnum.Never
            Me.C1FlexGridShushiHyoTotal.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
            Me.C1FlexGridShushiHyoTotal.Rows(0).Height = 35
            Me.C1FlexGridShushiHyoTotal.Rows(1).Height = 25

            Me.C1FlexGridShushiHyoTotal(0, 0) = "購入金額合計"
            Me.C1FlexGridShushiHyoTotal(0, 1) = "払戻金額合計"
            Me.C1FlexGridShushiHyoTotal(0, 2) = "収支金額合計"
            For colIndex = 0 To 2
                Me.C1FlexGridShushiHyoTotal.SetCellStyle(0, colIndex, "Title")
            Next

            For ScoreIndex = 0 To 2
                ' The total cells start empty and keep their right-aligned output style, so the
                ' amounts written later line up like the main grid's amount columns.
                Me.C1FlexGridShushiHyoTotal(1, ScoreIndex) = ""
                Me.C1FlexGridShushiHyoTotal.SetCellStyle(1, ScoreIndex, "Output.Right.LightYellow.Black")
            Next

            Me.C1FlexGridShushiHyoTotal.Cols(0).Width = 150
            Me.C1FlexGridShushiHyoTotal.Cols(1).Width = 150
            Me.C1FlexGridShushiHyoTotal.Cols(2).Width = 150
            ' Places the totals grid 5 pixels below the main grid, left-aligned with it. The main
            ' grid must already have its final size when this runs.
            Me.C1FlexGridShushiHyoTotal.Left = Me.C1FlexGridShushiHyo.Left
            Me.C1FlexGridShushiHyoTotal.Top = Me.C1FlexGridShushiHyo.Top + Me.C1FlexGridShushiHyo.Height + 5

            ' Sizes the control exactly to its cells. Widths sum to 150+150+150 = 450 and heights
            ' to 35+25 = 60, so the control becomes 452 by 62, with 2 pixels for the edge.
            Dim wWidth As Integer = 0
            For ColCount = 0 To Me.C1FlexGridShushiHyoTotal.Cols.Count - 1
                wWidth = wWidth + Me.C1FlexGridShushiHyoTotal.Cols(ColCount).Width
            Next

            Dim wHeight As Integer = 0
            For RowCount = 0 To Me.C1FlexGridShushiHyoTotal.Rows.Count - 1
                wHeight = wHeight + Me.C1FlexGridShushiHyoTotal.Rows(RowCount).Height
            Next

            Me.C1FlexGridShushiHyoTotal.Width = wWidth + 2
            Me.C1FlexGridShushiHyoTotal.Height = wHeight + 2

        Catch ex As Exception
            Throw
        End Try
    End Sub

    '******************************************************************************
    '* 機能         : 収支表のすべてを削除する
    '******************************************************************************
    Private Sub DeleteShushiAll()
        Dim sqlWrite As String

        Try
            ' Empties ShushiHyo and the purchase-history table together. If either delete fails,
            ' the rollback keeps both tables unchanged.
            sqlWrite = "DELETE FROM ShushiHyo"

            Try
                ' Every write in this form holds the shared DBManager.semaphore. The Finally block
                ' releases it whether the work commits or throws.
                DBManager.semaphore.Wait()
                Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                    Using tr As SQLite.SQLiteTransaction = cn.BeginTransaction()
                        Try
                            Using cmd As SQLite.SQLiteCommand = cn.CreateCommand()
                                cmd.CommandText = sqlWrite.ToString()
                                cmd.ExecuteNonQuery()
                                cmd.CommandText = "DELETE FROM " & DBManager.TABLE_KONYURIREKI
                                cmd.ExecuteNonQuery()
                            End Using
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                Throw
            Finally
                DBManager.semaphore.Release()
            End Try
        Catch ex As Exception
            ' These outer catches only rethrow. Errors reach the button or mouse handler, which
            ' passes them to ExceptionProcess.
            Throw
        End Try

    End Sub

    '******************************************************************************
    '* 機能         : 購入履歴を削除する
    '******************************************************************************
    Private Sub DeleteKonyuRireki(pSqlConn As SQLite.SQLiteConnection, ByVal pKaisaibi As String, ByVal pKaijyoNo As String, ByVal pRaceNo As String)
        ' Runs on the caller's connection, so it falls inside the transaction the caller has open
        ' there. A failure rolls back together with the matching ShushiHyo delete.
        Using cmd As SQLite.SQLiteCommand = pSqlConn.CreateCommand()
            cmd.CommandText = "DELETE FROM " & DBManager.TABLE_KONYURIREKI & " WHERE kaisaibi=@kaisaibi AND kaijyoNo=@kaijyoNo AND raceNo=@raceNo"
            cmd.Parameters.AddWithValue("@kaisaibi", pKaisaibi)
            cmd.Parameters.AddWithValue("@kaijyoNo", pKaijyoNo)
            cmd.Parameters.AddWithValue("@raceNo", pRaceNo)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub SetShushiHyo()
        Dim Row As Integer
        Dim wTotalKonyuKin As Integer
        Dim wTotalHaraimodoshiKin As Integer
        Dim wTotalShushiKin As Integer
        Dim Index As Integer

        Try
            ' One header row plus one row per record. With three records UBound is 3 and the grid
            ' gets 4 rows. With ReDim _Shushi(0) only the header remains and the totals show "0".
            Me.C1FlexGridShushiHyo.Rows.Count = UBound(_Shushi) + 1

            'データ－をグリッドに設定
            For Index = 1 To UBound(_Shushi)
                Row = Index
                Me.C1FlexGridShushiHyo.Rows(Row).Height = 25
                Me.C1FlexGridShushiHyo(Row, 0) = Index.ToString()
                ' kaisaibi is read as an 8-character string, with characters 1–4, 5–6 and 7–8
                ' joined by slashes. For example, "ABCDEFGH" becomes "ABCD/EF/GH". Shorter values
                ' give truncated pieces rather than an error.
                Me.C1FlexGridShushiHyo(Row, 1) = Mid(_Shushi(Index).kaisaibi, 1, 4) & "/" & Mid(_Shushi(Index).kaisaibi, 5, 2) & "/" & Mid(_Shushi(Index).kaisaibi, 7, 2)
                Me.C1FlexGridShushiHyo(Row, 2) = BoatRaceInfo.GetKaijyoName(_Shushi(Index).kaijyoNo)
                Me.C1FlexGridShushiHyo(Row, 3) = _Shushi(Index).raceNo & "R"
                ' The text "移動" and the NormalBtn style make the cell look like a button. The
                ' click itself is handled in FgdShushiHyo_MouseClick by column index.
                Me.C1FlexGridShushiHyo(Row, 4) = "移動"
                Me.C1FlexGridShushiHyo(Row, 5) = _Shushi(Index).konyuKin.ToString("#,##0")
                Me.C1FlexGridShushiHyo(Row, 6) = _Shushi(Index).haraimodoshiKin.ToString("#,##0")
                Me.C1FlexGridShushiHyo(Row, 7) = _Shushi(Index).shushiKin.ToString("#,##0")
                ' Column 8 holds no text. Its DelNormalBtn style alone marks it as the delete
                ' button.
                Me.C1FlexGridShushiHyo(Row, 8) = ""

                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 0, "Title")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 1, "Output.Center.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 2, "Output.Center.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 3, "Output.Center.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 4, "NormalBtn")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 5, "Output.Right.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 6, "Output.Right.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 7, "Output.Right.LightYellow.Black")
                Me.C1FlexGridShushiHyo.SetCellStyle(Row, 8, "DelNormalBtn")

            Next

            ''収支合計を算出
            wTotalKonyuKin = 0
            wTotalHaraimodoshiKin = 0
            wTotalShushiKin = 0
            For Index = 1 To UBound(_Shushi)
                wTotalKonyuKin = wTotalKonyuKin + _Shushi(Index).konyuKin
                wTotalHaraimodoshiKin = wTotalHaraimodoshiKin + _Shushi(Index).haraimodoshiKin
                wTotalShushiKin = wTotalShushiKin + _Shushi(Index).shushiKin
            Next

            ' Only a net loss is kept, as a positive number. A total shushiKin of -1,500 gives
            ' _Sonkin 1500, and a total of +200 gives 0.
            If wTotalShushiKin < 0 Then
                _Sonkin = -1 * wTotalShushiKin
            Else
                _Sonkin = 0
            End If

            ''収支合計をを設定
            Me.C1FlexGridShushiHyoTotal(1, 0) = wTotalKonyuKin.ToString("#,##0")
            Me.C1FlexGridShushiHyoTotal(1, 1) = wTotalHaraimodoshiKin.ToString("#,##0")
            Me.C1FlexGridShushiHyoTotal(1, 2) = wTotalShushiKin.ToString("#,##0")

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub ReadShishiHyo()
        Dim sqlRead As String
        Dim rowIndex As Integer

        Try
            ' The sort order fixes which record lands at each array index, and so which grid row
            ' shows it. Clicks and deletes depend on that mapping.
            sqlRead = "SELECT * from ShushiHyo ORDER BY kaisaibi ASC,denwashimekiri ASC,kaijyoNo ASC,raceNo ASC"
            rowIndex = 0
            ' Resets to the empty state first, so the array is a valid empty list even if the
            ' query throws.
            ReDim _Shushi(0)
            Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                Using da As New SQLite.SQLiteDataAdapter(sqlRead.ToString(), cn)
                    Using dt As New DataTable()
                        da.Fill(dt)
                        ' Allocates one slot more than the number of rows, so index 0 stays
                        ' unused. rowIndex is incremented before each use, which puts the first
                        ' DataTable row at index 1.
                        ReDim _Shushi(dt.Rows.Count)

                        For Index = 0 To dt.Rows.Count - 1
                            rowIndex = rowIndex + 1
                            ' DBNull values become the DBNull2Str or DBNull2Int defaults rather
                            ' than throwing. The columns toshiKin, haraimodoshi and rieki are
                            ' mapped to konyuKin, haraimodoshiKin and shushiKin.
                            _Shushi(rowIndex).kaisaibi = TypeChangeCom.DBNull2Str(dt.Rows(Index)("kaisaibi"))
                            _Shushi(rowIndex).kaijyoNo = TypeChangeCom.DBNull2Str(dt.Rows(Index)("kaijyoNo"))
                            _Shushi(rowIndex).raceNo = TypeChangeCom.DBNull2Str(dt.Rows(Index)("raceNo"))
                            _Shushi(rowIndex).denwashimekiri = TypeChangeCom.DBNull2Str(dt.Rows(Index)("denwashimekiri"))

                            _Shushi(rowIndex).konyuKin = TypeChangeCom.DBNull2Int(dt.Rows(Index)("toshiKin"))
                            _Shushi(rowIndex).haraimodoshiKin = TypeChangeCom.DBNull2Int(dt.Rows(Index)("haraimodoshi"))
                            _Shushi(rowIndex).shushiKin = TypeChangeCom.DBNull2Int(dt.Rows(Index)("rieki"))
                        Next
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Throw
        End Try

    End Sub

    '******************************************************************************
    '* 機能         : 指定された収支表を削除
    '******************************************************************************
    Private Sub DeleteShushi(ByVal pDelDataIndex As Integer)
        Dim DataCount As Integer
        Dim sqlWrite As New System.Text.StringBuilder("")
        Dim ShushiTmp() As ShushiStruct
        Dim wRowIndex As Integer

        Try
            Try
                DBManager.semaphore.Wait()
                Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                    Using tr As SQLite.SQLiteTransaction = cn.BeginTransaction()
                        Try
                            ' DataCount is the number of records. With more than one, the
                            ' survivors are compacted into ShushiTmp. With exactly one, that
                            ' record is deleted directly and the array becomes empty.
                            DataCount = UBound(_Shushi)
                            If DataCount <> 1 Then
                                '退避処理
                                ReDim ShushiTmp(DataCount - 1)
                                wRowIndex = 0
                                For Index = 1 To UBound(_Shushi)
                                    If Index <> pDelDataIndex Then
                                        wRowIndex = wRowIndex + 1
                                        ShushiTmp(wRowIndex) = _Shushi(Index)
                                    Else
                                        ' Only the skipped record is removed from ShushiHyo,
                                        ' matched by kaisaibi, kaijyoNo and raceNo. Its
                                        ' purchase-history rows go with it in the same
                                        ' transaction.
                                        sqlWrite.Clear()
                                        sqlWrite.Append("DELETE FROM ShushiHyo WHERE kaisaibi=@kaisaibi")
                                        sqlWrite.Append(" AND kaijyoNo=@kaijyoNo")
                                        sqlWrite.Append(" AND raceNo=@raceNo")
                                        Using cmd As SQLite.SQLiteCommand = cn.CreateCommand()
                                            cmd.CommandText = sqlWrite.ToString()
                                            cmd.Parameters.AddWithValue("@kaisaibi", _Shushi(Index).kaisaibi)
                                            cmd.Parameters.AddWithValue("@kaijyoNo", _Shushi(Index).kaijyoNo)
                                            cmd.Parameters.AddWithValue("@raceNo", _Shushi(Index).raceNo)
                                            cmd.ExecuteNonQuery()
                                        End Using
                                        '購入履歴を削除する
                                        DeleteKonyuRireki(cn, _Shushi(Index).kaisaibi, _Shushi(Index).kaijyoNo, _Shushi(Index).raceNo)

                                    End If
                                Next
                                '配列を再設定
                                ReDim _Shushi(DataCount - 1)
                                For Index = 1 To DataCount - 1
                                    _Shushi(Index) = ShushiTmp(Index)
                                Next
                            Else
                                ' In the single-record branch, _Shushi(1) is deleted whatever
                                ' index was passed.
                                sqlWrite.Clear()
                                sqlWrite.Append("DELETE FROM ShushiHyo WHERE kaisaibi=@kaisaibi")
                                sqlWrite.Append(" And kaijyoNo =@kaijyoNo")
                                sqlWrite.Append(" AND raceNo=@raceNo")
                                Using cmd As SQLite.SQLiteCommand = cn.CreateCommand()
                                    cmd.CommandText = sqlWrite.ToString()
                                    cmd.Parameters.AddWithValue("@kaisaibi", _Shushi(1).kaisaibi)
                                    cmd.Parameters.AddWithValue("@kaijyoNo", _Shushi(1).kaijyoNo)
                                    cmd.Parameters.AddWithValue("@raceNo", _Shushi(1).raceNo)
                                    cmd.ExecuteNonQuery()
                                End Using
                                '購入履歴を削除する
                                DeleteKonyuRireki(cn, _Shushi(1).kaisaibi, _Shushi(1).kaijyoNo, _Shushi(1).raceNo)

                                ReDim _Shushi(0)
                            End If
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                Throw
            Finally
                DBManager.semaphore.Release()
            End Try
            '再データー読み込み
            SetShushiHyo()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub RecordShushi()
        Dim sqlRead As New System.Text.StringBuilder("")

        Try
            ' Looks up the record's key first to decide between updating an existing row and
            ' inserting a new one.
            sqlRead.Append("SELECT * FROM ShushiHyo WHERE kaisaibi=@kaisaibi")
            sqlRead.Append(" AND kaijyoNo=@kaijyoNo")
            sqlRead.Append(" AND raceNo=@raceNo")
            Try
                DBManager.semaphore.Wait()
                Using cn As SQLite.SQLiteConnection = DBManager.GetConnectDB()
                    Using tr As SQLite.SQLiteTransaction = cn.BeginTransaction()
                        Try
                            Using da As New SQLite.SQLiteDataAdapter(sqlRead.ToString(), cn)
                                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", _UketoriShushi.kaisaibi)
                                da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _UketoriShushi.kaijyoNo)
                                da.SelectCommand.Parameters.AddWithValue("@raceNo", _UketoriShushi.raceNo)
                                Using dt As New DataTable()
                                    da.Fill(dt)
                                    ' When exactly one row matches, it is edited in place and only
                                    ' an UpdateCommand is attached. Otherwise a new row gets the
                                    ' key values and an InsertCommand. With no match, that added
                                    ' row is Rows(0).
                                    If dt.Rows.Count = 1 Then
                                        da.UpdateCommand = DBManager.GetSqlUpdateCmd(cn, DBManager.TABLE_SHUSHIHYO, DBManager.COL_SHUSHIHYO)
                                    Else
                                        da.InsertCommand = DBManager.GetSqlInsertCmd(cn, DBManager.TABLE_SHUSHIHYO, DBManager.COL_SHUSHIHYO)
                                        dt.Rows.Add()
                                        dt.Rows(0)("kaisaibi") = _UketoriShushi.kaisaibi
                                        dt.Rows(0)("kaijyoNo") = _UketoriShushi.kaijyoNo
                                        dt.Rows(0)("raceNo") = _UketoriShushi.raceNo
                                    End If
                                    ' These four value columns are written in both branches. The
                                    ' key columns are set only on insert, because they already
                                    ' match on update.
                                    dt.Rows(0)("denwashimekiri") = _UketoriShushi.denwashimekiri
                                    dt.Rows(0)("toshikin") = _UketoriShushi.konyuKin
                                    dt.Rows(0)("haraimodoshi") = _UketoriShushi.haraimodoshiKin
                                    dt.Rows(0)("rieki") = _UketoriShushi.shushiKin
                                    ' The row's state picks the command: a modified row runs the
                                    ' UpdateCommand and an added row runs the InsertCommand. Both
                                    ' commit together with the transaction.
                                    da.Update(dt)
                                End Using
                            End Using
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            Catch ex As Exception
                Throw
            Finally
                DBManager.semaphore.Release()
            End Try
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the loss computed by the most recent SetShushiHyo.
    ''' </summary>
    Public Function GetSonkin() As Integer
        GetSonkin = _Sonkin
    End Function

    ''' <summary>
    ''' GetKaisaibi, GetKaijyoNo and GetRaceNo return Nothing unless a "移動" cell was clicked.
    ''' </summary>
    Public Function GetKaisaibi() As String
        GetKaisaibi = _Kaisaibi
    End Function

    Public Function GetKaijyoNo() As String
        GetKaijyoNo = _KaijyoNo
    End Function

    Public Function GetRaceNo() As String
        GetRaceNo = _RaceNo
    End Function

    Private Sub FgdShushiHyo_MouseEnterCell(sender As Object, e As RowColEventArgs) Handles C1FlexGridShushiHyo.MouseEnterCell
        ' The event can report a cell outside the current grid, so both indices are checked
        ' against the live row and column counts before any style is set.
        If e.Row < DirectCast(sender, C1FlexGridBase).Rows.Count AndAlso e.Col < DirectCast(sender, C1FlexGridBase).Cols.Count Then
            Dim c As Integer = e.Col
            Dim r As Integer = e.Row
            ' Row 0 is the header. Only columns 4 and 8 of data rows switch to their focus style
            ' while the pointer is over them.
            If r >= 1 Then
                If c.Equals(4) Then
                    C1FlexGridShushiHyo.SetCellStyle(r, c, "FocusBtn")
                ElseIf c.Equals(8) Then
                    C1FlexGridShushiHyo.SetCellStyle(r, c, "DelFocusBtn")
                End If
            End If
        End If
    End Sub

    Private Sub FgdShushiHyo_MouseLeaveCell(sender As Object, e As RowColEventArgs) Handles C1FlexGridShushiHyo.MouseLeaveCell

        Dim c As Integer = e.Col
        Dim r As Integer = e.Row
        If r >= 1 Then
            If c.Equals(4) Then
                C1FlexGridShushiHyo.SetCellStyle(r, c, "NormalBtn")
            ElseIf c.Equals(8) Then
                ' After a delete the grid may have shrunk, so the row being left may no longer
                ' exist. Its style is restored only if it is still in range.
                If r <= Me.C1FlexGridShushiHyo.Rows.Count - 1 Then
                    C1FlexGridShushiHyo.SetCellStyle(r, c, "DelNormalBtn")
                End If
            End If
        End If
    End Sub

    Private Sub FgdShushiHyo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1FlexGridShushiHyo.MouseClick
        Try
            ' MouseRow and MouseCol give the cell under the pointer. A click outside the cells
            ' yields a row below 1 and does nothing.
            Dim c As Integer = Me.C1FlexGridShushiHyo.MouseCol
            Dim r As Integer = Me.C1FlexGridShushiHyo.MouseRow

            If r >= 1 Then
                If c = 4 Then
                    ' Copies the key of the clicked record so the caller can read it through the
                    ' Get functions after the form closes with OK.
                    _Kaisaibi = _Shushi(r).kaisaibi
                    _KaijyoNo = _Shushi(r).kaijyoNo
                    _RaceNo = _Shushi(r).raceNo
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                ElseIf c = 8 Then
                    ' Deletes immediately, without confirmation, and the grids are redrawn inside
                    ' DeleteShushi.
                    DeleteShushi(r)
                End If
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Closes with OK without setting the key fields. The caller gets only what was read at
        ' load, such as GetSonkin.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnClear_Click(sender As Object, e As EventArgs) Handles BtnClear.Click
        Try
            DeleteShushiAll()
            ' After both tables are emptied, the array is reset to the empty state and redrawn.
            ' The grid then shows only its header, the totals show 0, and _Sonkin becomes 0.
            ReDim _Shushi(0)
            SetShushiHyo()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    Private Sub BtnRecord_Click(sender As Object, e As EventArgs) Handles BtnRecord.Click
        Try
            ' After writing, the table is reread so the new or updated record appears in its
            ' sorted position, and the totals include it.
            RecordShushi()
            ReadShishiHyo()
            SetShushiHyo()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

End Class
