''' <summary>
''' メールクラス（プログラムは生成するだけで、メンバーは使わない）
''' </summary>
Public Class MailCom
End Class
