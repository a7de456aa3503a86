''' <summary>
''' 丸め処理クラス（プログラムは New するだけで、メンバーは呼ばない）
''' </summary>
Public Class RoundingCom
End Class
