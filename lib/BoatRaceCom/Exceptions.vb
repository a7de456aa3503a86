''' <summary>
''' 舟券購入の中止（利用者のキャンセルは Message が "キャンセル"）
''' </summary>
Public Class BoatRaceBetStopException
    Inherits Exception

    Public Sub New(pMessage As String)
        MyBase.New(pMessage)
    End Sub
End Class

''' <summary>
''' レースデータが取得できなかった（あとで取り直す）
''' </summary>
Public Class BoatRaceDataRetryException
    Inherits Exception

    Public Sub New(pMessage As String)
        MyBase.New(pMessage)
    End Sub
End Class
