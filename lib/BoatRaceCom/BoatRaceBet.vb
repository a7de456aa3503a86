''' <summary>
''' 舟券ベットクラス（投票・入金・精算は BoatRaceBet.Remote.vb）
''' </summary>
Partial Public Class BoatRaceBet

    ' 1買目あたりの購入金額の上限（円）
    Private Const MAX_BET_KINGAKU As Integer = 100000
    ' 1回の投票の買目数の上限
    Private Const MAX_BET_MEISAI_SU As Integer = 100

    ' 区分（AppProgramAdmin は "1" を渡す）
    Private _Kbn As String

    ''' <summary>
    ''' ログイン情報
    ''' </summary>
    Public Structure LoginInfoStruct
        ''' <summary>
        ''' Login sends these four values unchanged as the kn, an, np and tp form fields. Nothing in
        ''' this class checks or trims them.
        ''' </summary>
        Public kn As String     '加入者番号
        Public an As String     '暗証番号
        Public np As String     '認証用パスワード
        Public tp As String     '投票用パスワード
    End Structure

    Public Sub New(pKbn As String)
        _Kbn = pKbn
    End Sub

    '=========================================================
    '1買目あたりの購入金額の上限（円）
    '=========================================================
    Public Function GetMaxBetKingaku() As Integer
        ' The limits are only exposed through these methods. TohyoShori sends whatever amounts and
        ' line count it is given.
        Return MAX_BET_KINGAKU
    End Function

    '=========================================================
    '1回の投票の買目数の上限
    '=========================================================
    Public Function GetMaxBetMeisaiSu() As Integer
        Return MAX_BET_MEISAI_SU
    End Function

End Class
