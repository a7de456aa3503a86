' Opens a form titled with the venue name looked up from the number, and its WebBrowser loads a
' live player page with that number in the query string.
Imports System.IO

Friend Class LiveForm

    Sub New(pKaijyoNo As String)

        ' この呼び出しはコンポーネント デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = My.Resources.SoftIcon
        Me.Text = "ライブ(" & AppProgramAdmin.BoatRaceInfo.GetKaijyoName(pKaijyoNo) & ")"

        WebBrowser1.ScriptErrorsSuppressed = True
        WebBrowser1.Navigate(New Uri("https://boatrace.webcdn.stream.ne.jp/www08/boatrace/player/hls2/live_player_rp.html?lid=stadium" & pKaijyoNo & "&ap=on&vl=50&pos=new_bb"))
    End Sub
End Class
