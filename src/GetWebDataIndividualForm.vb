''' <summary>
''' WEBからの個別のレース情報を取得
''' </summary>
Friend Class GetWebDataIndividualForm
    Private GetData As GetData = New GetData()
    Private _Kaisaibi As String
    Private _KaijyoNo As String
    Private _RaceNo As String

    ''' <summary>
    ''' Only stores the race keys; the fetch waits for the Shown event, so the form is on screen
    ''' first.
    ''' </summary>
    Public Sub New(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String)

        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で初期化を追加します。

            Me._Kaisaibi = pKaisaibi
            Me._KaijyoNo = pKaijyoNo
            Me._RaceNo = pRaceNo
        Catch ex As Exception
            ' フォームの表示前の場合
            Call ExceptionProcess(ex)
        End Try

    End Sub

    Private Async Sub GetWebDataIndividualForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Try

            LblMsg.Text = "最新情報取得中・・・"
            ' Refresh repaints the label immediately, so the message is visible before the fetch
            ' starts.
            LblMsg.Refresh()

            Await GetData.GetSaishin(0, _Kaisaibi, _KaijyoNo, _RaceNo)

        Catch ex As Exception
            Call ExceptionProcess(ex)
        Finally
            ' Closing in Finally ends the form after the fetch, whether it succeeded or raised an
            ' exception.
            Me.Close()
        End Try

    End Sub

End Class
