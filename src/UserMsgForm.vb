''' <summary>
''' お知らせ画面（サーバーからのメッセージを保存したHTMLを表示する）
''' </summary>
Friend Class UserMsgForm

    Public Sub New(pHtmlPath As String)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        WebBrowser1.ScriptErrorsSuppressed = True
        ' New Uri needs an absolute path. A relative one throws UriFormatException, which leaves
        ' this constructor because it has no Try.
        WebBrowser1.Navigate(New Uri(pHtmlPath))

    End Sub

    ''' <summary>
    ''' 閉じる
    ''' </summary>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        Try
            Me.Close()
        Catch ex As Exception
            ErrorModule.ExceptionProcess(ex)
        End Try

    End Sub

End Class
