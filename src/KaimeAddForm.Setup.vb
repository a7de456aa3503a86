' Dialog that stores a race's date, venue and race number, builds its layout, loads odds text for
' slots 1 to 7, and returns _Addkaime through GetAddkaime.
Imports BoatRaceCom
Imports BoatRaceCom.KaimeCom

Partial Friend Class KaimeAddForm
    Inherits System.Windows.Forms.Form

    Public WithEvents FraNagashi1 As GroupBox
    Public WithEvents FraNagashi2 As GroupBox

    ''' <summary>
    ''' カラー（車番選択（チェックオフ））
    ''' </summary>
    Dim BGCOLOR_SHABAN_CHKOFF As Color = Color.Transparent
    Dim FRCOLOR_SHABAN_CHKOFF As Color = Color.Black

    '開催日付
    '開催場-競争場番号
    'レース

    Dim _OddsMoji(7) As String

    Sub New(pKaisaibi As String, pKaijyoNo As String, pRaceNo As String)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        '20180616 アイコン
        Me.Icon = My.Resources.SoftIcon

        ' Stored first because the odds lookup below queries by these values.
        _Kaisaibi = pKaisaibi
        _KaijyoNo = pKaijyoNo : _RaceNo = pRaceNo

        SetGamen_layout_KaimeAdd()

        ' Only slots 1 to 7 are filled, so slot 0 of the eight-element array stays Nothing.
        For ii As Integer = 1 To 7
            _OddsMoji(ii) = DBAccess.GetOddsMoji(_Kaisaibi, _KaijyoNo, _RaceNo, ii)
        Next

    End Sub

    Public Function GetAddkaime() As KaimeStruct()
        Return _Addkaime
    End Function

    Private Sub BtnClose_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles BtnClose.Click
        Try
            ' Set before Close so ShowDialog returns No.
            Me.DialogResult = System.Windows.Forms.DialogResult.No
            Me.Close()
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub
End Class
