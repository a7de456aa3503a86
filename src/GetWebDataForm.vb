' Reads the race keys for one kaisaibi, and optionally one kaijyoNo, from RaceInfo as soon as the
' form is shown, earliest denwashimekiri first. It then calls GetData.GetSaishin for each race on
' thread-pool tasks, at most three at a time. The progress bar and label update on the UI thread
' as each task starts, and the form closes itself when all tasks end or an error occurs.
Imports AppProgramAdmin
Imports System.Xml.Serialization
Imports System.Data.SQLite
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Friend Class GetWebDataForm
    Dim GetData As New GetData
    ''' <summary>処理対象の開催日</summary>
    Dim _Kaisaibi, _KaijyoNo As String
    ''' <summary>処理区分 1:予想時</summary>
    Dim _ShoriKbn As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal pKaisaibi As String, ByVal pKaijyoNo As String, ByVal pShoriKbn As String)
        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            _Kaisaibi = pKaisaibi
            _KaijyoNo = pKaijyoNo
            _ShoriKbn = pShoriKbn
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub lets the form paint before the work starts; the Finally closes the form both on
    ''' success and after ExceptionProcess has handled an error.
    ''' </summary>
    Private Async Sub GetWebDataForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Refresh()

            '処理開始
            Await Me.ShoriStart
        Catch ex As Exception
            ExceptionProcess(ex)
        Finally
            '常に実行する。
            Me.Close()
        End Try
    End Sub

    Private Async Function ShoriStart() As Task
        Try
            Dim sql As New StringBuilder
            Dim dat As New List(Of raceKeyInfoStruct)
            ' Zero-padded HHmm text, e.g. 9:05 gives "0905"; in mode "1" it is bound to @now so
            ' only races with denwashimekiri at or before it are read.
            Dim now_ As String = Now.ToString("HHmm")

            'DBアクセス準備
            If _ShoriKbn = "1" Then
                '予想モード
                '締め切り時刻が早いレース優先
                sql.Append("SELECT * FROM RaceInfo WHERE kaisaibi=@kaisaibi")
                ' Each optional placeholder has a matching AddWithValue below under the same
                ' condition; change both together.
                If _KaijyoNo <> "" Then
                    sql.Append(" AND kaijyoNo=@kaijyoNo")
                End If
                sql.Append(" AND denwashimekiri<=@now")
                sql.Append(" ORDER BY denwashimekiri ASC")
            Else
                '予想モード以外(準備)
                '締め切り時刻が早いレース優先
                sql.Append("SELECT * FROM RaceInfo WHERE kaisaibi=@kaisaibi")
                If _KaijyoNo <> "" Then
                    sql.Append(" AND kaijyoNo=@kaijyoNo")
                End If
                sql.Append(" ORDER BY denwashimekiri ASC")
            End If

            Using cn As SQLiteConnection = DBManager.GetConnectDB,
                da As New SQLiteDataAdapter(sql.ToString, cn),
                dt As New DataTable

                ' A Nothing kaisaibi is bound as an empty string.
                da.SelectCommand.Parameters.AddWithValue("@kaisaibi", If(_Kaisaibi, ""))
                If _KaijyoNo <> "" Then
                    da.SelectCommand.Parameters.AddWithValue("@kaijyoNo", _KaijyoNo)
                End If
                If _ShoriKbn = "1" Then
                    da.SelectCommand.Parameters.AddWithValue("@now", now_)
                End If

                '抽出
                da.Fill(dt)

                '全てのデータの存在するレースコードを取得する。
                For Each dtr As DataRow In dt.Rows
                    Dim s As New raceKeyInfoStruct
                    s.kaisaibi = TypeChangeCom.DBNull2Str(dtr("kaisaibi"))
                    s.kaijyoNo = TypeChangeCom.DBNull2Str(dtr("kaijyoNo"))
                    s.raceNo = TypeChangeCom.DBNull2Str(dtr("raceNo"))
                    dat.Add(s)
                Next
            End Using

            '画面表示初期化
            ProgressBar1.Minimum = 0
            ' One increment per started task reaches Maximum exactly; an empty result starts no
            ' tasks.
            ProgressBar1.Maximum = dat.Count
            ProgressBar1.Value = 0
            ProgressBar1.Refresh()

            '----
            '並列に処理を実行する
            '----
            Const MAX_DIRECTORY_DEGREE_OF_PARALLELISM As Integer = 3
            '同時実行数を制限するセマフォ
            Dim throttler As New SemaphoreSlim(MAX_DIRECTORY_DEGREE_OF_PARALLELISM)

            'FOR文用
            Dim tasks As New List(Of Task)

            '個々の処理
            For Each keyInfo In dat
                '空き待ち
                Await throttler.WaitAsync()

                ' The UI loop awaits a free slot before each task, so a fourth race waits until a
                ' call's Finally releases one; releasing in Finally keeps a failed call from
                ' holding a slot.
                Dim task As Task
                task = Task.Run(Async Function()
                                    Try
                                        Await GetData.GetSaishin(0, keyInfo.kaisaibi, keyInfo.kaijyoNo, keyInfo.raceNo)
                                    Finally
                                        'リリース
                                        throttler.Release()
                                    End Try
                                End Function)
                tasks.Add(task)

                '進捗
                ProgressBar1.Value += 1
                ' The bar counts races started, so up to three calls may still be running when it
                ' is full.
                ProgressBar1.Refresh()

                '表示
                LblMsg1.Text = Mid(keyInfo.kaisaibi, 1, 4) & "年" & Mid(keyInfo.kaisaibi, 5, 2) & "月" & Mid(keyInfo.kaisaibi, 7, 2) & "日 " &
                BoatRaceInfo.GetKaijyoCompactName(keyInfo.kaijyoNo) & " " & keyInfo.raceNo & "R"
                ' kaisaibi is sliced as characters 1-4, 5-6 and 7-8; Mid gives shorter or empty
                ' text for short input rather than failing.
                LblMsg1.Refresh()
            Next

            '全てのタスクが完了するのを待つ
            Await Task.WhenAll(tasks)

            '終わり
            ProgressBar1.Value = ProgressBar1.Maximum
            ProgressBar1.Refresh()
        Catch ex As Exception
            ' Rethrows to the Shown handler; awaiting WhenAll raises the first failed task's
            ' exception only after every task has ended.
            Throw
        End Try
    End Function

    Private Structure raceKeyInfoStruct
        Friend kaisaibi As String
        Friend kaijyoNo As String
        Friend raceNo As String
    End Structure

End Class
