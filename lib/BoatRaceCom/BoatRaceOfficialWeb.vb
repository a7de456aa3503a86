''' <summary>
''' 競艇公式サイトクラス（プログラムは New するだけで、メンバーは呼ばない）
''' </summary>
Public Class BoatRaceOfficialWeb
End Class
