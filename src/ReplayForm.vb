''' <summary>
''' Shows one race's replay in an embedded browser. Both the title and the query string come from
''' the same inputs, where pKbn 1 selects the exhibition replay and 2 the race replay.
''' </summary>
Friend Class ReplayForm

    Public Sub New(pKbn As Integer, pKaisaibi As String, pKaijyoNo As String, pRaceNo As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon

        Dim lTitle As String = ""
        If pKbn = 1 Then
            lTitle = "展示"
        ElseIf pKbn = 2 Then
            lTitle = "本番"
        End If
        ' pKaisaibi is taken as yyyyMMdd: the 1-based Mid takes characters 1–4, 5–6 and 7–8.
        Me.Text = lTitle & "リプレイ(" & Mid(pKaisaibi, 1, 4) & "年" & Mid(pKaisaibi, 5, 2) & "月" & Mid(pKaisaibi, 7, 2) & "日 " & AppProgramAdmin.BoatRaceInfo.GetKaijyoCompactName(pKaijyoNo) & " " & pRaceNo & "R)"

        WebBrowser1.ScriptErrorsSuppressed = True
        Dim lMd As String = ""
        If pKbn = 1 Then
            lMd = "T"
        ElseIf pKbn = 2 Then
            lMd = "V"
        End If
        ' CInt drops leading zeros, so race "05" is sent as 5. Any other pKbn leaves md empty.
        WebBrowser1.Navigate(New Uri("https://livebb.jlc.ne.jp/bb_top/new_bb/streamer/streamer.php?md=" & lMd & "&jo=" & pKaijyoNo & "&ymd=" & Mid(pKaisaibi, 1, 4) & "-" & Mid(pKaisaibi, 5, 2) & "-" & Mid(pKaisaibi, 7, 2) & "&race=" & CInt(pRaceNo).ToString))

    End Sub


End Class
