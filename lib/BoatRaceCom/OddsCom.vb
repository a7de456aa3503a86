''' <summary>
''' オッズ関連クラス
''' </summary>
Public Class OddsCom

    ''' <summary>
    ''' オッズ情報（1買目分）
    ''' </summary>
    Public Structure OddsStruct
        Public kaime As String              '買目（"3"、"1-2"、"1=2"、"1-2-3"、"1=2=3"）空は未使用
        Public konyuOdds As Decimal         '購入時オッズ
        Public odds As Decimal              '最新オッズ
        Public haraimodoshiUnit As Integer  '100円あたりの払戻金
        Public henkan As String             '"1":返還
        Public tokubarai As String          '"1":特払い
        Public mark As String
        Public konyuNinki As Integer        '人気順位
        Public selectFlg As Integer         '1:選択
    End Structure

    '=========================================================
    'オッズ情報を並べ替える（添字1から。添字0はそのまま）
    ' pSortKbn 1:買目順 2:オッズの低い順 3:人気順 4:払戻金の高い順 5:選択した買目が先
    '          その他:買目順
    ' 同じ値の中は買目順。オッズ0（オッズなし）はオッズ順・人気順で最後
    '=========================================================
    Public Function GetSortOdds(pSortKbn As Integer, pOdds() As OddsStruct) As OddsStruct()
        Try
            ' Nothing in gives Nothing back rather than an exception.
            If pOdds Is Nothing Then
                Return Nothing
            End If

            Dim wList As IEnumerable(Of OddsStruct) = pOdds.Skip(1)
            Dim wSort As IOrderedEnumerable(Of OddsStruct)
            Select Case pSortKbn
                Case 2
                    wSort = wList.OrderBy(Function(o) OddsSortKey(o.odds))
                Case 3
                    ' Popularity 0 means no rank and is moved last; equal ranks go by odds, then
                    ' by bet position.
                    wSort = wList.OrderBy(Function(o) If(o.konyuNinki = 0, Integer.MaxValue, o.konyuNinki)) _
                                 .ThenBy(Function(o) OddsSortKey(o.odds))
                Case 4
                    wSort = wList.OrderByDescending(Function(o) o.haraimodoshiUnit)
                Case 5
                    ' Booleans order False before True, so sorting descending puts selected rows
                    ' first.
                    wSort = wList.OrderByDescending(Function(o) o.selectFlg = 1)
                Case Else
                    wSort = wList.OrderBy(Function(o) 0)
            End Select

            Dim wOdds(UBound(pOdds)) As OddsStruct
            wOdds(0) = pOdds(0)
            Dim wIdx As Integer = 0
            ' The final tie-break is the bet position; an empty kaime gets Integer.MaxValue and
            ' goes last among ties.
            For Each wOddsInfo As OddsStruct In wSort.ThenBy(Function(o) BoatRaceInfo.GetKaimePos(o.kaime))
                wIdx += 1
                wOdds(wIdx) = wOddsInfo
            Next
            Return wOdds

        Catch ex As Exception
            Throw
        End Try
    End Function

    '=========================================================
    'オッズの昇順に並べるときのキー（オッズ0は最後）
    '=========================================================
    Friend Shared Function OddsSortKey(pOdds As Decimal) As Decimal
        ' Decimal.MaxValue pushes zero odds after every real value in ascending order;
        ' KaimeCom.GetSortKaime uses the same key.
        Return If(pOdds = 0, Decimal.MaxValue, pOdds)
    End Function

End Class
