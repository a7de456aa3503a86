Imports System.Data.SQLite
Imports System.IO

''' <summary>
''' データベース（SQLite）の接続・テーブル作成・DataAdapter用コマンド作成
''' </summary>
Module DBManager

    ''' <summary>
    ''' DB書込みの排他（同時に1つだけ）。ワーカースレッドからも取るのでSemaphoreSlimを使う。
    ''' </summary>
    Public semaphore As New Threading.SemaphoreSlim(1, 1)

    ''' <summary>
    ''' データベースファイルの拡張子（ドットなし）
    ''' </summary>
    Public Const DATABASE_EXTENSION As String = "db"

    ''' <summary>
    ''' データベースファイル名（拡張子なし）
    ''' </summary>
    Private Const DATABASE_NAME As String = "BoatCommander2"

    ''' <summary>
    ''' データベースファイルを置くフォルダ（共通のアプリケーションデータ）
    ''' </summary>
    Public DataBasePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), My.Application.Info.AssemblyName)

    ''' <summary>
    ''' 他の接続が書込み中のときに待つ時間（ミリ秒）
    ''' </summary>
    Private Const BUSY_TIMEOUT As Integer = 30000

    ''' <summary>
    ''' Each table name is both a key into TABLE_KEY and TABLE_COLUMN and is pasted unquoted into
    ''' CREATE, ALTER, INDEX, INSERT and UPDATE text. It must therefore be a plain SQL identifier,
    ''' and each new name needs an entry in both dictionaries.
    ''' </summary>
    Public Const TABLE_KAISAIINFO As String = "KaisaiInfo"
    Public Const TABLE_RACEINFO As String = "RaceInfo"
    Public Const TABLE_SHUSSOHYO As String = "ShussoHyo"
    Public Const TABLE_FANTECHO As String = "FanTecho"
    Public Const TABLE_COMPUTERIZED_PREDICTION As String = "ComputerizedPrediction"
    Public Const TABLE_KAIME As String = "Kaime"
    Public Const TABLE_SHUSHIHYO As String = "ShushiHyo"
    Public Const TABLE_KONYURIREKI As String = "KonyuRireki"

    ''' <summary>
    ''' DataAdapterで更新・追加するカラム
    ''' </summary>
    Public ReadOnly COL_KAISAIINFO As String() = {"kaisaibi", "kaijyoNo", "grade"}
    ''' <summary>
    ''' Only the listed columns go into the adapter's INSERT and UPDATE, so any other RaceInfo
    ''' column is left untouched by an update. Each name must also be a column of the DataTable,
    ''' because it becomes the parameter's SourceColumn.
    ''' </summary>
    Public ReadOnly COL_RACEINFO As String() = {"kaisaibi", "kaijyoNo", "raceNo", "denwaShimekiri"}
    Public ReadOnly COL_COMPUTERIZED_PREDICTION As String() = {"kaisaibi", "kaijyoNo", "raceNo", "cpRate",
        "cp2Rkaime1", "cp2Rkaime2", "cp2Rkaime3", "cp2Rkaime4",
        "cp3Rkaime1", "cp3Rkaime2", "cp3Rkaime3", "cp3Rkaime4", "cp3Rkaime5", "cp3Rkaime6"}
    Public ReadOnly COL_KAIME As String() = {"kaisaibi", "kaijyoNo", "raceNo", "noId", "kachishiki", "kaime", "choseimaeKonyuOdds", "toshikin"}
    ''' <summary>
    ''' The lower-case "denwashimekiri" matches the ShushiHyo definition below. SQLite column names
    ''' ignore case, so it also matches the "denwaShimekiri" spelling used in RaceInfo.
    ''' </summary>
    Public ReadOnly COL_SHUSHIHYO As String() = {"kaisaibi", "kaijyoNo", "raceNo", "denwashimekiri", "toshiKin", "haraimodoshi", "rieki"}

    ''' <summary>
    ''' 各テーブルのキー（UPDATEの条件・インデックス）
    ''' </summary>
    Private ReadOnly TABLE_KEY As New Dictionary(Of String, String()) From {
        {TABLE_KAISAIINFO, {"kaisaibi", "kaijyoNo"}},
        {TABLE_RACEINFO, {"kaisaibi", "kaijyoNo", "raceNo"}},
        {TABLE_SHUSSOHYO, {"kaisaibi", "kaijyoNo", "raceNo", "teiban"}},
        {TABLE_FANTECHO, {"torokuBango", "kikan"}},
        {TABLE_COMPUTERIZED_PREDICTION, {"kaisaibi", "kaijyoNo", "raceNo"}},
        {TABLE_KAIME, {"kaisaibi", "kaijyoNo", "raceNo", "noId"}},
        {TABLE_SHUSHIHYO, {"kaisaibi", "kaijyoNo", "raceNo"}},
        {TABLE_KONYURIREKI, {"kaisaibi", "kaijyoNo", "raceNo", "konyuKai", "gyoNo"}}
    }

    ''' <summary>
    ''' 各テーブルのカラム定義（"カラム名 型"）。重複行があっても登録できるよう主キーは付けない。
    ''' </summary>
    Private ReadOnly TABLE_COLUMN As Dictionary(Of String, String()) = GetTableColumn()

    ''' <summary>
    ''' Runs while the module's fields are initialised. Each entry is "name TYPE", and
    ''' CheckCreateTable takes the text before the first space as the column name. Every table added
    ''' here also needs a TABLE_KEY entry, or building its index throws KeyNotFoundException.
    ''' </summary>
    Private Function GetTableColumn() As Dictionary(Of String, String())
        Dim tbl As New Dictionary(Of String, String())

        tbl.Add(TABLE_KAISAIINFO, {"kaisaibi TEXT", "kaijyoNo TEXT", "nichime TEXT", "saishubiFlg TEXT", "grade TEXT", "title TEXT"})

        '施設別レース毎情報（券種1～7ごとのカラムはまとめて作る）
        Dim raceInfo As New List(Of String) From {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "raceName TEXT", "chushiFlg TEXT", "kakuteiFlg TEXT", "shinnyuHoho TEXT", "denwaShimekiri TEXT"}
        ' Each format is expanded for types 1 to 7 before the next format starts, giving
        ' odds1KonyuTime…odds7KonyuTime, then odds1SaishinTime… That is 8 × 7 = 56 columns, and 65
        ' in all with the fixed columns and henkan.
        For Each fmt As String In {"odds{0}KonyuTime", "odds{0}SaishinTime", "hatsubaiFlg{0}", "fuseiritsuFlg{0}", "tokubaraiFlg{0}", "odds{0}Konyu", "odds{0}Saishin", "kekka{0}"}
            For i As Integer = 1 To 7
                raceInfo.Add(String.Format(fmt, i) & " TEXT")
            Next
        Next
        ' On an existing database, columns missing from the file are appended by ALTER TABLE, so
        ' their physical order there can differ from this list.
        raceInfo.Add("henkan TEXT")
        tbl.Add(TABLE_RACEINFO, raceInfo.ToArray)

        '出走表情報（勝率・回数は数値、それ以外は文字）
        Dim shussoHyo As New List(Of String) From {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "teiban TEXT", "torokuBango TEXT", "senshuMei TEXT", "nenrei TEXT", "shibu TEXT", "taijyu TEXT", "kyubetsu TEXT",
            "zenkokuShoritsu REAL", "zenkoku2ritsu REAL", "zenkoku3ritsu REAL", "tochiShoritsu REAL", "tochi2ritsu REAL", "tochi3ritsu REAL",
            "motorbango TEXT", "motor2ritsu REAL", "motor3ritsu REAL", "boatbango TEXT", "boat2ritsu REAL", "boat3ritsu REAL"}
        ' Makes two columns per index, e.g. i = 3 gives konsetsu31 and konsetsu32, 14 columns in
        ' all.
        For i As Integer = 1 To 7
            shussoHyo.Add("konsetsu" & i.ToString & "1 TEXT")
            shussoHyo.Add("konsetsu" & i.ToString & "2 TEXT")
        Next
        shussoHyo.AddRange({"hayami TEXT", "countF INTEGER", "countL INTEGER", "averageStart REAL", "choseiJyuryo TEXT", "tilt TEXT", "propeller TEXT", "buhinkokan TEXT",
            "tenjiShinnyu TEXT", "tenjiStart TEXT", "tenjiTime TEXT", "tenjiShukai TEXT", "tenjiMawariashi TEXT", "tenjiChokusen TEXT",
            "kekkaShinnyu TEXT", "kekkaStart TEXT", "kekkaKimarite TEXT", "kekkaSeiseki TEXT"})
        tbl.Add(TABLE_SHUSSOHYO, shussoHyo.ToArray)

        tbl.Add(TABLE_FANTECHO, {"kikan TEXT", "torokuBango TEXT", "kikanFrom TEXT", "kikanTo TEXT", "naiyo TEXT"})
        tbl.Add(TABLE_COMPUTERIZED_PREDICTION, {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "cpRate INTEGER",
            "cp2Rkaime1 TEXT", "cp2Rkaime2 TEXT", "cp2Rkaime3 TEXT", "cp2Rkaime4 TEXT",
            "cp3Rkaime1 TEXT", "cp3Rkaime2 TEXT", "cp3Rkaime3 TEXT", "cp3Rkaime4 TEXT", "cp3Rkaime5 TEXT", "cp3Rkaime6 TEXT"})
        tbl.Add(TABLE_KAIME, {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "noId INTEGER", "kachishiki TEXT", "kaime TEXT", "choseimaeKonyuOdds REAL", "toshikin INTEGER"})
        tbl.Add(TABLE_SHUSHIHYO, {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "denwashimekiri TEXT", "toshiKin INTEGER", "haraimodoshi INTEGER", "rieki INTEGER"})
        tbl.Add(TABLE_KONYURIREKI, {"kaisaibi TEXT", "kaijyoNo TEXT", "raceNo TEXT", "konyuKai INTEGER", "gyoNo INTEGER", "kachishiki INTEGER", "kaime TEXT", "konyuKin INTEGER", "torokuNichiji TEXT"})

        Return tbl
    End Function

    ''' <summary>
    ''' データベースに接続する（呼出し毎に新しい接続を開いて返す。閉じるのは呼出し元）
    ''' </summary>
    Public Function GetConnectDB() As SQLiteConnection
        Try
            Dim builder As New SQLiteConnectionStringBuilder
            ' The file is DataBasePath\BoatCommander2.db. Only CheckCreateTable creates the
            ' folder, so it has to run before the first connection is opened elsewhere.
            builder.DataSource = Path.Combine(DataBasePath, DATABASE_NAME & "." & DATABASE_EXTENSION)
            ' 読込みと書込みを別の接続で同時に行うためWALにする
            builder.JournalMode = SQLiteJournalModeEnum.Wal
            ' A connection that finds the database locked retries for up to 30 seconds before the
            ' call fails with a busy error.
            builder.BusyTimeout = BUSY_TIMEOUT
            Dim conn As New SQLiteConnection(builder.ToString)
            ' The connection is returned already open; the caller owns it and must dispose it.
            conn.Open()
            Return conn
        Catch ex As Exception
            ' A bare Throw passes the original exception and stack trace to the caller unchanged.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' フォルダ・データベースファイル・テーブルがない場合は作成し、足りないカラムを追加する
    ''' </summary>
    Public Sub CheckCreateTable()
        Try
            If Directory.Exists(DataBasePath) = False Then
                Directory.CreateDirectory(DataBasePath)
            End If

            Using conn As SQLiteConnection = GetConnectDB()
                ' All creates, column additions and indexes share one transaction, so a failure on
                ' any table leaves the schema as it was before the call.
                Using trn As SQLiteTransaction = conn.BeginTransaction
                    Try
                        For Each table As KeyValuePair(Of String, String()) In TABLE_COLUMN
                            '既存のカラム（大文字小文字は区別しない）
                            Dim existColumn As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                            Using cmd As SQLiteCommand = conn.CreateCommand
                                cmd.CommandText = "SELECT name FROM pragma_table_info(@table)"
                                cmd.Parameters.AddWithValue("@table", table.Key)
                                Using reader As SQLiteDataReader = cmd.ExecuteReader
                                    Do While reader.Read
                                        ' The set ignores case, matching SQLite's own identifier
                                        ' comparison, so a column stored as "DenwaShimekiri"
                                        ' counts as present for "denwaShimekiri".
                                        existColumn.Add(reader("name").ToString)
                                    Loop
                                End Using
                            End Using

                            Using cmd As SQLiteCommand = conn.CreateCommand
                                If existColumn.Count = 0 Then
                                    ' No primary key or unique constraint is declared, so rows
                                    ' with the same key values can coexist.
                                    cmd.CommandText = "CREATE TABLE " & table.Key & " (" & String.Join(",", table.Value) & ")"
                                    cmd.ExecuteNonQuery()
                                Else
                                    For Each column As String In table.Value
                                        ' "raceNo TEXT" splits to "raceNo". Only missing columns
                                        ' are added: existing columns are never dropped or
                                        ' retyped, and older rows read NULL in a new column.
                                        If existColumn.Contains(column.Split(" "c)(0)) = False Then
                                            cmd.CommandText = "ALTER TABLE " & table.Key & " ADD COLUMN " & column
                                            cmd.ExecuteNonQuery()
                                        End If
                                    Next
                                End If
                                ' Gives a non-unique index named like IX_RaceInfo. Because of IF
                                ' NOT EXISTS, changing a table's key list later does not rebuild
                                ' an index that already exists under that name.
                                cmd.CommandText = "CREATE INDEX IF NOT EXISTS IX_" & table.Key & " ON " & table.Key & " (" & String.Join(",", TABLE_KEY(table.Key)) & ")"
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                        '選手名で出走履歴を引くためのインデックス
                        Using cmd As SQLiteCommand = conn.CreateCommand
                            cmd.CommandText = "CREATE INDEX IF NOT EXISTS IX_" & TABLE_SHUSSOHYO & "_torokuBango ON " & TABLE_SHUSSOHYO & " (torokuBango)"
                            cmd.ExecuteNonQuery()
                        End Using
                        trn.Commit()
                    Catch ex As Exception
                        ' Rolls back, then rethrows so the caller still sees the original error.
                        trn.Rollback()
                        Throw
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' DataAdapter用のINSERTコマンドを作成する（パラメータは行の各カラムから取る）
    ''' </summary>
    Public Function GetSqlInsertCmd(pConnection As SQLiteConnection, pTableName As String, pColumn As String()) As SQLiteCommand
        Try
            Dim cmd As SQLiteCommand = pConnection.CreateCommand
            ' For KaisaiInfo with COL_KAISAIINFO this gives "INSERT INTO KaisaiInfo
            ' (kaisaibi,kaijyoNo,grade) VALUES (@kaisaibi,@kaijyoNo,@grade)". Column names go into
            ' the SQL unquoted.
            cmd.CommandText = "INSERT INTO " & pTableName & " (" & String.Join(",", pColumn) & ") VALUES (@" & String.Join(",@", pColumn) & ")"
            For Each column As String In pColumn
                ' SourceColumn makes the adapter fill each parameter from the DataRow column of
                ' the same name, taking the current value for each inserted row.
                cmd.Parameters.Add(New SQLiteParameter("@" & column) With {.SourceColumn = column})
            Next
            Return cmd
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' DataAdapter用のUPDATEコマンドを作成する（条件はテーブルのキーの読込み時の値）
    ''' </summary>
    Public Function GetSqlUpdateCmd(pConnection As SQLiteConnection, pTableName As String, pColumn As String()) As SQLiteCommand
        Try
            Dim cmd As SQLiteCommand = pConnection.CreateCommand
            Dim setList As New List(Of String)
            For Each column As String In pColumn
                ' The SET list also covers key columns that appear in pColumn, so a changed key
                ' value is written as well.
                setList.Add(column & "=@" & column)
                cmd.Parameters.Add(New SQLiteParameter("@" & column) With {.SourceColumn = column})
            Next
            Dim whereList As New List(Of String)
            ' The WHERE columns come from TABLE_KEY, not from pColumn. A table name missing from
            ' that dictionary throws KeyNotFoundException.
            For Each column As String In TABLE_KEY(pTableName)
                whereList.Add(column & "=@Original_" & column)
                ' With the Original version, the WHERE uses the key values as they were read, so a
                ' row whose key was edited is still found. For KaisaiInfo it ends "WHERE
                ' kaisaibi=@Original_kaisaibi AND kaijyoNo=@Original_kaijyoNo". With no unique
                ' key, every row sharing those values is updated.
                cmd.Parameters.Add(New SQLiteParameter("@Original_" & column) With {.SourceColumn = column, .SourceVersion = DataRowVersion.Original})
            Next
            ' CommandText is built after the parameters are added; the order is irrelevant because
            ' parameters bind by name.
            cmd.CommandText = "UPDATE " & pTableName & " SET " & String.Join(",", setList) & " WHERE " & String.Join(" AND ", whereList)
            Return cmd
        Catch ex As Exception
            Throw
        End Try
    End Function

End Module
